' Dialog for editing workstation settings: logo picture, supervision refresh time, administrator
' login and password, working path and shared path. Load fills the fields from the global
' configuration objects, then clears modify, because filling the fields has already set it through
' their change handlers. cmdOK_Click saves through a chain of steps, each run only while the
' shared flag DR is still True. If any step fails, the dialog stays open and the error is shown.
' Cancel sets Cal before closing, and Closing checks modify and Cal together to decide whether to
' ask for confirmation.
Option Strict Off
Option Explicit On
#Region "Imports"

Imports System.ComponentModel

#End Region
Partial Friend Class frmConfig
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Values are message numbers in domain MyDomain.
	''' </summary>
	Private Enum ELabel
		Etitle = 0 'Me
		EssTabGPath = 3
		ElblLogo = 4
		Edt = 6
		EssTabInter = 7
		EssTabAdmin = 8
		ElblAdmin = 9
		ElblPassword = 10
		ElblGPath = 11
		EGPathTitle = 13
		EmsgChangeTarget = 14
		EmsgMoveTarget = 15
		EmsgGPathNotValid = 16
		EmsgGPathNotValidTitle = 17
		EmsgMovingTarget = 18
		EPicture = 19
		ElblGsharedPath = 20
        ElblSupervTimer = 21
        EMsgBoxTitle = 22
        EMsgBoxPrompt1 = 23
        EMsgBoxPrompt2 = 24
        EmsgMoveTargetToExistingDir = 25
	End Enum

	''' <summary>
	''' Domain passed with every ELabel value to FindMessage, so each label and prompt on this form
	''' is looked up in that domain.
	''' </summary>
	Dim MyDomain As Integer = EUIAdminDomain.EUIADConfig
	Dim MyForm As GUI.GForm = New GUI.GForm
	''' <summary>
	''' modify is set by every handled edit and reset at the end of Load. Cal is True only while a
	''' Cancel-driven close is running, and Closing reads it.
	''' </summary>
	Public modify, Cal As Boolean
	''' <summary>
	''' Positions in SSTab1.TabPages used by LoadMessage. LoadMessage runs before SetTabVisible can
	''' remove the admin or path tab, so these positions still follow the designer order at that
	''' point.
	''' </summary>
	Private Const CINTER As Short = 0
	Private Const CADMIN As Short = 1
	Private Const CGPATH As Short = 2

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	''' <summary>
	''' An empty result leaves the field unchanged. Otherwise the new text sets modify through
	''' TextChanged, and focusing the field means leaving it later runs txtGPath_Leave, which strips
	''' a trailing backslash.
	''' </summary>
	Private Sub cmdGPath_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGPath.Click
		Dim result As String
		result = GUI.GGUI.ShowFolders("", Nothing)
		If result <> "" Then
			txtGPath.Text = result
			txtGPath.Focus()
		End If
	End Sub

	Private Sub cmdGSharedPath_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGSharedPath.Click
		Dim result As String
		result = GUI.GGUI.ShowFolders("", Nothing)
		If result <> "" Then
			txtGSharedPath.Text = result
			txtGSharedPath.Focus()
		End If
	End Sub

    Private Sub mskSupervTimer_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskSupervTimer.TextChanged
		modify = True
	End Sub

    ''' <summary>
    ''' Selecting the whole text on entry means typing replaces the old value instead of appending
    ''' to it.
    ''' </summary>
    Private Sub mskSupervTimer_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskSupervTimer.Enter

        mskSupervTimer.SelectionStart = 0
        mskSupervTimer.SelectionLength = Len(mskSupervTimer.Text)


    End Sub

    Private Sub mskSupervTimer_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskSupervTimer.Leave

        ' An empty or non-numeric value gets EMsgBoxPrompt1, and a value of zero or less gets
        ' EMsgBoxPrompt2. Focus is sent back to the field in both cases. A value longer than "32767" keeps its
        ' sign, so a long negative one is still refused.
        If IsNumeric(mskSupervTimer.Text) Then
            ' The length clamp runs before CInt, so a long digit string cannot overflow Integer;
            ' the sign of the original is kept.
            If mskSupervTimer.Text.Length > CStr(Short.MaxValue).Length Then
                mskSupervTimer.Text = CStr(Math.Sign(CDbl(mskSupervTimer.Text)) * Short.MaxValue)
            End If

            Dim myTime As Integer = CInt(mskSupervTimer.Text)

            ' Five-character values up to "99999" pass the length test but exceed Short, so they
            ' are capped here. This matches the same capping done before saving in cmdOK_Click.
            If myTime > Short.MaxValue Then
                mskSupervTimer.Text = CStr(Short.MaxValue)
            End If


            ' After both clamps CShort cannot overflow. Switching to the interface tab first makes
            ' the field visible before focus is sent back to it.
            If Fix(CShort(mskSupervTimer.Text)) <= 0 Then
                Dim Msg As String
                Dim cpt As String

                SSTab1.SelectedIndex = CINTER
                Msg = GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.EMsgBoxPrompt2)
                cpt = GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.EMsgBoxTitle)
                GUI.GMessageBox.Exclamation(Msg, cpt)
                mskSupervTimer.Focus()
            End If
        Else
            Dim Msg As String
            Dim cpt As String

            SSTab1.SelectedIndex = CINTER
            Msg = GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.EMsgBoxPrompt1)
            cpt = GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.EMsgBoxTitle)
            GUI.GMessageBox.Exclamation(Msg, cpt)
            mskSupervTimer.Focus()
        End If


    End Sub

	Private Sub txtGPath_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGPath.TextChanged
		modify = True
	End Sub

	''' <summary>
	''' Unlike the other edit handlers, this one also re-runs UpdateContext, so OK is disabled as
	''' soon as the login becomes blank on a shown admin tab.
	''' </summary>
	Private Sub mskAdmin_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskAdmin.Change
		modify = True
		UpdateContext()
	End Sub

	Private Sub mskLogo_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskLogo.TextChanged
		modify = True
	End Sub

	Private Sub chkReturnList_Click()
		modify = True
	End Sub

	Private Sub mskPassword_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskPassword.Change
		modify = True
	End Sub

	Private Sub txtGSavePath_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		modify = True
	End Sub

	Private Sub txtGSharedPath_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGSharedPath.TextChanged
		modify = True
	End Sub

	''' <summary>
	''' Cal must be set before Close, because Close raises Closing synchronously and Closing only
	''' asks for confirmation when Cal is True.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Cal = True
		Me.Close()
	End Sub

	''' <summary>
	''' When nothing was modified, DR stays True and the form simply closes. A working path that
	''' differs from GB.GPath, ignoring case, is checked on its first three characters: "D:\data"
	''' gives the root "D:\". That root must be a fixed drive or a remote one. Any answer other than
	''' Yes to the move question leaves every field unsaved and the dialog open.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

		Dim Mess As GUI.GErrorMessage
		Dim NewDate, OldDate As GBasic.GBDate
		Dim GS As GBasic.GBString
		Dim MB As MsgBoxResult
		Dim IsUserLoggedOn As Boolean
        Dim DR As Boolean
		Dim DD As GBasic.GDrive
		Mess = New GUI.GErrorMessage
		NewDate = New GBasic.GBDate
		OldDate = New GBasic.GBDate
		GS = New GBasic.GBString
		DD = New GBasic.GDrive
		' DR starts True, so an unchanged working path lets the later steps run.
		DR = True
		If modify Then
			Dim Hdd As GData.GCashDesk
			If UCase(UpgradeSupport.GBasicGBGlobal_definst.GB.GPath) <> UCase(Me.txtGPath.Text) Then

				'contrôle que la destination(C ou D) demandée est un disque fixe(C) ou
				'un disque amovible formaté(D)
				DD.Value = Strings.Left(Me.txtGPath.Text, 3)
				If (DD.DriveType = GBasic.GDeclaration.EDriveType.DTFIXED) Or DD.IsRemote Then
                    'teste s'il y a un utilisateur dans le logiciel
                    Hdd = GGlobal.UI.CashDesk
                    ' A cash desk whose type code is EUSER or EVIP counts as a logged-on user,
                    ' which changes the question asked and turns on the status bar message.
                    IsUserLoggedOn = Hdd.TypeCodeIs(GBasic.GDeclaration.ETypeCode.EUSER) Or _
                        Hdd.TypeCodeIs(GBasic.GDeclaration.ETypeCode.EVIP)
                    Hdd = Nothing
                    If IsUserLoggedOn Then
						If UpgradeSupport.GBasicGBGlobal_definst.GB.DirIsAccessible((Me.txtGPath.Text), False) Then
							' An already accessible target gets a critical warning with No as the
							' default button. A new target gets a plain Yes/No question.
							MB = MsgBox(GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmsgMoveTargetToExistingDir) & vbCrLf & GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.EmsgMoveTarget), MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.EGPathTitle))
						Else
							MB = MsgBox(GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.EmsgMoveTarget), MsgBoxStyle.YesNo + MsgBoxStyle.Question, GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.EGPathTitle))
						End If
					Else
						MB = MsgBox(GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.EmsgChangeTarget), MsgBoxStyle.YesNo + MsgBoxStyle.Question, GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.EGPathTitle))
					End If
					If MB <> MsgBoxResult.Yes Then
						Exit Sub
					End If
					If IsUserLoggedOn Then
						frmAdmin.DefInstance.MyStatusBar.State(GUI.GDeclaration.FieldIndex.EMESSAGE, GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.EmsgMovingTarget) & "...")
					End If
					Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
					'change de répertoire de travail, de configuration et de sauvegarde
					DR = UpgradeSupport.GAdminGAdminGlobal_definst.GADM.ChangeTarget((Me.txtGPath.Text), IsUserLoggedOn)
					' The main window title is refreshed after ChangeTarget whether or not it
					' succeeded, and the wait cursor is reset either way.
					frmAdmin.DefInstance.DisplayTitle()
					Me.Cursor = System.Windows.Forms.Cursors.Default
				Else
					' An unsuitable drive ends the save with the dialog open and the status bar
					' cleared. Nothing else is written.
					MsgBox(GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.EmsgGPathNotValid), MsgBoxStyle.Exclamation, GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.EmsgGPathNotValidTitle))
					Me.txtGPath.Focus()
					frmAdmin.DefInstance.MyStatusBar.State(GUI.GDeclaration.FieldIndex.EMESSAGE, "")
					Exit Sub
				End If
			End If
			'change de répertoire partagé
			If DR AndAlso UCase(UpgradeSupport.GDataGDGlobal_definst.GD.GSharedPath) <> UCase(Me.txtGSharedPath.Text) Then
				Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
				DR = UpgradeSupport.GAdminGAdminGlobal_definst.GADM.ChangeGSharedTarget(Me.txtGSharedPath.Text)
				Me.Cursor = System.Windows.Forms.Cursors.Default
			End If
			If DR Then DR = GGlobal.Config.WriteString("Parameters", "Picture", Me.mskLogo.Text)
			If DR Then
				' The background of the main window is only replaced for a cashier who is not an
				' administrator. An administrator gets only the stored name updated.
				GGlobal.UI.PictureName = Trim(Me.mskLogo.Text)
				If Not GGlobal.UI.Cashier.IsAdmin Then
					' The picture replaced is released, with its file.
					If frmAdmin.DefInstance.BackgroundImage IsNot Nothing Then frmAdmin.DefInstance.BackgroundImage.Dispose()
					If GGlobal.UI.PictureName <> "" Then
						' Image.FromFile throws on a missing or unreadable file, and the Catch
						' then leaves the main window with no background instead of raising an
						' error.
						Try
							frmAdmin.DefInstance.BackgroundImage = Image.FromFile(GGlobal.UI.PictureName)
						Catch
							frmAdmin.DefInstance.BackgroundImage = Nothing
						End Try
					Else
						frmAdmin.DefInstance.BackgroundImage = Nothing
					End If
				End If
			End If


            ' Each step runs only if every earlier step succeeded. On the first failure nothing
            ' further is written and GADM.Error is shown while the dialog stays open. An empty or
            ' non-numeric refresh time, which the field's Leave refuses, is not written.
            If DR And IsNumeric(Me.mskSupervTimer.Text) Then
                'on garrantit une valeur de contrôle dans le cas ou
                'l'utilisateur utilise la capacité due clavier 9 999 999

                If Me.mskSupervTimer.Text.Length > CStr(Short.MaxValue).Length Then
                    mskSupervTimer.Text = CStr(Math.Sign(CDbl(mskSupervTimer.Text)) * Short.MaxValue)
                End If

                Dim myTime As Integer = CInt(mskSupervTimer.Text)

                If myTime > Short.MaxValue Then
                    mskSupervTimer.Text = CStr(Short.MaxValue)
                End If

                ' Both clamps keep CShort in range. For example, "9999999" is longer than the 5
                ' characters of "32767" and becomes 32767 ("-999999" becomes -32767), and "40000"
                ' passes the length test but is then capped by the value test.
                DR = GGlobal.Config.WriteString("Parameters", "SupervTimer", CShort(Trim(Me.mskSupervTimer.Text)))
            End If

			' The login and password are stored last, and only after every earlier write
			' succeeded, through ADMConfig.Update.
			If DR Then
				UpgradeSupport.GAdminGAdminGlobal_definst.GADM.ADMConfig.Administrator.Value = mskAdmin.Text
				UpgradeSupport.GAdminGAdminGlobal_definst.GADM.ADMConfig.Password.Value = mskPassword.Text
				UpgradeSupport.GAdminGAdminGlobal_definst.GADM.ADMConfig.Update()
			End If
			' Once modify is set, the status bar is cleared whether the steps succeeded or not.
			frmAdmin.DefInstance.MyStatusBar.State(GUI.GDeclaration.FieldIndex.EMESSAGE, "")
		End If
		If DR Then
			' Cal is still False here, so the Closing handler closes without asking.
			Me.Close()
		Else
			GUI.GErrorMessage.Display(UpgradeSupport.GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
		End If
	End Sub

	''' <summary>
	''' S is sent to PicBrowser and then copied back into mskLogo. A changed value sets modify
	''' through TextChanged.
	''' </summary>
	Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
		With mskLogo
			Dim S As String
			S = .Text
			GUI.GGUI.PicBrowser(S)
			.Text = S
		End With
	End Sub

	''' <summary>
	''' The order matters: fields are filled first, then labels are loaded by position before tabs
	''' are removed, then OK is enabled from the tabs still shown. modify is cleared last, because
	''' the field assignments fired the change handlers.
	''' </summary>
	Private Sub frmConfig_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim sTimer As String
        ' Mono closes the form for Cancel's DialogResult before cmdCancel_Click sets Cal, which Closing asks on.
        cmdCancel.DialogResult = System.Windows.Forms.DialogResult.None

		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		MyForm.Frm = Me
        MyForm.CenterScreen()
		mskLogo.Text = GGlobal.UI.PictureName
        sTimer = ""

        ' A failed read is ignored and leaves sTimer empty. The refresh field then starts blank,
        ' which its Leave handler and the save in cmdOK_Click both refuse.
        On Error Resume Next
        GGlobal.Config.ReadString("Parameters", "SupervTimer", "", sTimer, False)
        On Error GoTo 0

        mskSupervTimer.Text = sTimer
        mskAdmin.Text = UpgradeSupport.GAdminGAdminGlobal_definst.GADM.ADMConfig.Administrator.Value
		mskPassword.Text = UpgradeSupport.GAdminGAdminGlobal_definst.GADM.ADMConfig.Password.Value
		txtGPath.Text = UpgradeSupport.GBasicGBGlobal_definst.GB.GPath
		txtGSharedPath.Text = UpgradeSupport.GDataGDGlobal_definst.GD.GSharedPath
		LoadMessage()
		' The admin tab is kept only for a central installation run by an administrator user or
		' cashier. The path tab is kept only when GCurrentPath equals GPath, ignoring case.
		SetTabVisible(((GGlobal.UI.IsAdmin Or GGlobal.UI.Cashier.IsAdmin) And GGlobal.UI.IsCentral), _SSTab_Admin)
		SetTabVisible((UCase(UpgradeSupport.GBasicGBGlobal_definst.GB.GCurrentPath) = UCase(UpgradeSupport.GBasicGBGlobal_definst.GB.GPath)), _SSTab_GPath)
		' A blank login disabled OK while the admin tab was there; OK follows the tabs now shown.
		UpdateContext()
		SSTab1.SelectedTab = _SSTab_Interface
        ' The shared path can be edited only when no site profile is found for the current cash
        ' desk.
        txtGSharedPath.Enabled = GData.GSiteProfile.FindProfileOfCurrentCashDesk() Is Nothing
		cmdGSharedPath.Enabled = txtGSharedPath.Enabled
		modify = False
		Cal = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub

	''' <summary>
	''' Calling this twice with the same value changes nothing. A tab added back is appended after
	''' the tabs already present.
	''' </summary>
	Private Sub SetTabVisible(ByVal ShowTab As Boolean, ByVal tab As TabPage)
		If ShowTab And Not SSTab1.TabPages.Contains(tab) Then
			SSTab1.TabPages.Add(tab)
		ElseIf Not ShowTab And SSTab1.TabPages.Contains(tab) Then
			SSTab1.TabPages.Remove(tab)
		End If
	End Sub

	Private Sub LoadMessage()
		Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.Etitle)
		SSTab1.TabPages(CINTER).Text = GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.EssTabInter)
		cmdCancel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGGCancel)
		cmdOK.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGGOK)
		cmdSearch.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGGSearch) & " ..."
		lblLogo.Text = GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.ElblLogo)
		SSTab1.TabPages(CADMIN).Text = GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.EssTabAdmin)
		lblAdmin.Text = GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.ElblAdmin)
		lblPassword.Text = GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.ElblPassword)
		SSTab1.TabPages(CGPATH).Text = GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.EssTabGPath)
		lblGPath.Text = GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.ElblGPath)
		lblGSharedpath.Text = GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.ElblGsharedPath)
		lblSupervTimer.Text = GGlobal.MMessage.FindMessage(Me.MyDomain, ELabel.ElblSupervTimer)
		cmdGPath.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGGSearch) & " ..."
		cmdGSharedPath.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGGSearch) & " ..."
	End Sub

	Private Sub txtGPath_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGPath.Leave
		' Only one trailing backslash is removed: "C:\data\" becomes "C:\data", and a bare root
		' such as "D:\" becomes "D:".
		If Strings.Right(txtGPath.Text, 1) = "\" Then
			txtGPath.Text = Strings.Left(txtGPath.Text, Len(txtGPath.Text) - 1)
		End If
	End Sub


	Private Sub txtGSharedPath_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGSharedPath.Leave
		If Strings.Right(txtGSharedPath.Text, 1) = "\" Then
			txtGSharedPath.Text = Strings.Left(txtGSharedPath.Text, Len(txtGSharedPath.Text) - 1)
		End If
	End Sub


	''' <summary>
	''' OK starts enabled. It is disabled only when the admin tab is present and IsFieldValid
	''' returns False for a login that is blank after Trim.
	''' </summary>
	Private Sub UpdateContext()
		Dim myContext As Boolean
		myContext = True
		If SSTab1.TabPages.Contains(_SSTab_Admin) Then
			myContext = myContext And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskAdmin.Text) <> "", lblAdmin)
		End If
		cmdOK.Enabled = myContext
	End Sub

    ''' <summary>
    ''' Confirmation is asked only for a Cancel after edits. Closing through the window frame leaves
    ''' Cal False, so no question is asked. Answering No keeps the dialog open and resets Cal, so a
    ''' later OK closes without asking.
    ''' </summary>
    Private Sub frmConfig_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        If modify And Cal Then
            Select Case GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EWanting)
                Case MsgBoxResult.No
                    e.Cancel = True
                    Cal = False
                Case Else
            End Select
        End If
    End Sub


End Class
