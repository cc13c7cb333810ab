Imports GBasic

Namespace GWGClient

    Public Class GWGCGlobal
        Private Shared _gwgc As GGWGClient

        Public ReadOnly Property GWGC As GGWGClient
            Get
                If _gwgc Is Nothing Then _gwgc = New GGWGClient
                Return _gwgc
            End Get
        End Property
    End Class

    ''' <summary>The link to the company's client database.</summary>
    Public Class GGWGClient
        ''' <summary>The client database is chosen when the switch dialog is used; nothing to open.</summary>
        Public Function Init() As Boolean
            Return True
        End Function

        Public Sub ShowCommuteDB(ByVal companyCode As GBString)
            Throw New NotImplementedException()
        End Sub
    End Class

End Namespace
