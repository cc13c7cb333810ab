#Region "Imports directives"
Imports VB = Microsoft.VisualBasic
Imports GAdmin
Imports GData
Imports GBasic
Imports GWGClient
Imports GUI.GDeclaration
#End Region

Friend Class frmAdmin
	Inherits System.Windows.Forms.Form


    Private MyDomain As Integer = EUIAdminDomain.EUIADAdmin
	''' <summary>
	''' Each member's value is the message id passed to FindMessage in domain MyDomain. Members without "="
	''' take the previous value plus one: EmsgToolsInitSale is 18, EmnuSeasonSave 26, EEndWork 75
	''' and CannotInitSaleBecausePendingShift 95. Inserting, removing or reordering members shifts
	''' every id that follows up to the next explicit value.
	''' </summary>
	Private Enum ELabel
		EmnuAdmin = 1
		EmnuWindow = 2
		EmnuWindowCascade = 3
		EmnuWindowCloseAll = 4
		EmnuDoctor = 5
		EmnuAbout = 6
		EmnuDoctorCSAnalyser = 7
		EmnuConfig = 8
		EmnuSeasonList = 9
		EmnuSeason = 10
		EcmdSeasonListTTT = 11
        EmnuCommureDB = 12
		EcmdConfigTTT = 14
		EmnuTools = 15
		EmnuToolsControlSale = 17
		EmsgToolsInitSale
        EmsgToolsInitSaleTitle
        EmsgToolsInitSaleSucces
        EmnuToolsEncryption
        EmnuToolsInitSale = 25
		EmnuSeasonSave
        EmnuDBCompact
        EstbDBCompacting
        EmsgDBCompact
		EmsgDBCompactTitle
		EcmdControlSaleTTT
        EmnuHelpSummary
        EmnuDBUnlock
        EmnuDBUnlockSale
        EmnuDBUnlockAccount = 36
        EmsgDBUnlockShared
        EmsgDBUnlockSharedTitle
        EmsgDBUnlockAccount
        EmsgDBUnlockAccountTitle
        EmnuDBInitTmpData = 42
        EmsgDBInitTmpData
        EmsgDBInitTmpDataTitle
        EmnuToolsSupervision = 54
        EmnuDataBase
        EmnuDBClient
		EmnuDBReset
        EmnuToolsSupervisionAutomat
		EmnuDBDAO
        EmnuHelp = 65
        EmnuDoctorAccountAnalyser
        EmnuDBCreate
        EmnuDBTransfert = 68
        ''' <summary>
        ''' With this member at 71, the three members after it are 72, 73 and 74.
        ''' </summary>
        EmnuDBResetLastTicketProduced = 71
        EmsgDBResetLastTicketProducedPrompt
		EmsgDBResetLastTicketProducedTitle
        EmsgDBResetLastTicketProducedSucces
        EEndWork
        ''' <summary>
        ''' EConfirmChangeLockKeys is 94. The ids 76 to 92 are not part of this enum.
        ''' </summary>
        EmnuToolsChangeLockKeys = 93
        EConfirmChangeLockKeys
        CannotInitSaleBecausePendingShift
    End Enum


#Region "Declaration of public variables"

	''' <summary>
	''' This VB Collection holds the open child forms and counts from 1. Its Count drives the Window
	''' menu state and the dongle check.
	''' </summary>
	Public MDIs As New Collection 'MDI of app
	Public MDIKey As Integer 'Active MDI of app

	Public MyStatusBar As GUI.GStatusBar
	Public MyForm As New GUI.GForm

    Private quit As Boolean
    Public ExitWithoutMsg As Boolean
#End Region
#Region "Windows Form Designer generated code "

    ''' <summary>
    ''' Returns the shared default form. A new frmAdmin is built when none exists or the previous
    ''' one was disposed. The constructor also registers the first instance built, so DefInstance
    ''' and that instance are the same object.
    ''' </summary>
    Public Shared Property DefInstance() As frmAdmin
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                ' This flag is True only while the getter itself is constructing the instance.
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmAdmin()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal value As frmAdmin)
            m_vb6FormDefInstance = value
        End Set
    End Property
    Private Shared m_vb6FormDefInstance As frmAdmin
    Private Shared m_InitializingDefInstance As Boolean
#End Region

    Private Sub frmAdmin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim KO As Boolean
        Dim FileName As String = ""
        Dim MySeasonList As New GAdmin.GSeason


        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Me.Icon = GGPLApplication_definst.GetApplicationIcon(GPLApplication.ApplicationEnum.Admin)

        ' Menu texts are loaded before any visibility rule runs. LoadMessage fills every item from
        ' the message table.
        Me.LoadMessage()

        Me.MDIKey = 0

        'UPGRADE_WARNING: Couldn't resolve default property of object MyStatusBar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.MyStatusBar = New GUI.GStatusBar(StatusBar1)

        'UPGRADE_WARNING: Couldn't resolve default property of object MyForm.Frm. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.MyForm.Frm = Me
        ' MyForm.Frm is set on the line above because DisplayTitle writes the title through
        ' MyForm.
        Me.DisplayTitle()

        ' The Season menu appears only on a central station whose cash desk is identified. Saving
        ' is allowed only for cash desk type codes "0-CEN" and "2-INT".
        Me.mnuSeason.Visible = (GGlobal.UI.IsCentral And GGlobal.UI.IsCDIdentified)
        Me.mnuSeasonList.Enabled = GGlobal.UI.IsCentral And (GGlobal.UI.IsAdmin Or GGlobal.UI.Cashier.IsAdmin)
        Me.mnuSeasonSave.Enabled = GGlobal.UI.CashDesk.CashDeskType_Code.Value = "0-CEN" Or GGlobal.UI.CashDesk.CashDeskType_Code.Value = "2-INT"
        Me.ToolStripSeparator1.Visible = GGlobal.UI.IsCentral And (GGlobal.UI.IsAdmin Or GGlobal.UI.Cashier.IsAdmin) And GGlobal.UI.IsCDIdentified
        Me.ToolStripButtonSeasonList.Visible = GGlobal.UI.IsCentral And (GGlobal.UI.IsAdmin Or GGlobal.UI.Cashier.IsAdmin) And GGlobal.UI.IsCDIdentified

        'UPGRADE_WARNING: Couldn't resolve default property of object MySeasonList.FindActive(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        KO = MySeasonList.FindActive

        Me.mnuDB.Visible = True
        Me.mnuDBSep1.Visible = Me.mnuDB.Visible

        Me.mnuDB.Enabled = GGlobal.UI.IsCDIdentified


        Me.mnuDBUnlockAccount.Visible = GGlobal.UI.IsCentral And GGlobal.UI.IsCDIdentified
        Me.mnuCommuteDB.Visible = GGlobal.UI.Company.Allow("SCRMClientManagement") And (Not GGlobal.UI.Company.Allow("SEPLoyaltyMilesCard"))

        Me.mnuCommuteDBClient.Enabled = Me.mnuCommuteDB.Visible And (GGlobal.UI.Cashier.IsAdmin() Or GGlobal.UI.Cashier.Allow("SCRMClientManagement") Or (GGlobal.UI.IsAdmin And GGlobal.UI.Company.Allow("SCRMClientManagement")))
        Me.mnuDBCreate.Visible = GGlobal.UI.Cashier.IsAdmin
        Me.mnuDBTransfert.Visible = GGlobal.UI.Cashier.IsAdmin
        Me.mnuDBAdminSep.Visible = GGlobal.UI.Cashier.IsAdmin
        ' IIf evaluates both branches, so TypeCodeIs is always called. Under FrenchFiscalRule the
        ' reset item is visible only on an Unfiscal cash desk; otherwise it is always visible.
        Me.mnuDBReset.Visible = IIf(GDataGDGlobal_definst.GD.GDConfig.FrenchFiscalRule, GGlobal.UI.CashDesk.TypeCodeIs(GDataDeclaration.ECashDeskType.Unfiscal), True)
        Me.mnuDBResetLastTicketProduced.Visible = GGlobal.UI.IsCDIdentified

        Me.mnuToolsSupervision.Enabled = GGlobal.UI.IsCentral And (GGlobal.UI.IsAdmin Or GGlobal.UI.Cashier.IsAdmin)
        Me.mnuToolsEncryption.Visible = GGlobal.UI.Cashier.IsAdmin
        Me.mnuToolsCashStateStatus.Visible = GGlobal.UI.Cashier.IsAdmin
        ' FindActive must have run before this line, because the Status of the active season
        ' decides this visibility. ChangeLockKeys is shown only on a central station whose active
        ' season is in AdminError.
        Me.mnuToolsChangeLockKeys.Visible = GGlobal.UI.IsCentral AndAlso (MySeasonList.Status.Value = GData.GData.EConfigStatus.AdminError)

        Me.mnuToolsSupervisionAutomat.Enabled = False
        If GGlobal.UI.IsCDIdentified Then
            ' Intervention is a bit flag, so the item is enabled when that bit is set in the cash
            ' desk authorization mask, whatever other bits are set.
            Me.mnuToolsSupervisionAutomat.Enabled = ((GGlobal.UI.CashDesk.GetAuthorization And GData.GData.EAuthorization.Intervention) <> 0)
        End If
        Me.mnuToolsControlSale.Enabled = GGlobal.UI.IsCDIdentified
        Me.ToolStripButtonControlShift.Visible = GGlobal.UI.IsCDIdentified

        Me.mnuToolsInitSale.Enabled = GGlobal.UI.IsCDIdentified And GGlobal.UI.CashDesk.TypeCodeIs(GDataDeclaration.ECashDeskType.Billetterie)
        ' Only these four items decide whether the Tools menu shows. A user who could only reach
        ' Encryption, CashStateStatus or ChangeLockKeys gets no Tools menu at all.
        Me.mnuTools.Visible = Me.mnuToolsSupervision.Enabled Or Me.mnuToolsControlSale.Enabled Or Me.mnuToolsInitSale.Enabled _
                              Or Me.mnuToolsSupervisionAutomat.Enabled

        ' Inside a visible Tools menu, each of the four items is shown only when it is enabled, so
        ' disabled entries are hidden rather than greyed.
        If Me.mnuTools.Visible Then
            Me.mnuToolsSupervision.Visible = Me.mnuToolsSupervision.Enabled
            Me.mnuToolsSupervisionAutomat.Visible = Me.mnuToolsSupervisionAutomat.Enabled
            Me.mnuToolsControlSale.Visible = Me.mnuToolsControlSale.Enabled
            Me.mnuToolsInitSale.Visible = Me.mnuToolsInitSale.Enabled
        End If

        Me.ToolStripSeparator1.Visible = Me.ToolStripButtonSeasonList.Visible Or Me.ToolStripButtonControlShift.Visible

        Me.mnuDoctor.Visible = True
        Me.mnuDoctorCSAnalyser.Visible = True
        Me.mnuDoctorAccountAnalyser.Visible = GGlobal.UI.IsCentral

        ' The background picture is loaded only for non-admin cashiers. A missing or unreadable
        ' file is ignored by On Error Resume Next, and the form keeps its AppWorkspace colour.
        If Not GGlobal.UI.Cashier.IsAdmin Then
            On Error Resume Next
            Me.BackgroundImage = Image.FromFile(GGlobal.UI.PictureName)
            On Error GoTo 0
        End If


        ' The help key depends on the role. A central station uses HelpCentralAdmin for IsAdmin,
        ' HelpAdminGemski for an admin cashier and HelpCentralUser otherwise. Any other station
        ' uses HelpCashDesk.
        If GGlobal.UI.IsCentral Then
            If GGlobal.UI.IsAdmin Then

                'UPGRADE_WARNING: Couldn't resolve default property of object FileName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                KO = GGlobal.Config.ReadString("Help", "HelpCentralAdmin", "", FileName, False)
            Else
                If GGlobal.UI.Cashier.IsAdmin Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object FileName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    KO = GGlobal.Config.ReadString("Help", "HelpAdminGemski", "", FileName, False)
                Else
                    'UPGRADE_WARNING: Couldn't resolve default property of object FileName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    KO = GGlobal.Config.ReadString("Help", "HelpCentralUser", "", FileName, False)
                End If
            End If
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object FileName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            KO = GGlobal.Config.ReadString("Help", "HelpCashDesk", "", FileName, False)
        End If

        ' The help file is the file name read above, joined to GHelpPath with a backslash.
        GGlobal.MHelp.FileName = GBasicGBGlobal_definst.GB.GHelpPath & "\" & FileName

        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub frmAdmin_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' CShort(True) is -1. Cancel therefore holds -1 or 0, and any non-zero value becomes True
        ' again when written back to eventArgs.Cancel.
        Dim Cancel As Short = CShort(eventArgs.Cancel)

        ' ExitWithoutMsg skips the exit confirmation. The dongle timer sets it before closing, so
        ' a failed dongle check closes without asking.
        If Me.ExitWithoutMsg Then
            'No confirmation
        Else
            ' Answering No to the confirmation cancels the close.
            Cancel = (GUI.GMessageBox.Display(ETypeMessageBox.ConfirmExitApplication) = MsgBoxResult.No)
        End If
        eventArgs.Cancel = Cancel
    End Sub

    Public Sub mnuCommuteDBClient_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCommuteDBClient.Popup
        mnuCommuteDBClient_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuCommuteDBClient_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCommuteDBClient.Click
        'UPGRADE_WARNING: Couldn't resolve default property of object GGlobal.UI.Company.Code. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        GWGClientGWGCGlobal_definst.GWGC.ShowCommuteDB(GGlobal.UI.Company.Code)
    End Sub

    Public Sub mnuDBCreate_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDBCreate.Popup
        mnuDBCreate_Click(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' The login password must be entered again and must equal GB.Password. A cancel or a mismatch
    ''' does nothing and shows no message.
    ''' </summary>
    Public Sub mnuDBCreate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDBCreate.Click
        Dim MyPassword As New GUI.GPassword

        MyPassword.Login = GBasicGBGlobal_definst.GB.UserName
        'UPGRADE_WARNING: Couldn't resolve default property of object MyPassword.AskWithLogin(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        MyPassword.AskWithLogin(False, "")
        If (Not MyPassword.canceled) And (MyPassword.Password = GBasicGBGlobal_definst.GB.Password) Then
            'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            GAdminGAdminGlobal_definst.GADM.ShowDBCreate()
            'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub





    Public Sub mnuDBResetLastTicketProduced_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDBResetLastTicketProduced.Popup
        mnuDBResetLastTicketProduced_Click(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' Resets the last-ticket counter, both in the LastTicketProduced file and in the device's
    ''' saved last ticket number. For a non-admin, the Changed branch only updates the resetting
    ''' password, and Control stays False so no reset follows. The other branch verifies the
    ''' password, and Control mirrors the result of that check.
    ''' </summary>
    Public Sub mnuDBResetLastTicketProduced_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDBResetLastTicketProduced.Click

        Dim KO As Boolean
        Dim MyPassword As New GUI.GPassword
        Dim Password As New GBasic.GBString
        Dim NewPassword As New GBasic.GBString
        Dim Control As Boolean
        Dim OldValue As Integer
        Dim msg As String
        Dim msgTitle As String

        KO = True
        If Not GGlobal.UI.Cashier.IsAdmin() Then
            'UPGRADE_WARNING: Couldn't resolve default property of object MyPassword.Ask(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            MyPassword.Ask(GGlobal.UI.IsCentral, "")
            If Not MyPassword.canceled Then
                If MyPassword.Changed Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object Password.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Password.Value = MyPassword.Password
                    'UPGRADE_WARNING: Couldn't resolve default property of object NewPassword.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    NewPassword.Value = MyPassword.Newpassword
                    KO = GDataGDGlobal_definst.GD.UpdateResettingPassword(Password, NewPassword)
                    Control = False
                Else
                    'UPGRADE_WARNING: Couldn't resolve default property of object Password.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Password.Value = MyPassword.Password
                    KO = GDataGDGlobal_definst.GD.ControlResettingPassword(Password)
                    If KO Then
                        Control = True
                    Else
                        Control = False
                    End If
                End If
            Else
                Exit Sub
            End If
        Else
            Control = True
        End If

        If Control Then
            ' Only an admin cashier reads the old counter. For everyone else KO is False here, so
            ' the prompt has no number. With an old value of 1523 the prompt reads message 72
            ' followed by " (1523)".
            If GGlobal.UI.Cashier.IsAdmin Then
                KO = GBasicGBGlobal_definst.GB.LastTicketProducedRead(OldValue)
            Else
                KO = False
            End If
            'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            msg = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmsgDBResetLastTicketProducedPrompt) & IIf(KO, " (" & VB.Format(OldValue) & ")", "")
            'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            msgTitle = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmsgDBResetLastTicketProducedTitle)
            ' DefaultButton2 makes No the default answer. Answering No exits before the error
            ' display at the end, so no error is shown.
            If GUI.GMessageBox.Question(msg, msgTitle, MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then

                GAdmin.LogFile.LogSection("Unlock (" & mnuDBResetLastTicketProduced.Text & "): Start")
                'Reset LastTicketProduced.txt file
                KO = GBasicGBGlobal_definst.GB.LastTicketProducedStore(0)
                If KO Then
                    'Reset Tmp Data
                    KO = GDeviceGlobal.GDev.SaveLastTicketNumber(GGlobal.UI.Company.Code, GGlobal.UI.CashDesk.Code, 0)
                End If
                GAdmin.LogFile.LogStatus(GBasicCS.TraceLevel.Verbose, "Unlock data", KO)
                GAdmin.LogFile.LogSection("Unlock (" & mnuDBResetLastTicketProduced.Text & "): End")

                If KO Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object msg. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    msg = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmsgDBResetLastTicketProducedSucces)
                    'UPGRADE_WARNING: Couldn't resolve default property of object msgTitle. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    msgTitle = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmsgDBResetLastTicketProducedTitle)
                    GUI.GMessageBox.Information(msg, msgTitle)
                End If
            Else
                Exit Sub
            End If
        End If

        ' This is reached with KO False after a failed password check, a failed password update,
        ' or a failed reset. In each case GD.Error is shown.
        If Not KO Then
            GUI.GErrorMessage.Display(GDataGDGlobal_definst.GD.Error, True, "", "", Nothing)
        End If

    End Sub


    Public Sub mnuDBTransfert_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDBTransfert.Popup
        mnuDBTransfert_Click(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' This uses the same re-entered password check as database creation, and it fails silently in
    ''' the same way.
    ''' </summary>
    Public Sub mnuDBTransfert_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDBTransfert.Click
        Dim MyPassword As New GUI.GPassword

        MyPassword.Login = GBasicGBGlobal_definst.GB.UserName
        'UPGRADE_WARNING: Couldn't resolve default property of object MyPassword.AskWithLogin(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        MyPassword.AskWithLogin(False, "")
        If (Not MyPassword.canceled) And (MyPassword.Password = GBasicGBGlobal_definst.GB.Password) Then
            'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            GAdminGAdminGlobal_definst.GADM.ShowDBTransfert()
            'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    Public Sub mnuDoctorCSAnalyser_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDoctorCSAnalyser.Popup
        mnuDoctorCSAnalyser_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuDoctorCSAnalyser_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDoctorCSAnalyser.Click
        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        'UPGRADE_WARNING: Couldn't resolve default property of object GGlobal.UI.Company.Code. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        GAdminGAdminGlobal_definst.GADM.ShowCSAnalyserList(GGlobal.UI.Company.Code)
        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Public Sub mnuDoctorAccountAnalyser_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDoctorAccountAnalyser.Popup
        mnuDoctorAccountAnalyser_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuDoctorAccountAnalyser_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDoctorAccountAnalyser.Click
        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        'UPGRADE_WARNING: Couldn't resolve default property of object GGlobal.UI.Company.Code. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        GAdminGAdminGlobal_definst.GADM.ShowAccountAnalyser(GGlobal.UI.Company.Code)
        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Public Sub mnuAbout_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Popup
        mnuAbout_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        GUIGUIGlobal_definst.GU.ShowAbout(GPLApplication.ApplicationEnum.Admin)
    End Sub

    Public Sub mnuConfig_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConfig.Popup
        mnuConfig_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuConfig_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConfig.Click
        Dim frmConfig As New frmConfig

        frmConfig.ShowDialog()

    End Sub

   
   
    Public Sub mnuDBDAO_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDBDAO.Popup
        mnuDBDAO_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuDBDAO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDBDAO.Click
        Dim frmSql As New frmDAO

        frmSql.ShowDialog()
    End Sub

    Public Sub mnuSeasonList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSeasonList.Click
        Dim FSeason As New frmSeasonList

        FSeason.ShowDialog()
    End Sub


    Public Sub mnuExit_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Popup
        mnuExit_Click(eventSender, eventArgs)
    End Sub
	
    ''' <summary>
    ''' Close goes through frmAdmin_Closing, which still asks for confirmation unless ExitWithoutMsg
    ''' is set.
    ''' </summary>
    Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
        quit = True
        Me.Close()
    End Sub

    Public Sub mnuHelpSummary_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpSummary.Popup
        mnuHelpSummary_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuHelpSummary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpSummary.Click
        'UPGRADE_WARNING: Couldn't resolve default property of object GGlobal.MHelp.Display(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        GGlobal.MHelp.Display(Me.Handle.ToInt32)
    End Sub


   
    Public Sub mnuDBInitTmpData_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDBInitTmpData.Popup
        mnuDBInitTmpData_Click(eventSender, eventArgs)
    End Sub
	
    ''' <summary>
    ''' Resets the temporary cash-desk-open data between two log sections, then always reports
    ''' completion. No result is checked.
    ''' </summary>
    Public Sub mnuDBInitTmpData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDBInitTmpData.Click
        Dim msg As String
        Dim msgTitle As String

        GAdmin.LogFile.LogSection("Refresh inventory data: Start")

        GDataGDGlobal_definst.GD.ResetTmpCashDeskOpen()

        GAdmin.LogFile.LogSection("Refresh inventory data: End")

        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        msg = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmsgDBInitTmpData)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        msgTitle = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmsgDBInitTmpDataTitle)
        MsgBox(msg, MsgBoxStyle.Information, msgTitle)
    End Sub


    Public Sub mnuSeasonSave_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSeasonSave.Popup
        mnuSeasonSave_Click(eventSender, eventArgs)
    End Sub
	
    Public Sub mnuSeasonSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSeasonSave.Click
        frmSave.DefInstance.ShowDialog()
    End Sub

    Public Sub mnuToolsEncryption_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsEncryption.Popup
        mnuToolsEncryption_Click(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' Encryption tools open only after the same password check used for database creation.
    ''' </summary>
    Public Sub mnuToolsEncryption_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsEncryption.Click
        Dim MyPassword As New GUI.GPassword

        MyPassword.Login = GBasicGBGlobal_definst.GB.UserName
        'UPGRADE_WARNING: Couldn't resolve default property of object MyPassword.AskWithLogin(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        MyPassword.AskWithLogin(False, "")
        If (Not MyPassword.canceled) And (MyPassword.Password = GBasicGBGlobal_definst.GB.Password) Then
            GAdminGAdminGlobal_definst.GADM.ShowToolsEncryption()
        End If
    End Sub

    Public Sub mnuToolsSupervision_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsSupervision.Popup
        mnuToolsSupervision_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuToolsSupervision_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsSupervision.Click
        Dim MySupervision As New mdiSupervCalendar

        MySupervision.ShowDialog()
    End Sub

    Public Sub mnuDBCompact_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDBCompact.Popup
        mnuDBCompact_Click(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' The status bar shows a progress state during the compaction and is cleared afterwards,
    ''' whatever the result. The end-of-work message appears only on success.
    ''' </summary>
    Public Sub mnuDBCompact_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDBCompact.Click
        Dim KO As Boolean
        Dim MyResult As Short
        Dim MyCompactDB As New GAdmin.GMCompactDB

        ' The result is stored in a Short and compared with MsgBoxResult.Yes.
        MyResult = MsgBox(GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmsgDBCompact), MsgBoxStyle.Question + MsgBoxStyle.YesNo, GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmsgDBCompactTitle))
        If MyResult = MsgBoxResult.Yes Then
            'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            MyStatusBar.State(GUI.GStatusBar.EIcon.ProgressBar, GGlobal.MMessage.FindMessage(MyDomain, ELabel.EstbDBCompacting) & "...")
            GAdmin.LogFile.LogSection("Compact databases: Start")
            'UPGRADE_WARNING: Couldn't resolve default property of object GUI.Company.Code. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            KO = MyCompactDB.Compact(GGlobal.UI.Company.Code.Value)
            GAdmin.LogFile.LogSection("Compact databases: End")
            MyStatusBar.State(GUI.GStatusBar.EIcon.ProgressBar, "")
            'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If KO Then
                'UPGRADE_WARNING: Couldn't resolve default property of object GGlobal.MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                MsgBox(GGlobal.MMessage.FindMessage(MyDomain, ELabel.EEndWork), MsgBoxStyle.Information, GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(Me.mnuDBCompact.Text))
            End If
        End If
    End Sub
	
    Public Sub mnuToolsControlSale_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsControlSale.Popup
        mnuToolsControlSale_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuToolsControlSale_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsControlSale.Click
        ' The shared DefInstance form is reused for the dialog, so its state carries over between
        ' openings. The toolbar button opens the same instance.
        frmControlSale.DefInstance.ShowDialog()
    End Sub

    Public Sub mnuToolsInitSale_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsInitSale.Popup
        mnuToolsInitSale_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuToolsInitSale_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsInitSale.Click
        Dim MyResult As MsgBoxResult
        Dim MyInitSale As New GAdmin.GMReset
        Dim KO As Boolean
        Dim Msg As String


        ' Message 19 (EmsgToolsInitSaleTitle) is the title of every dialog this reset shows.
        Msg = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmsgToolsInitSaleTitle)
        ' The pending-shift checks run only under FrenchFiscalRule. Without that rule the reset
        ' goes straight to the password step.
        If GDataGDGlobal_definst.GD.GDConfig.FrenchFiscalRule Then

            ' When GUISale cannot be initialised, the error comes from GADM.Error and the reset
            ' stops before any password or confirmation prompt.
            If MyGGUISale.Init = False Then
                GUI.GErrorMessage.Display(GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
                Return
            End If

            ' A cash desk of type Prevente sets skiBadge. That makes both checks ignore pending
            ' shifts with zero turnover.
            Dim skiBadge As Boolean = GGlobal.UI.CashDesk.TypeCodeIs(GData.GDataDeclaration.ECashDeskType.Prevente)
            Dim nb As Integer = GGGUISale.GSCashStateControl.FindPendingShifts(skiBadge)
            ' GUISale is disconnected straight after counting, before the second check loads cash
            ' states through GSL.
            MyGGUISale.Disconnect()
            LogFile.Log(GBasicCS.TraceLevel.Verbose, "Check open shifts (GUISale) before complete init cash desk - Skibadge:{0}  nbShiftGuiSale={1}", skiBadge, nb)
            ' OrElse means CheckPendingShifts runs only when GUISale reported no pending shifts.
            ' Either source of pending shifts blocks the reset, and the user sees the same message
            ' with the title held in Msg.
            If nb > 0 OrElse Not CheckPendingShifts(skiBadge) Then
                GUI.GMessageBox.Exclamation(GGlobal.MMessage.FindMessage(MyDomain, ELabel.CannotInitSaleBecausePendingShift), Msg)
                Return
            End If

        End If

        ' Admin cashiers skip the password. Everyone else must enter the resetting password, and a
        ' cancel or a failed check ends the reset with nothing changed.
        If Not GGlobal.UI.Cashier.IsAdmin Then
            'Ask to enter password
            Dim MyPassword As New GUI.GPassword
            MyPassword.Ask(False, "")
            Dim Password As New GBasic.GBString(MyPassword.Password)
            If Not MyPassword.canceled Then
                If Not GDataGDGlobal_definst.GD.ControlResettingPassword(Password) Then
                    GUI.GErrorMessage.Display(GDataGDGlobal_definst.GD.Error, True, "", "", Nothing)
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

        'Confirm initialization of database sale
        MyResult = MsgBox(GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmsgToolsInitSale), MsgBoxStyle.Question + MsgBoxStyle.YesNo, Msg)
        ' Any answer other than Yes leaves the sale data untouched.
        If MyResult <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        'Execute initialization of database sale
        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        'UPGRADE_WARNING: Couldn't resolve default property of object GGlobal.UI.CashDesk. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        KO = MyInitSale.InitSale(GGlobal.UI.Company.Code.Value, GGlobal.UI.CashDesk.Code.Value)
        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' On success the form is hidden before GGlobal.ExitWithMsg shows the success text. On
        ' failure GADM.Error is displayed and the form stays open.
        If KO Then

            Me.Hide()
            'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            GGlobal.ExitWithMsg(GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmsgToolsInitSaleSucces), Msg)
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object gadmin.Error. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            GUI.GErrorMessage.Display(GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
        End If




    End Sub

    ''' <summary>
    ''' Decides whether the cash desk's own shifts allow a full sale reset. A list of Nothing counts
    ''' as "nothing pending" and returns True. Without skipZeroTurnover, any loaded shift blocks the
    ''' reset, so True means the list is empty. With skipZeroTurnover, only shifts whose turnover is
    ''' not zero block it.
    ''' </summary>
    Private Function CheckPendingShifts(ByVal skipZeroTurnover As Boolean) As Boolean
        Dim listOfShift As GSale.GCollectionGSCashState = GSaleGSLGlobal_definst.GSL.LoadCashStates(GGlobal.UI.Company.Code, True)
        If (listOfShift Is Nothing) Then
            Return True
        End If

        LogFile.Log(GBasicCS.TraceLevel.Verbose, "Check pending (not transmitted) shifts before complete init cash desk - skipZeroTurnover:{0}  pending={1}", skipZeroTurnover, listOfShift.Count)
        If (Not skipZeroTurnover) Then
            Return (listOfShift.Count = 0)
        End If

        Dim turnOver As Double

        ' A shift that ConnectSCashState cannot open is skipped and does not block the reset. Each
        ' shift that does open is disconnected before the next one is tried.
        For Each shift As GSale.GSCashState In listOfShift
            If GSaleGSLGlobal_definst.GSL.ConnectSCashState(shift, shift.AccountingDate) Then
                'UPGRADE_WARNING: Couldn't resolve default property of object GSL. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                GSaleGSLGlobal_definst.GSL.CalculateTurnOver(GDataGDGlobal_definst.GD.MainCurrency, Nothing, turnOver, turnOver, False)
                GSaleGSLGlobal_definst.GSL.DisconnectSCashState()
                ' IsDoubleEQ allows for rounding, so a turnover that differs from zero only by
                ' floating-point noise still counts as empty. The first shift with a real turnover
                ' ends the loop with False.
                If Not GBasicGBGlobal_definst.GB.IsDoubleEQ(turnOver, 0) Then
                    LogFile.Log(GBasicCS.TraceLevel.Verbose, "Cannot init cash desk because pending shift (not empty) was found - InternalRef:{0}  turnover:{1}", shift.InternalRef, turnOver)
                    Return False
                End If
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Unlocks accounting through GADM. The outcome is logged, and the user then sees either the
    ''' success message or GADM.Error.
    ''' </summary>
    Public Sub mnuDBUnlockAccount_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDBUnlockAccount.Click
        Dim KO As Boolean
        Dim msg As String
        Dim msgTitle As String

        GAdmin.LogFile.LogSection("Unlock (" & mnuDBUnlockAccount.Text & "): Start")
        KO = GAdminGAdminGlobal_definst.GADM.UnLockAccount()
        GAdmin.LogFile.LogStatus(GBasicCS.TraceLevel.Verbose, "Unlock data", KO)
        GAdmin.LogFile.LogSection("Unlock (" & mnuDBUnlockAccount.Text & "): End")

        If KO Then
            'UPGRADE_WARNING: Couldn't resolve default property of object EmsgDBUnlockAccount. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            msg = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmsgDBUnlockAccount)
            'UPGRADE_WARNING: Couldn't resolve default property of object msgTitle. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            msgTitle = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmsgDBUnlockAccountTitle)
            MsgBox(msg, MsgBoxStyle.Information, msgTitle)
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object gadmin.Error. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            GUI.GErrorMessage.Display(GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
        End If
    End Sub
	

	
    Public Sub mnuDBUnlockSale_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDBUnlockSale.Popup
        mnuDBUnlockSale_Click(eventSender, eventArgs)
    End Sub
	
    Public Sub mnuDBUnlockSale_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDBUnlockSale.Click
        Dim FrmLock As New frmUnLockSale

        FrmLock.ShowDialog()
    End Sub

    Public Sub mnuToolsSupervisionAutomat_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsSupervisionAutomat.Popup
        mnuToolsSupervisionAutomat_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuToolsSupervisionAutomat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsSupervisionAutomat.Click
        Dim MySupervision As New frmSuperAutomat

        MySupervision.ShowDialog()

    End Sub
	
    Public Sub mnuWindowCascade_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindowCascade.Popup
        mnuWindowCascade_Click(eventSender, eventArgs)
    End Sub
	
    Public Sub mnuWindowCascade_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindowCascade.Click
        ' The layout is applied to the shared DefInstance form, not to Me.
        frmAdmin.DefInstance.LayoutMdi(System.Windows.Forms.MdiLayout.Cascade)
    End Sub
	
    ''' <summary>
    ''' Popup is raised when the Window submenu opens, so Cascade and CloseAll are re-enabled or
    ''' disabled every time it is shown.
    ''' </summary>
    Public Sub mnuWindow_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindow.Popup
        mnuWindow_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuWindow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindow.Click
        ' With no child forms open, both Window actions are disabled.
        If Me.MDIs.Count <= 0 Then
            Me.mnuWindowCascade.Enabled = False
            Me.mnuWindowCloseAll.Enabled = False
        Else
            Me.mnuWindowCascade.Enabled = True
            Me.mnuWindowCloseAll.Enabled = True
        End If
    End Sub
	
    Public Sub mnuWindowCloseAll_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindowCloseAll.Popup
        mnuWindowCloseAll_Click(eventSender, eventArgs)
    End Sub
	
    Public Sub mnuWindowCloseAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindowCloseAll.Click
        Dim i As Object
        ' Each entry is cast to Form and closed.
        For Each i In Me.MDIs
            CType(i, System.Windows.Forms.Form).Close()
        Next i
    End Sub


    'SUB: LoadMessage
    Private Sub LoadMessage()

        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuAdmin.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuAdmin)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuConfig.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuConfig)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuExit.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.EgcmdExit)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuSeason.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuSeason)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuSeasonList.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuSeasonList)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuSeasonSave.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuSeasonSave)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuDataBase.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuDataBase)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuDBDAO.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuDBDAO)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuDB.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuConfig)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuCommuteDB.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuCommureDB)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuCommuteDBClient.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuDBClient)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuDBReset.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuDBReset)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuDBCompact.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuDBCompact)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuDBUnLock.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuDBUnlock)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuDBUnlockSale.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuDBUnlockSale)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuDBUnlockAccount.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuDBUnlockAccount)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuDBInitTmpData.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuDBInitTmpData)

        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuDBCreate.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuDBCreate)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuDBTransfert.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuDBTransfert)

        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuDBResetLastTicketProduced.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuDBResetLastTicketProduced)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuTools.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuTools)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuToolsSupervision.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuToolsSupervision)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuToolsControlSale.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuToolsControlSale)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuToolsInitSale.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuToolsInitSale)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuToolsSupervisionAutomat.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuToolsSupervisionAutomat)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuToolsEncryption.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuToolsEncryption)
        ' This text is not taken from the message table, so it reads the same in every language.
        Me.mnuToolsCashStateStatus.Text = "Shift status manager"
        Me.mnuToolsChangeLockKeys.Text = GetMessage(ELabel.EmnuToolsChangeLockKeys)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuWindow.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuWindow)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuWindowCascade.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuWindowCascade)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuWindowCloseAll.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuWindowCloseAll)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuHelp.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuHelp)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuHelpSummary.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuHelpSummary)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuAbout.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuAbout)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuDoctor.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuDoctor)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.mnuDoctorCSAnalyser.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuDoctorCSAnalyser)
        Me.mnuDoctorAccountAnalyser.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EmnuDoctorAccountAnalyser)

        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.ToolStripButtonConfig.ToolTipText = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EcmdConfigTTT)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.ToolStripButtonSeasonList.ToolTipText = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EcmdSeasonListTTT)
        'UPGRADE_WARNING: Couldn't resolve default property of object GMMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.ToolStripButtonControlShift.ToolTipText = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EcmdControlSaleTTT)

    End Sub
	
    'SUB: DisplayTitle

	Public Sub DisplayTitle()
        ' Admin users and admin cashiers are shown by cashier code in the title. Other users are
        ' shown by surname and name.
        If GGlobal.UI.IsAdmin Or GGlobal.UI.Cashier.IsAdmin Then
            'UPGRADE_WARNING: Couldn't resolve default property of object MyForm.Title(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            MyForm.Title(GPLApplication.ApplicationEnum.Admin, GGlobal.UI.Company.Name.Value, GGlobal.UI.Cashier.Code.Value, "")
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object MyForm.Title(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            MyForm.Title(GPLApplication.ApplicationEnum.Admin, GGlobal.UI.Company.Name.Value, GGlobal.UI.Cashier.Surname.Value & " " & GGlobal.UI.Cashier.Name.Value, "")
        End If
	End Sub
	
    'SUB: CenterMDI
	
    Public Sub CenterMDI(ByRef m As Object)
        ' The child is centred in the shared main form's client area. A 616-pixel-wide client and
        ' a 400-pixel child give Left = 108. m is late-bound, so it must expose Left, Top, Width
        ' and Height.
        m.Left = (frmAdmin.DefInstance.ClientRectangle.Width - m.Width) / 2
        m.Top = (frmAdmin.DefInstance.ClientRectangle.Height - m.Height) / 2
    End Sub
	
    'FUNCTION: MDIOpen
	
    Public Function IsOpen(ByRef Name_Renamed As String) As Boolean
        Dim NewMDI As Object

        ' The match is on the class name from TypeName, such as "frmSeasonList", and the search is
        ' in DefInstance.MDIs, not Me.MDIs.
        For Each NewMDI In frmAdmin.DefInstance.MDIs
            If TypeName(NewMDI) = Name_Renamed Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' The check runs every 1000 ms from the designer timer. It applies only to non-admin cashiers
    ''' of a company with WithDongle set, and only while MDIs holds exactly one entry.
    ''' </summary>
    Private Sub tmrDongle_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrDongle.Tick
        If (Not GGlobal.UI.Cashier.IsAdmin) And GGlobal.UI.Company.WithDongle.Value And (Me.MDIs.Count = 1) Then
            ' A failed check closes the main window without a confirmation prompt.
            If Not GBasicGBGlobal_definst.GB.Dongle.CheckDongleMsgBox(GGlobal.UI.Company.Code.Value, False, 120) Then
                Me.ExitWithoutMsg = True
                Me.Close()
            End If
        End If
    End Sub

    Private Function GetMessage(ByVal code As ELabel) As String
        Return GGlobal.MMessage.FindMessage(MyDomain, code)
    End Function


    Private Sub mnuToolsCashStateStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsCashStateStatus.Click
        Dim f As New GUIAdmin.frmCashStateStatus
        f.ShowDialog()
    End Sub

    Private Sub ToolStripButtonConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonConfig.Click
        ' PerformClick sends the toolbar button through the same handler as the menu item.
        mnuConfig.PerformClick()
    End Sub

    Private Sub ToolStripButtonSeasonList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonSeasonList.Click
        ' The wait cursor is set before the season list dialog opens through the menu handler.
        Me.Cursor = Cursors.WaitCursor
        mnuSeasonList.PerformClick()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ToolStripButtonControlShift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonControlShift.Click
        frmControlSale.DefInstance.ShowDialog()
    End Sub

    Private Sub mnuDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDB.Click
        Dim f As New frmDatabaseList
        Me.Cursor = Cursors.WaitCursor
        f.ShowDialog()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Copies the current cash desk's lockKey into the CashDesk rows of type "0-CEN", within the
    ''' current company, in the GData.mdb of every season whose Status is AdminError. This is the
    ''' same status that makes this menu item visible in frmAdmin_Load.
    ''' </summary>
    Private Sub mnuToolsChangeLockKeys_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsChangeLockKeys.Click
        Dim query As String
        Dim KO As Boolean
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim packageCode As New GBasic.GBString
        Dim dbPath As New GBasic.GBString
        Dim seasonCount As Integer = 0
        Dim cntOK As Integer = 0

        If MsgBox(Me.GetMessage(ELabel.EConfirmChangeLockKeys), MsgBoxStyle.YesNo + MsgBoxStyle.Question, Me.GetMessage(ELabel.EmnuToolsChangeLockKeys)) = MsgBoxResult.No Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        query = "SELECT Code, Path"
        query &= " FROM Season"
        query &= " WHERE Status=" & CInt(GData.GData.EConfigStatus.AdminError)

        ' The query helper returns the number of seasons found in seasonCount. The count of
        ' successful updates is kept separately in cntOK.
        KO = GAdminGAdminGlobal_definst.GADM.ExecuteQueryWithResult(query, rs, seasonCount)
        ' The loop stops at the first failed Init or UPDATE. Seasons after that one are left
        ' unchanged. A failed query leaves rs unset, so KO is tested first.
        While KO AndAlso (Not rs.EOF)
            packageCode.SQLToVB(rs.rdoColumns("Code").Value)
            dbPath.SQLToVB(rs.rdoColumns("Path").Value)

            ' The database path is the season Path, then the season Code, then "DB\GData.mdb". A
            ' Path of D:\Data and a Code of S1 give D:\Data\S1\DB\GData.mdb. A season whose file
            ' does not exist is skipped and does not change KO.
            Dim dataPath As String = IO.Path.Combine(IO.Path.Combine(IO.Path.Combine(dbPath.Value, packageCode.Value), "DB"), "GData.mdb")
            If IO.File.Exists(dataPath) Then

                Dim DBDao As New GBasic.GMDBDAO
                KO = DBDao.Init(dataPath, False)
                If KO Then

                    query = "UPDATE CashDesk SET LockKey=" & GGlobal.UI.CashDesk.lockKey.VBtoSQL
                    query &= " WHERE CompanyCode" & GGlobal.UI.CashDesk.CompanyCode.VBtoSQLEgal
                    query &= " AND CashDeskType_Code" & GBasic.GBString.VBtoSQLEgal("0-CEN")
                    KO = DBDao.ExecuteQuery(query)
                    If KO Then
                        cntOK += 1
                    End If
                End If
                ' The DAO is disposed on every path through the loop body, whether or not Init
                ' succeeded.
                DBDao.Dispose()

            End If

            rs.MoveNext()
        End While
        If rs IsNot Nothing Then
            rs.Close()
        End If

        ' Only the last value of KO decides the final message. The error text shown comes from
        ' GB.Error.
        If KO Then
            MsgBox(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.EgcmdEndWork), MsgBoxStyle.Information, Me.GetMessage(ELabel.EmnuToolsChangeLockKeys))
        Else
            GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "", "", Nothing)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' A non-admin must give the resetting password. If the user changes that password instead,
    ''' only the change is saved, or its failure shown, and the reset form does not open. A failed
    ''' check also ends without opening it, and without an error message.
    ''' </summary>
    Private Sub mnuDBReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDBReset.Click
        If Not GGlobal.UI.Cashier.IsAdmin Then
            Dim f As New GUI.GPassword
            Dim password As GBasic.GBString
            Dim newpassword As GBasic.GBString

            f.Ask(GGlobal.UI.IsCentral, "")
            If f.canceled Then
                Exit Sub
            End If
            If f.Changed Then
                password = New GBasic.GBString(f.Password)
                newpassword = New GBasic.GBString(f.Newpassword)
                If Not GDataGDGlobal_definst.GD.UpdateResettingPassword(password, newpassword) Then
                    GUI.GErrorMessage.Display(GDataGDGlobal_definst.GD.Error, True, "", "", Nothing)
                End If
                Exit Sub
            Else
                password = New GBasic.GBString(f.Password)
                If Not GDataGDGlobal_definst.GD.ControlResettingPassword(password) Then
                    Exit Sub
                End If
            End If
        End If

        Dim frm As New frmDatabaseReset
        frm.ShowDialog()
    End Sub


End Class
