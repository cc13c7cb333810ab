' Stand-in for the Jet OLE DB provider behind System.Data.OleDb, which Mono can't serve: an
' adapter and a command builder over SQLite that take the Jet connection string and use its
' Data Source.
Imports Mono.Data.Sqlite

Namespace JetOleDb

    Public Class OleDbDataAdapter
        Implements IDisposable

        Friend ReadOnly Adapter As SqliteDataAdapter

        Public Sub New(ByVal selectCommandText As String, ByVal connectionString As String)
            Dim source As String = Text.RegularExpressions.Regex.Match(connectionString, "Data Source=([^;]*)", Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value
            Adapter = New SqliteDataAdapter(selectCommandText, New SqliteConnection("Data Source=" & source & ";Version=3;Pooling=False"))
        End Sub

        Public Function Fill(ByVal table As DataTable) As Integer
            Return Adapter.Fill(table)
        End Function

        Public Function Update(ByVal table As DataTable) As Integer
            Return Adapter.Update(table)
        End Function

        ''' <summary>Closes the connection and keeps the commands: Mono closes a dialog, and so
        ''' runs its Closed handler, before the Click handler of a button with a DialogResult,
        ''' which may still call Update (it opens the connection again).</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Adapter.SelectCommand.Connection.Close()
        End Sub
    End Class

    Public Class OleDbCommandBuilder
        Private ReadOnly _builder As SqliteCommandBuilder

        Public Sub New(ByVal adapter As OleDbDataAdapter)
            _builder = New SqliteCommandBuilder(adapter.Adapter)
        End Sub

        Public Property QuotePrefix As String
            Get
                Return _builder.QuotePrefix
            End Get
            Set(ByVal value As String)
                _builder.QuotePrefix = value
            End Set
        End Property

        Public Property QuoteSuffix As String
            Get
                Return _builder.QuoteSuffix
            End Get
            Set(ByVal value As String)
                _builder.QuoteSuffix = value
            End Set
        End Property
    End Class

End Namespace
