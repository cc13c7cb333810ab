<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDatabaseReset
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDatabaseReset))
		Me.chkResetSale = New System.Windows.Forms.CheckBox
		Me.chkResetRental = New System.Windows.Forms.CheckBox
		Me.optResetClientSales = New System.Windows.Forms.RadioButton
		Me.optResetClientAll = New System.Windows.Forms.RadioButton
		Me.optResetStockFlow = New System.Windows.Forms.RadioButton
		Me.optResetStockAll = New System.Windows.Forms.RadioButton
		Me.grpResetDta = New System.Windows.Forms.GroupBox
		Me.chkBackupDta = New System.Windows.Forms.CheckBox
		Me.chkResetDtaClient = New System.Windows.Forms.CheckBox
		Me.chkResetDtaSales = New System.Windows.Forms.CheckBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.chkResetClient = New System.Windows.Forms.CheckBox
		Me.chkResetStock = New System.Windows.Forms.CheckBox
		Me.panelResetClient = New System.Windows.Forms.Panel
		Me.panelResetStock = New System.Windows.Forms.Panel
		Me.grpResetDta.SuspendLayout()
		Me.panelResetClient.SuspendLayout()
		Me.panelResetStock.SuspendLayout()
		Me.SuspendLayout()
		'
		'chkResetSale
		'
		Me.chkResetSale.AutoSize = True
		Me.chkResetSale.Location = New System.Drawing.Point(12, 12)
		Me.chkResetSale.Name = "chkResetSale"
		Me.chkResetSale.Size = New System.Drawing.Size(103, 20)
		Me.chkResetSale.TabIndex = 0
		Me.chkResetSale.Text = "chkResetSale"
		Me.chkResetSale.UseVisualStyleBackColor = True
		'
		'chkResetRental
		'
		Me.chkResetRental.AutoSize = True
		Me.chkResetRental.Location = New System.Drawing.Point(12, 38)
		Me.chkResetRental.Name = "chkResetRental"
		Me.chkResetRental.Size = New System.Drawing.Size(114, 20)
		Me.chkResetRental.TabIndex = 1
		Me.chkResetRental.Text = "chkResetRental"
		Me.chkResetRental.UseVisualStyleBackColor = True
		'
		'optResetClientSales
		'
		Me.optResetClientSales.AutoSize = True
		Me.optResetClientSales.Location = New System.Drawing.Point(280, 1)
		Me.optResetClientSales.Name = "optResetClientSales"
		Me.optResetClientSales.Size = New System.Drawing.Size(139, 20)
		Me.optResetClientSales.TabIndex = 1
		Me.optResetClientSales.TabStop = True
		Me.optResetClientSales.Text = "optResetClientSales"
		Me.optResetClientSales.UseVisualStyleBackColor = True
		'
		'optResetClientAll
		'
		Me.optResetClientAll.AutoSize = True
		Me.optResetClientAll.Location = New System.Drawing.Point(18, 1)
		Me.optResetClientAll.Name = "optResetClientAll"
		Me.optResetClientAll.Size = New System.Drawing.Size(122, 20)
		Me.optResetClientAll.TabIndex = 0
		Me.optResetClientAll.TabStop = True
		Me.optResetClientAll.Text = "optResetClientAll"
		Me.optResetClientAll.UseVisualStyleBackColor = True
		'
		'optResetStockFlow
		'
		Me.optResetStockFlow.AutoSize = True
		Me.optResetStockFlow.Location = New System.Drawing.Point(280, 1)
		Me.optResetStockFlow.Name = "optResetStockFlow"
		Me.optResetStockFlow.Size = New System.Drawing.Size(134, 20)
		Me.optResetStockFlow.TabIndex = 2
		Me.optResetStockFlow.TabStop = True
		Me.optResetStockFlow.Text = "optResetStockFlow"
		Me.optResetStockFlow.UseVisualStyleBackColor = True
		'
		'optResetStockAll
		'
		Me.optResetStockAll.AutoSize = True
		Me.optResetStockAll.Location = New System.Drawing.Point(18, 1)
		Me.optResetStockAll.Name = "optResetStockAll"
		Me.optResetStockAll.Size = New System.Drawing.Size(121, 20)
		Me.optResetStockAll.TabIndex = 1
		Me.optResetStockAll.TabStop = True
		Me.optResetStockAll.Text = "optResetStockAll"
		Me.optResetStockAll.UseVisualStyleBackColor = True
		'
		'grpResetDta
		'
		Me.grpResetDta.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.grpResetDta.Controls.Add(Me.chkBackupDta)
		Me.grpResetDta.Controls.Add(Me.chkResetDtaClient)
		Me.grpResetDta.Controls.Add(Me.chkResetDtaSales)
		Me.grpResetDta.Location = New System.Drawing.Point(12, 188)
		Me.grpResetDta.Name = "grpResetDta"
		Me.grpResetDta.Size = New System.Drawing.Size(698, 107)
		Me.grpResetDta.TabIndex = 4
		Me.grpResetDta.TabStop = False
		Me.grpResetDta.Text = "grpResetDta"
		'
		'chkBackupDta
		'
		Me.chkBackupDta.AutoSize = True
		Me.chkBackupDta.Location = New System.Drawing.Point(26, 48)
		Me.chkBackupDta.Name = "chkBackupDta"
		Me.chkBackupDta.Size = New System.Drawing.Size(105, 20)
		Me.chkBackupDta.TabIndex = 4
		Me.chkBackupDta.Text = "chkBackupDta"
		Me.chkBackupDta.UseVisualStyleBackColor = True
		'
		'chkResetDtaClient
		'
		Me.chkResetDtaClient.AutoSize = True
		Me.chkResetDtaClient.Location = New System.Drawing.Point(5, 77)
		Me.chkResetDtaClient.Name = "chkResetDtaClient"
		Me.chkResetDtaClient.Size = New System.Drawing.Size(129, 20)
		Me.chkResetDtaClient.TabIndex = 3
		Me.chkResetDtaClient.Text = "chkResetDtaClient"
		Me.chkResetDtaClient.UseVisualStyleBackColor = True
		'
		'chkResetDtaSales
		'
		Me.chkResetDtaSales.AutoSize = True
		Me.chkResetDtaSales.Location = New System.Drawing.Point(6, 22)
		Me.chkResetDtaSales.Name = "chkResetDtaSales"
		Me.chkResetDtaSales.Size = New System.Drawing.Size(128, 20)
		Me.chkResetDtaSales.TabIndex = 2
		Me.chkResetDtaSales.Text = "chkResetDtaSales"
		Me.chkResetDtaSales.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(544, 308)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.cmdOK.Size = New System.Drawing.Size(80, 27)
		Me.cmdOK.TabIndex = 5
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(630, 308)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 6
		Me.cmdCancel.Text = "&Annuler"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'chkResetClient
		'
		Me.chkResetClient.AutoSize = True
		Me.chkResetClient.Location = New System.Drawing.Point(12, 64)
		Me.chkResetClient.Name = "chkResetClient"
		Me.chkResetClient.Size = New System.Drawing.Size(110, 20)
		Me.chkResetClient.TabIndex = 7
		Me.chkResetClient.Text = "chkResetClient"
		Me.chkResetClient.UseVisualStyleBackColor = True
		'
		'chkResetStock
		'
		Me.chkResetStock.AutoSize = True
		Me.chkResetStock.Location = New System.Drawing.Point(12, 127)
		Me.chkResetStock.Name = "chkResetStock"
		Me.chkResetStock.Size = New System.Drawing.Size(109, 20)
		Me.chkResetStock.TabIndex = 8
		Me.chkResetStock.Text = "chkResetStock"
		Me.chkResetStock.UseVisualStyleBackColor = True
		'
		'panelResetClient
		'
		Me.panelResetClient.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.panelResetClient.Controls.Add(Me.optResetClientAll)
		Me.panelResetClient.Controls.Add(Me.optResetClientSales)
		Me.panelResetClient.Location = New System.Drawing.Point(12, 90)
		Me.panelResetClient.Name = "panelResetClient"
		Me.panelResetClient.Size = New System.Drawing.Size(698, 22)
		Me.panelResetClient.TabIndex = 9
		'
		'panelResetStock
		'
		Me.panelResetStock.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.panelResetStock.Controls.Add(Me.optResetStockAll)
		Me.panelResetStock.Controls.Add(Me.optResetStockFlow)
		Me.panelResetStock.Location = New System.Drawing.Point(12, 153)
		Me.panelResetStock.Name = "panelResetStock"
		Me.panelResetStock.Size = New System.Drawing.Size(698, 22)
		Me.panelResetStock.TabIndex = 10
		'
		'frmDatabaseReset
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(722, 347)
		Me.Controls.Add(Me.panelResetStock)
		Me.Controls.Add(Me.panelResetClient)
		Me.Controls.Add(Me.chkResetStock)
		Me.Controls.Add(Me.chkResetClient)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.grpResetDta)
		Me.Controls.Add(Me.chkResetRental)
		Me.Controls.Add(Me.chkResetSale)
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmDatabaseReset"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmDatabaseReset"
		Me.grpResetDta.ResumeLayout(False)
		Me.grpResetDta.PerformLayout()
		Me.panelResetClient.ResumeLayout(False)
		Me.panelResetClient.PerformLayout()
		Me.panelResetStock.ResumeLayout(False)
		Me.panelResetStock.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents chkResetSale As System.Windows.Forms.CheckBox
	Friend WithEvents chkResetRental As System.Windows.Forms.CheckBox
	Friend WithEvents grpResetDta As System.Windows.Forms.GroupBox
	Friend WithEvents optResetClientSales As System.Windows.Forms.RadioButton
	Friend WithEvents optResetClientAll As System.Windows.Forms.RadioButton
	Friend WithEvents chkResetDtaClient As System.Windows.Forms.CheckBox
	Friend WithEvents chkResetDtaSales As System.Windows.Forms.CheckBox
	Friend WithEvents optResetStockFlow As System.Windows.Forms.RadioButton
	Friend WithEvents optResetStockAll As System.Windows.Forms.RadioButton
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents chkResetClient As System.Windows.Forms.CheckBox
	Friend WithEvents chkResetStock As System.Windows.Forms.CheckBox
	Friend WithEvents panelResetClient As System.Windows.Forms.Panel
	Friend WithEvents panelResetStock As System.Windows.Forms.Panel
	Friend WithEvents chkBackupDta As System.Windows.Forms.CheckBox
#End Region 
End Class
