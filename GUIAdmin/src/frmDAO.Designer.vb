<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDAO
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents cmdZipAs As System.Windows.Forms.Button
    Public WithEvents cmdConsult As System.Windows.Forms.Button
    Public WithEvents cmdCompact As System.Windows.Forms.Button
    Public WithEvents cmdDescribe As System.Windows.Forms.Button
    Public WithEvents cmdRepair As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents txtDBPath As System.Windows.Forms.TextBox
    Public WithEvents cmdSearch As System.Windows.Forms.Button
    Public WithEvents lblDescription As System.Windows.Forms.Label
    Public WithEvents lblDBPath As System.Windows.Forms.Label
    Friend WithEvents TreeView As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDAO))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdZipAs = New System.Windows.Forms.Button
        Me.cmdConsult = New System.Windows.Forms.Button
        Me.cmdCompact = New System.Windows.Forms.Button
        Me.cmdDescribe = New System.Windows.Forms.Button
        Me.cmdRepair = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtDBPath = New System.Windows.Forms.TextBox
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblDBPath = New System.Windows.Forms.Label
        Me.TreeView = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'cmdZipAs
        '
        Me.cmdZipAs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdZipAs.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZipAs.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZipAs.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdZipAs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZipAs.Location = New System.Drawing.Point(144, 356)
        Me.cmdZipAs.Name = "cmdZipAs"
        Me.cmdZipAs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZipAs.Size = New System.Drawing.Size(104, 27)
        Me.cmdZipAs.TabIndex = 6
        Me.cmdZipAs.Text = "cmdZipAs..."
        Me.cmdZipAs.UseVisualStyleBackColor = True
        '
        'cmdConsult
        '
        Me.cmdConsult.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdConsult.BackColor = System.Drawing.SystemColors.Control
        Me.cmdConsult.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdConsult.Enabled = False
        Me.cmdConsult.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsult.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdConsult.Location = New System.Drawing.Point(358, 356)
        Me.cmdConsult.Name = "cmdConsult"
        Me.cmdConsult.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdConsult.Size = New System.Drawing.Size(94, 27)
        Me.cmdConsult.TabIndex = 8
        Me.cmdConsult.Text = "cmdConsult"
        Me.cmdConsult.UseVisualStyleBackColor = True
        '
        'cmdCompact
        '
        Me.cmdCompact.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCompact.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCompact.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCompact.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCompact.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCompact.Location = New System.Drawing.Point(254, 356)
        Me.cmdCompact.Name = "cmdCompact"
        Me.cmdCompact.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCompact.Size = New System.Drawing.Size(98, 27)
        Me.cmdCompact.TabIndex = 7
        Me.cmdCompact.Text = "cmdCompact"
        Me.cmdCompact.UseVisualStyleBackColor = True
        '
        'cmdDescribe
        '
        Me.cmdDescribe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDescribe.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDescribe.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDescribe.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDescribe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDescribe.Location = New System.Drawing.Point(458, 356)
        Me.cmdDescribe.Name = "cmdDescribe"
        Me.cmdDescribe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDescribe.Size = New System.Drawing.Size(95, 27)
        Me.cmdDescribe.TabIndex = 9
        Me.cmdDescribe.Text = "cmdDescribe"
        Me.cmdDescribe.UseVisualStyleBackColor = True
        '
        'cmdRepair
        '
        Me.cmdRepair.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRepair.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRepair.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRepair.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRepair.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRepair.Location = New System.Drawing.Point(44, 356)
        Me.cmdRepair.Name = "cmdRepair"
        Me.cmdRepair.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRepair.Size = New System.Drawing.Size(94, 27)
        Me.cmdRepair.TabIndex = 5
        Me.cmdRepair.Text = "cmdRepair"
        Me.cmdRepair.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(559, 356)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(88, 27)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'txtDBPath
        '
        Me.txtDBPath.AcceptsReturn = True
        Me.txtDBPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDBPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtDBPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDBPath.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDBPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDBPath.Location = New System.Drawing.Point(20, 31)
        Me.txtDBPath.MaxLength = 0
        Me.txtDBPath.Name = "txtDBPath"
        Me.txtDBPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDBPath.Size = New System.Drawing.Size(587, 22)
        Me.txtDBPath.TabIndex = 1
        '
        'cmdSearch
        '
        Me.cmdSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSearch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSearch.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSearch.Location = New System.Drawing.Point(612, 29)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSearch.Size = New System.Drawing.Size(32, 27)
        Me.cmdSearch.TabIndex = 2
        Me.cmdSearch.Text = "..."
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescription.Location = New System.Drawing.Point(20, 66)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDescription.Size = New System.Drawing.Size(93, 16)
        Me.lblDescription.TabIndex = 3
        Me.lblDescription.Text = "lblDescription :"
        '
        'lblDBPath
        '
        Me.lblDBPath.AutoSize = True
        Me.lblDBPath.BackColor = System.Drawing.SystemColors.Control
        Me.lblDBPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDBPath.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDBPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDBPath.Location = New System.Drawing.Point(20, 9)
        Me.lblDBPath.Name = "lblDBPath"
        Me.lblDBPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDBPath.Size = New System.Drawing.Size(70, 16)
        Me.lblDBPath.TabIndex = 0
        Me.lblDBPath.Text = "lblDBPath :"
        '
        'TreeView
        '
        Me.TreeView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView.Location = New System.Drawing.Point(20, 85)
        Me.TreeView.Name = "TreeView"
        Me.TreeView.ShowRootLines = False
        Me.TreeView.Size = New System.Drawing.Size(626, 256)
        Me.TreeView.TabIndex = 12
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        '
        'frmDAO
        '
        Me.AcceptButton = Me.cmdCancel
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(664, 397)
        Me.Controls.Add(Me.TreeView)
        Me.Controls.Add(Me.cmdZipAs)
        Me.Controls.Add(Me.cmdConsult)
        Me.Controls.Add(Me.cmdCompact)
        Me.Controls.Add(Me.cmdDescribe)
        Me.Controls.Add(Me.cmdRepair)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtDBPath)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblDBPath)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(672, 431)
        Me.Name = "frmDAO"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmDAO"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
