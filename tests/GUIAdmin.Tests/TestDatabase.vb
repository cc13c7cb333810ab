Imports System.IO
Imports Mono.Data.Sqlite

''' <summary>A temporary SQLite database built from SQL text, deleted at the end of the test.</summary>
Public Class TestDatabase
    Implements IDisposable

    Public ReadOnly Property Path As String

    Public Sub New(ByVal sql As String)
        ' A GUID-named file in the temp folder keeps each test's database apart from every other.
        Path = IO.Path.Combine(IO.Path.GetTempPath(), "gtest_" & Guid.NewGuid().ToString("N") & ".mdb")
        SqliteConnection.CreateFile(Path)
        ' With pooling off, closing the connection releases the file, so Dispose can delete it.
        Using c As New SqliteConnection("Data Source=" & Path & ";Version=3;Pooling=False")
            c.Open()
            Using cmd As SqliteCommand = c.CreateCommand()
                ' The whole SQL text, however many statements it holds, goes in one command.
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If File.Exists(Path) Then File.Delete(Path)
    End Sub
End Class
