Imports GBasic

Namespace GReport

    ''' <summary>
    ''' Every GRGlobal shares one GGReport through the shared field.
    ''' </summary>
    Public Class GRGlobal
        Private Shared _gr As GGReport

        Public ReadOnly Property GR As GGReport
            Get
                If _gr Is Nothing Then _gr = New GGReport
                Return _gr
            End Get
        End Property
    End Class

    ''' <summary>The report library: the rows of a report go into the report tables of GLocalPath\Admin\GReport.mdb.</summary>
    Public Class GGReport
        Public ReadOnly Property FileName As String
            Get
                ' The path is built from GLocalPath on each read and, unlike the other libraries,
                ' does not depend on the season.
                Return New GBGlobal().GB.GLocalPath & "\Admin\GReport.mdb"
            End Get
        End Property

        ''' <summary>Creates the report tables from the shipped schema when they are missing.</summary>
        Public Function Init() As Boolean
            ' An existing file is taken as ready without checking its tables.
            If IO.File.Exists(FileName) Then Return True
            ' The schema script is read from Schema\GReport.sql beside the executable; if the
            ' script is missing, ReadAllText throws before CreateDatabase runs.
            Return GMDBDAO.CreateDatabase(FileName, IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema", "GReport.sql")))
        End Function

        Friend Shared Function Execute(ByVal sql As String, ByVal ParamArray values() As Object) As Boolean
            Using db As New GMDBDAO
                ' Each statement opens and closes its own connection, and when Init fails AndAlso
                ' skips Execute and returns False.
                Return db.Init(New GRGlobal().GR.FileName, False) AndAlso db.Execute(sql, values)
            End Using
        End Function
    End Class

    ''' <summary>The supervision report: a header, then the desks and their shift files.</summary>
    Public Class GReportSupervision
        ''' <summary>
        ''' The lines persist between calls, so Edit shows the last header set, or none if Header
        ''' was never called.
        ''' </summary>
        Private ReadOnly _header As New List(Of String)

        Public Sub Header(ByVal company As GData.GCompany, ByVal accountingDate As GBDate, ByVal turnover As String, ByVal label0 As String, ByVal count0 As String, ByVal label1 As String, ByVal count1 As String, ByVal label2 As String, ByVal count2 As String, ByVal label3 As String, ByVal count3 As String, ByVal label4 As String, ByVal count4 As String)
            ' Clearing first makes a repeated call replace the header instead of appending to it.
            _header.Clear()
            ' For example, company Alps with code C1 gives "Alps (C1) - " followed by the
            ' formatted accounting date.
            _header.Add(company.Name.Value & " (" & company.Code.Value & ") - " & accountingDate.DateFormatString())
            _header.Add("Turnover: " & turnover)
            ' Each of the five label and count pairs becomes one line "label count", so the header
            ' always has seven lines.
            For Each line As String() In {New String() {label0, count0}, New String() {label1, count1}, New String() {label2, count2}, New String() {label3, count3}, New String() {label4, count4}}
                _header.Add(line(0) & " " & line(1))
            Next
        End Sub

        ''' <summary>Shows the desks in tree order, each with its shift files.</summary>
        Public Sub Edit()
            ' The LEFT JOIN keeps desks that have no shift files, with empty file columns; rows
            ' are ordered by tree level, then file name, and only show what AddNew already put in
            ' the report tables.
            Dim rows As DataTable = ReportEngine.ReportPreview.Rows("SELECT d.CashDeskLabel, d.CashDeskCode, f.FileName, f.FUser, f.FPositionNb, f.FStatus, f.FCreationDate, f.FAccountingDate, f.FTurnover FROM SupervCashDesks d LEFT JOIN SupervFiles f ON f.CashDeskCode = d.CashDeskCode ORDER BY d.TreeLevel, f.FileName", New GRGlobal().GR.FileName, New Dictionary(Of String, String))
            ReportEngine.ReportPreview.Show("Supervision", _header, rows)
        End Sub
    End Class

    Public Class GRSupervCashDesks
        Public Property CashDeskCode As New GBString
        Public Property CashDeskLabel As New GBString
        Public Property TreeLevel As New GBDouble
        Public Property HasFiles As New GBBoolean

        Public Sub DeleteAll(ByVal commit As Boolean)
            ' This empties the whole table, and the result of Execute is discarded.
            GGReport.Execute("DELETE FROM SupervCashDesks")
        End Sub

        Public Function AddNew(ByVal commit As Boolean) As Boolean
            ' The VALUES list is positional, so the four values must follow the column order of
            ' SupervCashDesks.
            Return GGReport.Execute("INSERT INTO SupervCashDesks VALUES (@p0, @p1, @p2, @p3)", CashDeskCode.Value, CashDeskLabel.Value, TreeLevel.Value, HasFiles.Value)
        End Function
    End Class

    Public Class GRSupervFiles
        Public Property CashDeskCode As New GBString
        Public Property FileName As New GBString
        Public Property FCashDeskModel As New GBString
        Public Property FCashDesk As New GBString
        Public Property FUser As New GBString
        Public Property FStatus As New GBString
        Public Property FPositionNb As Integer
        Public Property FCreationDate As New GBDate
        Public Property FAccountingDate As New GBDate
        Public Property FTurnover As New GBDouble

        Public Sub DeleteAll(ByVal commit As Boolean)
            GGReport.Execute("DELETE FROM SupervFiles")
        End Sub

        Public Function AddNew(ByVal commit As Boolean) As Boolean
            ' The ten values are positional and must follow the column order of SupervFiles, with
            ' FPositionNb passed as a plain Integer.
            Return GGReport.Execute("INSERT INTO SupervFiles VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9)", CashDeskCode.Value, FileName.Value, FCashDeskModel.Value, FCashDesk.Value, FUser.Value, FPositionNb, FStatus.Value, FCreationDate.Value, FAccountingDate.Value, FTurnover.Value)
        End Function
    End Class

End Namespace
