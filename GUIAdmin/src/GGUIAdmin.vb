' Holds the admin program's session: company, cashier, cash desk and role flags. It also brings up
' the shared subsystems before any screen opens. The constructor creates the data objects and the
' module-wide configuration, message and help objects, so Init must run after it. Connect in
' GGlobal later fills the session, and AskPasswordOK reads its cashier flag to decide whether a
' password prompt is needed.
Option Strict Off
Option Explicit On

Friend Class GGUIAdmin
	Public Company As GData.GCompany
	Public Cashier As GData.GCashier
	Public CashDesk As GData.GCashDesk
	Public IsCentral As Boolean
	Public IsAdmin As Boolean
	Public IsCDIdentified As Boolean
	Public MDataBaseName As String
	Public PictureName As String
    Public m_supervDate As GBasic.GBDate

	Public Function Init(ByVal ShowSplash As Boolean) As Boolean
		Dim MyReturn As Boolean
		' Each step runs only while Init is still True, so the first failing subsystem skips the
		' rest. The web client step is called, but its result does not gate the later steps.
		Init = UpgradeSupport.GGPLApplication_definst.Init
		If Init Then
            Init = UpgradeSupport.GUIGUIGlobal_definst.GU.Init
			If ShowSplash Then
                UpgradeSupport.GUIGUIGlobal_definst.GU.ShowSplash(GPLApplication.ApplicationEnum.GUIADMIN)
			End If
		End If
		If Init Then
            Init = UpgradeSupport.GDeviceGlobal.GDev.Init
		End If
		If Init Then
            Init = UpgradeSupport.GDataGDGlobal_definst.GD.Init
		End If
        If Init Then
            MyReturn = UpgradeSupport.GWGClientGWGCGlobal_definst.GWGC.Init
        End If
		If Init Then
            Init = UpgradeSupport.GReportGRGlobal_definst.GR.Init
		End If
		If Init Then
			Config.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\Admin\GUIAdmin.ini")
		End If
        If Init Then
            Init = UpgradeSupport.GAdminGAdminGlobal_definst.GADM.Init()
        End If
		If Init Then
			' The message database name comes from [Database] Message and is made absolute under
			' G7Path. A missing key reports an ini-file error, and a failed open reports a message
			' error.
			Init = Config.ReadString("Database", "Message", "", MDataBaseName)
			If Init Then 
				MDataBaseName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & MDataBaseName
				Init = MMessage.Init(MDataBaseName)
				If Not Init Then
					UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIniMessage) & " GUIAdmin", MyBase.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
				End If
			Else
				UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIniFile) & " GUIAdmin.ini", MyBase.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name)
			End If
		End If
		If Init Then
			' The picture is optional: a missing key leaves PictureName empty and Init stays True.
			Init = Config.ReadString("Parameters", "Picture", "", PictureName)
			If Not Init Then
				PictureName = ""
				Init = True
			End If
		End If
		' The splash is closed whether initialisation succeeded or not.
		If ShowSplash Then
            UpgradeSupport.GUIGUIGlobal_definst.GU.UnloadSplash()
		End If
	End Function
	
	''' <summary>
	''' Assigns the module-wide Config, MMessage and MHelp in GGlobal, so creating another GGUIAdmin
	''' replaces the objects every screen reads.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
		Config = New GBasic.GConfig
		MMessage = New GBasic.GMMessage
		MHelp = New GBasic.GMHelp
	End Sub
	
	Public Sub New()
		MyBase.New()
		Company = New GData.GCompany
		Cashier = New GData.GCashier
		CashDesk = New GData.GCashDesk
		m_supervDate = New GBasic.GBDate
		Class_Initialize_Renamed()
	End Sub
	
	''' <summary>
	''' Returns True at once for a cashier flagged as admin; other cashiers must enter a password. A
	''' changed password is stored through UpdateResettingPassword, and an unchanged one is checked
	''' through ControlResettingPassword. Cancelling returns False, and a failed check shows the
	''' data layer's error.
	''' </summary>
	Public Function AskPasswordOK() As Boolean
		Dim Password As GUI.GPassword
		Dim MyReturn As Boolean
		Dim OldPassword As GBasic.GBString
		Dim newpassword As GBasic.GBString
		Password = New GUI.GPassword
		OldPassword = New GBasic.GBString
		newpassword = New GBasic.GBString
		AskPasswordOK = True
		If Not GGlobal.UI.Cashier.IsAdmin Then
			Password.Ask(GGlobal.UI.IsCentral, "")
			If Not Password.canceled Then
				If Password.Changed Then
					OldPassword.Value = Password.Password
					newpassword.Value = Password.Newpassword
					MyReturn = UpgradeSupport.GDataGDGlobal_definst.GD.UpdateResettingPassword(OldPassword, newpassword)
					AskPasswordOK = MyReturn
					If Not AskPasswordOK Then
						GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, False)
					End If
				Else
					OldPassword.Value = Password.Password
					AskPasswordOK = UpgradeSupport.GDataGDGlobal_definst.GD.ControlResettingPassword(OldPassword)
					If Not AskPasswordOK Then
						GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, False)
					End If
				End If
			Else
				AskPasswordOK = False
				Exit Function
			End If
		End If
	End Function
	
	Private Sub Class_Terminate_Renamed()
		GGlobal.Config = Nothing
		GGlobal.MMessage = Nothing
		Company = Nothing
		GGlobal.MHelp = Nothing
	End Sub
End Class
