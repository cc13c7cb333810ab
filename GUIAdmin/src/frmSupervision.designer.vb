Partial Class frmSupervision
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSupervision))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picChrono = New System.Windows.Forms.PictureBox()
        Me.picNoChrono = New System.Windows.Forms.PictureBox()
        Me.tmrRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.tmrDateTime = New System.Windows.Forms.Timer(Me.components)
        Me.fraTurnover = New System.Windows.Forms.GroupBox()
        Me.lblT = New System.Windows.Forms.Label()
        Me.lblTurnover = New System.Windows.Forms.Label()
        Me.lblAccountingDate = New System.Windows.Forms.Label()
        Me.lblCashDesk = New System.Windows.Forms.Label()
        Me.lblPSN = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me._lblPSN_4 = New System.Windows.Forms.Label()
        Me._lblPSN_3 = New System.Windows.Forms.Label()
        Me._lblPSN_2 = New System.Windows.Forms.Label()
        Me._lblPSN_0 = New System.Windows.Forms.Label()
        Me._lblPSN_1 = New System.Windows.Forms.Label()
        Me.lblPositionStatusName = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me._lblPositionStatusName_4 = New System.Windows.Forms.Label()
        Me._lblPositionStatusName_3 = New System.Windows.Forms.Label()
        Me._lblPositionStatusName_2 = New System.Windows.Forms.Label()
        Me._lblPositionStatusName_0 = New System.Windows.Forms.Label()
        Me._lblPositionStatusName_1 = New System.Windows.Forms.Label()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuSettings = New System.Windows.Forms.MenuItem()
        Me.mnuRefreshmentInterval = New System.Windows.Forms.MenuItem()
        Me.mnuRefreshmentState = New System.Windows.Forms.MenuItem()
        Me.mnuON = New System.Windows.Forms.MenuItem()
        Me.mnuOFF = New System.Windows.Forms.MenuItem()
        Me.mnuSep2 = New System.Windows.Forms.MenuItem()
        Me.mnuCalendar = New System.Windows.Forms.MenuItem()
        Me.mnuSep1 = New System.Windows.Forms.MenuItem()
        Me.mnuQuit = New System.Windows.Forms.MenuItem()
        Me.mnuSupervisionReport = New System.Windows.Forms.MenuItem()
        Me.StatusBar = New System.Windows.Forms.StatusBar()
        Me.StatusBarPanelPic = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanelMsg = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanelTime = New System.Windows.Forms.StatusBarPanel()
        Me.TDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.fraPositionsNumbers = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        CType(Me.picChrono, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNoChrono, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTurnover.SuspendLayout()
        CType(Me.lblPSN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPositionStatusName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanelPic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanelMsg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanelTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.fraPositionsNumbers.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.SuspendLayout()
        '
        'picChrono
        '
        Me.picChrono.BackColor = System.Drawing.SystemColors.Control
        Me.picChrono.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picChrono.Cursor = System.Windows.Forms.Cursors.Default
        Me.picChrono.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picChrono.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picChrono.Image = CType(resources.GetObject("picChrono.Image"), System.Drawing.Image)
        Me.picChrono.Location = New System.Drawing.Point(270, 58)
        Me.picChrono.Name = "picChrono"
        Me.picChrono.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picChrono.Size = New System.Drawing.Size(28, 28)
        Me.picChrono.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picChrono.TabIndex = 21
        Me.picChrono.TabStop = False
        Me.picChrono.Visible = False
        '
        'picNoChrono
        '
        Me.picNoChrono.BackColor = System.Drawing.SystemColors.Control
        Me.picNoChrono.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picNoChrono.Cursor = System.Windows.Forms.Cursors.Default
        Me.picNoChrono.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picNoChrono.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picNoChrono.Image = CType(resources.GetObject("picNoChrono.Image"), System.Drawing.Image)
        Me.picNoChrono.Location = New System.Drawing.Point(240, 58)
        Me.picNoChrono.Name = "picNoChrono"
        Me.picNoChrono.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picNoChrono.Size = New System.Drawing.Size(28, 28)
        Me.picNoChrono.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNoChrono.TabIndex = 20
        Me.picNoChrono.TabStop = False
        Me.picNoChrono.Visible = False
        '
        'tmrRefresh
        '
        Me.tmrRefresh.Enabled = False
        Me.tmrRefresh.Interval = 1000
        '
        'tmrDateTime
        '
        Me.tmrDateTime.Enabled = True
        Me.tmrDateTime.Interval = 1
        '
        'fraTurnover
        '
        Me.fraTurnover.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraTurnover.BackColor = System.Drawing.SystemColors.Control
        Me.fraTurnover.Controls.Add(Me.lblT)
        Me.fraTurnover.Controls.Add(Me.lblTurnover)
        Me.fraTurnover.Controls.Add(Me.lblAccountingDate)
        Me.fraTurnover.Controls.Add(Me.lblCashDesk)
        Me.fraTurnover.Controls.Add(Me.picNoChrono)
        Me.fraTurnover.Controls.Add(Me.picChrono)
        Me.fraTurnover.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTurnover.Location = New System.Drawing.Point(3, 0)
        Me.fraTurnover.Name = "fraTurnover"
        Me.fraTurnover.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTurnover.Size = New System.Drawing.Size(1033, 96)
        Me.fraTurnover.TabIndex = 2
        Me.fraTurnover.TabStop = False
        Me.fraTurnover.UseCompatibleTextRendering = True
        '
        'lblT
        '
        Me.lblT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblT.BackColor = System.Drawing.Color.Transparent
        Me.lblT.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblT.Font = New System.Drawing.Font("Times New Roman", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblT.ForeColor = System.Drawing.Color.Red
        Me.lblT.Location = New System.Drawing.Point(337, 45)
        Me.lblT.Name = "lblT"
        Me.lblT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblT.Size = New System.Drawing.Size(693, 59)
        Me.lblT.TabIndex = 6
        Me.lblT.Text = "1 000 000 FRF"
        Me.lblT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTurnover
        '
        Me.lblTurnover.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTurnover.BackColor = System.Drawing.Color.Transparent
        Me.lblTurnover.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTurnover.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTurnover.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTurnover.Location = New System.Drawing.Point(336, 8)
        Me.lblTurnover.Name = "lblTurnover"
        Me.lblTurnover.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTurnover.Size = New System.Drawing.Size(694, 46)
        Me.lblTurnover.TabIndex = 5
        Me.lblTurnover.Text = "C.A total :"
        Me.lblTurnover.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAccountingDate
        '
        Me.lblAccountingDate.AutoSize = True
        Me.lblAccountingDate.BackColor = System.Drawing.Color.Transparent
        Me.lblAccountingDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAccountingDate.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccountingDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAccountingDate.Location = New System.Drawing.Point(8, 14)
        Me.lblAccountingDate.Name = "lblAccountingDate"
        Me.lblAccountingDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAccountingDate.Size = New System.Drawing.Size(159, 34)
        Me.lblAccountingDate.TabIndex = 4
        Me.lblAccountingDate.Text = "05/04/2002"
        Me.lblAccountingDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCashDesk
        '
        Me.lblCashDesk.AutoSize = True
        Me.lblCashDesk.BackColor = System.Drawing.Color.Transparent
        Me.lblCashDesk.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCashDesk.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCashDesk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCashDesk.Location = New System.Drawing.Point(8, 58)
        Me.lblCashDesk.Name = "lblCashDesk"
        Me.lblCashDesk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCashDesk.Size = New System.Drawing.Size(204, 32)
        Me.lblCashDesk.TabIndex = 3
        Me.lblCashDesk.Text = "Central 01 (00)"
        '
        '_lblPSN_4
        '
        Me._lblPSN_4.AutoSize = True
        Me._lblPSN_4.BackColor = System.Drawing.Color.Transparent
        Me._lblPSN_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPSN_4.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPSN_4.ForeColor = System.Drawing.Color.Black
        Me.lblPSN.SetIndex(Me._lblPSN_4, CType(4, Short))
        Me._lblPSN_4.Location = New System.Drawing.Point(72, 24)
        Me._lblPSN_4.Name = "_lblPSN_4"
        Me._lblPSN_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPSN_4.Size = New System.Drawing.Size(21, 15)
        Me._lblPSN_4.TabIndex = 17
        Me._lblPSN_4.Text = "10"
        Me._lblPSN_4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblPSN_3
        '
        Me._lblPSN_3.AutoSize = True
        Me._lblPSN_3.BackColor = System.Drawing.Color.Transparent
        Me._lblPSN_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPSN_3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPSN_3.ForeColor = System.Drawing.Color.Black
        Me.lblPSN.SetIndex(Me._lblPSN_3, CType(3, Short))
        Me._lblPSN_3.Location = New System.Drawing.Point(72, 24)
        Me._lblPSN_3.Name = "_lblPSN_3"
        Me._lblPSN_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPSN_3.Size = New System.Drawing.Size(21, 15)
        Me._lblPSN_3.TabIndex = 15
        Me._lblPSN_3.Text = "10"
        Me._lblPSN_3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblPSN_2
        '
        Me._lblPSN_2.AutoSize = True
        Me._lblPSN_2.BackColor = System.Drawing.Color.Transparent
        Me._lblPSN_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPSN_2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPSN_2.ForeColor = System.Drawing.Color.Black
        Me.lblPSN.SetIndex(Me._lblPSN_2, CType(2, Short))
        Me._lblPSN_2.Location = New System.Drawing.Point(72, 24)
        Me._lblPSN_2.Name = "_lblPSN_2"
        Me._lblPSN_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPSN_2.Size = New System.Drawing.Size(21, 15)
        Me._lblPSN_2.TabIndex = 13
        Me._lblPSN_2.Text = "10"
        Me._lblPSN_2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblPSN_0
        '
        Me._lblPSN_0.AutoSize = True
        Me._lblPSN_0.BackColor = System.Drawing.Color.Transparent
        Me._lblPSN_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPSN_0.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPSN_0.ForeColor = System.Drawing.Color.Black
        Me.lblPSN.SetIndex(Me._lblPSN_0, CType(0, Short))
        Me._lblPSN_0.Location = New System.Drawing.Point(68, 24)
        Me._lblPSN_0.Name = "_lblPSN_0"
        Me._lblPSN_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPSN_0.Size = New System.Drawing.Size(14, 15)
        Me._lblPSN_0.TabIndex = 11
        Me._lblPSN_0.Text = "5"
        Me._lblPSN_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblPSN_1
        '
        Me._lblPSN_1.AutoSize = True
        Me._lblPSN_1.BackColor = System.Drawing.Color.Transparent
        Me._lblPSN_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPSN_1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPSN_1.ForeColor = System.Drawing.Color.Black
        Me.lblPSN.SetIndex(Me._lblPSN_1, CType(1, Short))
        Me._lblPSN_1.Location = New System.Drawing.Point(80, 24)
        Me._lblPSN_1.Name = "_lblPSN_1"
        Me._lblPSN_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPSN_1.Size = New System.Drawing.Size(21, 15)
        Me._lblPSN_1.TabIndex = 9
        Me._lblPSN_1.Text = "10"
        Me._lblPSN_1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblPositionStatusName_4
        '
        Me._lblPositionStatusName_4.AutoSize = True
        Me._lblPositionStatusName_4.BackColor = System.Drawing.Color.Transparent
        Me._lblPositionStatusName_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPositionStatusName_4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPositionStatusName_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPositionStatusName.SetIndex(Me._lblPositionStatusName_4, CType(4, Short))
        Me._lblPositionStatusName_4.Location = New System.Drawing.Point(17, 8)
        Me._lblPositionStatusName_4.Name = "_lblPositionStatusName_4"
        Me._lblPositionStatusName_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPositionStatusName_4.Size = New System.Drawing.Size(138, 14)
        Me._lblPositionStatusName_4.TabIndex = 16
        Me._lblPositionStatusName_4.Text = "Positions ajustées (Aj) :"
        Me._lblPositionStatusName_4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblPositionStatusName_3
        '
        Me._lblPositionStatusName_3.AutoSize = True
        Me._lblPositionStatusName_3.BackColor = System.Drawing.Color.Transparent
        Me._lblPositionStatusName_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPositionStatusName_3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPositionStatusName_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPositionStatusName.SetIndex(Me._lblPositionStatusName_3, CType(3, Short))
        Me._lblPositionStatusName_3.Location = New System.Drawing.Point(14, 8)
        Me._lblPositionStatusName_3.Name = "_lblPositionStatusName_3"
        Me._lblPositionStatusName_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPositionStatusName_3.Size = New System.Drawing.Size(146, 14)
        Me._lblPositionStatusName_3.TabIndex = 14
        Me._lblPositionStatusName_3.Text = "Positions chargées (Ch) :"
        Me._lblPositionStatusName_3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblPositionStatusName_2
        '
        Me._lblPositionStatusName_2.AutoSize = True
        Me._lblPositionStatusName_2.BackColor = System.Drawing.Color.Transparent
        Me._lblPositionStatusName_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPositionStatusName_2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPositionStatusName_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPositionStatusName.SetIndex(Me._lblPositionStatusName_2, CType(2, Short))
        Me._lblPositionStatusName_2.Location = New System.Drawing.Point(6, 8)
        Me._lblPositionStatusName_2.Name = "_lblPositionStatusName_2"
        Me._lblPositionStatusName_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPositionStatusName_2.Size = New System.Drawing.Size(158, 14)
        Me._lblPositionStatusName_2.TabIndex = 12
        Me._lblPositionStatusName_2.Text = "Positions Transmises (Tr) :"
        Me._lblPositionStatusName_2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblPositionStatusName_0
        '
        Me._lblPositionStatusName_0.AutoSize = True
        Me._lblPositionStatusName_0.BackColor = System.Drawing.Color.Transparent
        Me._lblPositionStatusName_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPositionStatusName_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPositionStatusName_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPositionStatusName.SetIndex(Me._lblPositionStatusName_0, CType(0, Short))
        Me._lblPositionStatusName_0.Location = New System.Drawing.Point(12, 8)
        Me._lblPositionStatusName_0.Name = "_lblPositionStatusName_0"
        Me._lblPositionStatusName_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPositionStatusName_0.Size = New System.Drawing.Size(127, 14)
        Me._lblPositionStatusName_0.TabIndex = 10
        Me._lblPositionStatusName_0.Text = "Caisses Actives (Ac) :"
        Me._lblPositionStatusName_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_lblPositionStatusName_1
        '
        Me._lblPositionStatusName_1.AutoSize = True
        Me._lblPositionStatusName_1.BackColor = System.Drawing.Color.Transparent
        Me._lblPositionStatusName_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPositionStatusName_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPositionStatusName_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPositionStatusName.SetIndex(Me._lblPositionStatusName_1, CType(1, Short))
        Me._lblPositionStatusName_1.Location = New System.Drawing.Point(16, 8)
        Me._lblPositionStatusName_1.Name = "_lblPositionStatusName_1"
        Me._lblPositionStatusName_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPositionStatusName_1.Size = New System.Drawing.Size(140, 14)
        Me._lblPositionStatusName_1.TabIndex = 8
        Me._lblPositionStatusName_1.Text = "Positions arrêtées (Ar) :"
        Me._lblPositionStatusName_1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSettings, Me.mnuSupervisionReport})
        '
        'mnuSettings
        '
        Me.mnuSettings.Index = 0
        Me.mnuSettings.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRefreshmentInterval, Me.mnuRefreshmentState, Me.mnuSep2, Me.mnuCalendar, Me.mnuSep1, Me.mnuQuit})
        Me.mnuSettings.Text = "Supervision"
        '
        'mnuRefreshmentInterval
        '
        Me.mnuRefreshmentInterval.Index = 0
        Me.mnuRefreshmentInterval.Text = "Fréquence de raffraîchement"
        '
        'mnuRefreshmentState
        '
        Me.mnuRefreshmentState.Index = 1
        Me.mnuRefreshmentState.MdiList = True
        Me.mnuRefreshmentState.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuON, Me.mnuOFF})
        Me.mnuRefreshmentState.Text = "Etat du raffraîchissement"
        '
        'mnuON
        '
        Me.mnuON.Checked = True
        Me.mnuON.Index = 0
        Me.mnuON.Text = "ON"
        '
        'mnuOFF
        '
        Me.mnuOFF.Checked = True
        Me.mnuOFF.Index = 1
        Me.mnuOFF.Text = "OFF"
        '
        'mnuSep2
        '
        Me.mnuSep2.Index = 2
        Me.mnuSep2.Text = "-"
        '
        'mnuCalendar
        '
        Me.mnuCalendar.Index = 3
        Me.mnuCalendar.Text = "Calendrier"
        '
        'mnuSep1
        '
        Me.mnuSep1.Index = 4
        Me.mnuSep1.Text = "-"
        '
        'mnuQuit
        '
        Me.mnuQuit.Index = 5
        Me.mnuQuit.Text = "Quitter"
        '
        'mnuSupervisionReport
        '
        Me.mnuSupervisionReport.Index = 1
        Me.mnuSupervisionReport.Text = "Etat de la supervision"
        '
        'StatusBar
        '
        Me.StatusBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar.Location = New System.Drawing.Point(0, 685)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanelPic, Me.StatusBarPanelMsg, Me.StatusBarPanelTime})
        Me.StatusBar.ShowPanels = True
        Me.StatusBar.Size = New System.Drawing.Size(1041, 27)
        Me.StatusBar.SizingGrip = False
        Me.StatusBar.TabIndex = 22
        '
        'StatusBarPanelPic
        '
        Me.StatusBarPanelPic.Name = "StatusBarPanelPic"
        Me.StatusBarPanelPic.Width = 30
        '
        'StatusBarPanelMsg
        '
        Me.StatusBarPanelMsg.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanelMsg.Name = "StatusBarPanelMsg"
        Me.StatusBarPanelMsg.Text = "StatusBarPanelMsg"
        Me.StatusBarPanelMsg.Width = 838
        '
        'StatusBarPanelTime
        '
        Me.StatusBarPanelTime.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.StatusBarPanelTime.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.StatusBarPanelTime.Name = "StatusBarPanelTime"
        Me.StatusBarPanelTime.Text = "StatusBarPanelTime"
        Me.StatusBarPanelTime.Width = 173
        '
        'TDBGrid1
        '
        Me.TDBGrid1.AllowColMove = False
        Me.TDBGrid1.AllowColSelect = False
        Me.TDBGrid1.AllowFilter = False
        Me.TDBGrid1.AllowRowSelect = False
        Me.TDBGrid1.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.None
        Me.TDBGrid1.AllowSort = False
        Me.TDBGrid1.AllowUpdate = False
        Me.TDBGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TDBGrid1.ExtendRightColumn = True
        Me.TDBGrid1.Font = New System.Drawing.Font("Courier New", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TDBGrid1.GroupByCaption = "Drag a column header here to group by that column"
        Me.TDBGrid1.Images.Add(CType(resources.GetObject("TDBGrid1.Images"), System.Drawing.Image))
        Me.TDBGrid1.Location = New System.Drawing.Point(187, 0)
        Me.TDBGrid1.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.TDBGrid1.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.None
        Me.TDBGrid1.Name = "TDBGrid1"
        Me.TDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.TDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.TDBGrid1.PreviewInfo.ZoomFactor = 75.0R
        Me.TDBGrid1.PrintInfo.PageSettings = CType(resources.GetObject("TDBGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.TDBGrid1.RecordSelectors = False
        Me.TDBGrid1.RowHeight = 15
        Me.TDBGrid1.Size = New System.Drawing.Size(848, 507)
        Me.TDBGrid1.TabIndex = 0
        Me.TDBGrid1.PropBag = resources.GetString("TDBGrid1.PropBag")
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TreeView1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(182, 507)
        Me.TreeView1.TabIndex = 22
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.TDBGrid1)
        Me.Panel1.Controls.Add(Me.Splitter1)
        Me.Panel1.Controls.Add(Me.TreeView1)
        Me.Panel1.Location = New System.Drawing.Point(2, 152)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1035, 507)
        Me.Panel1.TabIndex = 23
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(182, 0)
        Me.Splitter1.MinExtra = 169
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 507)
        Me.Splitter1.TabIndex = 23
        Me.Splitter1.TabStop = False
        '
        'fraPositionsNumbers
        '
        Me.fraPositionsNumbers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraPositionsNumbers.BackColor = System.Drawing.SystemColors.Control
        Me.fraPositionsNumbers.Controls.Add(Me.Panel3)
        Me.fraPositionsNumbers.Controls.Add(Me.Panel11)
        Me.fraPositionsNumbers.Controls.Add(Me.Panel6)
        Me.fraPositionsNumbers.Controls.Add(Me.Panel10)
        Me.fraPositionsNumbers.Controls.Add(Me.Panel7)
        Me.fraPositionsNumbers.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPositionsNumbers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPositionsNumbers.Location = New System.Drawing.Point(3, 96)
        Me.fraPositionsNumbers.Name = "fraPositionsNumbers"
        Me.fraPositionsNumbers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPositionsNumbers.Size = New System.Drawing.Size(1033, 57)
        Me.fraPositionsNumbers.TabIndex = 7
        Me.fraPositionsNumbers.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Controls.Add(Me._lblPSN_2)
        Me.Panel3.Controls.Add(Me._lblPositionStatusName_2)
        Me.Panel3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel3.Location = New System.Drawing.Point(376, 8)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(161, 43)
        Me.Panel3.TabIndex = 0
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.SystemColors.Control
        Me.Panel11.Controls.Add(Me._lblPSN_4)
        Me.Panel11.Controls.Add(Me._lblPositionStatusName_4)
        Me.Panel11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel11.Location = New System.Drawing.Point(736, 7)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(161, 44)
        Me.Panel11.TabIndex = 0
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.SystemColors.Control
        Me.Panel6.Controls.Add(Me._lblPSN_1)
        Me.Panel6.Controls.Add(Me._lblPositionStatusName_1)
        Me.Panel6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel6.Location = New System.Drawing.Point(192, 8)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(161, 43)
        Me.Panel6.TabIndex = 0
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.SystemColors.Control
        Me.Panel10.Controls.Add(Me._lblPSN_3)
        Me.Panel10.Controls.Add(Me._lblPositionStatusName_3)
        Me.Panel10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel10.Location = New System.Drawing.Point(552, 8)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(161, 43)
        Me.Panel10.TabIndex = 0
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.SystemColors.Control
        Me.Panel7.Controls.Add(Me._lblPSN_0)
        Me.Panel7.Controls.Add(Me._lblPositionStatusName_0)
        Me.Panel7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel7.Location = New System.Drawing.Point(8, 8)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(161, 43)
        Me.Panel7.TabIndex = 0
        '
        'frmSupervision
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1041, 712)
        Me.Controls.Add(Me.fraPositionsNumbers)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.fraTurnover)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 41)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1049, 746)
        Me.Name = "frmSupervision"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Supervision des caisses"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.picChrono, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNoChrono, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTurnover.ResumeLayout(False)
        Me.fraTurnover.PerformLayout()
        CType(Me.lblPSN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPositionStatusName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanelPic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanelMsg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanelTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.fraPositionsNumbers.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public ToolTip1 As ToolTip
    Public WithEvents picChrono As PictureBox
    Public WithEvents picNoChrono As PictureBox
    Public WithEvents tmrRefresh As Timer
    Public WithEvents tmrDateTime As Timer
    Public WithEvents lblT As Label
    Public WithEvents lblTurnover As Label
    Public WithEvents lblAccountingDate As Label
    Public WithEvents lblCashDesk As Label
    Public WithEvents fraTurnover As GroupBox
    Public WithEvents lblPSN As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblPositionStatusName As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents mnuRefreshmentInterval As MenuItem
    Public WithEvents mnuON As MenuItem
    Public WithEvents mnuOFF As MenuItem
    Public WithEvents mnuRefreshmentState As MenuItem
    Public WithEvents mnuSep2 As MenuItem
    Public WithEvents mnuCalendar As MenuItem
    Public WithEvents mnuSep1 As MenuItem
    Public WithEvents mnuQuit As MenuItem
    Public WithEvents mnuSettings As MenuItem
    Public WithEvents mnuSupervisionReport As MenuItem
    Public MainMenu1 As MainMenu
    Friend WithEvents StatusBar As StatusBar
    Friend WithEvents StatusBarPanelPic As StatusBarPanel
    Friend WithEvents StatusBarPanelMsg As StatusBarPanel
    Friend WithEvents StatusBarPanelTime As StatusBarPanel
    Public WithEvents TDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents TreeView1 As TreeView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Splitter1 As Splitter
    Public WithEvents fraPositionsNumbers As GroupBox
    Friend WithEvents Panel11 As Panel
    Public WithEvents _lblPSN_4 As Label
    Public WithEvents _lblPositionStatusName_4 As Label
    Friend WithEvents Panel10 As Panel
    Public WithEvents _lblPSN_3 As Label
    Public WithEvents _lblPositionStatusName_3 As Label
    Friend WithEvents Panel3 As Panel
    Public WithEvents _lblPSN_2 As Label
    Public WithEvents _lblPositionStatusName_2 As Label
    Friend WithEvents Panel6 As Panel
    Public WithEvents _lblPSN_1 As Label
    Public WithEvents _lblPositionStatusName_1 As Label
    Friend WithEvents Panel7 As Panel
    Public WithEvents _lblPSN_0 As Label
    Public WithEvents _lblPositionStatusName_0 As Label
#End Region
End Class
