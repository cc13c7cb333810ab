Option Strict Off
Option Explicit On

Imports GUI
Imports GAdmin
Friend Class frmSave
	Inherits System.Windows.Forms.Form
    Private MyForm As New GUI.GForm
	
    Private Shared m_vb6FormDefInstance As frmSave
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As frmSave
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmSave()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmSave)
            m_vb6FormDefInstance = Value
        End Set
    End Property
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
		If GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.TWarningQuestion) = MsgBoxResult.Yes Then
			If CType(lstArchives.SelectedItem, GBackup).Delete Then
				loadLstArchives()
			Else
				GErrorMessage.Display(UpgradeSupport.GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
			End If
			Call UpdateContext()
		End If
	End Sub
	
	Private Sub cmdRestore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRestore.Click
		Dim Found As Boolean
		Dim BackupSeason As New GAdmin.GSeason
        Dim Title, Msg As String
		Dim ToRestore As GBackup = CType(lstArchives.SelectedItem, GBackup)
		
		Dim Content As New frmBackupContent
		Content.visibleContent = ToRestore.GetBackupContent(UI.Company)
		
		Content.checkedContent = Content.visibleContent
		
		If Content.ShowDialog() <> System.Windows.Forms.DialogResult.OK Or Content.checkedContent = GAdmin.GDeclaration.EBackupContent.ENothing Then Exit Sub
		
		If MsgBox(MMessage.FindMessage(EUIAdminDomain.EUIADSave, ELabel.EmsgRestore), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton3, MMessage.FindMessage(EUIAdminDomain.EUIADSave, ELabel.EmsgRestoreTitle)) <> MsgBoxResult.Yes Then Exit Sub
		
		'Save SQL Server backup directory
		Config.WriteString("Backup", "SQLServerPath", txtSQLServerBackupDirectory.Text)
		
		Found = BackupSeason.FindActive
		If Found Then
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			frmAdmin.DefInstance.MyStatusBar.State(1, UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.TimeProcessing) & "...")
			
			Found = ToRestore.Restore(UI.Company.Code.Value, BackupSeason, Content.checkedContent)
			
			frmAdmin.DefInstance.MyStatusBar.State(1, "")
			Me.Cursor = System.Windows.Forms.Cursors.Default
		End If
		
		If Found Then
			Title = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.TimeInformation)
			Msg = MMessage.FindMessage(EUIAdminDomain.EUIADSave, ELabel.EmsgRestoreTitle)
            Me.Close()
			MsgBox(Title, MsgBoxStyle.Information, Msg)
		Else
			GErrorMessage.Display(UpgradeSupport.GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
		End If
	End Sub
	
	Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click
		Dim CurrentSeason As New GAdmin.GSeason
		Dim Found As Boolean = True
        Dim Title, Msg As String
		
		Dim AllowedContent As GAdmin.GDeclaration.EBackupContent = GBackup.GetAllowedContent(UI.Company)
		
		Dim DefaultContent As Integer
        Config.ReadLong("Backup", "DefaultContent", 0, DefaultContent)
		
		Dim Content As New frmBackupContent
		Content.checkedContent = CType(DefaultContent, GAdmin.GDeclaration.EBackupContent)
		Content.visibleContent = AllowedContent
		
		If Content.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
		
		If (CInt(Content.checkedContent) <> DefaultContent) Then
			If MsgBox(MMessage.FindMessage(EUIAdminDomain.EUIADSave, ELabel.EmsgSaveDefaultContent), MsgBoxStyle.Question + MsgBoxStyle.YesNo, MMessage.FindMessage(EUIAdminDomain.EUIADSave, ELabel.EmsgSeasonSavedTitle)) = MsgBoxResult.Yes Then
                Config.WriteLong("Backup", "DefaultContent", CInt(Content.checkedContent))
			End If
		End If
		
		Call LogFile.LogSection("Backup season data: Start")
		
		'Save SQL Server backup directory
		Config.WriteString("Backup", "SQLServerPath", txtSQLServerBackupDirectory.Text)
		
		Found = CurrentSeason.FindActive()
		If Found Then
			frmAdmin.DefInstance.MyStatusBar.State(1, UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.TimeProcessing) & "...")
			Me.Enabled = False
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			Dim Backup As New GBackup(txtPath.Text & "\" & GBackup.GetNewFileName)
			Found = Backup.Archive(UI.Company.Code.Value, CurrentSeason, Content.checkedContent)
			Me.Enabled = True
			frmAdmin.DefInstance.MyStatusBar.State(1, "")
			Me.Cursor = System.Windows.Forms.Cursors.Default
		End If
		
		If Found Then
			Title = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.TimeInformation)
			Msg = MMessage.FindMessage(EUIAdminDomain.EUIADSave, ELabel.EmsgSeasonSavedTitle)
			MsgBox(Title, MsgBoxStyle.Information, Msg)
		Else
			GErrorMessage.Display(UpgradeSupport.GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
		End If
		
		loadLstArchives()
		
		Call LogFile.LogSection("Backup season data: End")
	End Sub
	
	Private Sub frmSave_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Call Config.ReadString("Backup", "Path", "C:", txtPath.Text, False)
        Call Config.ReadString("Backup", "SQLServerPath", "", txtSQLServerBackupDirectory.Text, False)
		
		MyForm.Frm = Me
		MyForm.CenterScreen()
		
		LoadMessage()
		
		loadLstArchives()
		
		Call UpdateContext()
		
		Me.MinimumSize = Me.Size
	End Sub
	
	Private Sub frmSave_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        Call Config.WriteString("Backup", "Path", txtPath.Text)
        Call Config.WriteString("Backup", "SQLServerPath", txtSQLServerBackupDirectory.Text)
	End Sub
	
	Private Sub LoadMessage()
		Dim Translate As GUI.GTranslator
		
		Me.Text = MMessage.FindMessage(EUIAdminDomain.EUIADSave, ELabel.Etitle) & " " & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode
		Me.cmdSave.Text = MMessage.FindMessage(EUIAdminDomain.EUIADSave, ELabel.EcmdSave)
		Me.cmdRestore.Text = MMessage.FindMessage(EUIAdminDomain.EUIADSave, ELabel.EcmdRestore)
		
		Me.lblPath.Text = MMessage.FindMessage(EUIAdminDomain.EUIADSave, ELabel.ElblPath)
		Me.lblArchives.Text = MMessage.FindMessage(EUIAdminDomain.EUIADSave, ELabel.ElblArchives)
		Me.lblSQLServerBackupDirectory.Text = MMessage.FindMessage(EUIAdminDomain.EUIADSave, ELabel.ElblSQLServerBackupDirectory)
		
		Translate = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator
		
        Me.cmdCancel.Text = Translate.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.TitleCancel)
        Me.cmdDelete.Text = Translate.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.TimeDelete)
		
		Translate = Nothing
	End Sub
	
    Private Sub loadLstArchives()
        lstArchives.Items.Clear()
        lstArchives.Items.AddRange(GBackup.GetBackups(txtPath.Text, UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode).ToArray)
    End Sub
	
	Private Sub lstArchives_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstArchives.DoubleClick
		If Me.cmdRestore.Enabled Then cmdRestore.PerformClick()
	End Sub
	
	Private Sub lstArchives_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstArchives.SelectedIndexChanged
		Call UpdateContext()
	End Sub
	
	Private Sub UpdateContext()
        Me.cmdRestore.Enabled = lstArchives.SelectedItems.Count = 1 And lstArchives.Items.Count > 0
        Me.cmdDelete.Enabled = lstArchives.SelectedItems.Count = 1 And lstArchives.Items.Count > 0
	End Sub
	
	Private Sub txtPath_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPath.TextChanged
		Call loadLstArchives()
		Call UpdateContext()
	End Sub
	
	Private Sub cmdSQLServerBackupDirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSQLServerBackupDirectory.Click
		Dim Folder As New System.Windows.Forms.FolderBrowserDialog
		
		With Folder
			.ShowNewFolderButton = True
			If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
			txtSQLServerBackupDirectory.Text = .SelectedPath
			txtSQLServerBackupDirectory.Focus()
		End With
	End Sub
	
	Private Sub cmdExplore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExplore.Click
		Dim Folder As New System.Windows.Forms.FolderBrowserDialog
		
		With Folder
			.Description = MMessage.FindMessage(EUIAdminDomain.EUIADSave, ELabel.EexploreTitle)
			.ShowNewFolderButton = True
            If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
			txtPath.Text = .SelectedPath
			txtPath.Focus()
		End With
	End Sub
	
	Private Enum ELabel
		Etitle = 0
		EcmdSave = 1
		EcmdRestore = 2
		EcmdExplore = 4
		ElblPath = 5
		ElblArchives = 6
		EexploreTitle = 7
		EmsgSeasonSavedTitle = 9
		EmsgSaveDefaultContent = 11
		EmsgRestore = 12
		EmsgRestoreTitle = 13
		ElblSQLServerBackupDirectory = 16
	End Enum
End Class
