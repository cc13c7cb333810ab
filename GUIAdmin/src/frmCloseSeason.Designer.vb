<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCloseSeason
#Region "Windows Form Designer generated code "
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
	Public WithEvents txtPath As System.Windows.Forms.TextBox
	Public WithEvents cmdExplore As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents picClose As System.Windows.Forms.PictureBox
	Public WithEvents chkCashState As System.Windows.Forms.CheckBox
	Public WithEvents lblPath As System.Windows.Forms.Label
	Public WithEvents lblWarning As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCloseSeason))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.txtPath = New System.Windows.Forms.TextBox
		Me.cmdExplore = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdClose = New System.Windows.Forms.Button
		Me.picClose = New System.Windows.Forms.PictureBox
		Me.chkCashState = New System.Windows.Forms.CheckBox
		Me.lblPath = New System.Windows.Forms.Label
		Me.lblWarning = New System.Windows.Forms.Label
		CType(Me.picClose, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.txtPath.AcceptsReturn = True
		Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtPath.BackColor = System.Drawing.SystemColors.Window
		Me.txtPath.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPath.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPath.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPath.Location = New System.Drawing.Point(26, 79)
		Me.txtPath.MaxLength = 64
		Me.txtPath.Name = "txtPath"
		Me.txtPath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPath.Size = New System.Drawing.Size(402, 22)
		Me.txtPath.TabIndex = 2
		Me.cmdExplore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdExplore.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExplore.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdExplore.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdExplore.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExplore.Location = New System.Drawing.Point(440, 77)
		Me.cmdExplore.Name = "cmdExplore"
		Me.cmdExplore.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdExplore.Size = New System.Drawing.Size(90, 27)
		Me.cmdExplore.TabIndex = 5
		Me.cmdExplore.Text = "Explore ..."
		Me.cmdExplore.UseVisualStyleBackColor = True
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(450, 156)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 4
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(364, 156)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(80, 27)
		Me.cmdClose.TabIndex = 3
		Me.cmdClose.Text = "Close"
		Me.cmdClose.UseVisualStyleBackColor = True
		Me.picClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.picClose.BackColor = System.Drawing.SystemColors.Control
		Me.picClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.picClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picClose.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picClose.Image = CType(resources.GetObject("picClose.Image"), System.Drawing.Image)
		Me.picClose.Location = New System.Drawing.Point(490, 10)
		Me.picClose.Name = "picClose"
		Me.picClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picClose.Size = New System.Drawing.Size(32, 32)
		Me.picClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.picClose.TabIndex = 6
		Me.picClose.TabStop = False
		Me.chkCashState.BackColor = System.Drawing.SystemColors.Control
		Me.chkCashState.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCashState.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCashState.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCashState.Location = New System.Drawing.Point(26, 107)
		Me.chkCashState.Name = "chkCashState"
		Me.chkCashState.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCashState.Size = New System.Drawing.Size(377, 27)
		Me.chkCashState.TabIndex = 0
		Me.chkCashState.Text = "chkCashState"
		Me.chkCashState.UseVisualStyleBackColor = False
		Me.lblPath.AutoSize = True
		Me.lblPath.BackColor = System.Drawing.SystemColors.Control
		Me.lblPath.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPath.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPath.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPath.Location = New System.Drawing.Point(26, 56)
		Me.lblPath.Name = "lblPath"
		Me.lblPath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPath.Size = New System.Drawing.Size(68, 16)
		Me.lblPath.TabIndex = 1
		Me.lblPath.Text = "Directory :"
		Me.lblWarning.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblWarning.BackColor = System.Drawing.SystemColors.Control
		Me.lblWarning.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWarning.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWarning.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWarning.Location = New System.Drawing.Point(26, 10)
		Me.lblWarning.Name = "lblWarning"
		Me.lblWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWarning.Size = New System.Drawing.Size(397, 51)
		Me.lblWarning.TabIndex = 7
		Me.lblWarning.Text = "WARNING"
		Me.AcceptButton = Me.cmdCancel
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(540, 193)
		Me.Controls.Add(Me.txtPath)
		Me.Controls.Add(Me.chkCashState)
		Me.Controls.Add(Me.lblPath)
		Me.Controls.Add(Me.cmdExplore)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.picClose)
		Me.Controls.Add(Me.lblWarning)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(160, 144)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(548, 227)
		Me.Name = "frmCloseSeason"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmCloseSeason"
		CType(Me.picClose, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
