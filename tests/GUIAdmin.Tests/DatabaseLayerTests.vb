Imports GBasic
Imports Xunit

''' <summary>GBasic's database classes over the DAO stand-in.</summary>
Public Class DatabaseLayerTests

    Private Const Schema As String =
        "CREATE TABLE Company (Code VARCHAR(10) NOT NULL PRIMARY KEY, Name VARCHAR(50));" &
        "CREATE TABLE CashDesk (Code VARCHAR(10) NOT NULL, CompanyCode VARCHAR(10) NOT NULL REFERENCES Company(Code), Created DATETIME, Amount DOUBLE, PRIMARY KEY (Code, CompanyCode));" &
        "INSERT INTO Company VALUES ('C1','First');"

    <Fact>
    Public Sub QueryWithResultReadsRowsBack()
        Using db As New TestDatabase(Schema)
            Dim mdb As New GMDBDAO
            Assert.True(mdb.Init(db.Path, False))
            Dim created As New GBDate(#2026-03-01 10:30:00#)
            Assert.True(mdb.ExecuteQuery("INSERT INTO CashDesk VALUES ('01','C1'," & created.DateTimeVBtoSQL(mdb.BaseType) & ",12.5)"))
            Dim rs As DAO.Recordset = Nothing
            Dim count As Integer
            Assert.True(mdb.ExecuteQueryWithResult("SELECT * FROM CashDesk WHERE CompanyCode" & New GBString("C1").VBtoSQLEgal() & " AND Created >= " & New GBDate(#2026-03-01#).DateVBtoSQL(mdb.BaseType), rs, count))
            Assert.Equal(1, count)
            Dim code As New GBString
            code.SQLToVB(rs.Fields("Code").Value)
            Assert.Equal("01", code.Value)
            Assert.Equal(created.Value, CDate(rs.Fields("Created").Value))
            rs.MoveNext()
            Assert.True(rs.EOF)
            mdb.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub FailingStatementLeavesItsErrorInGB()
        Using db As New TestDatabase(Schema)
            Dim mdb As New GMDBDAO
            Assert.True(mdb.Init(db.Path, False))
            Assert.False(mdb.ExecuteQuery("INSERT INTO NoSuchTable VALUES (1)"))
            Dim err As GError = New GBGlobal().GB.Error
            Assert.Contains("NoSuchTable", err.message.Message)
            Assert.Equal("ExecuteQuery", err.Method)
            mdb.Dispose()
            Assert.False(mdb.Init(db.Path & ".missing", False))
            Assert.Equal("Init", err.Method)
        End Using
    End Sub

    <Fact>
    Public Sub TableDefsDescribeFieldsAndKeys()
        Using db As New TestDatabase(Schema)
            Dim mdb As New GMDBDAO
            Assert.True(mdb.Init(db.Path, False))
            Dim desk As DAO.TableDef = mdb.Base.TableDefs.Find(Function(t) t.Name = "CashDesk")
            Assert.Equal(0, desk.Attributes)
            Assert.Equal(0, desk.RecordCount)
            Dim code As DAO.Field = desk.Fields("Code")
            Assert.Equal(DAO.DataTypeEnum.dbText, CType(code.Type, DAO.DataTypeEnum))
            Assert.Equal(10, code.Size)
            Assert.True((code.Attributes And DAO.FieldAttributeEnum.dbVariableField) <> 0)
            Assert.True(code.Required)
            Assert.Equal(DAO.DataTypeEnum.dbDate, CType(desk.Fields("Created").Type, DAO.DataTypeEnum))
            Assert.False(desk.Fields("Amount").Required)
            Dim primary As DAO.Index = desk.Indexes.Find(Function(i) i.Primary)
            Assert.Equal(2, primary.Fields.Count)
            Dim foreign As DAO.Index = desk.Indexes.Find(Function(i) i.Foreign)
            Assert.Equal("CompanyCode", foreign.Fields(0).Name)
            mdb.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub RolledBackTransactionLeavesNoRow()
        Using db As New TestDatabase(Schema)
            Dim mdb As New GMDBDAO
            Assert.True(mdb.Init(db.Path, False))
            Assert.True(mdb.BeginTransaction())
            Assert.True(mdb.ExecuteQuery("INSERT INTO Company VALUES ('C2','Second')"))
            mdb.EndTransaction(False)
            Dim rs As DAO.Recordset = Nothing
            Dim count As Integer
            Assert.True(mdb.ExecuteQueryWithResult("SELECT Code FROM Company", rs, count))
            Assert.Equal(1, count)
            mdb.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub RecordsetEditWritesTheChangedFieldBack()
        Using db As New TestDatabase(Schema)
            Dim base As DAO.Database = New DAO.DBEngine().OpenDatabase(db.Path, False, False)
            Dim rs As DAO.Recordset = base.OpenRecordset("SELECT Name FROM Company WHERE Code='C1'")
            rs.Edit()
            rs.Fields("Name").Value = "Renamed"
            rs.Update()
            rs.Close()
            Assert.Equal("Renamed", base.OpenRecordset("SELECT Name FROM Company").Fields("Name").Value)
            base.Close()
        End Using
    End Sub

End Class
