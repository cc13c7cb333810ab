' Connects the vending automat's sale flow to a DTA access-control backend. Most public entry
' points first check whether DTA is the current access-control type; if it is not, they return a
' neutral result (True or OK) or do nothing, so callers can call them every time. Init loads the
' configuration into shared fields. GetReservations stores the fetched order in _order, and
' CommitReservedOrder and UpdateBarcodeId later act on that same order, so they belong after it.
' In DTA mode, price lookups go through FindPriceDTA, which assembles login, shift, transaction
' and product-operation views and asks the product operation service for a unit price.
Imports GDTAServices
Imports GACDTA
Imports GACDTA.SalesService
Imports GSDControl
Imports Skidata.CashDeskServices


Class GDTA
    Private Shared _config As GACDTA.GCConfig
    ''' <summary>
    ''' Filled by Init. GetNotifications treats Nothing here as not configured, so notifications are
    ''' unavailable until Init loads a configuration.
    ''' </summary>
    Private Shared _notifCfg As GACDTA.GNotificationConfig
    ''' <summary>
    ''' Holds the order from the last GetReservations call, even when that call then returned an
    ''' error status. CommitReservedOrder and UpdateBarcodeId use whatever order is stored here.
    ''' </summary>
    Private Shared _order As GACDTA.GOrder

    ''' <summary>
    ''' The shared configuration is mandatory and Init returns False without it. The result of the
    ''' DTA services initialisation then decides the final return value.
    ''' </summary>
    Public Shared Function Init() As Boolean
        If GAccessControl.CurrentAccessControlType <> GAccessControl.AccessControlTypeEnum.DTA Then
            Return True
        End If
        ' The flag is set before the configuration check, so it stays set even when Init returns
        ' False.
        GGlobal.bDTAMode = True

        _config = GDataProxy.GetConfig
        If _config Is Nothing Then
            GGlobal.LogGError("Error GDTA.Init")
            Return False
        End If
        GGlobal.Trace(GBasicCS.TraceLevel.Verbose, "SC:<{0}> User:<{1} Url:<{2}>", _config.ShortName, _config.UserName, _config.SalesServiceURL)

        ' A missing notification configuration is not treated as an error; it only disables
        ' GetNotifications.
        _notifCfg = GDataProxy.GetNotificationConfig
        If _notifCfg IsNot Nothing Then
            GGlobal.Trace(GBasicCS.TraceLevel.Verbose, "ConfigurationService:<{0}> User:<{1} Url:<{2}>", _notifCfg.ShortName, _notifCfg.UserName, _notifCfg.ConfigurationServiceURL)
        End If

        If GGDTAServices.MyInstance.Init() Then
            Return True
        Else
            GGlobal.LogGError("Error GDTA.Init")
            Return False
        End If
    End Function


    Public Shared Function ValidateDataCarrier(datacarrier As GKDLibCS.RFDataCarrier) As GDeclaration.DTAValidateDataCarrierStatus
        Return ValidateDataCarrierWithTicketAndPriceGroup(datacarrier, Nothing, Nothing)
    End Function
    ''' <summary>
    ''' A null carrier or a null descriptor gives ExceptionHasOccured before any backend call is
    ''' made.
    ''' </summary>
    Public Shared Function ValidateDataCarrierWithTicketAndPriceGroup(ByVal datacarrier As GKDLibCS.RFDataCarrier, ByVal ticket As GData.GTicket, ByVal priceGroup As GData.GPriceGroup) As GDeclaration.DTAValidateDataCarrierStatus
        If GAccessControl.CurrentAccessControlType <> GAccessControl.AccessControlTypeEnum.DTA Then
            Return GDeclaration.DTAValidateDataCarrierStatus.OK
        End If

        ' Verification du chip
        If datacarrier Is Nothing OrElse datacarrier.Descriptor Is Nothing Then
            GGlobal.LogError("ValidateDataCarrier Error: no data carrier has been read")
            Return GDeclaration.DTAValidateDataCarrierStatus.ExceptionHasOccured
        End If

        Dim identificationValidation As IdentificationValidationEnum
        ' identificationValidation is filled by reference. result.Value reports whether the
        ' validation call itself succeeded.
        Dim result = CType(GAccessControl.CurrentAccessControl, GACDTA.GAccessControlDTA).ValidateDataCarrier(GGlobal.MyCompany.Code.Value, datacarrier, ticket, priceGroup, True, identificationValidation)
        ' Built only for log messages: the descriptor, then optionally the ticket code directly
        ' followed by its MinUnit, then the price group code.
        Dim text As String = datacarrier.Descriptor.ToString

        If ticket IsNot Nothing Then
            text &= " <" & ticket.Code.Value & CStr(ticket.MinUnit) & ">"
        End If
        If priceGroup IsNot Nothing Then
            text &= " <" & priceGroup.Code.Value & ">"
        End If

        If Not result.Value Then
            GGlobal.LogError("ValidateDataCarrier failed " & text & vbCrLf & result.ErrorMessage)
        ElseIf identificationValidation <> IdentificationValidationEnum.Success Then
            GGlobal.LogError("ValidateDataCarrier failed " & text & vbCrLf & identificationValidation.ToString)
        End If

        ' A failed call wins over any identification result, so identificationValidation is mapped
        ' only when result.Value is True.
        If Not result.Value Then
            Return GDeclaration.DTAValidateDataCarrierStatus.ExceptionHasOccured
        End If
        Select Case identificationValidation
            Case IdentificationValidationEnum.Success ' OK
                Return GDeclaration.DTAValidateDataCarrierStatus.OK

            ' All identification lookup problems map to the contractor status.
            ' UnexpectedServerResponse is grouped below with the product statuses.
            Case IdentificationValidationEnum.InvalidIdentification, IdentificationValidationEnum.UnknownIdentification, _
            IdentificationValidationEnum.MultipleFound
                Return GDeclaration.DTAValidateDataCarrierStatus.ChipID_not_supported_by_Contractor

            Case IdentificationValidationEnum.InvalidProduct _
            , IdentificationValidationEnum.UnexpectedServerResponse
                Return GDeclaration.DTAValidateDataCarrierStatus.ChipId_not_supported_by_Product

            Case IdentificationValidationEnum.InvalidProductAlreadyValid
                Return GDeclaration.DTAValidateDataCarrierStatus.Valid_Permission_on_same_Pool
            ' Any identification value not listed, including values added to the enum later, is
            ' reported as ExceptionHasOccured.
            Case Else
                Return GDeclaration.DTAValidateDataCarrierStatus.ExceptionHasOccured
        End Select
    End Function


    ''' <summary>
    ''' Call Notify with OperationKind = Sale
    ''' </summary>
    ''' <param name="transactionCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CloseTransaction(ByVal transactionCode As Integer) As Boolean
        If GAccessControl.CurrentAccessControlType <> GAccessControl.AccessControlTypeEnum.DTA Then
            Return True
        End If

        Dim transactionService = GTransactionService.MyInstance
        Dim sope As New GSale.GSOperation
        ' The closing request is built from this transaction's sale operation, so without that
        ' operation the method logs an error and returns False.
        If Not GSL.FindSOperationTransaction(transactionCode, sope) Then
            GGlobal.LogGError("Transaction operation not found - transactionCode=" & transactionCode)
            Return False
        End If

        ' udid stays Nothing when there is no payment operation or no "ICARD" info. The
        ' transaction is then closed without it. Only the first matching info is used.
        Dim udid As String = Nothing
        Dim sopePayment As New GSale.GSOperation
        If GSL.SCashState.FindFirstPaymentOperationFromTransaction(transactionCode, sopePayment) Then
            Dim payMoreInfos As New List(Of GSale.GSPaymentMoreInfo)
            sopePayment.FindAllSPaymentMoreInfos(payMoreInfos, New GBasic.GBString("ICARD"))
            If payMoreInfos IsNot Nothing And payMoreInfos.Count > 0 Then
                udid = payMoreInfos(0).Info.Value
            End If
        End If

        Dim result = transactionService.CloseTransactionWithAttributes(GetLogin, GetShift, GetTransaction(sope), udid)
        ' A Nothing result counts as success. Only an explicit False value is logged and reported
        ' as a failure.
        If result Is Nothing OrElse result.Value Then
            Return True
        Else
            GGlobal.LogError("Error GDTA.CloseTransaction " & result.Message)
            Return False
        End If
    End Function

    ''' <summary>
    ''' In DTA mode the price comes from the backend with no main ticket. Otherwise it comes from
    ''' the price group's main-currency price on the start date, and quantity is ignored.
    ''' </summary>
    Public Shared Function FindPriceMainTicket(ByVal priceGroup As GData.GPriceGroup, _
               ByVal ticket As GData.GTicket, _
               ByVal usage As Short, _
               ByVal startValidityDate As GBasic.GBDate, _
               ByVal quantity As Short, _
               ByRef price As Double) As Boolean
        If GAccessControl.CurrentAccessControlType = GAccessControl.AccessControlTypeEnum.DTA Then
            Return FindPriceDTA(priceGroup, Nothing, Nothing, ticket, usage, startValidityDate, quantity, Nothing, price)
        End If

        Dim myMainCurrencyPrice As New GBasic.GBDouble
        Dim res As Boolean = priceGroup.FindPriceWithDate(ticket, usage, GD.MainCurrency.Code, startValidityDate, myMainCurrencyPrice, True)
        ' price is assigned even when the lookup fails; callers must check the returned Boolean.
        price = myMainCurrencyPrice.Value

        Return res
    End Function

    ''' <summary>
    ''' The non-DTA path ignores mainTicket, mainUsage, quantity and linkQuantity and prices the
    ''' link ticket on its own.
    ''' </summary>
    Public Shared Function FindPriceLinkTicket(priceGroup As GData.GPriceGroup, mainTicket As GData.GTicket, mainUsage As Short, ticket As GData.GTicket, usage As Short, startValidityDate As GBasic.GBDate, quantity As Short, linkQuantity As Short, ByRef price As Double) As Boolean
        If GAccessControl.CurrentAccessControlType = GAccessControl.AccessControlTypeEnum.DTA Then
            Return FindPriceDTA(priceGroup, mainTicket, mainUsage, ticket, usage, startValidityDate, quantity, linkQuantity, price)
        End If

        Return GGlobal.MTicket.FindPriceLinkTicket(priceGroup, ticket, usage, startValidityDate, price)
    End Function
    ''' <summary>
    ''' Returns True with price set only when the service call succeeds and a unit price exists. On
    ''' failure price keeps the caller's value.
    ''' </summary>
    Private Shared Function FindPriceDTA(priceGroup As GData.GPriceGroup _
               , mainTicket As GData.GTicket, mainUsage As Short _
               , ticket As GData.GTicket, usage As Short _
               , startValidityDate As GBasic.GBDate, quantity As Short _
               , linkQuantity As Short, ByRef price As Double) As Boolean

        Dim productOperationService = GProductOperationService.MyInstance

        Dim prodOpView = MakeProductOperationView(priceGroup, mainTicket, mainUsage, ticket, usage, startValidityDate, quantity, linkQuantity)
        ' Cleared before the call, so a True value afterwards can only mean the service reported
        ' that no unit price exists.
        prodOpView.NoUnitPrice = False

        ' Uses the global current transaction code rather than a code passed in by the caller.
        Dim res = productOperationService.SetProductUnitPrice(GetLogin, GetShift, GetTransaction(GGlobal.SOpeTransaction.TransactionCode), prodOpView)

        If res Is Nothing OrElse Not res.Value Then
            Return False
        End If

        If prodOpView.NoUnitPrice Then
            Return False
        End If

        price = Convert.ToDouble(prodOpView.UnitPrice)
        Return True
    End Function

    ''' <summary>
    ''' Sent with every service call: the company, a sale profile from the cash desk model, a user
    ''' from the cashier, the culture, and the automat login mode.
    ''' </summary>
    Private Shared Function GetLogin() As LoginView
        Return New LoginView() With {.CompanyId = GGlobal.MyCompany.Code.Value _
                                     , .SaleProfileId = GBasic.GGBasic.FormatId(GGlobal.UI.CashDeskModel.CompanyCode _
                                                , GGlobal.UI.CashDeskModel.Code) _
                                     , .UserId = GBasic.GGBasic.FormatId(GGlobal.UI.Cashier.CompanyCode _
                                                , GGlobal.UI.Cashier.Code) _
                                     , .CultureId = GB.Language _
                                     , .LoginMode = LoginModeEnum.Automat}
    End Function
    ''' <summary>
    ''' The cash-state file name identifies the shift and also serves as its display text.
    ''' </summary>
    Private Shared Function GetShift() As ShiftView
        Dim shift As New ShiftView
        shift.Id = GSL.SCashState.GetFileName
        shift.StringRepresentation = shift.Id
        shift.AccountingDate = GSL.SCashState.AccountingDate.Value
        shift.IsAdjustable = True
        shift.IsAdjusted = False
        Return shift
    End Function
    ''' <summary>
    ''' Minimal view that carries only the transaction id, used for price queries.
    ''' </summary>
    Private Shared Function GetTransaction(transactionCode As Integer) As TransactionView
        Dim transaction As New TransactionView
        transaction.Id = transactionCode.ToString
        Return transaction
    End Function

    ''' <summary>
    ''' Used when closing a transaction. It adds the amount and, only when a contract customer code
    ''' is present, a B2B customer id.
    ''' </summary>
    Private Shared Function GetTransaction(sope As GSale.GSOperation) As TransactionView
        Dim transaction As New TransactionView
        With transaction
            .Id = sope.TransactionCode.ToString
            If Not String.IsNullOrEmpty(sope.ContractCustomerCode.Value) Then
                .B2BCustomerId = GBasic.GGBasic.FormatId(sope.CompanyCode, sope.ContractCustomerCode)
            End If
            .Amount = sope.Amount.Value
        End With
        Return transaction
    End Function

    ''' <summary>
    ''' Each call creates a new reservation-type operation with a new GUID id. ProductId is the
    ''' ticket and usage for a main ticket. For a link ticket it is the main ticket and main usage
    ''' followed by the ticket and usage, e.g. main M usage 1 with link L usage 2 gives FormatId(..,
    ''' M, 1, .., L, 2).
    ''' </summary>
    Private Shared Function MakeProductOperationView(ByVal priceGroup As GData.GPriceGroup _
        , ByVal mainTicket As GData.GTicket, ByVal mainUsage As Short _
        , ByVal ticket As GData.GTicket, ByVal usage As Short _
        , ByVal startValidityDate As GBasic.GBDate, ByVal quantity As Short _
        , ByVal linkQuantity As Short) As ProductOperationView

        Dim prodOpView As New ProductOperationView()
        With prodOpView
            .Type = ProductOperationTypeEnum.Reservation
            .Id = System.Guid.NewGuid.ToString
            .StringRepresentation = "noname"

            .PriceCategoryId = GBasic.GGBasic.FormatId(priceGroup.CompanyCode, priceGroup.Code)
            If (mainTicket Is Nothing) Then
                .ProductId = GBasic.GGBasic.FormatId(ticket.CompanyCode, ticket.Code, usage)
            Else
                .ProductId = GBasic.GGBasic.FormatId(mainTicket.CompanyCode, mainTicket.Code, mainUsage, ticket.CompanyCode, ticket.Code, usage)

            End If


            ' The product and consumer categories come from the ticket's own type codes. The
            ' validity category also includes the usage.
            .ProductCategoryId = GBasic.GGBasic.FormatId(ticket.ProductType_CompanyCode, ticket.ProductType_Code)

            .ConsumerCategoryId = GBasic.GGBasic.FormatId(ticket.CustomerType_CompanyCode, ticket.CustomerType_Code)

            .ValidityCategoryId = GBasic.GGBasic.FormatId(ticket.Unit_CompanyCode, ticket.Unit_Code, usage)

            .CurrencyId = GBasic.GGBasic.FormatId(GGlobal.UI.CompanyCode, GD.MainCurrency.Code)

            ' This is empty even when mainTicket is given. The link is expressed only through the
            ' composite ProductId and QuantityPerMainProduct.
            .MainProductOperationId = String.Empty

            .Quantity = quantity
            .QuantityPerMainProduct = linkQuantity
            .Deposit = GGlobal.UI.CashDesk.AutomatForceDeposit.Value

            .ValidityStartDate = startValidityDate.Value

            Dim stop_date As New GBasic.GBDate
            ' An end date is sent only when the price group yields a non-null stop date; otherwise
            ' the operation is flagged as open-ended.
            If ticket.CalculateStopValidityDateInPG(priceGroup, startValidityDate, usage, stop_date) _
                        AndAlso Not stop_date.DateIsNull Then
                .ValidityEndDate = stop_date.Value
            Else
                .NoValidityEndDate = True
            End If


        End With
        Return prodOpView
    End Function


    ''' <summary>
    ''' Unlike the other entry points, this one reports an error status when access control is not
    ''' DTA.
    ''' </summary>
    Public Shared Function GetReservations(ByVal type As GDeclaration.EReservationNumberType, ByVal reservationNumber As String) As GDeclaration.GetReservationsStatus
        If GAccessControl.CurrentAccessControlType <> GAccessControl.AccessControlTypeEnum.DTA Then
            GGlobal.LogError("GetReservation Error: Access Control is not DTA")
            Return GDeclaration.GetReservationsStatus.ErrDTANotConfigured
        End If

        ' The Boolean argument chooses between a webshop reservation number and a DTA reservation
        ' number.
        _order = CType(GAccessControl.CurrentAccessControl, GACDTA.GAccessControlDTA).GetReservation(GGlobal.MyCompany.Code.Value, reservationNumber, type = GDeclaration.EReservationNumberType.WebShopReservationNumber)

        If _order.ErrorCode <> GACDTA.GetOrderError.Success Then
            GGlobal.LogError("GetReservation Error: " & _order.ErrorCode.ToString)
            ' The order error code is returned directly as the status; GetReservationsStatus
            ' numbers its leading members to match GetOrderError.
            Return _order.ErrorCode
        End If

        ' Flattens the order into each item followed by its printable linked items. Printable
        ' linked items are moved out of the parent's LinkedOperations, while non-printable ones
        ' stay attached to the parent.
        Dim golOrderItems As New List(Of GACDTA.GOrderItem)

        For Each oi As GACDTA.GOrderItem In _order.OrderItems
            golOrderItems.Add(oi)
            If oi.LinkedOperations IsNot Nothing Then
                ' Looping over an array copy lets Remove change the list without disturbing the
                ' iteration.
                For Each oiLinked As GACDTA.GOrderItem In oi.LinkedOperations.ToArray
                    If oiLinked.Ticket.Printable.Value Then
                        golOrderItems.Add(oiLinked)
                        oi.LinkedOperations.Remove(oiLinked)
                    End If
                Next
            End If
        Next


        ' Each flattened item must pass product initialisation, sale preparation and sale
        ' validation. The first failure returns ErrInvalidProduct, and the remaining items are not
        ' checked.
        For Each oi In golOrderItems

            ' Verification de la PriceGroup
            Dim priceCategory = New GPriceCategory(GDeclaration.EContext.EContextReservation, Nothing, oi.PriceGroup, Nothing)
            ' Verification du produit
            Dim tcktInfo = New GTicketInfo(priceCategory, oi.PriceGroup, oi.Ticket, oi.TicketUsage)

            If Not tcktInfo.InitReservation(oi) Then
                Return GDeclaration.GetReservationsStatus.ErrInvalidProduct
            End If

            ' Calcul du prix et validations
            GGC.Client = oi.Client
            Dim saleInfo = New GSaleInfo(tcktInfo)
            If (saleInfo.PrepareSale() = False) Then
                Return GDeclaration.GetReservationsStatus.ErrInvalidProduct
            End If
            If (saleInfo.ValidateSale(oi) = False) Then
                Return GDeclaration.GetReservationsStatus.ErrInvalidProduct
            End If
        Next


        ' Photo files are deleted only after every item has validated, and deletion errors are
        ' ignored. On an early return the files remain.
        For Each oi In golOrderItems
            If Not String.IsNullOrEmpty(oi.PhotoPath) Then
                Try
                    System.IO.File.Delete(oi.PhotoPath)
                Catch ex As Exception
                End Try
            End If
        Next

        Return GDeclaration.GetReservationsStatus.Success

    End Function

    Public Shared Function CommitReservedOrder() As Boolean
        If GAccessControl.CurrentAccessControlType <> GAccessControl.AccessControlTypeEnum.DTA Then
            Return True
        End If

        ' Commits the order stored by the last GetReservations. The backend's failure message is
        ' logged, and its Boolean is returned unchanged.
        Dim res = CType(GAccessControl.CurrentAccessControl, GACDTA.GAccessControlDTA).CommitReservedOrder(_order)
        If Not res.Value Then
            GGlobal.LogError("CommitReservedOrder Error : " & res.ErrorMessage)
        End If
        Return res.Value
    End Function

    Public Shared Function IsPriceGroupSaleEnabled(pg As GData.GPriceGroup) As Boolean
        If GAccessControl.CurrentAccessControlType <> GAccessControl.AccessControlTypeEnum.DTA Then
            Return True
        End If

        ' The contractor is found from the child company code in the price group's external
        ' reference. An unknown contractor does not block the sale.
        Dim ccCode As GBasic.GBString = GBasic.GGBasic.GetChildCompanyCodeFromId(pg.ExternalRef.Value)
        Dim contractor = GACDTA.GContractorCatalogue.GetContractor(GGlobal.MyCompany.Code, ccCode)

        If contractor Is Nothing Then
            Return True
        End If

        Return contractor.SaleEnabled.Value

    End Function

    Public Shared Sub UpdateBarcodeId()
        If GAccessControl.CurrentAccessControlType <> GAccessControl.AccessControlTypeEnum.DTA Then
            Return
        End If

        ' Acts on the stored order. A failure is logged but not reported to the caller.
        Dim valRes = CType(GAccessControl.CurrentAccessControl, GACDTA.GAccessControlDTA).UpdateBarcodeId(_order)
        If Not valRes.Value Then
            GGlobal.LogError("UpdateBarcodeId Error: " & valRes.ErrorMessage)
        End If
    End Sub

    ''' <summary>
    ''' This method does not check the access-control type; it casts the current access control to
    ''' DTA directly. Every non-empty permission id is revoked and every non-empty data-carrier id
    ''' is blocked, all with the reason "Incomplete Package".
    ''' </summary>
    Public Shared Sub RevokePermissionAndBlockKeycard(ByVal sope As GSaleOpe)
        ' Revoke Permission and Block Keycard
        Dim dtaAccessControl = CType(GSDControl.GAccessControl.CurrentAccessControl, GACDTA.GAccessControlDTA)
        ' if permission start on sale
        If sope._UPIDs IsNot Nothing Then
            For Each uPID As String In sope._UPIDs
                If Not String.IsNullOrEmpty(uPID) Then
                    dtaAccessControl.RevokePermission(uPID, "Incomplete Package")
                End If
            Next
        End If
        ' if Magnetic codeing on sale
        If sope._UTIDs IsNot Nothing Then
            For Each uTID As String In sope._UTIDs
                If Not String.IsNullOrEmpty(uTID) Then
                    ' The block runs from now until one year from now.
                    dtaAccessControl.BlockDataCarrier(GGlobal.UI.CompanyCode.Value, New DataCarrierIdView(uTID), Now, Now.AddYears(1), "Incomplete Package")
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Depends on Init having loaded _notifCfg. A Nothing reply means an error and an empty reply
    ''' means NoneFound. Otherwise each notification is wrapped with the requested language and
    ''' sorted by GNotification's own ordering.
    ''' </summary>
    Friend Shared Function GetNotifications(timestamp As Date, lang As GDeclaration.ELanguageAutomat) As GetNotificationsAnswer
        If _notifCfg Is Nothing Then
            Return New GetNotificationsAnswer(GetNotificationsResult.NotConfigured)
        End If

        Dim dtaAc = CType(GAccessControl.CurrentAccessControl, GAccessControlDTA)
        Dim notifs As ConfigurationService.Notification() = dtaAc.GetNotification(timestamp)

        If notifs Is Nothing Then
            GGlobal.LogGError("GetNotifications Error")
            Return New GetNotificationsAnswer(GetNotificationsResult.ErrorOccured)
        End If

        If notifs.Length = 0 Then
            Return New GetNotificationsAnswer(GetNotificationsResult.NoneFound)
        End If

        Dim golNotif = New List(Of GNotification)
        For Each ntf In notifs
            Dim g = New GNotification(ntf, lang)
            golNotif.Add(g)
        Next
        golNotif.Sort()

        Return New GetNotificationsAnswer(golNotif.ToArray)
    End Function

End Class
