Imports GBasic

Namespace GDta

    ''' <summary>The DTA exchange database: sales sent to the back end and B2C contacts.</summary>
    Public Class GGDta
        Public Shared Function GetDatabaseConfigurator() As IDatabaseConfigurator
            Throw New NotImplementedException()
        End Function

        Public Shared Function Init() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Shared Function ResetSales(ByVal companyCode As GBString, ByVal commit As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Shared Function GetAllB2C(ByVal companyCode As GBString) As List(Of GB2CContact)
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GB2CContact
        Public Property ClientCode As New GBString
        Public Property CompanyCode As New GBString

        Public Function Update(ByVal commit As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
