Imports GBasic

Namespace GStock

    Public Class GDeclaration
        Public Enum EFlowType
            EFAll = 0
        End Enum
    End Class

    ''' <summary>The stock library.</summary>
    Public Class GGStock
        Public Shared Function GetDatabaseConfigurator() As IDatabaseConfigurator
            Throw New NotImplementedException()
        End Function

        Public Shared Function Init() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Shared Function ResetAllData(ByVal companyCode As String, ByVal commit As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Shared Function ResetAllFlows(ByVal companyCode As String, ByVal type As GDeclaration.EFlowType, ByVal commit As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Shared Function ResetAllContingent(ByVal companyCode As GBString, ByVal commit As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
