Partial Class frmNewSeason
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewSeason))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdUpdate = New System.Windows.Forms.Button
        Me.fraStorage = New System.Windows.Forms.GroupBox
        Me.cmdExplore = New System.Windows.Forms.Button
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.lblPath = New System.Windows.Forms.Label
        Me.picClose = New System.Windows.Forms.PictureBox
        Me.txtLabel = New System.Windows.Forms.TextBox
        Me.cmdCreate = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.mskStartDate = New GXMask.GMask
        Me.mskEndDate = New GXMask.GMask
        Me.mskCode = New GXMask.GMask
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblStatusCode = New System.Windows.Forms.Label
        Me.lblSeasonCode = New System.Windows.Forms.Label
        Me.lblLabel = New System.Windows.Forms.Label
        Me.lblCode = New System.Windows.Forms.Label
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.fraStorage.SuspendLayout()
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskStartDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEndDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUpdate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUpdate.Location = New System.Drawing.Point(174, 3)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUpdate.Size = New System.Drawing.Size(80, 27)
        Me.cmdUpdate.TabIndex = 17
        Me.cmdUpdate.Text = "&Update"
        Me.cmdUpdate.UseVisualStyleBackColor = True
        '
        'fraStorage
        '
        Me.fraStorage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraStorage.BackColor = System.Drawing.SystemColors.Control
        Me.fraStorage.Controls.Add(Me.cmdExplore)
        Me.fraStorage.Controls.Add(Me.txtPath)
        Me.fraStorage.Controls.Add(Me.lblPath)
        Me.fraStorage.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraStorage.Location = New System.Drawing.Point(8, 120)
        Me.fraStorage.Name = "fraStorage"
        Me.fraStorage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraStorage.Size = New System.Drawing.Size(507, 60)
        Me.fraStorage.TabIndex = 16
        Me.fraStorage.TabStop = False
        Me.fraStorage.Text = "fraStorage"
        Me.fraStorage.UseCompatibleTextRendering = True
        '
        'cmdExplore
        '
        Me.cmdExplore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExplore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExplore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExplore.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExplore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExplore.Location = New System.Drawing.Point(472, 22)
        Me.cmdExplore.Name = "cmdExplore"
        Me.cmdExplore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExplore.Size = New System.Drawing.Size(29, 22)
        Me.cmdExplore.TabIndex = 10
        Me.cmdExplore.Text = "..."
        Me.cmdExplore.UseVisualStyleBackColor = True
        '
        'txtPath
        '
        Me.txtPath.AcceptsReturn = True
        Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPath.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPath.Location = New System.Drawing.Point(99, 22)
        Me.txtPath.MaxLength = 64
        Me.txtPath.Name = "txtPath"
        Me.txtPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPath.Size = New System.Drawing.Size(367, 22)
        Me.txtPath.TabIndex = 9
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.BackColor = System.Drawing.SystemColors.Control
        Me.lblPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPath.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPath.Location = New System.Drawing.Point(8, 24)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPath.Size = New System.Drawing.Size(68, 16)
        Me.lblPath.TabIndex = 8
        Me.lblPath.Text = "Directory :"
        '
        'picClose
        '
        Me.picClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picClose.BackColor = System.Drawing.SystemColors.Control
        Me.picClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.picClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picClose.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picClose.Image = CType(resources.GetObject("picClose.Image"), System.Drawing.Image)
        Me.picClose.Location = New System.Drawing.Point(441, 11)
        Me.picClose.Name = "picClose"
        Me.picClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picClose.Size = New System.Drawing.Size(32, 32)
        Me.picClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picClose.TabIndex = 15
        Me.picClose.TabStop = False
        '
        'txtLabel
        '
        Me.txtLabel.AcceptsReturn = True
        Me.txtLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLabel.BackColor = System.Drawing.SystemColors.Window
        Me.txtLabel.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLabel.Font = New System.Drawing.Font("Courier New", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabel.Location = New System.Drawing.Point(107, 59)
        Me.txtLabel.MaxLength = 0
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLabel.Size = New System.Drawing.Size(367, 23)
        Me.txtLabel.TabIndex = 3
        '
        'cmdCreate
        '
        Me.cmdCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCreate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCreate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCreate.Enabled = False
        Me.cmdCreate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCreate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCreate.Location = New System.Drawing.Point(260, 3)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCreate.Size = New System.Drawing.Size(80, 27)
        Me.cmdCreate.TabIndex = 12
        Me.cmdCreate.Text = "&Create"
        Me.cmdCreate.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(346, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'mskStartDate
        '
        Me.mskStartDate.BackColor = System.Drawing.SystemColors.Window
        Me.mskStartDate.BorderStyle = CType(1, Short)
        Me.mskStartDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskStartDate.FontBold = False
        Me.mskStartDate.FontSize = CType(10, Short)
        Me.mskStartDate.GEnabled = True
        Me.mskStartDate.Location = New System.Drawing.Point(107, 91)
        Me.mskStartDate.Mask = "##/##/####"
        Me.mskStartDate.MaxLength = CType(0, Short)
        Me.mskStartDate.Name = "mskStartDate"
        Me.mskStartDate.PasswordChar = ""
        Me.mskStartDate.PromptInclude = True
        Me.mskStartDate.Size = New System.Drawing.Size(109, 23)
        Me.mskStartDate.TabIndex = 5
        Me.mskStartDate.UpperLower = True
        '
        'mskEndDate
        '
        Me.mskEndDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskEndDate.BackColor = System.Drawing.SystemColors.Window
        Me.mskEndDate.BorderStyle = CType(1, Short)
        Me.mskEndDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEndDate.FontBold = False
        Me.mskEndDate.FontSize = CType(10, Short)
        Me.mskEndDate.GEnabled = True
        Me.mskEndDate.Location = New System.Drawing.Point(365, 88)
        Me.mskEndDate.Mask = "##/##/####"
        Me.mskEndDate.MaxLength = CType(0, Short)
        Me.mskEndDate.Name = "mskEndDate"
        Me.mskEndDate.PasswordChar = ""
        Me.mskEndDate.PromptInclude = True
        Me.mskEndDate.Size = New System.Drawing.Size(109, 23)
        Me.mskEndDate.TabIndex = 7
        Me.mskEndDate.UpperLower = True
        '
        'mskCode
        '
        Me.mskCode.BackColor = System.Drawing.SystemColors.Window
        Me.mskCode.BorderStyle = CType(1, Short)
        Me.mskCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCode.FontBold = False
        Me.mskCode.FontSize = CType(10, Short)
        Me.mskCode.GEnabled = True
        Me.mskCode.Location = New System.Drawing.Point(107, 17)
        Me.mskCode.Mask = Nothing
        Me.mskCode.MaxLength = CType(5, Short)
        Me.mskCode.Name = "mskCode"
        Me.mskCode.PasswordChar = ""
        Me.mskCode.PromptInclude = False
        Me.mskCode.Size = New System.Drawing.Size(64, 23)
        Me.mskCode.TabIndex = 1
        Me.mskCode.UpperLower = False
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(216, 20)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(53, 16)
        Me.lblStatus.TabIndex = 20
        Me.lblStatus.Text = "&Status :"
        '
        'lblStatusCode
        '
        Me.lblStatusCode.AutoSize = True
        Me.lblStatusCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblStatusCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatusCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatusCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblStatusCode.Location = New System.Drawing.Point(283, 20)
        Me.lblStatusCode.Name = "lblStatusCode"
        Me.lblStatusCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatusCode.Size = New System.Drawing.Size(97, 16)
        Me.lblStatusCode.TabIndex = 19
        Me.lblStatusCode.Text = "lblStatusCode"
        '
        'lblSeasonCode
        '
        Me.lblSeasonCode.AutoSize = True
        Me.lblSeasonCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblSeasonCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSeasonCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeasonCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSeasonCode.Location = New System.Drawing.Point(107, 20)
        Me.lblSeasonCode.Name = "lblSeasonCode"
        Me.lblSeasonCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSeasonCode.Size = New System.Drawing.Size(40, 16)
        Me.lblSeasonCode.TabIndex = 18
        Me.lblSeasonCode.Text = "Code"
        '
        'lblLabel
        '
        Me.lblLabel.AutoSize = True
        Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel.Location = New System.Drawing.Point(10, 62)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabel.Size = New System.Drawing.Size(47, 16)
        Me.lblLabel.TabIndex = 2
        Me.lblLabel.Text = "Label :"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCode.Location = New System.Drawing.Point(10, 20)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCode.Size = New System.Drawing.Size(46, 16)
        Me.lblCode.TabIndex = 0
        Me.lblCode.Text = "&Code :"
        '
        'lblEndDate
        '
        Me.lblEndDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEndDate.AutoSize = True
        Me.lblEndDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblEndDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEndDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEndDate.Location = New System.Drawing.Point(291, 91)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEndDate.Size = New System.Drawing.Size(38, 16)
        Me.lblEndDate.TabIndex = 6
        Me.lblEndDate.Text = "End :"
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = True
        Me.lblStartDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblStartDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStartDate.Location = New System.Drawing.Point(10, 95)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartDate.Size = New System.Drawing.Size(45, 16)
        Me.lblStartDate.TabIndex = 4
        Me.lblStartDate.Text = "Start: "
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdCancel)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdCreate)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdUpdate)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(83, 187)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(429, 34)
        Me.FlowLayoutPanel1.TabIndex = 21
        '
        'frmNewSeason
        '
        Me.AcceptButton = Me.cmdCreate
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(522, 223)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.fraStorage)
        Me.Controls.Add(Me.picClose)
        Me.Controls.Add(Me.txtLabel)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblStatusCode)
        Me.Controls.Add(Me.lblSeasonCode)
        Me.Controls.Add(Me.lblLabel)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.lblStartDate)
        Me.Controls.Add(Me.mskStartDate)
        Me.Controls.Add(Me.mskEndDate)
        Me.Controls.Add(Me.mskCode)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(170, 154)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(530, 257)
        Me.Name = "frmNewSeason"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmNewSeason"
        Me.fraStorage.ResumeLayout(False)
        Me.fraStorage.PerformLayout()
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskStartDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEndDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdUpdate As System.Windows.Forms.Button
    Public WithEvents cmdExplore As System.Windows.Forms.Button
    Public WithEvents txtPath As System.Windows.Forms.TextBox
    Public WithEvents lblPath As System.Windows.Forms.Label
    Public WithEvents fraStorage As System.Windows.Forms.GroupBox
    Public WithEvents picClose As System.Windows.Forms.PictureBox
    Public WithEvents txtLabel As System.Windows.Forms.TextBox
    Public WithEvents cmdCreate As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents mskStartDate As GXMask.GMask
    Public WithEvents mskEndDate As GXMask.GMask
    Public WithEvents mskCode As GXMask.GMask
    Public WithEvents lblStatus As System.Windows.Forms.Label
    Public WithEvents lblStatusCode As System.Windows.Forms.Label
    Public WithEvents lblSeasonCode As System.Windows.Forms.Label
    Public WithEvents lblLabel As System.Windows.Forms.Label
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Public WithEvents lblStartDate As System.Windows.Forms.Label
#End Region
End Class
