Imports GBasic

Namespace GGCLient

    Public Class GGCGlobal
        Private Shared _ggc As GGGCLient

        Public ReadOnly Property GGC As GGGCLient
            Get
                If _ggc Is Nothing Then _ggc = New GGGCLient
                Return _ggc
            End Get
        End Property
    End Class

    ''' <summary>The client (CRM) library.</summary>
    Public Class GGGCLient
        Implements IDatabaseConfigurator

        Public Property Client As Object

        Public Function GetDSN(ByVal companyCode As String) As GDsn Implements IDatabaseConfigurator.GetDSN
            Throw New NotImplementedException()
        End Function

        Public Function FindClient(ByVal companyCode As GBString, ByVal clientCode As GBString, ByRef client As GClient) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GClient
        Public Property CompanyCode As New GBString
        Public Property Code As New GBString
    End Class

End Namespace
