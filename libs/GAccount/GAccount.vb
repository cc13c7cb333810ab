Imports GBasic

Namespace GAccount

    Public Class GAGlobal
        Private Shared _ga As GGAccount

        Public ReadOnly Property GA As GGAccount
            Get
                If _ga Is Nothing Then _ga = New GGAccount
                Return _ga
            End Get
        End Property
    End Class

    ''' <summary>The accounting library: the company's accounting database (CashState, ValidationJournal).</summary>
    Public Class GGAccount
        Implements IDatabaseConfigurator

        ''' <summary>The company whose data the library works on.</summary>
        Public Property CompanyCode As String = ""

        Public Sub Init(ByVal companyCode As String)
            Me.CompanyCode = companyCode
        End Sub

        Public Function GetDSN(ByVal companyCode As String) As GDsn Implements IDatabaseConfigurator.GetDSN
            Throw New NotImplementedException()
        End Function

        Public Function ExecuteQueryWithResult(ByVal sql As String, ByRef rs As GMDBResultSet, ByRef rowCount As Integer) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
