#Region "Imports"

Imports System.ComponentModel
#End Region
Partial Friend Class frmConfig
#Region "Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lblLogo As System.Windows.Forms.Label
	Public WithEvents lblSupervTimer As System.Windows.Forms.Label
	Public WithEvents mskLogo As System.Windows.Forms.TextBox
	Public WithEvents cmdSearch As System.Windows.Forms.Button
	Public WithEvents mskSupervTimer As System.Windows.Forms.TextBox
	Public WithEvents _SSTab_Interface As System.Windows.Forms.TabPage
	Public WithEvents lblAdmin As System.Windows.Forms.Label
	Public WithEvents lblPassword As System.Windows.Forms.Label
	Public WithEvents mskPassword As GXMask.GMask
	Public WithEvents mskAdmin As GXMask.GMask
	Public WithEvents _SSTab_Admin As System.Windows.Forms.TabPage
	Public WithEvents lblGPath As System.Windows.Forms.Label
	Public WithEvents lblGSharedpath As System.Windows.Forms.Label
	Public WithEvents cmdGPath As System.Windows.Forms.Button
	Public WithEvents txtGPath As System.Windows.Forms.TextBox
	Public WithEvents txtGSharedPath As System.Windows.Forms.TextBox
	Public WithEvents cmdGSharedPath As System.Windows.Forms.Button
	Public WithEvents _SSTab_GPath As System.Windows.Forms.TabPage
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.SSTab1 = New System.Windows.Forms.TabControl
		Me._SSTab_Interface = New System.Windows.Forms.TabPage
		Me.lblLogo = New System.Windows.Forms.Label
		Me.lblSupervTimer = New System.Windows.Forms.Label
		Me.mskLogo = New System.Windows.Forms.TextBox
		Me.cmdSearch = New System.Windows.Forms.Button
		Me.mskSupervTimer = New System.Windows.Forms.TextBox
		Me._SSTab_Admin = New System.Windows.Forms.TabPage
		Me.lblAdmin = New System.Windows.Forms.Label
		Me.lblPassword = New System.Windows.Forms.Label
		Me.mskPassword = New GXMask.GMask
		Me.mskAdmin = New GXMask.GMask
		Me._SSTab_GPath = New System.Windows.Forms.TabPage
		Me.lblGPath = New System.Windows.Forms.Label
		Me.lblGSharedpath = New System.Windows.Forms.Label
		Me.cmdGPath = New System.Windows.Forms.Button
		Me.txtGPath = New System.Windows.Forms.TextBox
		Me.txtGSharedPath = New System.Windows.Forms.TextBox
		Me.cmdGSharedPath = New System.Windows.Forms.Button
		Me.SSTab1.SuspendLayout()
		Me._SSTab_Interface.SuspendLayout()
		Me._SSTab_Admin.SuspendLayout()
		CType(Me.mskPassword, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskAdmin, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTab_GPath.SuspendLayout()
		Me.SuspendLayout()
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(542, 274)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(455, 274)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(80, 27)
		Me.cmdOK.TabIndex = 0
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = True
		Me.SSTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.SSTab1.Controls.Add(Me._SSTab_Interface)
		Me.SSTab1.Controls.Add(Me._SSTab_Admin)
		Me.SSTab1.Controls.Add(Me._SSTab_GPath)
		Me.SSTab1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTab1.Location = New System.Drawing.Point(7, 8)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.Size = New System.Drawing.Size(615, 253)
		Me.SSTab1.TabIndex = 3
		Me._SSTab_Interface.Controls.Add(Me.lblLogo)
		Me._SSTab_Interface.Controls.Add(Me.lblSupervTimer)
		Me._SSTab_Interface.Controls.Add(Me.mskLogo)
		Me._SSTab_Interface.Controls.Add(Me.cmdSearch)
		Me._SSTab_Interface.Controls.Add(Me.mskSupervTimer)
		Me._SSTab_Interface.Location = New System.Drawing.Point(4, 22)
		Me._SSTab_Interface.Name = "_SSTab_Interface"
		Me._SSTab_Interface.Size = New System.Drawing.Size(607, 227)
		Me._SSTab_Interface.TabIndex = 0
		Me._SSTab_Interface.Text = "interface"
		Me.lblLogo.AutoSize = True
		Me.lblLogo.BackColor = System.Drawing.SystemColors.Control
		Me.lblLogo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLogo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLogo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLogo.Location = New System.Drawing.Point(38, 39)
		Me.lblLogo.Name = "lblLogo"
		Me.lblLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLogo.Size = New System.Drawing.Size(53, 16)
		Me.lblLogo.TabIndex = 10
		Me.lblLogo.Text = "&Libellé :"
		Me.lblSupervTimer.AutoSize = True
		Me.lblSupervTimer.BackColor = System.Drawing.SystemColors.Control
		Me.lblSupervTimer.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSupervTimer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSupervTimer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSupervTimer.Location = New System.Drawing.Point(38, 127)
		Me.lblSupervTimer.Name = "lblSupervTimer"
		Me.lblSupervTimer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSupervTimer.Size = New System.Drawing.Size(371, 16)
		Me.lblSupervTimer.TabIndex = 17
		Me.lblSupervTimer.Text = "Intervalle de &rafraîchissement de l'écran de supervision (en s) :"
		Me.mskLogo.AcceptsReturn = True
		Me.mskLogo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.mskLogo.BackColor = System.Drawing.SystemColors.Window
		Me.mskLogo.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.mskLogo.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskLogo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.mskLogo.Location = New System.Drawing.Point(38, 63)
		Me.mskLogo.MaxLength = 64
		Me.mskLogo.Name = "mskLogo"
		Me.mskLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.mskLogo.Size = New System.Drawing.Size(374, 22)
		Me.mskLogo.TabIndex = 8
		Me.cmdSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdSearch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSearch.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSearch.Location = New System.Drawing.Point(418, 60)
		Me.cmdSearch.Name = "cmdSearch"
		Me.cmdSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSearch.Size = New System.Drawing.Size(79, 27)
		Me.cmdSearch.TabIndex = 9
		Me.cmdSearch.Text = "Parcourir ..."
		Me.cmdSearch.UseVisualStyleBackColor = True
		Me.mskSupervTimer.AcceptsReturn = True
		Me.mskSupervTimer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.mskSupervTimer.BackColor = System.Drawing.SystemColors.Window
		Me.mskSupervTimer.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.mskSupervTimer.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskSupervTimer.ForeColor = System.Drawing.SystemColors.WindowText
		Me.mskSupervTimer.Location = New System.Drawing.Point(38, 151)
		Me.mskSupervTimer.MaxLength = 64
		Me.mskSupervTimer.Name = "mskSupervTimer"
		Me.mskSupervTimer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.mskSupervTimer.Size = New System.Drawing.Size(374, 22)
		Me.mskSupervTimer.TabIndex = 18
		Me._SSTab_Admin.Controls.Add(Me.lblAdmin)
		Me._SSTab_Admin.Controls.Add(Me.lblPassword)
		Me._SSTab_Admin.Controls.Add(Me.mskPassword)
		Me._SSTab_Admin.Controls.Add(Me.mskAdmin)
		Me._SSTab_Admin.Location = New System.Drawing.Point(4, 22)
		Me._SSTab_Admin.Name = "_SSTab_Admin"
		Me._SSTab_Admin.Size = New System.Drawing.Size(607, 227)
		Me._SSTab_Admin.TabIndex = 1
		Me._SSTab_Admin.Text = "admin"
		Me.lblAdmin.AutoSize = True
		Me.lblAdmin.BackColor = System.Drawing.SystemColors.Control
		Me.lblAdmin.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAdmin.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAdmin.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAdmin.Location = New System.Drawing.Point(94, 78)
		Me.lblAdmin.Name = "lblAdmin"
		Me.lblAdmin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAdmin.Size = New System.Drawing.Size(66, 16)
		Me.lblAdmin.TabIndex = 6
		Me.lblAdmin.Text = "lblAdmin :"
		Me.lblPassword.AutoSize = True
		Me.lblPassword.BackColor = System.Drawing.SystemColors.Control
		Me.lblPassword.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPassword.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPassword.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPassword.Location = New System.Drawing.Point(93, 138)
		Me.lblPassword.Name = "lblPassword"
		Me.lblPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPassword.Size = New System.Drawing.Size(85, 16)
		Me.lblPassword.TabIndex = 7
		Me.lblPassword.Text = "lblPassword :"
		Me.mskPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.mskPassword.BackColor = System.Drawing.SystemColors.Window
		Me.mskPassword.BorderStyle = CType(1, Short)
		Me.mskPassword.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskPassword.FontBold = False
		Me.mskPassword.FontSize = CType(10, Short)
		Me.mskPassword.GEnabled = True
		Me.mskPassword.Location = New System.Drawing.Point(213, 135)
		Me.mskPassword.Mask = Nothing
		Me.mskPassword.MaxLength = CType(10, Short)
		Me.mskPassword.Name = "mskPassword"
		Me.mskPassword.PasswordChar = ""
		Me.mskPassword.PromptInclude = False
		Me.mskPassword.Size = New System.Drawing.Size(131, 23)
		Me.mskPassword.TabIndex = 5
		Me.mskPassword.UpperLower = True
		Me.mskAdmin.BackColor = System.Drawing.SystemColors.Window
		Me.mskAdmin.BorderStyle = CType(1, Short)
		Me.mskAdmin.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskAdmin.FontBold = False
		Me.mskAdmin.FontSize = CType(10, Short)
		Me.mskAdmin.GEnabled = True
		Me.mskAdmin.Location = New System.Drawing.Point(213, 75)
		Me.mskAdmin.Mask = Nothing
		Me.mskAdmin.MaxLength = CType(5, Short)
		Me.mskAdmin.Name = "mskAdmin"
		Me.mskAdmin.PasswordChar = ""
		Me.mskAdmin.PromptInclude = False
		Me.mskAdmin.Size = New System.Drawing.Size(64, 23)
		Me.mskAdmin.TabIndex = 4
		Me.mskAdmin.UpperLower = False
		Me._SSTab_GPath.Controls.Add(Me.lblGPath)
		Me._SSTab_GPath.Controls.Add(Me.lblGSharedpath)
		Me._SSTab_GPath.Controls.Add(Me.cmdGPath)
		Me._SSTab_GPath.Controls.Add(Me.txtGPath)
		Me._SSTab_GPath.Controls.Add(Me.txtGSharedPath)
		Me._SSTab_GPath.Controls.Add(Me.cmdGSharedPath)
		Me._SSTab_GPath.Location = New System.Drawing.Point(4, 22)
		Me._SSTab_GPath.Name = "_SSTab_GPath"
		Me._SSTab_GPath.Size = New System.Drawing.Size(607, 227)
		Me._SSTab_GPath.TabIndex = 2
		Me._SSTab_GPath.Text = "GPath"
		Me.lblGPath.AutoSize = True
		Me.lblGPath.BackColor = System.Drawing.SystemColors.Control
		Me.lblGPath.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblGPath.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGPath.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblGPath.Location = New System.Drawing.Point(63, 20)
		Me.lblGPath.Name = "lblGPath"
		Me.lblGPath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblGPath.Size = New System.Drawing.Size(63, 16)
		Me.lblGPath.TabIndex = 16
		Me.lblGPath.Text = "lblGPath :"
		Me.lblGSharedpath.AutoSize = True
		Me.lblGSharedpath.BackColor = System.Drawing.SystemColors.Control
		Me.lblGSharedpath.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblGSharedpath.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGSharedpath.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblGSharedpath.Location = New System.Drawing.Point(64, 84)
		Me.lblGSharedpath.Name = "lblGSharedpath"
		Me.lblGSharedpath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblGSharedpath.Size = New System.Drawing.Size(104, 16)
		Me.lblGSharedpath.TabIndex = 12
		Me.lblGSharedpath.Text = "lblGSharedpath :"
		Me.cmdGPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdGPath.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGPath.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdGPath.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdGPath.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGPath.Location = New System.Drawing.Point(446, 42)
		Me.cmdGPath.Name = "cmdGPath"
		Me.cmdGPath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdGPath.Size = New System.Drawing.Size(94, 27)
		Me.cmdGPath.TabIndex = 11
		Me.cmdGPath.Text = "Parcourir ..."
		Me.cmdGPath.UseVisualStyleBackColor = True
		Me.txtGPath.AcceptsReturn = True
		Me.txtGPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtGPath.BackColor = System.Drawing.SystemColors.Window
		Me.txtGPath.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtGPath.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtGPath.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtGPath.Location = New System.Drawing.Point(62, 44)
		Me.txtGPath.MaxLength = 64
		Me.txtGPath.Name = "txtGPath"
		Me.txtGPath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtGPath.Size = New System.Drawing.Size(351, 22)
		Me.txtGPath.TabIndex = 15
		Me.txtGSharedPath.AcceptsReturn = True
		Me.txtGSharedPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtGSharedPath.BackColor = System.Drawing.SystemColors.Window
		Me.txtGSharedPath.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtGSharedPath.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtGSharedPath.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtGSharedPath.Location = New System.Drawing.Point(62, 108)
		Me.txtGSharedPath.MaxLength = 64
		Me.txtGSharedPath.Name = "txtGSharedPath"
		Me.txtGSharedPath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtGSharedPath.Size = New System.Drawing.Size(351, 22)
		Me.txtGSharedPath.TabIndex = 13
		Me.cmdGSharedPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdGSharedPath.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGSharedPath.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdGSharedPath.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdGSharedPath.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGSharedPath.Location = New System.Drawing.Point(446, 106)
		Me.cmdGSharedPath.Name = "cmdGSharedPath"
		Me.cmdGSharedPath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdGSharedPath.Size = New System.Drawing.Size(94, 27)
		Me.cmdGSharedPath.TabIndex = 14
		Me.cmdGSharedPath.Text = "Parcourir ..."
		Me.cmdGSharedPath.UseVisualStyleBackColor = True
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(626, 318)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.SSTab1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(150, 134)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(634, 345)
		Me.Name = "frmConfig"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmConfig"
		Me.SSTab1.ResumeLayout(False)
		Me._SSTab_Interface.ResumeLayout(False)
		Me._SSTab_Interface.PerformLayout()
		Me._SSTab_Admin.ResumeLayout(False)
		Me._SSTab_Admin.PerformLayout()
		CType(Me.mskPassword, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskAdmin, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTab_GPath.ResumeLayout(False)
		Me._SSTab_GPath.PerformLayout()
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
