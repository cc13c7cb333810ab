' Stand-in for the report engine behind GUI.GReportDoc and GReport, which can't be had here: a
' report file is the text of its query, with {Name} for each parameter; the preview shows the
' report's title, formulas and parameters, then the rows the query returns.
Imports Mono.Data.Sqlite

Namespace ReportEngine

    Public Class ReportPreview
        ''' <summary>The rows of a report query on a database file; parameters are bound, never pasted.</summary>
        Public Shared Function Rows(ByVal query As String, ByVal databaseFile As String, ByVal parameters As IDictionary(Of String, String)) As DataTable
            Dim table As New DataTable
            Using c As New SqliteConnection("Data Source=" & databaseFile & ";Version=3;Read Only=True;Pooling=False")
                c.Open()
                Using cmd As SqliteCommand = c.CreateCommand()
                    cmd.CommandText = Text.RegularExpressions.Regex.Replace(query, "\{(\w+)\}", "@$1")
                    For Each p As KeyValuePair(Of String, String) In parameters
                        If cmd.CommandText.Contains("@" & p.Key) Then cmd.Parameters.AddWithValue("@" & p.Key, p.Value)
                    Next
                    Using a As New SqliteDataAdapter(cmd)
                        a.Fill(table)
                    End Using
                End Using
            End Using
            Return table
        End Function

        ''' <summary>Shows the report in a window: its texts above, its rows below.</summary>
        Public Shared Sub Show(ByVal title As String, ByVal texts As IEnumerable(Of String), ByVal rows As DataTable)
            Using f As New Form With {.Text = title, .Size = New Size(900, 600), .StartPosition = FormStartPosition.CenterScreen}
                Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .DataSource = rows}
                Dim header As New TextBox With {.Dock = DockStyle.Top, .Multiline = True, .ReadOnly = True, .Height = 150, .ScrollBars = ScrollBars.Vertical, .Text = String.Join(vbCrLf, texts)}
                f.Controls.Add(grid)
                f.Controls.Add(header)
                f.ShowDialog()
            End Using
        End Sub
    End Class

End Namespace
