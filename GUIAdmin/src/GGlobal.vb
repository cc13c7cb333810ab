' Starts the admin program and keeps the objects every screen shares: the session (UI),
' configuration, messages and help. main allows one running instance and initialises the session.
' It then either runs an unattended backup, when started as "backup <company code>", or shows the
' connect dialog followed by the main window. Connect logs a user in and sets the session's role
' flags and the admin layer's cash desk state, which the screens and the backup rely on. The exit
' helpers close the main window and end the process.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Module GGlobal

    ''' <summary>Message domains of the shift control screen and its report (GDeclaration.EUIAdminDomain).</summary>
    Public Enum ELanguageMessage
        emsgAdmin = 10
        emsgControlSaleState = 12
        emsgControlSaleReport = 13
    End Enum

    Public UI As GGUIAdmin
    Public MMessage As GBasic.GMMessage
    Public Config As GBasic.GConfig
    Public MHelp As GBasic.GMHelp

    <STAThread()> Public Sub main()

        GBasicCS.HandleException.ActivateExceptionHandler()

        UpgradeSupport.InitUpgradeSupport()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        Try
            ' UBound of the matching processes is 0 when only this process runs. A value above 0
            ' means another copy is already running, so this one quits.
            If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
                Exit Sub
            End If

            Dim Batch As Boolean
            Batch = False
            ' Batch mode needs exactly two arguments, with the first equal to "backup" in any
            ' letter case. The second argument is the company code passed to Connect.
            If My.Application.CommandLineArgs.Count = 2 Then
                If My.Application.CommandLineArgs(0).ToLower = "backup" Then
                    Batch = True
                End If
            End If
            UI = New GGUIAdmin
            ' The splash screen is shown only in interactive mode, and a failed Init ends the
            ' program before any login.
            If Not UI.Init(Not Batch) Then Exit Sub

            If Batch Then
                ' The batch logs in with the administrator name and password from the admin
                ' configuration, so no dialog is needed.
                If Connect(My.Application.CommandLineArgs(1), UpgradeSupport.GAdminGAdminGlobal_definst.GADM.ADMConfig.Administrator.Value, UpgradeSupport.GAdminGAdminGlobal_definst.GADM.ADMConfig.Password.Value) Then
                    RunBackupBatch()
                End If
            Else
                Dim frmConnect As frmConnect
                frmConnect = New frmConnect
                If frmConnect.ShowDialog() = DialogResult.OK Then
                    System.Windows.Forms.Application.Run(frmAdmin.DefInstance)
                End If
            End If


        Finally
            ' Runs on every exit path, including the early returns above.
            Skidata.Internationalization.ResourceFileManager.MyInstance.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' Content defaults to database data only, and the target folder to C:, when the [Backup] keys
    ''' are missing. The archive is written to a new file name under that folder only if an active
    ''' season is found. The start and end log lines are written either way.
    ''' </summary>
    Private Sub RunBackupBatch()
        Dim Season As GAdmin.GSeason
        Season = New GAdmin.GSeason
        Dim MyReturn As Boolean
        MyReturn = True
        Dim backupContent As Integer
        MyReturn = GGlobal.Config.ReadLong("Backup", "DefaultContent", GAdmin.GDeclaration.EBackupContent.EDBDataOnly, backupContent)
        Dim path As String
        path = ""
        MyReturn = GGlobal.Config.ReadString("Backup", "Path", "C:", path, 0)
        GAdmin.LogFile.LogSection("AutoBackup season data: Start")
        MyReturn = Season.FindActive()
        If MyReturn Then
            Dim backup As GAdmin.GBackup
            backup = New GAdmin.GBackup(path & "\" & GAdmin.GBackup.GetNewFileName)
            MyReturn = backup.Archive(GGlobal.UI.Company.Code.Value, Season, backupContent)
        End If
        GAdmin.LogFile.LogSection("AutoBackup season data: End")
    End Sub
    ''' <summary>
    ''' Company and user codes go into the session before the lookups. The configured administrator
    ''' is recognised by an exact name and password match and needs only the local cash desk. Other
    ''' users go through GD.Connect; if that fails, the cashier is looked up and the password is
    ''' checked directly.
    ''' </summary>
    Public Function Connect(ByVal CompanyCode As String, ByVal UserCode As String, ByVal Password As String) As Boolean
        Connect = True
        Dim IsPasswordChanged As Boolean
        Dim pwd As GBasic.GBString
        pwd = New GBasic.GBString
        UpgradeSupport.GAdminGAdminGlobal_definst.GADM.Cashier = GGlobal.UI.Cashier
        GGlobal.UI.Company.Code.Value = CompanyCode
        GGlobal.UI.Cashier.Code.Value = UserCode
        GGlobal.UI.Cashier.Password.Value = Password
        UpgradeSupport.GDataGDGlobal_definst.GD.FindCompany(GGlobal.UI.Company.Code, (GGlobal.UI.Company))
        GGlobal.UI.IsAdmin = UserCode = UpgradeSupport.GAdminGAdminGlobal_definst.GADM.ADMConfig.Administrator.Value And Password = UpgradeSupport.GAdminGAdminGlobal_definst.GADM.ADMConfig.Password.Value
        If GGlobal.UI.IsAdmin Or GGlobal.UI.Cashier.IsAdmin Then
            Connect = UpgradeSupport.GDataGDGlobal_definst.GD.FindMyLocalCashDesk(GGlobal.UI.Company.Code, (GGlobal.UI.CashDesk))
        Else
            pwd = New GBasic.GBString(Password)
            Connect = UpgradeSupport.GDataGDGlobal_definst.GD.Connect(GGlobal.UI.Company.Code, New GBasic.GBString(UserCode), pwd, True, GGlobal.UI.Cashier, GGlobal.UI.CashDesk)
            IsPasswordChanged = Connect
            If Not Connect Then
                IsPasswordChanged = UpgradeSupport.GDataGDGlobal_definst.GD.FindCashier(GGlobal.UI.Company.Code, GGlobal.UI.Cashier.Code, GGlobal.UI.Cashier)
                IsPasswordChanged = IsPasswordChanged AndAlso GGlobal.UI.Cashier.ValidatePassword(pwd)
            End If
        End If
        ' IsCDIdentified reflects only whether the cash desk was found, and it gates the
        ' central-desk setup below.
        GGlobal.UI.IsCDIdentified = Connect
        If GGlobal.UI.IsCDIdentified Then
            GGlobal.UI.IsCentral = GGlobal.UI.CashDesk.IsCentral
            UpgradeSupport.GAdminGAdminGlobal_definst.GADM.IsCentral = GGlobal.UI.IsCentral
            UpgradeSupport.GAdminGAdminGlobal_definst.GADM.CashDesk = GGlobal.UI.CashDesk
            UpgradeSupport.GAdminGAdminGlobal_definst.GADM.InitGT()
            If GGlobal.UI.IsCentral Then
                UpgradeSupport.GAdminGAdminGlobal_definst.GADM.InitGA(GGlobal.UI.Company.Code)
                UpgradeSupport.GAdminGAdminGlobal_definst.GADM.InitGI(GGlobal.UI.Company.Code)
                ' The active season period is updated only on a central desk of type 1 or 2.
                If GGlobal.UI.CashDesk.TypeCodeIs(1) OrElse GGlobal.UI.CashDesk.TypeCodeIs(2) Then
                    UpgradeSupport.GAdminGAdminGlobal_definst.GADM.UpdateActiveSeasonPeriod()
                End If
            End If
        End If
        GGlobal.UI.m_supervDate.Value = Now()

        ' The result is recomputed here. For example, the configured administrator on a
        ' non-central desk fails unless the cashier is flagged admin. A user whose GD.Connect
        ' failed but whose password validated succeeds without an identified cash desk.
        Connect = IsPasswordChanged Or (GGlobal.UI.IsAdmin And GGlobal.UI.IsCentral) Or GGlobal.UI.Cashier.IsAdmin
        If Connect Then
            ' Companies with a dongle must pass the dongle check, except for admin cashiers.
            If GGlobal.UI.Company.WithDongle.Value And Not GGlobal.UI.Cashier.IsAdmin Then
                Connect = UpgradeSupport.GBasicGBGlobal_definst.GB.Dongle.CheckDongleMsgBox(CShort(GGlobal.UI.Company.Code.Value))
            End If
        End If
    End Function
    ''' <summary>
    ''' ExitWithoutMsg is set first, so it is already in place when Close runs the window's closing
    ''' events. The window is hidden before the message box appears.
    ''' </summary>
    Public Sub ExitWithMsg(ByVal msg As String, ByVal Title As String)
        GUIAdmin.frmAdmin.DefInstance.ExitWithoutMsg = True
        GUIAdmin.frmAdmin.DefInstance.Hide()
        MsgBox(msg, MsgBoxStyle.Information, Title)
        GUIAdmin.frmAdmin.DefInstance.Close()
        ' Mono: closing the main window from inside a modal dialog does not end Application.Run; the program ends here.
        End
    End Sub
    ''' <summary>
    ''' Same shutdown as ExitWithMsg, without the message box.
    ''' </summary>
    Public Sub ExitWitouthMessage()
        GUIAdmin.frmAdmin.DefInstance.ExitWithoutMsg = True
        GUIAdmin.frmAdmin.DefInstance.Hide()
        GUIAdmin.frmAdmin.DefInstance.Close()
        End
    End Sub
End Module
