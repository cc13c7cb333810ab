Partial Class frmSave
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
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
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents lstArchives As System.Windows.Forms.ListBox
    Public WithEvents txtPath As System.Windows.Forms.TextBox
    Public WithEvents cmdExplore As System.Windows.Forms.Button
    Public WithEvents cmdRestore As System.Windows.Forms.Button
    Public WithEvents cmdSave As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents lblPath As System.Windows.Forms.Label
    Public WithEvents txtSQLServerBackupDirectory As System.Windows.Forms.TextBox
    Public WithEvents lblSQLServerBackupDirectory As System.Windows.Forms.Label
    Public WithEvents cmdSQLServerBackupDirectory As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Public WithEvents lblArchives As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSave))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.lstArchives = New System.Windows.Forms.ListBox
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.cmdExplore = New System.Windows.Forms.Button
        Me.cmdRestore = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblPath = New System.Windows.Forms.Label
        Me.lblArchives = New System.Windows.Forms.Label
        Me.txtSQLServerBackupDirectory = New System.Windows.Forms.TextBox
        Me.lblSQLServerBackupDirectory = New System.Windows.Forms.Label
        Me.cmdSQLServerBackupDirectory = New System.Windows.Forms.Button
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(381, 3)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(102, 25)
        Me.cmdDelete.TabIndex = 2
        Me.cmdDelete.Text = "&Delete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'lstArchives
        '
        Me.lstArchives.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstArchives.BackColor = System.Drawing.SystemColors.Window
        Me.lstArchives.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstArchives.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstArchives.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstArchives.IntegralHeight = False
        Me.lstArchives.ItemHeight = 16
        Me.lstArchives.Location = New System.Drawing.Point(5, 85)
        Me.lstArchives.Name = "lstArchives"
        Me.lstArchives.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstArchives.Size = New System.Drawing.Size(580, 224)
        Me.lstArchives.TabIndex = 7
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
        Me.txtPath.Location = New System.Drawing.Point(234, 9)
        Me.txtPath.MaxLength = 64
        Me.txtPath.Name = "txtPath"
        Me.txtPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPath.Size = New System.Drawing.Size(318, 22)
        Me.txtPath.TabIndex = 1
        '
        'cmdExplore
        '
        Me.cmdExplore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExplore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExplore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExplore.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExplore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExplore.Location = New System.Drawing.Point(555, 9)
        Me.cmdExplore.Name = "cmdExplore"
        Me.cmdExplore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExplore.Size = New System.Drawing.Size(30, 22)
        Me.cmdExplore.TabIndex = 2
        Me.cmdExplore.Text = "..."
        Me.cmdExplore.UseVisualStyleBackColor = True
        '
        'cmdRestore
        '
        Me.cmdRestore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRestore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRestore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRestore.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRestore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRestore.Location = New System.Drawing.Point(273, 3)
        Me.cmdRestore.Name = "cmdRestore"
        Me.cmdRestore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRestore.Size = New System.Drawing.Size(102, 25)
        Me.cmdRestore.TabIndex = 1
        Me.cmdRestore.Text = "&Restore"
        Me.cmdRestore.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSave.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSave.Location = New System.Drawing.Point(165, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSave.Size = New System.Drawing.Size(102, 25)
        Me.cmdSave.TabIndex = 0
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(489, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(88, 25)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.BackColor = System.Drawing.SystemColors.Control
        Me.lblPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPath.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPath.Location = New System.Drawing.Point(5, 13)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPath.Size = New System.Drawing.Size(55, 16)
        Me.lblPath.TabIndex = 0
        Me.lblPath.Text = "lblPath :"
        '
        'lblArchives
        '
        Me.lblArchives.AutoSize = True
        Me.lblArchives.BackColor = System.Drawing.SystemColors.Control
        Me.lblArchives.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblArchives.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArchives.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArchives.Location = New System.Drawing.Point(5, 66)
        Me.lblArchives.Name = "lblArchives"
        Me.lblArchives.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblArchives.Size = New System.Drawing.Size(78, 16)
        Me.lblArchives.TabIndex = 6
        Me.lblArchives.Text = "lblArchives :"
        '
        'txtSQLServerBackupDirectory
        '
        Me.txtSQLServerBackupDirectory.AcceptsReturn = True
        Me.txtSQLServerBackupDirectory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQLServerBackupDirectory.BackColor = System.Drawing.SystemColors.Window
        Me.txtSQLServerBackupDirectory.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSQLServerBackupDirectory.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLServerBackupDirectory.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSQLServerBackupDirectory.Location = New System.Drawing.Point(234, 38)
        Me.txtSQLServerBackupDirectory.MaxLength = 64
        Me.txtSQLServerBackupDirectory.Name = "txtSQLServerBackupDirectory"
        Me.txtSQLServerBackupDirectory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSQLServerBackupDirectory.Size = New System.Drawing.Size(318, 22)
        Me.txtSQLServerBackupDirectory.TabIndex = 4
        '
        'lblSQLServerBackupDirectory
        '
        Me.lblSQLServerBackupDirectory.AutoSize = True
        Me.lblSQLServerBackupDirectory.BackColor = System.Drawing.SystemColors.Control
        Me.lblSQLServerBackupDirectory.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSQLServerBackupDirectory.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSQLServerBackupDirectory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSQLServerBackupDirectory.Location = New System.Drawing.Point(5, 40)
        Me.lblSQLServerBackupDirectory.Name = "lblSQLServerBackupDirectory"
        Me.lblSQLServerBackupDirectory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSQLServerBackupDirectory.Size = New System.Drawing.Size(182, 16)
        Me.lblSQLServerBackupDirectory.TabIndex = 3
        Me.lblSQLServerBackupDirectory.Text = "lblSQLServerBackupDirectory :"
        '
        'cmdSQLServerBackupDirectory
        '
        Me.cmdSQLServerBackupDirectory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSQLServerBackupDirectory.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSQLServerBackupDirectory.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSQLServerBackupDirectory.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSQLServerBackupDirectory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSQLServerBackupDirectory.Location = New System.Drawing.Point(555, 38)
        Me.cmdSQLServerBackupDirectory.Name = "cmdSQLServerBackupDirectory"
        Me.cmdSQLServerBackupDirectory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSQLServerBackupDirectory.Size = New System.Drawing.Size(30, 22)
        Me.cmdSQLServerBackupDirectory.TabIndex = 5
        Me.cmdSQLServerBackupDirectory.Text = "..."
        Me.cmdSQLServerBackupDirectory.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdCancel)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdDelete)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdRestore)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdSave)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(5, 320)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(580, 34)
        Me.FlowLayoutPanel1.TabIndex = 13
        '
        'frmSave
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(591, 362)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.txtSQLServerBackupDirectory)
        Me.Controls.Add(Me.cmdExplore)
        Me.Controls.Add(Me.lblArchives)
        Me.Controls.Add(Me.lblSQLServerBackupDirectory)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.lstArchives)
        Me.Controls.Add(Me.cmdSQLServerBackupDirectory)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(491, 292)
        Me.Name = "frmSave"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSave"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
