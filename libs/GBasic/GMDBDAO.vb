Namespace GBasic

    ''' <summary>One database opened through DAO. Failures go into GB.Error.</summary>
    Public Class GMDBDAO
        Implements IDisposable

        ''' <summary>
        ''' This is Nothing until Init succeeds and again after Dispose. Methods that use it before
        ''' then throw, and those with a Try report the failure through Fail.
        ''' </summary>
        Private _base As DAO.Database

        Public ReadOnly Property Base As DAO.Database
            Get
                Return _base
            End Get
        End Property

        Public ReadOnly Property BaseType As GDeclaration.EDBDriverType
            Get
                ' ACCESS is returned whatever file was opened.
                Return GDeclaration.EDBDriverType.ACCESS
            End Get
        End Property

        ''' <summary>
        ''' Fail always returns False, so callers can write Return Fail(...). It stores the message,
        ''' the method, info and the exception type name.
        ''' </summary>
        Private Shared Function Fail(ByVal ex As Exception, ByVal method As String, ByVal info As String) As Boolean
            Call New GBGlobal().GB.Error.InitWithString(ex.Message, GDeclaration.EErrorLevel.ELError, "GMDBDAO", method, info, ex.GetType().Name, 0, "")
            Return False
        End Function

        Public Function Init(ByVal path As String, ByVal flag As Boolean) As Boolean
            Try
                ' Dispose first closes any database already open, so one GMDBDAO can be pointed at
                ' another file. If the open then fails, _base stays Nothing.
                Dispose()
                _base = New DAO.DBEngine().OpenDatabase(path, False, False)
                Return True
            Catch ex As Exception
                Return Fail(ex, "Init", path)
            End Try
        End Function

        Public Function ExecuteQuery(ByVal sql As String) As Boolean
            Try
                _base.Execute(sql)
                Return True
            Catch ex As Exception
                Return Fail(ex, "ExecuteQuery", sql)
            End Try
        End Function

        Public Function ExecuteQueryWithResult(ByVal sql As String, ByRef rs As DAO.Recordset, ByRef count As Integer) As Boolean
            Try
                rs = _base.OpenRecordset(sql)
                ' On failure, rs and count keep the values the caller passed.
                count = rs.RecordCount
                Return True
            Catch ex As Exception
                Return Fail(ex, "ExecuteQueryWithResult", sql)
            End Try
        End Function

        Public Function ExecuteQueryWithResult(ByVal sql As String, ByRef rs As GMDBResultSet, ByRef count As Integer) As Boolean
            Dim dao As DAO.Recordset = Nothing
            ' When the inner call fails, rs is left untouched and False is passed on.
            If Not ExecuteQueryWithResult(sql, dao, count) Then Return False
            rs = New GMDBResultSet(dao)
            Return True
        End Function

        ''' <summary>A query with its values bound as @p0, @p1, …; Nothing on failure.</summary>
        Public Function Read(ByVal sql As String, ByVal ParamArray values() As Object) As DAO.Recordset
            Try
                ' The values are bound by position: values(0) becomes @p0, values(1) becomes @p1,
                ' and so on.
                Return _base.OpenParameterized(sql, values)
            Catch ex As Exception
                Fail(ex, "Read", sql)
                ' Returning Nothing means every caller must test the result, as IsSeasonCurrent
                ' does.
                Return Nothing
            End Try
        End Function

        Public Function Execute(ByVal sql As String, ByVal ParamArray values() As Object) As Boolean
            Try
                _base.ExecuteParameterized(sql, values)
                Return True
            Catch ex As Exception
                Return Fail(ex, "Execute", sql)
            End Try
        End Function

        ''' <summary>The file of one of the active season's databases: GPath\DB\&lt;name&gt;.mdb.</summary>
        Public Shared Function SeasonFile(ByVal name As String) As String
            ' With GPath "D:\G" and name "GStock", the result is "D:\G\DB\GStock.mdb".
            Return New GBGlobal().GB.GPath & "\DB\" & name & ".mdb"
        End Function

        ''' <summary>Runs one statement in one of the active season's databases.</summary>
        Public Shared Function ExecuteIn(ByVal name As String, ByVal sql As String, ByVal ParamArray values() As Object) As Boolean
            Using db As New GMDBDAO
                ' AndAlso skips Execute when Init fails. Using closes the database either way, and
                ' the error comes from whichever step failed.
                Return db.Init(SeasonFile(name), False) AndAlso db.Execute(sql, values)
            End Using
        End Function

        ''' <summary>Creates an empty database file and runs a script of SQL statements in it.</summary>
        Public Shared Function CreateDatabase(ByVal fileName As String, ByVal script As String) As Boolean
            Try
                ' The folder is created first so the new file has somewhere to go. Existing
                ' folders are accepted.
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(fileName))
                Mono.Data.Sqlite.SqliteConnection.CreateFile(fileName)
                Using db As New DAO.Database(fileName)
                    ' The whole script is handed to one Execute call.
                    db.Execute(script)
                End Using
                Return True
            Catch ex As Exception
                Return Fail(ex, "CreateDatabase", fileName)
            End Try
        End Function

        Public Function BeginTransaction() As Boolean
            Try
                _base.BeginTrans()
                Return True
            Catch ex As Exception
                Return Fail(ex, "BeginTransaction", "")
            End Try
        End Function

        ''' <summary>
        ''' This is meant to follow a successful BeginTransaction on the same object. True commits
        ''' and False rolls back; it has no Try.
        ''' </summary>
        Public Sub EndTransaction(ByVal commit As Boolean)
            If commit Then _base.CommitTrans() Else _base.Rollback()
        End Sub

        ''' <summary>Checks the file's integrity, then rebuilds it; a damaged file is reported, not changed.</summary>
        Public Function Repair(ByVal path As String) As Boolean
            Try
                Using db As New DAO.Database(path)
                    Using c = db.CreateCommand("PRAGMA integrity_check")
                        Dim result As String = CStr(c.ExecuteScalar())
                        ' Throwing jumps to the Catch, so VACUUM is skipped and the problem text
                        ' is stored through Fail.
                        If result <> "ok" Then Throw New InvalidOperationException("The database is damaged: " & result)
                    End Using
                    db.Execute("VACUUM")
                End Using
                Return True
            Catch ex As Exception
                Return Fail(ex, "Repair", path)
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Setting _base to Nothing makes a second Dispose do nothing and lets Init reuse the
            ' object.
            If _base IsNot Nothing Then _base.Close()
            _base = Nothing
        End Sub
    End Class

    ''' <summary>The rows of a query, read column by column.</summary>
    Public Class GMDBResultSet
        ''' <summary>
        ''' The usual loop reads rdoColumns(name).Value while EOF is False, calls MoveNext, and
        ''' calls Close at the end.
        ''' </summary>
        Private ReadOnly _rs As DAO.Recordset

        Public Sub New(ByVal rs As DAO.Recordset)
            _rs = rs
        End Sub

        Public ReadOnly Property rdoColumns(ByVal name As String) As DAO.Field
            Get
                Return _rs.Fields(name)
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return _rs.EOF
            End Get
        End Property

        Public Sub MoveNext()
            _rs.MoveNext()
        End Sub

        Public Sub Close()
            _rs.Close()
        End Sub
    End Class

    ''' <summary>A data source name: the kind of database and where it is.</summary>
    Public Class GDsn
        Public Property Name As String = ""
        Public Property Type As GDeclaration.EDBDriverType
        Public Property AccessDBQ As String = ""
        Public Property SQLServer As String = ""
        Public Property SQLDatabase As String = ""

        ''' <summary>The DSN of an Access database file; Nothing when the file is not there.</summary>
        Public Shared Function OfAccessFile(ByVal fileName As String) As GDsn
            If Not IO.File.Exists(fileName) Then Return Nothing
            Dim dsn As New GDsn
            ' The DSN name is the file name without extension, so "C:\db\Stock.mdb" becomes
            ' "Stock".
            dsn.InitAccess(IO.Path.GetFileNameWithoutExtension(fileName), fileName)
            Return dsn
        End Function

        ''' <summary>The registered data sources: GLocalPath\ODBC.ini, a section each.</summary>
        Private Shared Function Registry() As GConfig
            Dim ini As New GConfig
            ' Each call builds a new GConfig on GLocalPath\ODBC.ini, so Find works through four of
            ' them.
            ini.Init(New GBGlobal().GB.GLocalPath & "\ODBC.ini")
            Return ini
        End Function

        Public Function Find(ByVal dsnName As String) As Boolean
            Dim kind As Integer
            ' When Type cannot be read the result is False, and this object keeps its earlier
            ' values.
            If Not Registry().ReadLong(dsnName, "Type", 0, kind) Then Return False
            Name = dsnName
            ' Type is stored as an integer: 1 is ACCESS and 2 is SQLSERVER.
            Type = CType(kind, GDeclaration.EDBDriverType)
            Registry().ReadString(dsnName, "DBQ", "", _AccessDBQ, False)
            Registry().ReadString(dsnName, "Server", "", _SQLServer, False)
            Registry().ReadString(dsnName, "Database", "", _SQLDatabase, False)
            Return True
        End Function

        Public Sub InitAccess(ByVal dsnName As String, ByVal mdbPath As String)
            Name = dsnName
            Type = GDeclaration.EDBDriverType.ACCESS
            AccessDBQ = mdbPath
        End Sub

        Public Function AddNew(ByVal flag As Boolean) As Boolean
            Dim ini As GConfig = Registry()
            ' AndAlso stops at the first failed write, so the keys written before it remain.
            Return ini.WriteLong(Name, "Type", Type) AndAlso ini.WriteString(Name, "DBQ", AccessDBQ) AndAlso ini.WriteString(Name, "Server", SQLServer) AndAlso ini.WriteString(Name, "Database", SQLDatabase)
        End Function

        Public Function Delete(ByVal flag As Boolean) As Boolean
            ' This writes the section named Name with a count of zero keys and empty name and
            ' value lists.
            Return Registry().WriteSection(Name, 0, New String() {}, New String() {})
        End Function
    End Class

    Public Interface IDatabaseConfigurator
        ''' <summary>
        ''' Implementers map a company code to the GDsn of that company's database.
        ''' </summary>
        Function GetDSN(ByVal companyCode As String) As GDsn
    End Interface

End Namespace
