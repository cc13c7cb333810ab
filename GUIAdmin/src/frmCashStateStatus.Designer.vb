<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCashStateStatus
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCashStateStatus))
        Me.TreeCashStates = New System.Windows.Forms.TreeView
        Me.txtTrace = New System.Windows.Forms.TextBox
        Me.cmdQuit = New System.Windows.Forms.Button
        Me.txtSeasonPath = New System.Windows.Forms.TextBox
        Me.lblSeasonPath = New System.Windows.Forms.Label
        Me.cmdUnload = New System.Windows.Forms.Button
        Me.cmdLoad = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TreeCashStates
        '
        Me.TreeCashStates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TreeCashStates.CheckBoxes = True
        Me.TreeCashStates.Location = New System.Drawing.Point(12, 38)
        Me.TreeCashStates.Name = "TreeCashStates"
        Me.TreeCashStates.Size = New System.Drawing.Size(723, 231)
        Me.TreeCashStates.TabIndex = 2
        '
        'txtTrace
        '
        Me.txtTrace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTrace.Location = New System.Drawing.Point(12, 275)
        Me.txtTrace.Multiline = True
        Me.txtTrace.Name = "txtTrace"
        Me.txtTrace.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTrace.Size = New System.Drawing.Size(722, 201)
        Me.txtTrace.TabIndex = 3
        '
        'cmdQuit
        '
        Me.cmdQuit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdQuit.Location = New System.Drawing.Point(625, 485)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.Size = New System.Drawing.Size(110, 27)
        Me.cmdQuit.TabIndex = 6
        Me.cmdQuit.Text = "Exit"
        Me.cmdQuit.UseVisualStyleBackColor = True
        '
        'txtSeasonPath
        '
        Me.txtSeasonPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSeasonPath.Location = New System.Drawing.Point(102, 11)
        Me.txtSeasonPath.Name = "txtSeasonPath"
        Me.txtSeasonPath.Size = New System.Drawing.Size(632, 20)
        Me.txtSeasonPath.TabIndex = 1
        '
        'lblSeasonPath
        '
        Me.lblSeasonPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSeasonPath.AutoSize = True
        Me.lblSeasonPath.Location = New System.Drawing.Point(13, 13)
        Me.lblSeasonPath.Name = "lblSeasonPath"
        Me.lblSeasonPath.Size = New System.Drawing.Size(73, 13)
        Me.lblSeasonPath.TabIndex = 0
        Me.lblSeasonPath.Text = "Season path :"
        '
        'cmdUnload
        '
        Me.cmdUnload.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUnload.Location = New System.Drawing.Point(509, 485)
        Me.cmdUnload.Name = "cmdUnload"
        Me.cmdUnload.Size = New System.Drawing.Size(110, 27)
        Me.cmdUnload.TabIndex = 5
        Me.cmdUnload.Text = "Unload"
        Me.cmdUnload.UseVisualStyleBackColor = True
        '
        'cmdLoad
        '
        Me.cmdLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLoad.Location = New System.Drawing.Point(393, 485)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(110, 27)
        Me.cmdLoad.TabIndex = 4
        Me.cmdLoad.Text = "Load"
        Me.cmdLoad.UseVisualStyleBackColor = True
        '
        'frmCashStateStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdQuit
        Me.ClientSize = New System.Drawing.Size(747, 520)
        Me.Controls.Add(Me.cmdLoad)
        Me.Controls.Add(Me.cmdUnload)
        Me.Controls.Add(Me.lblSeasonPath)
        Me.Controls.Add(Me.txtSeasonPath)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.txtTrace)
        Me.Controls.Add(Me.TreeCashStates)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(755, 554)
        Me.Name = "frmCashStateStatus"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Shift status manager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TreeCashStates As System.Windows.Forms.TreeView
    Friend WithEvents txtTrace As System.Windows.Forms.TextBox
    Friend WithEvents cmdQuit As System.Windows.Forms.Button
    Friend WithEvents txtSeasonPath As System.Windows.Forms.TextBox
    Friend WithEvents lblSeasonPath As System.Windows.Forms.Label
    Friend WithEvents cmdUnload As System.Windows.Forms.Button
    Friend WithEvents cmdLoad As System.Windows.Forms.Button
End Class
