Option Strict Off
Option Explicit On

''' <summary>Shows a text file (a machine's log) read-only.</summary>
Friend Class frmLog
    Inherits System.Windows.Forms.Form

    Private ReadOnly txtLog As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9)}

    Public Sub New()
        MyBase.New()
        Size = New Size(700, 500)
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(txtLog)
    End Sub

    ''' <summary>Reads the whole file before returning, so the caller may delete it at once.</summary>
    Public Sub ShowLog(ByVal title As String, ByVal fileName As String, ByVal modal As Boolean)
        Text = title
        txtLog.Text = System.IO.File.ReadAllText(fileName, System.Text.Encoding.Default)
        txtLog.Select(0, 0)
        If modal Then
            ShowDialog()
        Else
            Show()
        End If
    End Sub
End Class
