Partial Class frmControlSale
#Region "Windows Form Designer generated code "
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

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmControlSale))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.cmdList = New System.Windows.Forms.Button
        Me.chkSelAll = New System.Windows.Forms.CheckBox
        Me.chkSelAcc = New System.Windows.Forms.CheckBox
        Me.chkSelTrans = New System.Windows.Forms.CheckBox
        Me.chkSelStop = New System.Windows.Forms.CheckBox
        Me.cmdSend = New System.Windows.Forms.Button
        Me.cmdReceive = New System.Windows.Forms.Button
        Me.cmdReset = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.List = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.cmdUpdateWithGSale = New System.Windows.Forms.Button
        Me.cmdUnlock = New System.Windows.Forms.Button
        Me.Frame1.SuspendLayout()
        CType(Me.List, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrint.Location = New System.Drawing.Point(681, 36)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrint.Size = New System.Drawing.Size(88, 27)
        Me.cmdPrint.TabIndex = 9
        Me.cmdPrint.Text = "Print"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmdList)
        Me.Frame1.Controls.Add(Me.chkSelAll)
        Me.Frame1.Controls.Add(Me.chkSelAcc)
        Me.Frame1.Controls.Add(Me.chkSelTrans)
        Me.Frame1.Controls.Add(Me.chkSelStop)
        Me.Frame1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.Location = New System.Drawing.Point(6, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(769, 57)
        Me.Frame1.TabIndex = 11
        Me.Frame1.TabStop = False
        Me.Frame1.UseCompatibleTextRendering = True
        '
        'cmdList
        '
        Me.cmdList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdList.BackColor = System.Drawing.SystemColors.Control
        Me.cmdList.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdList.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdList.Location = New System.Drawing.Point(688, 20)
        Me.cmdList.Name = "cmdList"
        Me.cmdList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdList.Size = New System.Drawing.Size(75, 27)
        Me.cmdList.TabIndex = 4
        Me.cmdList.Text = "List"
        Me.cmdList.UseVisualStyleBackColor = True
        '
        'chkSelAll
        '
        Me.chkSelAll.BackColor = System.Drawing.SystemColors.Control
        Me.chkSelAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSelAll.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSelAll.Location = New System.Drawing.Point(476, 23)
        Me.chkSelAll.Name = "chkSelAll"
        Me.chkSelAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSelAll.Size = New System.Drawing.Size(202, 21)
        Me.chkSelAll.TabIndex = 3
        Me.chkSelAll.Text = "All"
        Me.chkSelAll.UseVisualStyleBackColor = False
        '
        'chkSelAcc
        '
        Me.chkSelAcc.BackColor = System.Drawing.SystemColors.Control
        Me.chkSelAcc.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSelAcc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelAcc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSelAcc.Location = New System.Drawing.Point(331, 23)
        Me.chkSelAcc.Name = "chkSelAcc"
        Me.chkSelAcc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSelAcc.Size = New System.Drawing.Size(145, 21)
        Me.chkSelAcc.TabIndex = 2
        Me.chkSelAcc.Text = "Not Accounted"
        Me.chkSelAcc.UseVisualStyleBackColor = False
        '
        'chkSelTrans
        '
        Me.chkSelTrans.BackColor = System.Drawing.SystemColors.Control
        Me.chkSelTrans.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSelTrans.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelTrans.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSelTrans.Location = New System.Drawing.Point(174, 23)
        Me.chkSelTrans.Name = "chkSelTrans"
        Me.chkSelTrans.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSelTrans.Size = New System.Drawing.Size(145, 21)
        Me.chkSelTrans.TabIndex = 1
        Me.chkSelTrans.Text = "Not Transmitted"
        Me.chkSelTrans.UseVisualStyleBackColor = False
        '
        'chkSelStop
        '
        Me.chkSelStop.BackColor = System.Drawing.SystemColors.Control
        Me.chkSelStop.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSelStop.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSelStop.Location = New System.Drawing.Point(16, 23)
        Me.chkSelStop.Name = "chkSelStop"
        Me.chkSelStop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSelStop.Size = New System.Drawing.Size(145, 21)
        Me.chkSelStop.TabIndex = 0
        Me.chkSelStop.Text = "Not Stopped"
        Me.chkSelStop.UseVisualStyleBackColor = False
        '
        'cmdSend
        '
        Me.cmdSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSend.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSend.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSend.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSend.Location = New System.Drawing.Point(209, 3)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSend.Size = New System.Drawing.Size(97, 27)
        Me.cmdSend.TabIndex = 7
        Me.cmdSend.Text = "Send"
        Me.cmdSend.UseVisualStyleBackColor = True
        '
        'cmdReceive
        '
        Me.cmdReceive.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReceive.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReceive.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReceive.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReceive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReceive.Location = New System.Drawing.Point(90, 3)
        Me.cmdReceive.Name = "cmdReceive"
        Me.cmdReceive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReceive.Size = New System.Drawing.Size(113, 27)
        Me.cmdReceive.TabIndex = 8
        Me.cmdReceive.Text = "Receive"
        Me.cmdReceive.UseVisualStyleBackColor = True
        '
        'cmdReset
        '
        Me.cmdReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(562, 3)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(120, 27)
        Me.cmdReset.TabIndex = 6
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(688, 3)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(81, 27)
        Me.cmdClose.TabIndex = 10
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'List
        '
        Me.List.AllowColMove = False
        Me.List.AllowColSelect = False
        Me.List.AllowFilter = False
        Me.List.AllowRowSelect = False
        Me.List.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.None
        Me.List.AllowSort = False
        Me.List.AllowUpdate = False
        Me.List.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.List.CaptionHeight = 17
        Me.List.ExtendRightColumn = True
        Me.List.FetchRowStyles = True
        Me.List.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.List.GroupByCaption = "Drag a column header here to group by that column"
        Me.List.Images.Add(CType(resources.GetObject("List.Images"), System.Drawing.Image))
        Me.List.Location = New System.Drawing.Point(6, 72)
        Me.List.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.HighlightRow
        Me.List.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.None
        Me.List.Name = "List"
        Me.List.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.List.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.List.PreviewInfo.ZoomFactor = 75
        Me.List.PrintInfo.PageSettings = CType(resources.GetObject("List.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.List.RecordSelectors = False
        Me.List.RowHeight = 15
        Me.List.Size = New System.Drawing.Size(768, 310)
        Me.List.TabIndex = 5
        Me.List.PropBag = resources.GetString("List.PropBag")
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdClose)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdReset)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdUpdateWithGSale)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdUnlock)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdSend)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdReceive)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdPrint)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(6, 386)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(772, 32)
        Me.FlowLayoutPanel1.TabIndex = 14
        '
        'cmdUpdateWithGSale
        '
        Me.cmdUpdateWithGSale.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateWithGSale.AutoSize = True
        Me.cmdUpdateWithGSale.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUpdateWithGSale.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUpdateWithGSale.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdateWithGSale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUpdateWithGSale.Location = New System.Drawing.Point(415, 3)
        Me.cmdUpdateWithGSale.Name = "cmdUpdateWithGSale"
        Me.cmdUpdateWithGSale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUpdateWithGSale.Size = New System.Drawing.Size(141, 27)
        Me.cmdUpdateWithGSale.TabIndex = 14
        Me.cmdUpdateWithGSale.Text = "cmdUpdateWithGSale"
        Me.cmdUpdateWithGSale.UseVisualStyleBackColor = True
        '
        'cmdUnlock
        '
        Me.cmdUnlock.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUnlock.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUnlock.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUnlock.Enabled = False
        Me.cmdUnlock.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUnlock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUnlock.Location = New System.Drawing.Point(312, 3)
        Me.cmdUnlock.Name = "cmdUnlock"
        Me.cmdUnlock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUnlock.Size = New System.Drawing.Size(97, 27)
        Me.cmdUnlock.TabIndex = 13
        Me.cmdUnlock.Text = "Unlock"
        Me.cmdUnlock.UseVisualStyleBackColor = True
        '
        'frmControlSale
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(779, 422)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.List)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(787, 456)
        Me.Name = "frmControlSale"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "-Controle de la vente"
        Me.Frame1.ResumeLayout(False)
        CType(Me.List, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

	End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdPrint As System.Windows.Forms.Button
    Public WithEvents cmdList As System.Windows.Forms.Button
    Public WithEvents chkSelAll As System.Windows.Forms.CheckBox
    Public WithEvents chkSelAcc As System.Windows.Forms.CheckBox
    Public WithEvents chkSelTrans As System.Windows.Forms.CheckBox
    Public WithEvents chkSelStop As System.Windows.Forms.CheckBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents cmdSend As System.Windows.Forms.Button
    Public WithEvents cmdReceive As System.Windows.Forms.Button
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Public WithEvents cmdUnlock As System.Windows.Forms.Button
    Public WithEvents cmdUpdateWithGSale As System.Windows.Forms.Button
    Public WithEvents List As C1.Win.C1TrueDBGrid.C1TrueDBGrid
#End Region
End Class
