Partial Class frmAdmin
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then m_vb6FormDefInstance = Me
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents tmrDongle As System.Windows.Forms.Timer
	Public WithEvents mnuConfig As System.Windows.Forms.MenuItem
	Public WithEvents mnuBar As System.Windows.Forms.MenuItem
	Public WithEvents mnuExit As System.Windows.Forms.MenuItem
	Public WithEvents mnuAdmin As System.Windows.Forms.MenuItem
    Public WithEvents mnuSeasonList As System.Windows.Forms.MenuItem
    Public WithEvents mnuSeasonSave As System.Windows.Forms.MenuItem
    Public WithEvents mnuSeason As System.Windows.Forms.MenuItem
    Public WithEvents mnuCommuteDBClient As System.Windows.Forms.MenuItem
    Public WithEvents mnuCommuteDB As System.Windows.Forms.MenuItem
    Public WithEvents mnuDB As System.Windows.Forms.MenuItem
	Public WithEvents mnuDBAdminSep As System.Windows.Forms.MenuItem
    Public WithEvents mnuDBCreate As System.Windows.Forms.MenuItem
    Public WithEvents mnuDBTransfert As System.Windows.Forms.MenuItem
    Public WithEvents mnuDBSep1 As System.Windows.Forms.MenuItem
    Public WithEvents mnuDBReset As System.Windows.Forms.MenuItem
	Public WithEvents mnuDBSep2 As System.Windows.Forms.MenuItem
	Public WithEvents mnuDBDAO As System.Windows.Forms.MenuItem
    Public WithEvents mnuDBCompact As System.Windows.Forms.MenuItem
    Public WithEvents mnuDBUnlockSale As System.Windows.Forms.MenuItem
    Public WithEvents mnuDBUnlockAccount As System.Windows.Forms.MenuItem
    Public WithEvents mnuDBResetLastTicketProduced As System.Windows.Forms.MenuItem
    Public WithEvents mnuDBUnLock As System.Windows.Forms.MenuItem
    Public WithEvents mnuDBInitTmpData As System.Windows.Forms.MenuItem
    Public WithEvents mnuDataBase As System.Windows.Forms.MenuItem
    Public WithEvents mnuToolsSupervision As System.Windows.Forms.MenuItem
    Public WithEvents mnuToolsSupervisionAutomat As System.Windows.Forms.MenuItem
    Public WithEvents mnuToolsControlSale As System.Windows.Forms.MenuItem
    Public WithEvents mnuToolsInitSale As System.Windows.Forms.MenuItem
    Public WithEvents mnuToolsEncryption As System.Windows.Forms.MenuItem
    Public WithEvents mnuTools As System.Windows.Forms.MenuItem
    Public WithEvents mnuDoctorCSAnalyser As System.Windows.Forms.MenuItem
    Public WithEvents mnuDoctorAccountAnalyser As System.Windows.Forms.MenuItem
    Public WithEvents mnuDoctor As System.Windows.Forms.MenuItem
    Public WithEvents mnuWindowCascade As System.Windows.Forms.MenuItem
    Public WithEvents mnuWindowS1 As System.Windows.Forms.MenuItem
	Public WithEvents mnuWindowCloseAll As System.Windows.Forms.MenuItem
	Public WithEvents mnuWindow As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelpSummary As System.Windows.Forms.MenuItem
	Public WithEvents mnuS5 As System.Windows.Forms.MenuItem
	Public WithEvents mnuAbout As System.Windows.Forms.MenuItem
	Public WithEvents mnuHelp As System.Windows.Forms.MenuItem
	Public MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents mnuToolsCashStateStatus As System.Windows.Forms.MenuItem
    Friend WithEvents MyToolStrip As ToolStrip
    Friend WithEvents ToolStripButtonConfig As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripButtonSeasonList As ToolStripButton
    Friend WithEvents ToolStripButtonControlShift As ToolStripButton
    Friend WithEvents mnuToolsChangeLockKeys As System.Windows.Forms.MenuItem
#End Region
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdmin))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrDongle = New System.Windows.Forms.Timer(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuAdmin = New System.Windows.Forms.MenuItem
        Me.mnuConfig = New System.Windows.Forms.MenuItem
        Me.mnuBar = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuSeason = New System.Windows.Forms.MenuItem
        Me.mnuSeasonList = New System.Windows.Forms.MenuItem
        Me.mnuSeasonSave = New System.Windows.Forms.MenuItem
        Me.mnuDataBase = New System.Windows.Forms.MenuItem
        Me.mnuCommuteDB = New System.Windows.Forms.MenuItem
        Me.mnuCommuteDBClient = New System.Windows.Forms.MenuItem
        Me.mnuDB = New System.Windows.Forms.MenuItem
        Me.mnuDBAdminSep = New System.Windows.Forms.MenuItem
        Me.mnuDBCreate = New System.Windows.Forms.MenuItem
        Me.mnuDBTransfert = New System.Windows.Forms.MenuItem
        Me.mnuDBSep1 = New System.Windows.Forms.MenuItem
        Me.mnuDBReset = New System.Windows.Forms.MenuItem
        Me.mnuDBSep2 = New System.Windows.Forms.MenuItem
        Me.mnuDBDAO = New System.Windows.Forms.MenuItem
        Me.mnuDBCompact = New System.Windows.Forms.MenuItem
        Me.mnuDBUnLock = New System.Windows.Forms.MenuItem
        Me.mnuDBUnlockSale = New System.Windows.Forms.MenuItem
        Me.mnuDBUnlockAccount = New System.Windows.Forms.MenuItem
        Me.mnuDBResetLastTicketProduced = New System.Windows.Forms.MenuItem
        Me.mnuDBInitTmpData = New System.Windows.Forms.MenuItem
        Me.mnuTools = New System.Windows.Forms.MenuItem
        Me.mnuToolsSupervision = New System.Windows.Forms.MenuItem
        Me.mnuToolsSupervisionAutomat = New System.Windows.Forms.MenuItem
        Me.mnuToolsControlSale = New System.Windows.Forms.MenuItem
        Me.mnuToolsInitSale = New System.Windows.Forms.MenuItem
        Me.mnuToolsEncryption = New System.Windows.Forms.MenuItem
        Me.mnuToolsCashStateStatus = New System.Windows.Forms.MenuItem
        Me.mnuToolsChangeLockKeys = New System.Windows.Forms.MenuItem
        Me.mnuDoctor = New System.Windows.Forms.MenuItem
        Me.mnuDoctorCSAnalyser = New System.Windows.Forms.MenuItem
        Me.mnuDoctorAccountAnalyser = New System.Windows.Forms.MenuItem
        Me.mnuWindow = New System.Windows.Forms.MenuItem
        Me.mnuWindowCascade = New System.Windows.Forms.MenuItem
        Me.mnuWindowS1 = New System.Windows.Forms.MenuItem
        Me.mnuWindowCloseAll = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpSummary = New System.Windows.Forms.MenuItem
        Me.mnuS5 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.MyToolStrip = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonConfig = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonSeasonList = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonControlShift = New System.Windows.Forms.ToolStripButton
        Me.MyToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrDongle
        '
        Me.tmrDongle.Enabled = True
        Me.tmrDongle.Interval = 1000
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAdmin, Me.mnuSeason, Me.mnuDataBase, Me.mnuTools, Me.mnuDoctor, Me.mnuWindow, Me.mnuHelp})
        '
        'mnuAdmin
        '
        Me.mnuAdmin.Index = 0
        Me.mnuAdmin.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConfig, Me.mnuBar, Me.mnuExit})
        Me.mnuAdmin.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuAdmin.Text = "mnuAdmin"
        '
        'mnuConfig
        '
        Me.mnuConfig.Index = 0
        Me.mnuConfig.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuConfig.Text = "mnuConfig"
        '
        'mnuBar
        '
        Me.mnuBar.Index = 1
        Me.mnuBar.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuBar.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 2
        Me.mnuExit.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuExit.Text = "mnuExit"
        '
        'mnuSeason
        '
        Me.mnuSeason.Index = 1
        Me.mnuSeason.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSeasonList, Me.mnuSeasonSave})
        Me.mnuSeason.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuSeason.Text = "mnuSeason"
        '
        'mnuSeasonList
        '
        Me.mnuSeasonList.Index = 0
        Me.mnuSeasonList.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuSeasonList.Text = "mnuSeasonList"
        '
        'mnuSeasonSave
        '
        Me.mnuSeasonSave.Index = 1
        Me.mnuSeasonSave.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuSeasonSave.Text = "mnuSeasonSave"
        '
        'mnuDataBase
        '
        Me.mnuDataBase.Index = 2
        Me.mnuDataBase.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCommuteDB, Me.mnuDB, Me.mnuDBAdminSep, Me.mnuDBCreate, Me.mnuDBTransfert, Me.mnuDBSep1, Me.mnuDBReset, Me.mnuDBSep2, Me.mnuDBDAO, Me.mnuDBCompact, Me.mnuDBUnLock, Me.mnuDBInitTmpData})
        Me.mnuDataBase.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDataBase.Text = "mnuDataBase"
        '
        'mnuCommuteDB
        '
        Me.mnuCommuteDB.Index = 0
        Me.mnuCommuteDB.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCommuteDBClient})
        Me.mnuCommuteDB.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuCommuteDB.Text = "mnuCommuteDB"
        '
        'mnuCommuteDBClient
        '
        Me.mnuCommuteDBClient.Index = 0
        Me.mnuCommuteDBClient.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuCommuteDBClient.Text = "mnuCommuteDBClient"
        '
        'mnuDB
        '
        Me.mnuDB.Index = 1
        Me.mnuDB.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDB.Text = "mnuDB"
        '
        'mnuDBAdminSep
        '
        Me.mnuDBAdminSep.Index = 2
        Me.mnuDBAdminSep.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDBAdminSep.Text = "-"
        '
        'mnuDBCreate
        '
        Me.mnuDBCreate.Index = 3
        Me.mnuDBCreate.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDBCreate.Text = "mnuDBCreate"
        '
        'mnuDBTransfert
        '
        Me.mnuDBTransfert.Index = 4
        Me.mnuDBTransfert.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDBTransfert.Text = "mnuDBTransfert"
        '
        'mnuDBSep1
        '
        Me.mnuDBSep1.Index = 5
        Me.mnuDBSep1.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDBSep1.Text = "-"
        '
        'mnuDBReset
        '
        Me.mnuDBReset.Index = 6
        Me.mnuDBReset.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDBReset.Text = "mnuDBReset"
        '
        'mnuDBSep2
        '
        Me.mnuDBSep2.Index = 7
        Me.mnuDBSep2.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDBSep2.Text = "-"
        '
        'mnuDBDAO
        '
        Me.mnuDBDAO.Index = 8
        Me.mnuDBDAO.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDBDAO.Text = "mnuDBDAO"
        '
        'mnuDBCompact
        '
        Me.mnuDBCompact.Index = 9
        Me.mnuDBCompact.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDBCompact.Text = "mnuDBCompact"
        '
        'mnuDBUnLock
        '
        Me.mnuDBUnLock.Index = 10
        Me.mnuDBUnLock.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDBUnlockSale, Me.mnuDBUnlockAccount, Me.mnuDBResetLastTicketProduced})
        Me.mnuDBUnLock.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDBUnLock.Text = "mnuDBUnlock"
        '
        'mnuDBUnlockSale
        '
        Me.mnuDBUnlockSale.Index = 0
        Me.mnuDBUnlockSale.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDBUnlockSale.Text = "mnuDBUnlockSale"
        '
        'mnuDBUnlockAccount
        '
        Me.mnuDBUnlockAccount.Index = 1
        Me.mnuDBUnlockAccount.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDBUnlockAccount.Text = "mnuDBUnlockAccount"
        '
        'mnuDBResetLastTicketProduced
        '
        Me.mnuDBResetLastTicketProduced.Index = 2
        Me.mnuDBResetLastTicketProduced.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDBResetLastTicketProduced.Text = "mnuDBResetLastTicketProduced"
        '
        'mnuDBInitTmpData
        '
        Me.mnuDBInitTmpData.Index = 11
        Me.mnuDBInitTmpData.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDBInitTmpData.Text = "mnuDBInitTmpData"
        '
        'mnuTools
        '
        Me.mnuTools.Index = 3
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuToolsSupervision, Me.mnuToolsSupervisionAutomat, Me.mnuToolsControlSale, Me.mnuToolsInitSale, Me.mnuToolsEncryption, Me.mnuToolsCashStateStatus, Me.mnuToolsChangeLockKeys})
        Me.mnuTools.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuTools.Text = "mnuTools"
        '
        'mnuToolsSupervision
        '
        Me.mnuToolsSupervision.Index = 0
        Me.mnuToolsSupervision.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuToolsSupervision.Text = "mnuToolsSupervision"
        '
        'mnuToolsSupervisionAutomat
        '
        Me.mnuToolsSupervisionAutomat.Index = 1
        Me.mnuToolsSupervisionAutomat.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuToolsSupervisionAutomat.Text = "mnuToolsSupervisionAutomat"
        '
        'mnuToolsControlSale
        '
        Me.mnuToolsControlSale.Index = 2
        Me.mnuToolsControlSale.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuToolsControlSale.Text = "mnuToolsControlSale"
        '
        'mnuToolsInitSale
        '
        Me.mnuToolsInitSale.Index = 3
        Me.mnuToolsInitSale.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuToolsInitSale.Text = "mnuToolsInitSale"
        '
        'mnuToolsEncryption
        '
        Me.mnuToolsEncryption.Index = 4
        Me.mnuToolsEncryption.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuToolsEncryption.Text = "mnuToolsEncryption"
        '
        'mnuToolsCashStateStatus
        '
        Me.mnuToolsCashStateStatus.Index = 5
        Me.mnuToolsCashStateStatus.Text = "mnuToolsCashStateStatus"
        '
        'mnuToolsChangeLockKeys
        '
        Me.mnuToolsChangeLockKeys.Index = 6
        Me.mnuToolsChangeLockKeys.Text = "mnuChangeLockKeys"
        '
        'mnuDoctor
        '
        Me.mnuDoctor.Index = 4
        Me.mnuDoctor.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDoctorCSAnalyser, Me.mnuDoctorAccountAnalyser})
        Me.mnuDoctor.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDoctor.Text = "mnuDoctor"
        '
        'mnuDoctorCSAnalyser
        '
        Me.mnuDoctorCSAnalyser.Index = 0
        Me.mnuDoctorCSAnalyser.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDoctorCSAnalyser.Text = "mnuDoctorCSAnalyser"
        '
        'mnuDoctorAccountAnalyser
        '
        Me.mnuDoctorAccountAnalyser.Index = 1
        Me.mnuDoctorAccountAnalyser.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuDoctorAccountAnalyser.Text = "Analyse de la comptabilité"
        '
        'mnuWindow
        '
        Me.mnuWindow.Index = 5
        Me.mnuWindow.MdiList = True
        Me.mnuWindow.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuWindowCascade, Me.mnuWindowS1, Me.mnuWindowCloseAll})
        Me.mnuWindow.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuWindow.Text = "mnuWindow"
        '
        'mnuWindowCascade
        '
        Me.mnuWindowCascade.Index = 0
        Me.mnuWindowCascade.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuWindowCascade.Text = "mnuWindowCascade"
        '
        'mnuWindowS1
        '
        Me.mnuWindowS1.Index = 1
        Me.mnuWindowS1.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuWindowS1.Text = "-"
        '
        'mnuWindowCloseAll
        '
        Me.mnuWindowCloseAll.Index = 2
        Me.mnuWindowCloseAll.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuWindowCloseAll.Text = "mnuWindowCloseAll"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 6
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpSummary, Me.mnuS5, Me.mnuAbout})
        Me.mnuHelp.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuHelp.Text = "mnuHelp"
        '
        'mnuHelpSummary
        '
        Me.mnuHelpSummary.Index = 0
        Me.mnuHelpSummary.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuHelpSummary.Text = "mnuHelpSummary"
        '
        'mnuS5
        '
        Me.mnuS5.Index = 1
        Me.mnuS5.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuS5.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 2
        Me.mnuAbout.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuAbout.Text = "mnuAbout"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 266)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(616, 17)
        Me.StatusBar1.TabIndex = 3
        Me.StatusBar1.Text = "StatusBar1"
        '
        'MyToolStrip
        '
        Me.MyToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.MyToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MyToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonConfig, Me.ToolStripSeparator1, Me.ToolStripButtonSeasonList, Me.ToolStripButtonControlShift})
        Me.MyToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.MyToolStrip.Name = "MyToolStrip"
        Me.MyToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MyToolStrip.Size = New System.Drawing.Size(616, 31)
        Me.MyToolStrip.TabIndex = 5
        Me.MyToolStrip.Text = "ToolStrip1"
        '
        'ToolStripButtonConfig
        '
        Me.ToolStripButtonConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonConfig.Image = CType(resources.GetObject("ToolStripButtonConfig.Image"), System.Drawing.Image)
        Me.ToolStripButtonConfig.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonConfig.Name = "ToolStripButtonConfig"
        Me.ToolStripButtonConfig.Size = New System.Drawing.Size(28, 28)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripButtonSeasonList
        '
        Me.ToolStripButtonSeasonList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSeasonList.Image = CType(resources.GetObject("ToolStripButtonSeasonList.Image"), System.Drawing.Image)
        Me.ToolStripButtonSeasonList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSeasonList.Name = "ToolStripButtonSeasonList"
        Me.ToolStripButtonSeasonList.Size = New System.Drawing.Size(28, 28)
        '
        'ToolStripButtonControlShift
        '
        Me.ToolStripButtonControlShift.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonControlShift.Image = CType(resources.GetObject("ToolStripButtonControlShift.Image"), System.Drawing.Image)
        Me.ToolStripButtonControlShift.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonControlShift.Name = "ToolStripButtonControlShift"
        Me.ToolStripButtonControlShift.Size = New System.Drawing.Size(28, 28)
        '
        'frmAdmin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(616, 283)
        Me.Controls.Add(Me.MyToolStrip)
        Me.Controls.Add(Me.StatusBar1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Location = New System.Drawing.Point(11, 49)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmAdmin"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Administration"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MyToolStrip.ResumeLayout(False)
        Me.MyToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
