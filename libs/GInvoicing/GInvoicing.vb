Imports GBasic

Namespace GInvoicing

    ''' <summary>
    ''' Every GIGlobal shares one GGInvoicing through the shared field.
    ''' </summary>
    Public Class GIGlobal
        Private Shared _gi As GGInvoicing

        Public ReadOnly Property GI As GGInvoicing
            Get
                If _gi Is Nothing Then _gi = New GGInvoicing
                Return _gi
            End Get
        End Property
    End Class

    ''' <summary>The invoicing library.</summary>
    Public Class GGInvoicing
        Implements IDatabaseConfigurator

        ''' <summary>The company whose data the library works on.</summary>
        Public Property CompanyCode As String = ""

        Public Sub Init(ByVal companyCode As String)
            ' Init only records the company; it opens no database.
            Me.CompanyCode = companyCode
        End Sub

        Public Function GetDSN(ByVal companyCode As String) As GDsn Implements IDatabaseConfigurator.GetDSN
            ' Neither the argument nor the CompanyCode property is used, so every company maps to
            ' the season's GInvoicing file.
            Return GDsn.OfAccessFile(GMDBDAO.SeasonFile("GInvoicing"))
        End Function
    End Class

End Namespace
