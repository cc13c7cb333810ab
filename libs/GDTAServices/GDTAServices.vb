Imports GACDTA
Imports GACDTA.SalesService

Namespace GDTAServices

    ''' <summary>The DTA configuration rows of GACDTA.mdb; Nothing when absent.</summary>
    Public Class GDataProxy
        Public Shared Function GetConfig() As GCConfig
            Throw New NotImplementedException()
        End Function

        Public Shared Function GetNotificationConfig() As GNotificationConfig
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GGDTAServices
        Public Shared ReadOnly Property MyInstance As New GGDTAServices

        Public Function Init() As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GTransactionService
        Public Shared ReadOnly Property MyInstance As New GTransactionService

        Public Function CloseTransactionWithAttributes(ByVal login As LoginView, ByVal shift As ShiftView, ByVal transaction As TransactionView, ByVal udid As String) As Result
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GProductOperationService
        Public Shared ReadOnly Property MyInstance As New GProductOperationService

        Public Function SetProductUnitPrice(ByVal login As LoginView, ByVal shift As ShiftView, ByVal transaction As TransactionView, ByVal view As ProductOperationView) As Result
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
