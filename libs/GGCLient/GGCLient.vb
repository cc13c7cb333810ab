Imports GBasic

Namespace GGCLient

    ''' <summary>
    ''' Every GGCGlobal shares one GGGCLient through the shared field.
    ''' </summary>
    Public Class GGCGlobal
        Private Shared _ggc As GGGCLient

        Public ReadOnly Property GGC As GGGCLient
            Get
                If _ggc Is Nothing Then _ggc = New GGGCLient
                Return _ggc
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The client (CRM) library: the company's client database, the season's GGClient.mdb unless
    ''' the data source GGClient&lt;company&gt; points elsewhere.
    ''' </summary>
    Public Class GGGCLient
        Implements IDatabaseConfigurator

        Public Property Client As Object

        Public Shared Function DsnName(ByVal companyCode As String) As String
            ' For example, company C1 gives the data source name GGClientC1.
            Return "GGClient" & companyCode
        End Function

        Public Function GetDSN(ByVal companyCode As String) As GDsn Implements IDatabaseConfigurator.GetDSN
            Dim dsn As New GDsn
            ' A data source configured under the company's name takes precedence; otherwise the
            ' season's GGClient file is used.
            If dsn.Find(DsnName(companyCode)) Then Return dsn
            Return GDsn.OfAccessFile(GMDBDAO.SeasonFile("GGClient"))
        End Function

        Public Function FindClient(ByVal companyCode As GBString, ByVal clientCode As GBString, ByRef client As GClient) As Boolean
            Dim dsn As GDsn = GetDSN(companyCode.Value)
            If dsn Is Nothing Then Return False
            Using db As New GMDBDAO
                ' The database is opened through the data source's AccessDBQ path.
                If Not db.Init(dsn.AccessDBQ, False) Then Return False
                Dim rs As DAO.Recordset = db.Read("SELECT CompanyCode, Code, Name FROM Client WHERE CompanyCode=@p0 AND Code=@p1", companyCode.Value, clientCode.Value)
                ' When the query fails or finds no client, client is left as it was and the result
                ' is False.
                If rs Is Nothing OrElse rs.EOF Then Return False
                ' Because client is ByRef, an object passed in is filled in place, and Nothing is
                ' replaced by a new one.
                If client Is Nothing Then client = New GClient
                client.CompanyCode.SQLToVB(rs.Fields("CompanyCode").Value)
                client.Code.SQLToVB(rs.Fields("Code").Value)
                client.Name.SQLToVB(rs.Fields("Name").Value)
                Return True
            End Using
        End Function
    End Class

    Public Class GClient
        Public Property CompanyCode As New GBString
        Public Property Code As New GBString
        Public Property Name As New GBString
    End Class

End Namespace
