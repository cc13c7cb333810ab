Imports GACDTA
Imports GACDTA.SalesService

Namespace GDTAServices

    ''' <summary>The DTA configuration rows of GACDTA.mdb; Nothing when absent.</summary>
    Public Class GDataProxy
        Public Shared Function GetConfig() As GCConfig
            ' This passes GCConfig.Find's result through unchanged.
            Return GCConfig.Find()
        End Function

        Public Shared Function GetNotificationConfig() As GNotificationConfig
            Return GNotificationConfig.Find()
        End Function
    End Class

    ''' <summary>The link to the DTA sales service of the config.</summary>
    Public Class GGDTAServices
        ''' <summary>
        ''' This is the one shared instance. Init sets its Service, and the transaction and product
        ''' services read it through MyInstance.
        ''' </summary>
        Public Shared ReadOnly Property MyInstance As New GGDTAServices

        Friend Property Service As DTABackEnd.DTAService

        Public Function Init() As Boolean
            ' Service stays Nothing when the connection fails. The other services check for
            ' Nothing to report "not connected".
            Service = GAccessControlDTA.Service(False)
            If Service IsNot Nothing Then Return True
            Call New GBasic.GBGlobal().GB.Error.InitWithString(DTABackEnd.DTAService.LastError, GBasic.GDeclaration.EErrorLevel.ELError, "GGDTAServices", "Init", "", "", 0, "")
            Return False
        End Function
    End Class

    Public Class GTransactionService
        Public Shared ReadOnly Property MyInstance As New GTransactionService

        ''' <summary>Tells the sales service that the transaction is paid, with the card that paid it.</summary>
        Public Function CloseTransactionWithAttributes(ByVal login As LoginView, ByVal shift As ShiftView, ByVal transaction As TransactionView, ByVal udid As String) As Result
            If GGDTAServices.MyInstance.Service Is Nothing Then Return New Result With {.ErrorMessage = "The DTA sales service is not connected."}
            ' Only the company id, the shift and transaction ids, the amount and the udid reach
            ' the service. The method returns Value True after the call, without reading anything
            ' back from it.
            GGDTAServices.MyInstance.Service.CloseTransaction(login.CompanyId, shift.Id, transaction.Id, transaction.Amount, udid)
            Return New Result With {.Value = True}
        End Function
    End Class

    Public Class GProductOperationService
        Public Shared ReadOnly Property MyInstance As New GProductOperationService

        ''' <summary>Sets the view's unit price from the sales service's price list.</summary>
        Public Function SetProductUnitPrice(ByVal login As LoginView, ByVal shift As ShiftView, ByVal transaction As TransactionView, ByVal view As ProductOperationView) As Result
            Dim service As DTABackEnd.DTAService = GGDTAServices.MyInstance.Service
            If service Is Nothing Then Return New Result With {.ErrorMessage = "The DTA sales service is not connected."}
            ' The price is looked up by product, price category and consumer category. Nothing
            ' means that combination has no price, and the view is then left unchanged.
            Dim price As Decimal? = service.UnitPrice(view.ProductId, view.PriceCategoryId, view.ConsumerCategoryId)
            If Not price.HasValue Then Return New Result With {.ErrorMessage = "No price for product " & view.ProductId}
            ' The result is written into the caller's view in place. The returned Result only says
            ' whether that happened.
            view.UnitPrice = price.Value
            Return New Result With {.Value = True}
        End Function
    End Class

End Namespace
