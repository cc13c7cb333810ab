' Stand-in for DAO 3.6 (the Jet database engine, a COM component that Mono cannot have).
' Every .mdb is an SQLite 3 file opened through Mono.Data.Sqlite; table and column descriptions
' come from SQLite's own catalogue (sqlite_master, PRAGMA table_info / index_list / foreign_key_list).
Imports Mono.Data.Sqlite

Namespace DAO

    ''' <summary>
    ''' Imitates DAO over an SQLite file: OpenDatabase builds a Database that owns one
    ''' SqliteConnection and its current SqliteTransaction, which CreateCommand attaches to each
    ''' command it makes. TableDefs, Fields and Indexes query SQLite's catalogue on every access,
    ''' and DescribeColumn turns a declared column type into a DAO type, size and attribute. A
    ''' Recordset runs its query once and copies every row into memory. For a single-table SELECT
    ''' without JOIN or aggregates, it also fetches each rowid, which Update uses to write changed
    ''' values back.
    ''' </summary>
    Public Enum DataTypeEnum
        dbBoolean = 1
        dbByte = 2
        dbInteger = 3
        dbLong = 4
        dbCurrency = 5
        dbSingle = 6
        dbDouble = 7
        dbDate = 8
        dbBinary = 9
        dbText = 10
        dbLongBinary = 11
        dbMemo = 12
    End Enum

    Public Enum FieldAttributeEnum
        dbFixedField = 1
        dbVariableField = 2
        dbAutoIncrField = 16
    End Enum

    Public Class DBEngine
        ''' <summary>
        ''' Options and Connect are ignored here; in DAO, Options True opens the file exclusively
        ''' and Connect passes connection details.
        ''' </summary>
        Public Function OpenDatabase(ByVal Name As String, Optional ByVal Options As Object = False, Optional ByVal [ReadOnly] As Object = False, Optional ByVal Connect As Object = "") As Database
            Return New Database(Name, CBool([ReadOnly]))
        End Function
    End Class

    Public Class Database
        Implements IDisposable

        Private ReadOnly _connection As SqliteConnection
        Private _transaction As SqliteTransaction

        Public ReadOnly Property Name As String

        Public Sub New(ByVal fileName As String, Optional ByVal readOnlyMode As Boolean = False)
            If Not IO.File.Exists(fileName) Then Throw New IO.FileNotFoundException("Database not found", fileName)
            Name = fileName
            _connection = New SqliteConnection("Data Source=" & fileName & ";Version=3;Read Only=" & readOnlyMode & ";Pooling=False")
            _connection.Open()
            ' A non-database file is refused here rather than at the first query.
            Using c As SqliteCommand = _connection.CreateCommand()
                c.CommandText = "SELECT COUNT(*) FROM sqlite_master"
                c.ExecuteScalar()
            End Using
        End Sub

        Public ReadOnly Property Version As String
            Get
                Return _connection.ServerVersion
            End Get
        End Property

        Public ReadOnly Property Connection As SqliteConnection
            Get
                Return _connection
            End Get
        End Property

        Public Function CreateCommand(ByVal sql As String) As SqliteCommand
            Dim c As SqliteCommand = _connection.CreateCommand()
            c.CommandText = sql
            c.Transaction = _transaction
            Return c
        End Function

        ''' <summary>
        ''' Options such as dbFailOnError are ignored; failures throw anyway, and the changed-row
        ''' count, which DAO gives through RecordsAffected, is returned instead.
        ''' </summary>
        Public Function Execute(ByVal sql As String, Optional ByVal Options As Object = Nothing) As Integer
            Using c As SqliteCommand = CreateCommand(sql)
                Return c.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' Type and Options are ignored: every recordset here is read whole into memory, whatever
        ''' DAO type is asked for.
        ''' </summary>
        Public Function OpenRecordset(ByVal sql As String, Optional ByVal Type As Object = Nothing, Optional ByVal Options As Object = Nothing) As Recordset
            Return New Recordset(Me, sql, New Object() {})
        End Function

        ''' <summary>SQLite's own way in: the values are bound as @p0, @p1, …</summary>
        Public Function OpenParameterized(ByVal sql As String, ByVal values() As Object) As Recordset
            Return New Recordset(Me, sql, values)
        End Function

        Public Function ExecuteParameterized(ByVal sql As String, ByVal values() As Object) As Integer
            Using c As SqliteCommand = CreateCommand(sql)
                Bind(c, values)
                Return c.ExecuteNonQuery()
            End Using
        End Function

        Friend Shared Sub Bind(ByVal c As SqliteCommand, ByVal values() As Object)
            For i As Integer = 0 To values.Length - 1
                c.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
            Next
        End Sub

        Public Sub BeginTrans()
            _transaction = _connection.BeginTransaction()
        End Sub

        ''' <summary>
        ''' With no open transaction, this and Rollback do nothing, where DAO raises a run-time
        ''' error.
        ''' </summary>
        Public Sub CommitTrans()
            If _transaction IsNot Nothing Then _transaction.Commit()
            _transaction = Nothing
        End Sub

        Public Sub Rollback()
            If _transaction IsNot Nothing Then _transaction.Rollback()
            _transaction = Nothing
        End Sub

        Public ReadOnly Property TableDefs As List(Of TableDef)
            Get
                Dim list As New List(Of TableDef)
                Using c As SqliteCommand = CreateCommand("SELECT name FROM sqlite_master WHERE type='table' ORDER BY name")
                    Using r As SqliteDataReader = c.ExecuteReader()
                        While r.Read()
                            list.Add(New TableDef(Me, r.GetString(0)))
                        End While
                    End Using
                End Using
                Return list
            End Get
        End Property

        Public Sub Close()
            Rollback()
            _connection.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class Field
        Public Property Name As String
        Public Property Type As Integer
        Public Property Attributes As Integer
        Public Property Size As Integer
        Public Property Required As Boolean
        Public Property Value As Object
    End Class

    Public Class Fields
        Implements IEnumerable

        Private ReadOnly _items As New List(Of Field)

        Friend Sub Add(ByVal f As Field)
            _items.Add(f)
        End Sub

        Default Public ReadOnly Property Item(ByVal key As Object) As Field
            Get
                If TypeOf key Is String Then
                    For Each f As Field In _items
                        If String.Equals(f.Name, CStr(key), StringComparison.OrdinalIgnoreCase) Then Return f
                    Next
                    Throw New ArgumentException("Item not found in this collection: " & CStr(key))
                End If
                Return _items(CInt(key))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    Public Class Index
        Public Property Name As String
        Public Property Primary As Boolean
        Public Property Foreign As Boolean
        Public ReadOnly Property Fields As New Fields
    End Class

    Public Class TableDef
        Private ReadOnly _db As Database

        Public ReadOnly Property Name As String

        Friend Sub New(ByVal db As Database, ByVal tableName As String)
            _db = db
            Name = tableName
        End Sub

        ''' <summary>SQLite's own tables count as system objects, as Jet's MSys tables do.</summary>
        Public ReadOnly Property Attributes As Integer
            Get
                Return If(Name.StartsWith("sqlite_", StringComparison.OrdinalIgnoreCase), &H80000002, 0)
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Using c As SqliteCommand = _db.CreateCommand("SELECT COUNT(*) FROM [" & Name & "]")
                    Return CInt(c.ExecuteScalar())
                End Using
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                Dim result As New Fields
                Using c As SqliteCommand = _db.CreateCommand("PRAGMA table_info([" & Name & "])")
                    Using r As SqliteDataReader = c.ExecuteReader()
                        While r.Read()
                            result.Add(DescribeColumn(CStr(r("name")), CStr(r("type")), CInt(r("notnull")) <> 0 OrElse CInt(r("pk")) <> 0))
                        End While
                    End Using
                End Using
                Return result
            End Get
        End Property

        Public ReadOnly Property Indexes As List(Of Index)
            Get
                Dim result As New List(Of Index)
                Dim primary As New Index With {.Name = "PrimaryKey", .Primary = True}
                Using c As SqliteCommand = _db.CreateCommand("PRAGMA table_info([" & Name & "])")
                    Using r As SqliteDataReader = c.ExecuteReader()
                        While r.Read()
                            If CInt(r("pk")) <> 0 Then primary.Fields.Add(New Field With {.Name = CStr(r("name"))})
                        End While
                    End Using
                End Using
                If primary.Fields.Count > 0 Then result.Add(primary)
                Dim foreign As New Dictionary(Of Long, Index)
                Using c As SqliteCommand = _db.CreateCommand("PRAGMA foreign_key_list([" & Name & "])")
                    Using r As SqliteDataReader = c.ExecuteReader()
                        While r.Read()
                            Dim id As Long = CLng(r("id"))
                            If Not foreign.ContainsKey(id) Then
                                foreign(id) = New Index With {.Name = Name & CStr(r("table")), .Foreign = True}
                                result.Add(foreign(id))
                            End If
                            foreign(id).Fields.Add(New Field With {.Name = CStr(r("from"))})
                        End While
                    End Using
                End Using
                Return result
            End Get
        End Property

        ''' <summary>Maps an SQLite declared type to DAO's type, size and attributes.</summary>
        Friend Shared Function DescribeColumn(ByVal columnName As String, ByVal declared As String, ByVal required As Boolean) As Field
            Dim f As New Field With {.Name = columnName, .Required = required, .Attributes = FieldAttributeEnum.dbFixedField}
            Dim t As String = declared.ToUpperInvariant()
            Dim size As Integer = 0
            Dim p As Integer = t.IndexOf("("c)
            If p >= 0 Then
                Integer.TryParse(t.Substring(p + 1).TrimEnd(")"c), size)
                t = t.Substring(0, p).Trim()
            End If
            Select Case t
                Case "BIT", "BOOLEAN", "YESNO"
                    f.Type = DataTypeEnum.dbBoolean : f.Size = 1
                Case "BYTE", "TINYINT"
                    f.Type = DataTypeEnum.dbByte : f.Size = 1
                Case "SMALLINT", "SHORT"
                    f.Type = DataTypeEnum.dbInteger : f.Size = 2
                Case "INTEGER", "INT", "LONG", "COUNTER", "AUTOINCREMENT"
                    f.Type = DataTypeEnum.dbLong : f.Size = 4
                Case "DOUBLE", "FLOAT", "REAL", "NUMERIC", "DECIMAL"
                    f.Type = DataTypeEnum.dbDouble : f.Size = 8
                Case "DATE", "DATETIME", "TIMESTAMP"
                    f.Type = DataTypeEnum.dbDate : f.Size = 8
                Case "BINARY", "BLOB", "VARBINARY"
                    f.Type = DataTypeEnum.dbBinary : f.Size = size
                Case "VARCHAR", "NVARCHAR"
                    f.Type = DataTypeEnum.dbText : f.Size = If(size = 0, 255, size) : f.Attributes = FieldAttributeEnum.dbVariableField
                Case "CHAR", "NCHAR"
                    f.Type = DataTypeEnum.dbText : f.Size = If(size = 0, 255, size)
                Case "MEMO"
                    f.Type = DataTypeEnum.dbMemo
                Case Else
                    f.Type = DataTypeEnum.dbText : f.Size = If(size = 0, 255, size) : f.Attributes = FieldAttributeEnum.dbVariableField
            End Select
            Return f
        End Function
    End Class

    ''' <summary>
    ''' A dynaset read whole into memory. Edit then Update writes the changed fields back to the row
    ''' (found by its rowid) of the single table the SELECT reads.
    ''' </summary>
    Public Class Recordset
        Private ReadOnly _db As Database
        Private ReadOnly _table As String
        Private ReadOnly _names As New List(Of String)
        Private ReadOnly _rows As New List(Of Object())
        Private ReadOnly _rowIds As New List(Of Object)
        Private _position As Integer
        Private _fields As Fields

        Friend Sub New(ByVal db As Database, ByVal sql As String, ByVal values() As Object)
            _db = db
            Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(sql, "^\s*SELECT\s.*?\sFROM\s+\[?(\w+)\]?\s*(WHERE|ORDER|$)", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Singleline)
            Dim withRowId As Boolean = m.Success AndAlso Not sql.ToUpperInvariant().Contains(" JOIN ") AndAlso Not Text.RegularExpressions.Regex.IsMatch(sql, "\b(GROUP|DISTINCT|COUNT|MAX|MIN|SUM)\b", Text.RegularExpressions.RegexOptions.IgnoreCase)
            If withRowId Then
                _table = m.Groups(1).Value
                sql = Text.RegularExpressions.Regex.Replace(sql, "^\s*SELECT\s", "SELECT rowid AS __rowid, ", Text.RegularExpressions.RegexOptions.IgnoreCase)
            End If
            Using c As SqliteCommand = db.CreateCommand(sql)
                Database.Bind(c, values)
                Using r As SqliteDataReader = c.ExecuteReader()
                    Dim first As Integer = If(withRowId, 1, 0)
                    For i As Integer = first To r.FieldCount - 1
                        _names.Add(r.GetName(i))
                    Next
                    While r.Read()
                        Dim row(r.FieldCount - 1 - first) As Object
                        For i As Integer = first To r.FieldCount - 1
                            row(i - first) = r.GetValue(i)
                        Next
                        _rows.Add(row)
                        _rowIds.Add(If(withRowId, r.GetValue(0), Nothing))
                    End While
                End Using
            End Using
            Load()
        End Sub

        Private Sub Load()
            _fields = New Fields
            For i As Integer = 0 To _names.Count - 1
                _fields.Add(New Field With {.Name = _names(i), .Value = If(EOF, Nothing, _rows(_position)(i))})
            Next
        End Sub

        Public ReadOnly Property Fields As Fields
            Get
                Return _fields
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return _position >= _rows.Count
            End Get
        End Property

        ''' <summary>
        ''' True only when the recordset is empty, where DAO also sets BOF when the position moves
        ''' before the first record.
        ''' </summary>
        Public ReadOnly Property BOF As Boolean
            Get
                Return _rows.Count = 0
            End Get
        End Property

        ''' <summary>
        ''' Gives the full count at once, where a DAO dynaset counts only the records reached until
        ''' MoveLast.
        ''' </summary>
        Public ReadOnly Property RecordCount As Integer
            Get
                Return _rows.Count
            End Get
        End Property

        ''' <summary>
        ''' At EOF this stays put silently, where DAO raises "No current record".
        ''' </summary>
        Public Sub MoveNext()
            If _position < _rows.Count Then _position += 1
            Load()
        End Sub

        Public Sub MoveFirst()
            _position = 0
            Load()
        End Sub

        Public Sub MoveLast()
            _position = Math.Max(0, _rows.Count - 1)
            Load()
        End Sub

        Public Sub Edit()
            If EOF Then Throw New InvalidOperationException("No current record.")
        End Sub

        ''' <summary>
        ''' Writes every Field value that differs from the row as read, even without Edit; DAO
        ''' requires Edit or AddNew first and raises an error otherwise.
        ''' </summary>
        Public Sub Update()
            If _table Is Nothing Then Throw New InvalidOperationException("This recordset cannot be updated.")
            Using c As SqliteCommand = _db.CreateCommand("")
                Dim sets As New List(Of String)
                For i As Integer = 0 To _names.Count - 1
                    If Not Equals(_fields(i).Value, _rows(_position)(i)) Then
                        sets.Add("[" & _names(i) & "]=@p" & i)
                        c.Parameters.AddWithValue("@p" & i, If(_fields(i).Value, DBNull.Value))
                        _rows(_position)(i) = _fields(i).Value
                    End If
                Next
                If sets.Count = 0 Then Exit Sub
                c.CommandText = "UPDATE [" & _table & "] SET " & String.Join(",", sets) & " WHERE rowid=@rowid"
                c.Parameters.AddWithValue("@rowid", _rowIds(_position))
                c.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            _rows.Clear()
            _position = 0
        End Sub
    End Class

End Namespace
