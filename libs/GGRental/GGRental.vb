Imports GBasic

Namespace GGRental

    ''' <summary>
    ''' Every GRentGlobal shares one GGRent through the shared field.
    ''' </summary>
    Public Class GRentGlobal
        Private Shared _grent As GGRent

        Public ReadOnly Property GRent As GGRent
            Get
                If _grent Is Nothing Then _grent = New GGRent
                Return _grent
            End Get
        End Property
    End Class

    ''' <summary>The rental library.</summary>
    Public Class GGRent
        Implements IDatabaseConfigurator

        Public Function GetDSN(ByVal companyCode As String) As GDsn Implements IDatabaseConfigurator.GetDSN
            ' The company code is not used, so every company maps to the season's GRent file.
            Return GDsn.OfAccessFile(GMDBDAO.SeasonFile("GRent"))
        End Function
    End Class

End Namespace
