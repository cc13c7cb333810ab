Imports GBasic

Namespace GDta

    ''' <summary>The DTA exchange database of the season (GDta.mdb): sales sent to the back end and B2C contacts.</summary>
    Public Class GGDta
        Implements IDatabaseConfigurator

        ''' <summary>
        ''' The company code is not used, so every company maps to the season's GDta file.
        ''' </summary>
        Public Function GetDSN(ByVal companyCode As String) As GDsn Implements IDatabaseConfigurator.GetDSN
            Return GDsn.OfAccessFile(GMDBDAO.SeasonFile("GDta"))
        End Function

        Public Shared Function GetDatabaseConfigurator() As IDatabaseConfigurator
            Return New GGDta
        End Function

        Public Shared Function Init() As Boolean
            ' The file is only opened to check it initialises; Using closes it before the result
            ' reaches the caller.
            Using db As New GMDBDAO
                Return db.Init(GMDBDAO.SeasonFile("GDta"), False)
            End Using
        End Function

        Public Shared Function ResetSales(ByVal companyCode As GBString, ByVal commit As Boolean) As Boolean
            ' The company code is passed as parameter @p0, so only that company's DTASale rows are
            ' deleted.
            Return GMDBDAO.ExecuteIn("GDta", "DELETE FROM DTASale WHERE CompanyCode=@p0", companyCode.Value)
        End Function

        Public Shared Function GetAllB2C(ByVal companyCode As GBString) As List(Of GB2CContact)
            Using db As New GMDBDAO
                ' Nothing comes back when the file or the query fails, but an empty list when no
                ' row matches, and callers must tell the two apart.
                If Not db.Init(GMDBDAO.SeasonFile("GDta"), False) Then Return Nothing
                Dim rs As DAO.Recordset = db.Read("SELECT CompanyCode, ContactId, ClientCode FROM B2CContact WHERE CompanyCode=@p0", companyCode.Value)
                If rs Is Nothing Then Return Nothing
                Dim result As New List(Of GB2CContact)
                While Not rs.EOF
                    Dim contact As New GB2CContact
                    ' SQLToVB fills the GBString that the property initialiser already created.
                    contact.CompanyCode.SQLToVB(rs.Fields("CompanyCode").Value)
                    contact.ContactId.SQLToVB(rs.Fields("ContactId").Value)
                    contact.ClientCode.SQLToVB(rs.Fields("ClientCode").Value)
                    result.Add(contact)
                    rs.MoveNext()
                End While
                Return result
            End Using
        End Function
    End Class

    Public Class GB2CContact
        Public Property ClientCode As New GBString
        Public Property CompanyCode As New GBString
        Public Property ContactId As New GBString

        Public Function Update(ByVal commit As Boolean) As Boolean
            ' Only the client code is changed, on every row with this company and contact id.
            Return GMDBDAO.ExecuteIn("GDta", "UPDATE B2CContact SET ClientCode=@p0 WHERE CompanyCode=@p1 AND ContactId=@p2", ClientCode.Value, CompanyCode.Value, ContactId.Value)
        End Function
    End Class

End Namespace
