Partial Class frmSeasonList
#Region "Windows Form Designer generated code "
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSeasonList))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdCreateOn = New System.Windows.Forms.Button
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.cmdCurrent = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdClose = New System.Windows.Forms.Button
		Me.cmdOpen = New System.Windows.Forms.Button
		Me.cmdDelete = New System.Windows.Forms.Button
		Me.cmdCreateFrom = New System.Windows.Forms.Button
		Me.cmdCreate = New System.Windows.Forms.Button
		Me.cmdActivate = New System.Windows.Forms.Button
		Me.TDBGrid = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
		Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
		CType(Me.TDBGrid, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.FlowLayoutPanel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdCreateOn
		'
		Me.cmdCreateOn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCreateOn.AutoSize = True
		Me.cmdCreateOn.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCreateOn.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCreateOn.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCreateOn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCreateOn.Location = New System.Drawing.Point(322, 3)
		Me.cmdCreateOn.Name = "cmdCreateOn"
		Me.cmdCreateOn.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.cmdCreateOn.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.cmdCreateOn.Size = New System.Drawing.Size(55, 27)
		Me.cmdCreateOn.TabIndex = 4
		Me.cmdCreateOn.Text = "CO"
		Me.cmdCreateOn.UseVisualStyleBackColor = True
		'
		'cmdHelp
		'
		Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdHelp.AutoSize = True
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(723, 3)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.cmdHelp.Size = New System.Drawing.Size(52, 27)
		Me.cmdHelp.TabIndex = 11
		Me.cmdHelp.Text = "HL"
		Me.cmdHelp.UseVisualStyleBackColor = True
		'
		'cmdCurrent
		'
		Me.cmdCurrent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCurrent.AutoSize = True
		Me.cmdCurrent.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCurrent.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCurrent.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCurrent.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCurrent.Location = New System.Drawing.Point(604, 3)
		Me.cmdCurrent.Name = "cmdCurrent"
		Me.cmdCurrent.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.cmdCurrent.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.cmdCurrent.Size = New System.Drawing.Size(54, 27)
		Me.cmdCurrent.TabIndex = 9
		Me.cmdCurrent.Text = "CU"
		Me.cmdCurrent.UseVisualStyleBackColor = True
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.AutoSize = True
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(664, 3)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.cmdCancel.Size = New System.Drawing.Size(53, 27)
		Me.cmdCancel.TabIndex = 0
		Me.cmdCancel.Text = "EX"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdClose
		'
		Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdClose.AutoSize = True
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(546, 3)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.cmdClose.Size = New System.Drawing.Size(52, 27)
		Me.cmdClose.TabIndex = 8
		Me.cmdClose.Text = "CL"
		Me.cmdClose.UseVisualStyleBackColor = True
		'
		'cmdOpen
		'
		Me.cmdOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOpen.AutoSize = True
		Me.cmdOpen.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOpen.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOpen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOpen.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOpen.Location = New System.Drawing.Point(209, 3)
		Me.cmdOpen.Name = "cmdOpen"
		Me.cmdOpen.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.cmdOpen.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.cmdOpen.Size = New System.Drawing.Size(47, 27)
		Me.cmdOpen.TabIndex = 2
		Me.cmdOpen.Text = "O"
		Me.cmdOpen.UseVisualStyleBackColor = True
		'
		'cmdDelete
		'
		Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdDelete.AutoSize = True
		Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDelete.Enabled = False
		Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDelete.Location = New System.Drawing.Point(442, 3)
		Me.cmdDelete.Name = "cmdDelete"
		Me.cmdDelete.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.cmdDelete.Size = New System.Drawing.Size(46, 27)
		Me.cmdDelete.TabIndex = 6
		Me.cmdDelete.Text = "D"
		Me.cmdDelete.UseVisualStyleBackColor = True
		'
		'cmdCreateFrom
		'
		Me.cmdCreateFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCreateFrom.AutoSize = True
		Me.cmdCreateFrom.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCreateFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCreateFrom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCreateFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCreateFrom.Location = New System.Drawing.Point(383, 3)
		Me.cmdCreateFrom.Name = "cmdCreateFrom"
		Me.cmdCreateFrom.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.cmdCreateFrom.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.cmdCreateFrom.Size = New System.Drawing.Size(53, 27)
		Me.cmdCreateFrom.TabIndex = 5
		Me.cmdCreateFrom.Text = "CF"
		Me.cmdCreateFrom.UseVisualStyleBackColor = True
		'
		'cmdCreate
		'
		Me.cmdCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCreate.AutoSize = True
		Me.cmdCreate.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCreate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCreate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCreate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCreate.Location = New System.Drawing.Point(262, 3)
		Me.cmdCreate.Name = "cmdCreate"
		Me.cmdCreate.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.cmdCreate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.cmdCreate.Size = New System.Drawing.Size(54, 27)
		Me.cmdCreate.TabIndex = 3
		Me.cmdCreate.Text = "CR"
		Me.cmdCreate.UseVisualStyleBackColor = True
		'
		'cmdActivate
		'
		Me.cmdActivate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdActivate.AutoSize = True
		Me.cmdActivate.BackColor = System.Drawing.SystemColors.Control
		Me.cmdActivate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdActivate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdActivate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdActivate.Location = New System.Drawing.Point(494, 3)
		Me.cmdActivate.Name = "cmdActivate"
		Me.cmdActivate.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
		Me.cmdActivate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.cmdActivate.Size = New System.Drawing.Size(46, 27)
		Me.cmdActivate.TabIndex = 7
		Me.cmdActivate.Text = "A"
		Me.cmdActivate.UseVisualStyleBackColor = True
		'
		'TDBGrid
		'
		Me.TDBGrid.AllowColMove = False
		Me.TDBGrid.AllowColSelect = False
		Me.TDBGrid.AllowFilter = False
		Me.TDBGrid.AllowSort = False
		Me.TDBGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TDBGrid.CaptionHeight = 17
		Me.TDBGrid.ExtendRightColumn = True
		Me.TDBGrid.FetchRowStyles = True
		Me.TDBGrid.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TDBGrid.GroupByCaption = "Drag a column header here to group by that column"
		Me.TDBGrid.Images.Add(CType(resources.GetObject("TDBGrid.Images"), System.Drawing.Image))
		Me.TDBGrid.Location = New System.Drawing.Point(3, 4)
		Me.TDBGrid.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.HighlightRow
		Me.TDBGrid.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.None
		Me.TDBGrid.Name = "TDBGrid"
		Me.TDBGrid.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.TDBGrid.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.TDBGrid.PreviewInfo.ZoomFactor = 75
		Me.TDBGrid.PrintInfo.PageSettings = CType(resources.GetObject("TDBGrid.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.TDBGrid.RecordSelectors = False
		Me.TDBGrid.RowHeight = 15
		Me.TDBGrid.Size = New System.Drawing.Size(787, 358)
		Me.TDBGrid.TabIndex = 10
		Me.TDBGrid.PropBag = resources.GetString("TDBGrid.PropBag")
		'
		'FlowLayoutPanel1
		'
		Me.FlowLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.FlowLayoutPanel1.Controls.Add(Me.cmdHelp)
		Me.FlowLayoutPanel1.Controls.Add(Me.cmdCancel)
		Me.FlowLayoutPanel1.Controls.Add(Me.cmdCurrent)
		Me.FlowLayoutPanel1.Controls.Add(Me.cmdClose)
		Me.FlowLayoutPanel1.Controls.Add(Me.cmdActivate)
		Me.FlowLayoutPanel1.Controls.Add(Me.cmdDelete)
		Me.FlowLayoutPanel1.Controls.Add(Me.cmdCreateFrom)
		Me.FlowLayoutPanel1.Controls.Add(Me.cmdCreateOn)
		Me.FlowLayoutPanel1.Controls.Add(Me.cmdCreate)
		Me.FlowLayoutPanel1.Controls.Add(Me.cmdOpen)
		Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
		Me.FlowLayoutPanel1.Location = New System.Drawing.Point(6, 365)
		Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
		Me.FlowLayoutPanel1.Size = New System.Drawing.Size(778, 38)
		Me.FlowLayoutPanel1.TabIndex = 12
		'
		'frmSeasonList
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(793, 407)
		Me.Controls.Add(Me.FlowLayoutPanel1)
		Me.Controls.Add(Me.TDBGrid)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(13, 113)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(801, 441)
		Me.Name = "frmSeasonList"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmSeasonList"
		CType(Me.TDBGrid, System.ComponentModel.ISupportInitialize).EndInit()
		Me.FlowLayoutPanel1.ResumeLayout(False)
		Me.FlowLayoutPanel1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdCreateOn As System.Windows.Forms.Button
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents cmdCurrent As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdOpen As System.Windows.Forms.Button
	Public WithEvents cmdDelete As System.Windows.Forms.Button
	Public WithEvents cmdCreateFrom As System.Windows.Forms.Button
	Public WithEvents cmdCreate As System.Windows.Forms.Button
	Public WithEvents cmdActivate As System.Windows.Forms.Button
	Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
	Public WithEvents TDBGrid As C1.Win.C1TrueDBGrid.C1TrueDBGrid
#End Region
End Class
