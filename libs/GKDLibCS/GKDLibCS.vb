Namespace GKDLibCS

    ''' <summary>A data carrier (chip card) read by the reader; Descriptor is Nothing when no card was read.</summary>
    Public Class RFDataCarrier
        Public Property Descriptor As Object
    End Class

End Namespace
