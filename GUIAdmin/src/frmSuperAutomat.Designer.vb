<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSuperAutomat
#Region "Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSuperAutomat))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdReadLog = New System.Windows.Forms.Button()
		Me.chkBeep = New System.Windows.Forms.CheckBox()
		Me.cmdChangeState = New System.Windows.Forms.Button()
		Me.tmrRefresh = New System.Windows.Forms.Timer(components)
		Me.cmdQuit = New System.Windows.Forms.Button()
		Me.TDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
		CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.cmdReadLog.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.cmdReadLog.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReadLog.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReadLog.Enabled = False
		Me.cmdReadLog.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdReadLog.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReadLog.Location = New System.Drawing.Point(562, 376)
		Me.cmdReadLog.Name = "cmdReadLog"
		Me.cmdReadLog.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReadLog.Size = New System.Drawing.Size(128, 27)
		Me.cmdReadLog.TabIndex = 3
		Me.cmdReadLog.Text = "Read Log"
		Me.cmdReadLog.UseVisualStyleBackColor = True
		Me.chkBeep.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
		Me.chkBeep.BackColor = System.Drawing.SystemColors.Control
		Me.chkBeep.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkBeep.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkBeep.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkBeep.Location = New System.Drawing.Point(5, 376)
		Me.chkBeep.Name = "chkBeep"
		Me.chkBeep.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkBeep.Size = New System.Drawing.Size(166, 21)
		Me.chkBeep.TabIndex = 1
		Me.chkBeep.Text = "Bip si probleme"
		Me.chkBeep.UseVisualStyleBackColor = False
		Me.cmdChangeState.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.cmdChangeState.BackColor = System.Drawing.SystemColors.Control
		Me.cmdChangeState.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdChangeState.Enabled = False
		Me.cmdChangeState.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdChangeState.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdChangeState.Location = New System.Drawing.Point(395, 376)
		Me.cmdChangeState.Name = "cmdChangeState"
		Me.cmdChangeState.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdChangeState.Size = New System.Drawing.Size(161, 27)
		Me.cmdChangeState.TabIndex = 2
		Me.cmdChangeState.Text = "Change State"
		Me.cmdChangeState.UseVisualStyleBackColor = True
		Me.tmrRefresh.Interval = 1
		Me.cmdQuit.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.cmdQuit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdQuit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdQuit.Location = New System.Drawing.Point(696, 376)
		Me.cmdQuit.Name = "cmdQuit"
		Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.cmdQuit.Size = New System.Drawing.Size(80, 27)
		Me.cmdQuit.TabIndex = 4
		Me.cmdQuit.Text = "Close"
		Me.cmdQuit.UseVisualStyleBackColor = True
		Me.TDBGrid1.AllowColMove = False
		Me.TDBGrid1.AllowColSelect = False
		CType(Me.TDBGrid1, C1.Win.C1TrueDBGrid.BaseGrid.Frame).AllowFilter = False
		Me.TDBGrid1.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.None
		CType(Me.TDBGrid1, C1.Win.C1TrueDBGrid.BaseGrid.Frame).AllowSort = False
		Me.TDBGrid1.AllowUpdate = False
		Me.TDBGrid1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
		CType(Me.TDBGrid1, C1.Win.C1TrueDBGrid.BaseGrid.Frame).CaptionHeight = 17
		Me.TDBGrid1.ExtendRightColumn = True
		Me.TDBGrid1.GroupByCaption = "Drag a column header here to group by that column"
		CType(Me.TDBGrid1, C1.Win.C1TrueDBGrid.BaseGrid.Frame).Images.Add(CType(resources.GetObject("TDBGrid1.Images"), System.Drawing.Image))
		Me.TDBGrid1.Location = New System.Drawing.Point(5, 5)
		Me.TDBGrid1.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.HighlightRow
		Me.TDBGrid1.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.Simple
		Me.TDBGrid1.Name = "TDBGrid1"
		Me.TDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.TDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.TDBGrid1.PreviewInfo.ZoomFactor = 75.0R
		Me.TDBGrid1.PrintInfo.PageSettings = CType(resources.GetObject("TDBGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		CType(Me.TDBGrid1, C1.Win.C1TrueDBGrid.BaseGrid.Frame).RowHeight = 15
		Me.TDBGrid1.Size = New System.Drawing.Size(771, 361)
		Me.TDBGrid1.TabIndex = 0
		CType(Me.TDBGrid1, C1.Win.C1TrueDBGrid.BaseGrid.Frame).PropBag = resources.GetString("TDBGrid1.PropBag")
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdQuit
		Me.ClientSize = New System.Drawing.Size(779, 411)
		Me.Controls.Add(Me.cmdReadLog)
		Me.Controls.Add(Me.chkBeep)
		Me.Controls.Add(Me.cmdChangeState)
		Me.Controls.Add(Me.cmdQuit)
		Me.Controls.Add(Me.TDBGrid1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(787, 445)
		Me.Name = "frmSuperAutomat"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Form1"
		CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
	End Sub
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
#End Region 
	Public WithEvents cmdReadLog As System.Windows.Forms.Button
	Public WithEvents chkBeep As System.Windows.Forms.CheckBox
	Public WithEvents cmdChangeState As System.Windows.Forms.Button
	Public WithEvents tmrRefresh As System.Windows.Forms.Timer
	Public WithEvents cmdQuit As System.Windows.Forms.Button
	Public WithEvents TDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
End Class
