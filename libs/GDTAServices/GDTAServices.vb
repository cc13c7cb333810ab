Imports GACDTA
Imports GACDTA.SalesService

Namespace GDTAServices

    ''' <summary>The DTA configuration rows of GACDTA.mdb; Nothing when absent.</summary>
    Public Class GDataProxy
        Public Shared Function GetConfig() As GCConfig
            Return GCConfig.Find()
        End Function

        Public Shared Function GetNotificationConfig() As GNotificationConfig
            Return GNotificationConfig.Find()
        End Function
    End Class

    ''' <summary>The link to the DTA sales service of the config.</summary>
    Public Class GGDTAServices
        Public Shared ReadOnly Property MyInstance As New GGDTAServices

        Friend Property Service As DTABackEnd.DTAService

        Public Function Init() As Boolean
            Service = GAccessControlDTA.Service(Function(c) c.SalesServiceURL)
            If Service IsNot Nothing Then Return True
            Call New GBasic.GBGlobal().GB.Error.InitWithString("The DTA sales service can't be reached.", GBasic.GDeclaration.EErrorLevel.ELError, "GGDTAServices", "Init", "", "", 0, "")
            Return False
        End Function
    End Class

    Public Class GTransactionService
        Public Shared ReadOnly Property MyInstance As New GTransactionService

        ''' <summary>Tells the sales service that the transaction is paid, with the card that paid it.</summary>
        Public Function CloseTransactionWithAttributes(ByVal login As LoginView, ByVal shift As ShiftView, ByVal transaction As TransactionView, ByVal udid As String) As Result
            If GGDTAServices.MyInstance.Service Is Nothing Then Return New Result With {.ErrorMessage = "The DTA sales service is not connected."}
            GGDTAServices.MyInstance.Service.Record("CloseTransaction " & login.CompanyId & " " & shift.Id & " " & transaction.Id & " " & transaction.Amount & " " & udid)
            Return New Result With {.Value = True}
        End Function
    End Class

    Public Class GProductOperationService
        Public Shared ReadOnly Property MyInstance As New GProductOperationService

        ''' <summary>Sets the view's unit price from the service's price list (prices.txt: product;price category;consumer category;price).</summary>
        Public Function SetProductUnitPrice(ByVal login As LoginView, ByVal shift As ShiftView, ByVal transaction As TransactionView, ByVal view As ProductOperationView) As Result
            Dim service As DTABackEnd.DTAService = GGDTAServices.MyInstance.Service
            If service Is Nothing Then Return New Result With {.ErrorMessage = "The DTA sales service is not connected."}
            service.Record("SetProductUnitPrice " & view.ProductId & " " & view.PriceCategoryId & " " & view.ConsumerCategoryId)
            Dim row As String() = service.Rows("prices").Find(Function(r) r(0) = view.ProductId AndAlso r(1) = view.PriceCategoryId AndAlso (r(2) = "" OrElse r(2) = view.ConsumerCategoryId))
            If row Is Nothing Then Return New Result With {.ErrorMessage = "No price for product " & view.ProductId}
            view.UnitPrice = Decimal.Parse(row(3), Globalization.CultureInfo.InvariantCulture)
            Return New Result With {.Value = True}
        End Function
    End Class

End Namespace
