' Decides whether one ticket of a price group can be sold, and for how much. It covers the
' ticket's linked additional products, print supports, caution and photo requirement. Init (a sale
' at the machine) or InitReservation (a sale from an order item) loads the customer type, sort
' orders, supports and linked tickets into the Friend fields. GetPriceWithLinkTickets then prices
' the main ticket, its caution and the mandatory linked tickets for a date and quantity.
' PrepareSale builds a GSaleInfo only after that pricing has succeeded. The label, sort-order and
' printing-format members read the same state for display and printing.
Imports GSDControl.GAccessControl
Imports GAutomat.GGlobal
Imports GBasicCS
''' <summary>
''' An instance is created for a price category, a price group, a ticket and a usage. Nothing else
''' is loaded until Init or InitReservation runs.
''' </summary>
Public Class GTicketInfo
    Friend _priceCategory As GPriceCategory
    Friend _Ticket As New GData.GTicket
    Friend _CustomerType As GData.GCustomerType
    ''' <summary>
    ''' Usage of the ticket. It is passed with the validity unit code to find the validity, and it
    ''' is appended to the ticket code in PriceGroupTicketId and in the printing-format keys.
    ''' </summary>
    Friend _Usage As Short
    ''' <summary>
    ''' Total for one sale: the main ticket price, plus its caution, plus the price and caution of
    ''' each mandatory linked ticket times its link quantity. Optional linked tickets are never
    ''' added.
    ''' </summary>
    Friend _PriceWithLT As Decimal
    ''' <summary>
    ''' Unit price of the main ticket alone. It is divided by the quantity when
    ''' SimulateDynamicPricing is on.
    ''' </summary>
    Friend _TicketPrice As Decimal
    ''' <summary>
    ''' Set once CheckPrice has succeeded. After that, an optional linked ticket that loses its
    ''' price makes CheckPrice fail instead of being dropped.
    ''' </summary>
    Friend _bLinkTicketPriceChecked As Boolean
    ''' <summary>
    ''' Code of the photo MoreInfo found by FindMoreInfoPhoto. Null or empty means no photo is
    ''' requested, as HasPhoto shows.
    ''' </summary>
    Friend _CodeMIPhoto As String
    Private _PhotoMandatory As Boolean
    ''' <summary>
    ''' Print support of the main ticket. It stays Nothing for a non-printable ticket and is
    ''' PrintSupportForExternal on an external-antenna reload.
    ''' </summary>
    Friend _SSupport As GData.GPrintSupport
    Friend _bCustomerPay As Boolean
    ''' <summary>
    ''' Start of validity used for pricing. Each GetPriceWithLinkTickets call overwrites it;
    ''' InitReservation takes it from the order item.
    ''' </summary>
    Friend _StartValidityDate As New GBasic.GBDate
    ''' <summary>
    ''' Cleared at the start of each GetPriceWithLinkTickets call and set only when that call
    ''' succeeds. PrepareSale refuses to run while it is False.
    ''' </summary>
    Friend _bTicketValid As Boolean
    Friend _PriceGroup As GData.GPriceGroup
    ''' <summary>
    ''' Linked additional products. Each load rebuilds the list, and CheckPrice removes optional
    ''' entries that have no price.
    ''' </summary>
    Friend _LinkTickets As New List(Of GLinkTicketInfo)
    ''' <summary>
    ''' Quantity of the last pricing call, or of the order item's operation in a reservation.
    ''' </summary>
    Friend _LastQuantityCalculatePrice As Short
    Friend _ACProductView As GSDControl.GProductView
    Private _validitySortOrder As Long
    Private _productCategorySortOrder As Long
    Private _Deposit As Boolean
    ''' <summary>
    ''' Caution ticket of the main ticket's support. Init sets it only when that support names a
    ''' caution ticket code.
    ''' </summary>
    Friend _Caution As GData.GTicket
    Friend _CautionPrice As Decimal
    Friend _CautionTaxRate As Double
    Friend _bCautionCustomerPay As Boolean
    ''' <summary>
    ''' Order item this instance was built from. Only InitReservation sets it.
    ''' </summary>
    Friend _OrderItem As GACDTA.GOrderItem

    Public Sub New(ByVal priceCategory As GPriceCategory, ByVal PriceGroup As GData.GPriceGroup, ByVal Ticket As GData.GTicket, ByVal vUsage As Short)
        _priceCategory = priceCategory
        _PriceGroup = PriceGroup
        _Ticket = Ticket
        _Usage = vUsage
    End Sub

    ''' <summary>
    ''' Forced by the cash desk setting in Init, taken from the order's operation in
    ''' InitReservation.
    ''' </summary>
    Friend ReadOnly Property Deposit As Boolean
        Get
            Return _Deposit
        End Get
    End Property

    Public ReadOnly Property Context As GDeclaration.EContext
        Get
            Return _priceCategory.Context
        End Get
    End Property

    Public ReadOnly Property PriceCategory As GPriceCategory
        Get
            Return _priceCategory
        End Get
    End Property

    Public ReadOnly Property TicketCode As String
        Get
            Return _Ticket.Code.Value
        End Get
    End Property

    Public ReadOnly Property Usage As Short
        Get
            Return _Usage
        End Get
    End Property

    Public ReadOnly Property ProductCategoryCode As String
        Get
            Return _Ticket.ProductType_Code.Value
        End Get
    End Property

    Public ReadOnly Property ConsumerCategoryCode As String
        Get
            Return _Ticket.CustomerType_Code.Value
        End Get
    End Property

    Public ReadOnly Property ValidityCategoryCode As String
        Get
            Return _Ticket.Unit_Code.Value
        End Get
    End Property

    ''' <summary>
    ''' Reads _CustomerType, which InitCommon sets, so AgeMin, AgeMax and ConsumerCategorySortOrder
    ''' need Init or InitReservation to have run first.
    ''' </summary>
    Public ReadOnly Property AgeMin As Integer
        Get
            Return _CustomerType.AgeMin
        End Get
    End Property

    Public ReadOnly Property AgeMax As Integer
        Get
            Return _CustomerType.AgeMax
        End Get
    End Property

    ''' <summary>
    ''' True only when Init found a caution ticket for the main support. InitReservation never sets
    ''' _Caution, so this is then False.
    ''' </summary>
    Public ReadOnly Property bWithCaution As Boolean
        Get
            Return _Caution IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property bCustomerPay As Boolean
        Get
            Return _bCustomerPay
        End Get
    End Property

    Public ReadOnly Property bCautionCustomerPay As Boolean
        Get
            Return _bCautionCustomerPay
        End Get
    End Property

    Public ReadOnly Property CautionPrice As Decimal
        Get
            Return _CautionPrice
        End Get
    End Property

    Public ReadOnly Property Label As String
        Get
            Return _Ticket.Label.Value
        End Get
    End Property

    Public ReadOnly Property IsPrintable As Boolean
        Get
            Return _Ticket.Printable.Value
        End Get
    End Property

    Public ReadOnly Property TomorrowSaleAllowed As Boolean
        Get
            Return _Ticket.TomorrowSaleAllowed.Value
        End Get
    End Property

    ''' <summary>
    ''' Needs a successful GetPriceWithLinkTickets first; otherwise the failure is logged and
    ''' Nothing is returned.
    ''' </summary>
    Public Function PrepareSale() As GSaleInfo
        If Not _bTicketValid Then
            LogError("PrepareSale Error - Invalid product (no price) " + PriceGroupTicketId)
            Return Nothing
        End If
        Dim SaleInfo As New GSaleInfo(Me)
        If Not SaleInfo.PrepareSale() Then
            Return Nothing
        End If
        ' In the pay-later context, the KCView's pay-later contract customer is copied into
        ' ContractCustomer. This happens only while SaleInfos is still empty and only when that
        ' customer exists.
        If _priceCategory.Context = GDeclaration.EContext.EContextPayLater Then
            If SaleInfos.Count = 0 AndAlso _priceCategory.KCView.PayLaterContractCustomer IsNot Nothing Then
                ContractCustomer = _priceCategory.KCView.PayLaterContractCustomer
            End If
        End If
        Return SaleInfo
    End Function

    Public Function GetAdditionalProducts() As GLinkTicketInfo()
        Return _LinkTickets.ToArray
    End Function

    Public ReadOnly Property HasPrintableAdditionalProducts As Boolean
        Get
            ' Returns True as soon as one linked ticket prints on its own media. Whether the main
            ' ticket is printable is not considered.
            For Each LTI In _LinkTickets
                If LTI.bPrintApart Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Public Overloads Function IsTicketOKForSale(ByVal CurrentDateHour As Date, ByVal DateVal As Date) As Boolean
        Return CheckValidateSale(CurrentDateHour, DateVal)
    End Function

    ''' <summary>
    ''' Only checks that a printing format exists for the main ticket and for each print-apart
    ''' linked ticket. The collected formats are thrown away.
    ''' </summary>
    Public Function CheckPrintingFormat() As Boolean
        Dim collPrintingFormats As New GBasic.GGenericCollection(Of GData.GPrintingFormat)()
        If Not GetPrintingFormats(collPrintingFormats) Then
            LogGError("CheckPrintingFormat failed")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The three flags are cleared first. SetFeederUsed is then applied to the main ticket's
    ''' support and to each linked ticket's support in turn.
    ''' </summary>
    Public Sub GetFeederUsed(ByRef bFeeder1 As Boolean, ByRef bFeeder2 As Boolean, ByRef bFeederBoth As Boolean)
        bFeeder1 = False
        bFeeder2 = False
        bFeederBoth = False
        SetFeederUsed(_SSupport, bFeeder1, bFeeder2, bFeederBoth)
        For Each LTI As GLinkTicketInfo In _LinkTickets
            SetFeederUsed(LTI._SSupport, bFeeder1, bFeeder2, bFeederBoth)
        Next
    End Sub

    ''' <summary>
    ''' Returns EPSNone when there is no main support, which is the case for a non-printable ticket.
    ''' </summary>
    Public ReadOnly Property PaperSource As GDeclaration.EAutPaperSource
        Get
            If _SSupport IsNot Nothing Then
                Return _SSupport.PrinterSource.Value
            Else
                Return GDeclaration.EAutPaperSource.EPSNone
            End If
        End Get
    End Property

    ''' <summary>
    ''' Adds one format per printed item, keyed by ticket code followed by usage: code ABC with
    ''' usage 3 gives the key ABC3. The first missing format ends the call with False, leaving
    ''' whatever was already added in the collection.
    ''' </summary>
    Friend Function GetPrintingFormats(ByVal collPrintingFormats As GBasic.GGenericCollection(Of GData.GPrintingFormat)) As Boolean
        If _Ticket.Printable.Value Then
            Dim PF As New GData.GPrintingFormat
            If Not _Ticket.FindPrintingFormatInPG(_PriceGroup, _PriceGroup.CompanyCode, _SSupport.Support.Code, _SSupport.Printer.PrinterTypeCode, GData.GDeclaration.EPFType.EPFT1, PF) Then
                Return False
            End If
            collPrintingFormats.Add(PF, _Ticket.Code.Value & CStr(_Usage))
        End If
        For Each LTI As GLinkTicketInfo In _LinkTickets
            If LTI._bPrintApart Then
                Dim PF As New GData.GPrintingFormat
                If Not LTI._Ticket.FindPrintingFormatInPG(_PriceGroup, _PriceGroup.CompanyCode, LTI._SSupport.Support.Code, LTI._SSupport.Printer.PrinterTypeCode, GData.GDeclaration.EPFType.EPFT1, PF) Then
                    Return False
                End If
                ' Any error raised by Add for a linked ticket is ignored and the loop goes on. On
                ' Error GoTo 0 restores normal error handling right after. The main ticket's Add
                ' is not covered by this.
                On Error Resume Next
                collPrintingFormats.Add(PF, LTI._Ticket.Code.Value & CStr(LTI._Usage))
                On Error GoTo 0
            End If
        Next
        Return True
    End Function

    Public Function IsWithPhoto() As Boolean
        ' A reservation never asks for a photo, even when a photo MoreInfo is configured.
        ' IsPhotoMandatory applies the same rule.
        Return HasPhoto And Context <> GDeclaration.EContext.EContextReservation
    End Function

    Public ReadOnly Property IsPhotoMandatory As Boolean
        Get
            Return _PhotoMandatory And Context <> GDeclaration.EContext.EContextReservation
        End Get
    End Property

    Friend ReadOnly Property HasPhoto As Boolean
        Get
            Return Not String.IsNullOrEmpty(_CodeMIPhoto)
        End Get
    End Property

    Public ReadOnly Property ProductSortOrder As Long
        Get
            Return _Ticket.SortOrder
        End Get
    End Property

    Public ReadOnly Property ValiditySortOrder As Long
        Get
            Return _validitySortOrder
        End Get
    End Property

    Public ReadOnly Property ProductCategorySortOrder As Long
        Get
            Return _productCategorySortOrder
        End Get
    End Property

    Public ReadOnly Property ConsumerCategorySortOrder As Long
        Get
            Return _CustomerType.SortOrder
        End Get
    End Property

    Public Function GetProductLabel(ByVal language As GDeclaration.ELanguageAutomat) As String
        Return GGlobal.MTicket.FindILabel(language, _Ticket)
    End Function

    ''' <summary>
    ''' Uses the validity label for this unit and usage when one exists and is not blank. Otherwise
    ''' it builds "duration unit-label", where duration is the access-control product view's
    ''' duration if InitCommon found a view, else Usage. With Usage 3, no view and unit label
    ''' "days", the result is "3 days".
    ''' </summary>
    Public Function GetValidityLabel(ByVal language As GDeclaration.ELanguageAutomat) As String
        Dim GLV As New GData.GLabelView
        If GData.GValidity.FindBestLabel(UI.CompanyCode, New GBasic.GBString(ValidityCategoryCode), Usage, ConvertLanguageToGData(language), GLV) AndAlso Trim(GLV.Label) <> "" Then
            ' Outside DTA mode a "|" in the label becomes a line break; in DTA mode the label is
            ' returned unchanged. The three category label methods below do the same.
            If Not bDTAMode Then
                GLV.Label = GLV.Label.Replace("|", vbCrLf)
            End If
            Return GLV.Label
        Else
            Dim duration As Integer = Usage
            If Not _ACProductView Is Nothing Then
                duration = _ACProductView.Duration
            End If
            Return duration.ToString & " " & GetValidityCategoryLabel(language)
        End If
    End Function

    Public Function GetProductCategoryLabel(ByVal language As GDeclaration.ELanguageAutomat) As String
        Dim GLV As New GData.GLabelView
        ' Without a non-empty label, the code is returned in a placeholder: code X gives
        ' "ProductCategory <X>". The consumer and validity category labels follow the same
        ' pattern. These look up labels under MyCompany.Code, while GetValidityLabel uses
        ' UI.CompanyCode.
        If GData.GProductType.FindBestLabel(MyCompany.Code, New GBasic.GBString(ProductCategoryCode), ConvertLanguageToGData(language), GLV) And GLV.Label <> "" Then
            If Not bDTAMode Then
                GLV.Label = GLV.Label.Replace("|", vbCrLf)
            End If
            Return GLV.Label
        Else
            Return "ProductCategory <" & ProductCategoryCode & ">"
        End If
    End Function

    Public Function GetConsumerCategoryLabel(ByVal language As GDeclaration.ELanguageAutomat) As String
        Dim GLV As New GData.GLabelView
        If GData.GCustomerType.FindBestLabel(MyCompany.Code, New GBasic.GBString(ConsumerCategoryCode), ConvertLanguageToGData(language), GLV) And GLV.Label <> "" Then
            If Not bDTAMode Then
                GLV.Label = GLV.Label.Replace("|", vbCrLf)
            End If
            Return GLV.Label
        Else
            Return "ConsumerCategory <" & ConsumerCategoryCode & ">"
        End If
    End Function

    Public Function GetValidityCategoryLabel(ByVal Language As GDeclaration.ELanguageAutomat) As String
        Dim GLV As New GData.GLabelView
        If GData.GUnit.FindBestLabel(MyCompany.Code, New GBasic.GBString(ValidityCategoryCode), ConvertLanguageToGData(Language), GLV) And GLV.Label <> "" Then
            If Not bDTAMode Then
                GLV.Label = GLV.Label.Replace("|", vbCrLf)
            End If
            Return GLV.Label
        Else
            Return "ValidityCategory <" & ValidityCategoryCode & ">"
        End If
    End Function

    Friend ReadOnly Property PriceGroupTicketId As String
        Get
            ' Used in log messages. The usage is appended to the ticket code with no separator, so
            ' code T1 with usage 2 shows as <T12 '...'>.
            Return "<" _
                & _PriceGroup.Code.Value & " '" & _PriceGroup.Label.Value _
                & "'> <" _
                & _Ticket.Code.Value & _Usage.ToString & " '" & _Ticket.Label.Value _
                & "'>"
        End Get
    End Property

    ''' <summary>
    ''' Builds the state from an existing order item rather than from the price tables. Deposit,
    ''' price, quantity and start date come from the order's operation, and no price is looked up.
    ''' Unlike Init, it doesn't check price mode, B2C, validity or caution, and it leaves
    ''' _bTicketValid unchanged.
    ''' </summary>
    Friend Function InitReservation(ByVal orderItem As GACDTA.GOrderItem) As Boolean
        _OrderItem = orderItem
        If Not InitCommon() Then
            Return False
        End If
        _Deposit = orderItem.Operation.Deposit.Value
        If _Ticket.Printable.Value Then
            If _Ticket.Support_Code.Value <> "" Then
                _SSupport = GData.GPrintSupport.FindValidPrintSupport(_Ticket.CompanyCode.Value, _Ticket.Support_Code.Value)
                If _SSupport Is Nothing Then
                    LogError("No media link defined for support " & PriceGroupTicketId)
                    Return False
                End If
            Else
                LogError("Ticket is printable but it doesn't have any support " & PriceGroupTicketId)
                Return False
            End If
        End If
        _TicketPrice = orderItem.Operation.TicketPrice.Value 'On prend le prix HT ?!
        ' The total starts at the ticket price. LoadLinkTicketsReservation then adds each linked
        ' operation's price times its link quantity, so 20 plus one link at 2 with quantity 3
        ' gives 26.
        _PriceWithLT = _TicketPrice
        _LastQuantityCalculatePrice = orderItem.Operation.Quantity
        _StartValidityDate.Value = orderItem.Operation.StartValidityDate.Value

        If Not LoadLinkTicketsReservation() Then
            Return False
        End If

        ' A photo requirement is looked up only when the order item carries a photo path.
        If Not String.IsNullOrEmpty(_OrderItem.PhotoPath) Then
            _CodeMIPhoto = FindMoreInfoPhoto(_Ticket, _PhotoMandatory)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Each linked operation of the order becomes a mandatory, non-free linked ticket priced from
    ''' the order. With no linked operations, the list is left empty and the call succeeds.
    ''' </summary>
    Private Function LoadLinkTicketsReservation() As Boolean
        _LinkTickets = New List(Of GLinkTicketInfo)
        If _OrderItem.LinkedOperations Is Nothing Then
            Return True
        End If
        ' Liste des linktickets voulus par le back-office (ie ceux déclarés dans l'inventaire)
        ' Sert à dispatcher sur la carte les linktickets imprimés sur le main pour avoir un comportement similaire à l'automate
        Dim declaredLinkTickets() As GData.GLinkTicket = _Ticket.FindAllLinkTicketsInPG(_PriceGroup)
        For Each orderItem As GACDTA.GOrderItem In _OrderItem.LinkedOperations
            ' Voir le commentaire similaire dans LoadLinkTickets()
            Dim ticket As GData.GTicket = orderItem.Ticket
            ' By default a linked ticket prints apart whenever it is printable. Only outside DTA
            ' mode can a declared link override this.
            Dim bPrintApart As Boolean = ticket.Printable.Value
            If Not bDTAMode Then
                ' DTA mode : la carte ne peut pas savoir si un ticket secondaire est vraiment imprimé sur le principal ou pas
                ' Hors DTA : on vérifie dans l'inventaire si il est déclaré comme imprimé sur le principal
                If Not declaredLinkTickets Is Nothing Then
                    Dim dlt As GData.GLinkTicket
                    For Each dlt In declaredLinkTickets
                        ' A declared link matches on the same code, company and minimum unit, and
                        ' the first match wins. A matched link prints apart only if it isn't
                        ' printed on the main ticket.
                        If ticket.Code.Value = dlt.Ticket.Code.Value And ticket.CompanyCode.Value = dlt.Ticket.CompanyCode.Value AndAlso ticket.MinUnit = dlt.Ticket.MinUnit Then
                            bPrintApart = Not dlt.PrintedOnMainTicket And ticket.Printable.Value
                            Exit For
                        End If
                    Next
                End If
            End If

            Dim linkTicketInfo As New GLinkTicketInfo
            With linkTicketInfo
                ._OrderItem = orderItem
                ._Ticket = ticket
                ._LinkOptional = False
                ._bPrintApart = bPrintApart
                ._FreeLink = False
                ._LinkQuantity = orderItem.Operation.LinkQuantity
                ._Usage = orderItem.TicketUsage
                ._Deposit = orderItem.Operation.Deposit.Value
                Dim stID As String = "<" & ticket.Code.Value & ._Usage.ToString & " '" & ticket.Label.Value & "'>"
                ._UnitPrice = orderItem.Operation.TicketPrice.Value
                _PriceWithLT += ._UnitPrice * ._LinkQuantity
                If Not String.IsNullOrEmpty(orderItem.PhotoPath) Then
                    ._CodeMIPhoto = FindMoreInfoPhoto(._Ticket, ._PhotoMandatory)
                End If
                If ._bPrintApart Then
                    If ticket.Support_Code.Value <> "" Then
                        ._SSupport = GData.GPrintSupport.FindValidPrintSupport(ticket.CompanyCode.Value, ticket.Support_Code.Value)
                    End If
                    ' _LinkOptional is always False here, so a print-apart linked ticket without a
                    ' valid support makes the whole reservation fail.
                    If ._SSupport Is Nothing Then
                        LogWarningOrError(Not ._LinkOptional, "Additional product cannot be printed (no media link defined for support) " & PriceGroupTicketId & " " & stID)
                        Return False
                    End If
                End If
            End With
            _LinkTickets.Add(linkTicketInfo)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Shared first step of Init and InitReservation. A missing customer type is fatal because
    ''' AgeMin, AgeMax and ConsumerCategorySortOrder read it. A missing product type or validity
    ''' only leaves its sort order at 0. Without access control, _ACProductView stays Nothing.
    ''' </summary>
    Private Function InitCommon() As Boolean
        _CustomerType = GData.GDataProxy.GetCustomerType(_Ticket.CustomerType_CompanyCode, _Ticket.CustomerType_Code)
        If _CustomerType Is Nothing Then
            LogGError("Error GetCustomerType " & PriceGroupTicketId)
            Return False
        End If
        FindACProductView()
        Dim productType As GData.GProductType = GData.GDataProxy.GetProductType(_Ticket.ProductType_CompanyCode, _Ticket.ProductType_Code)
        If productType IsNot Nothing Then
            _productCategorySortOrder = productType.SortOrder
        End If
        Dim validity As GData.GValidity = GData.GDataProxy.GetValidity(_Ticket.Unit_CompanyCode, _Ticket.Unit_Code, _Usage)
        If validity IsNot Nothing Then
            _validitySortOrder = validity.SortOrder
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs the sale checks for the machine in order and stops at the first failure. Each failure
    ''' is logged with PriceGroupTicketId.
    ''' </summary>
    Friend Function Init() As Boolean
        If Not InitCommon() Then
            Return False
        End If
        _Deposit = UI.CashDesk.AutomatForceDeposit.Value
        If _Ticket.PriceMode <> GData.GDeclaration.ETicketPriceMode.ETPM_Automatic Then
            LogError("Ticket price mode is not automatic " & PriceGroupTicketId)
            Return False
        End If
        If _Ticket.B2CRequired.Value Then
            LogError("A B2C is required for this ticket " & PriceGroupTicketId)
            Return False
        End If
        If Not _Ticket.Valid.Value Then
            LogError("Ticket is not valid (check Sale Authorization in Inventory) " & PriceGroupTicketId)
            Return False
        End If

        ' In the magnetic-card context, MagCard decides per ticket whether the customer pays.
        ' Elsewhere _bCustomerPay stays False, so a priced ticket then needs bUseTPE to pass
        ' CheckPrice.
        If Context = GDeclaration.EContext.EContextMagn Then
            _bCustomerPay = Not MagCard.IsCashTicket(_Ticket.Code.Value, _Ticket.MinUnit)
        End If

        _CodeMIPhoto = FindMoreInfoPhoto(_Ticket, _PhotoMandatory)

        ' Linked tickets must be loaded before the next check, which reads them through
        ' HasPrintableAdditionalProducts.
        If Not LoadLinkTickets() Then
            Return False
        End If
        ' On an external-antenna reload, any print-apart linked ticket rules the product out.
        If _priceCategory.IsReloadExtensionPayLater AndAlso Me.HasPrintableAdditionalProducts Then
            LogError("Product is not valid on external antenna because it has printable additional products (package): " & PriceGroupTicketId)
            Return False
        End If

        If _Ticket.Printable.Value Then
            ' Check products controls regarding the access control and
            ' product checks

            ' Si transaction est une recharge sur antenne externe
            If _priceCategory.IsReloadExtensionPayLater Then
                ' Regarder si pas keycard
                _SSupport = PrintSupportForExternal
                ' On the external antenna the product must be controlled by access control. Its
                ' default support must be contactless, or must name no valid print support.
                If Not IsProductControlled(_PriceGroup, _Ticket, _Usage) Then
                    LogError("Product is not valid on external antenna because it is not a controlled product " & PriceGroupTicketId)
                    Return False
                End If
                If Not IsDefaultSupportKeycard(_Ticket) Then
                    LogError("Product is not valid on external antenna because it is a paper/barcode ticket " & PriceGroupTicketId)
                    Return False
                End If
            Else
                If _Ticket.Support_Code.Value <> "" Then
                    _SSupport = GData.GPrintSupport.FindValidPrintSupport(_Ticket.CompanyCode.Value, _Ticket.Support_Code.Value)
                    If _SSupport Is Nothing Then
                        LogError("No media link defined for support " & PriceGroupTicketId)
                        Return False
                    End If
                Else
                    LogError("Ticket is printable but it doesn't have any support " & PriceGroupTicketId)
                    Return False
                End If
            End If
            ' The caution belongs to the support, not the ticket. It exists only if the support
            ' names a caution ticket code.
            If _SSupport.Support.Ticket_Code.Value <> "" Then
                _Caution = MTicket.GetCaution(_SSupport.Support.Code.Value)
                If _Caution IsNot Nothing AndAlso Context = GDeclaration.EContext.EContextMagn Then
                    _bCautionCustomerPay = Not MagCard.IsCashTicket(_Caution.Code.Value, _Caution.MinUnit)
                End If
            End If
        ElseIf Not CheckLinkTicketsPrintable() Then
            ' A non-printable main ticket is accepted only when at least one mandatory linked
            ' ticket prints apart.
            LogError("Ticket is not printable " & PriceGroupTicketId)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns False when no access control is configured. Otherwise access control answers for the
    ''' price group, ticket and usage.
    ''' </summary>
    Private Function IsProductControlled(ByVal priceGroup As GData.GPriceGroup, ByVal ticket As GData.GTicket, ByVal usage As Short) As Boolean
        ' Building product filter
        Dim filter As New GSDControl.GProductFilter
        If CurrentAccessControl Is Nothing Then
            Return False
        End If
        filter.PriceGroup = priceGroup
        filter.Ticket = ticket
        filter.TicketUsage = usage
        Return CurrentAccessControl.IsProductControlled(filter)
    End Function

    ''' <summary>
    ''' Returns False without a support code, and True when the code names no valid print support.
    ''' Otherwise it returns whether the support's printer source is contactless.
    ''' </summary>
    Private Function IsDefaultSupportKeycard(ByVal ticket As GData.GTicket) As Boolean
        If String.IsNullOrEmpty(ticket.Support_Code.Value) Then
            Return False
        End If

        Dim supp As GData.GPrintSupport = GData.GPrintSupport.FindValidPrintSupport(ticket.Support_CompanyCode.Value, ticket.Support_Code.Value)
        If supp Is Nothing Then
            Return True
        End If

        Return supp.PrinterSource.IsContactless
    End Function

    Private Function CheckLinkTicketsPrintable() As Boolean
        For Each LTI As GLinkTicketInfo In _LinkTickets
            If Not LTI._LinkOptional And LTI._bPrintApart Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Leaves _ACProductView unchanged when no access control is configured. Otherwise it stores
    ''' the product view found for this price group, ticket and usage, which GetValidityLabel uses
    ''' for the duration.
    ''' </summary>
    Private Sub FindACProductView()
        If CurrentAccessControl Is Nothing Then
            Return
        End If

        ' Building product filter
        Dim filter As New GSDControl.GProductFilter
        filter.PriceGroup = _PriceGroup
        filter.Ticket = _Ticket
        filter.TicketUsage = _Usage

        ' Retrieving product view in access control
        _ACProductView = CurrentAccessControl.GetAccessControlProduct(filter)
    End Sub

    ''' <summary>
    ''' Prices one sale for a date and quantity and stores the result for PrepareSale. The date is
    ''' rebuilt from its parts to drop fractions of a second and is marked as local time, so
    ''' 10:15:30.750 becomes 10:15:30.
    ''' </summary>
    Public Function GetPriceWithLinkTickets(ByVal DateVal As Date, ByVal quantity As Short, ByRef pPriceWithLT As Decimal, ByRef pTicketprice As Decimal) As Boolean
        DateVal = New Date(DateVal.Year, DateVal.Month, DateVal.Day, DateVal.Hour, DateVal.Minute, DateVal.Second)
        DateVal = DateTime.SpecifyKind(DateVal, DateTimeKind.Local)
        _LastQuantityCalculatePrice = quantity
        _StartValidityDate.Value = DateVal
        ' Clearing the flag first means a failed call blocks PrepareSale, even after an earlier
        ' success.
        _bTicketValid = False
        If Not CheckPrice(quantity) Then
            Return False
        End If
        pPriceWithLT = _PriceWithLT
        pTicketprice = _TicketPrice
        _bTicketValid = True
        Trace(TraceLevel.msg_, "GetPriceWithLinkTickets {0} Date={1} Qty={2} : {3} ({4})", PriceGroupTicketId, DateVal, quantity, pPriceWithLT, _TicketPrice)
        Return True
    End Function

    ''' <summary>
    ''' In pay-later, the amount comes from the card's pay-later data rather than from the price
    ''' tables. Example: ticket 20, caution 5, a mandatory link at 3 with link quantity 2 and an
    ''' optional link at 4 give 20 + 5 + 3×2 = 31. The optional 4 is kept only in that link's
    ''' _UnitPrice.
    ''' </summary>
    Private Function CheckPrice(ByVal quantity As Short) As Boolean
        Dim ticketPriceDouble As Double
        If _priceCategory.Context = GDeclaration.EContext.EContextPayLater Then
            ticketPriceDouble = _priceCategory.KCView.PayLaterData.Amount
        ElseIf Not FindPriceMainTicket(_PriceGroup, _Ticket, _Usage, _StartValidityDate, quantity, ticketPriceDouble) Then
            LogError("Ticket cannot be sold: no price " & PriceGroupTicketId)
            Return False
        End If
        _TicketPrice = CDec(ticketPriceDouble)
        ' The found price is split over the quantity: 60 for quantity 3 becomes 20.
        If SimulateDynamicPricing And quantity > 1 Then
            _TicketPrice /= quantity
        End If
        _PriceWithLT = _TicketPrice
        If bWithCaution Then
            ' The caution ticket is fetched again from the support rather than reusing _Caution.
            ' It is priced without a main ticket, with its own minimum unit and a link quantity of
            ' 1, and its tax rate is taken for the current time.
            Dim Ticket_Caution As GData.GTicket = MTicket.GetCaution(_SSupport.Support.Code.Value)
            If Ticket_Caution IsNot Nothing Then
                Dim caution As Double
                If Not FindPriceLinkTicket(_PriceGroup, Nothing, 0, Ticket_Caution, Ticket_Caution.MinUnit, _StartValidityDate, quantity, 1, caution) Then
                    LogError("Ticket cannot be sold (caution has no price)" & PriceGroupTicketId)
                    Return False
                End If
                Dim TaxRate As New GBasic.GBDouble
                UpgradeSupport.GD.FindTaxRate(Ticket_Caution.Tax_CompanyCode, Ticket_Caution.TaxCode, New GBasic.GBDate(Now), TaxRate)
                _CautionPrice = CDec(caution)
                _CautionTaxRate = TaxRate.Value
                _PriceWithLT += _CautionPrice
            End If
        End If

        If Not CalculatePriceLinkTickets(quantity) Then
            Return False
        End If

        ' A total above 0 needs a way to pay: either the customer pays in the magnetic context or
        ' bUseTPE is set. A total of 0 sells without payment.
        If _PriceWithLT > 0 And Not Me._bCustomerPay And Not bUseTPE Then
            LogError("Ticket cannot be sold: not free and no payment available " & PriceGroupTicketId)
            Return False
        End If
        ' Loops over a copy because entries are removed inside the loop; a List(Of T) enumerator
        ' throws when its list is changed.
        For Each LTI As GLinkTicketInfo In _LinkTickets.ToArray
            If LTI._bNoPrice And LTI._LinkOptional Then
                If _bLinkTicketPriceChecked Then
                    LogError("Error optional additional product: no price but had a price before " & PriceGroupTicketId & " " & LTI.Id)
                    Return False
                End If
                _LinkTickets.Remove(LTI)
            End If
        Next LTI
        _bLinkTicketPriceChecked = True
        Return True
    End Function

    ''' <summary>
    ''' Walks the price group's linked tickets; bFirst makes only the first pass call FindFirst, and
    ''' each later pass calls FindNext. A pay-later sale gets no linked tickets. An optional or
    ''' suggested link that can't be printed is skipped, while the same problem on a mandatory link
    ''' fails Init.
    ''' </summary>
    Private Function LoadLinkTickets() As Boolean
        _LinkTickets = New List(Of GLinkTicketInfo)
        If _priceCategory.Context = GDeclaration.EContext.EContextPayLater Then
            Return True
        End If
        Dim bFirst As Boolean = False
        Do
            Dim LinkTicket As New GData.GTicket
            Dim linkTicketType As GData.GDeclaration.ELinkTicketType = 0
            Dim bPrintedOnMainTicket, bFreeLink As New GBasic.GBBoolean
            Dim bUseUsage As New GBasic.GBBoolean
            Dim cmi As New GBasic.GBBoolean
            Dim bHasCaution As New GBasic.GBBoolean()
            Dim linkQuantity As Short
            If Not bFirst Then
                bFirst = True
                If Not _Ticket.FindFirstLinkTicketInPG(_PriceGroup, LinkTicket, linkTicketType, bPrintedOnMainTicket, bFreeLink, bUseUsage, linkQuantity, cmi, bHasCaution) Then
                    Exit Do
                End If
            Else
                If Not _Ticket.FindNextLinkTicketInPG(LinkTicket, linkTicketType, bPrintedOnMainTicket, bFreeLink, bUseUsage, linkQuantity, cmi, bHasCaution) Then
                    Exit Do
                End If
            End If
            Dim LTI As New GLinkTicketInfo
            With LTI
                ._Ticket = LinkTicket
                ' Only the Optional and Suggested link types count as optional; every other type
                ' is mandatory.
                ._LinkOptional = linkTicketType = GData.GDeclaration.ELinkTicketType.ELTT_Optional OrElse linkTicketType = GData.GDeclaration.ELinkTicketType.ELTT_Suggested
                ._bPrintApart = Not bPrintedOnMainTicket.Value And LinkTicket.Printable.Value 'Soit la carte le fait, soit l'automate
                ._FreeLink = bFreeLink.Value
                ._LinkQuantity = linkQuantity
                ._Deposit = UI.CashDesk.AutomatForceDeposit.Value
                ' When the link follows the main usage but the linked ticket can't reach it, the
                ' link falls back to its minimum unit and multiplies the quantity instead. Main
                ' usage 3, MaxUnit 2, MinUnit 1 and link quantity 2 give usage 1 and quantity 6.
                If bUseUsage.Value Then
                    If _Usage <= LinkTicket.MaxUnit Then
                        ._Usage = _Usage
                    Else
                        ._Usage = LinkTicket.MinUnit
                        ._LinkQuantity = CShort(._LinkQuantity * _Usage)
                    End If
                Else
                    ._Usage = LinkTicket.MinUnit
                End If

                Dim stID As String = "<" & LinkTicket.Code.Value & ._Usage.ToString & " '" & LinkTicket.Label.Value & "'>"

                If Context = GDeclaration.EContext.EContextMagn Then
                    ._bCustomerPay = Not MagCard.IsCashTicket(LinkTicket.Code.Value, LinkTicket.MinUnit)
                End If

                ' A photo requirement is looked up only when cmi is set for this link.
                If cmi.Value Then
                    ._CodeMIPhoto = FindMoreInfoPhoto(LinkTicket, ._PhotoMandatory)
                End If
                If ._bPrintApart Then
                    If _priceCategory.IsReloadExtensionPayLater Then
                        ' Regarder si pas keycard
                        ._SSupport = PrintSupportForExternal
                        If Not IsProductControlled(_PriceGroup, ._Ticket, ._Usage) Then
                            LogWarningOrError(Not ._LinkOptional, "Additional product is not valid on external antenna because it is not a controlled product " & PriceGroupTicketId & " " & stID)
                            If ._LinkOptional Then
                                ' Continue Do skips the Add at the end of the loop, so the
                                ' optional link is dropped and the walk goes on to the next one.
                                Continue Do
                            End If
                            Return False
                        End If

                        If Not IsDefaultSupportKeycard(._Ticket) Then
                            LogWarningOrError(Not ._LinkOptional, "Product is not valid on external antenna because it is a paper/barcode ticket " & PriceGroupTicketId & " " & stID)
                            If ._LinkOptional Then
                                Continue Do
                            End If
                            Return False
                        End If
                    Else
                        If LinkTicket.Support_Code.Value <> "" Then
                            ._SSupport = GData.GPrintSupport.FindValidPrintSupport(LinkTicket.CompanyCode.Value, LinkTicket.Support_Code.Value)
                        End If
                        If ._SSupport Is Nothing Then
                            LogWarningOrError(Not ._LinkOptional, "Additional product cannot be printed (no media link defined for support) " & PriceGroupTicketId & " " & stID)
                            If ._LinkOptional Then
                                Continue Do
                            End If
                            Return False
                        End If
                    End If

                    ' Each print-apart linked ticket gets the caution of its own support, which
                    ' CalculatePriceLinkTickets prices later.
                    ._Caution = MTicket.GetCaution(._SSupport.Support.Code.Value)
                    If ._Caution IsNot Nothing AndAlso Context = GDeclaration.EContext.EContextMagn Then
                        ._bCautionCustomerPay = Not MagCard.IsCashTicket(._Caution.Code.Value, ._Caution.MinUnit)
                    End If
                End If
            End With
            _LinkTickets.Add(LTI)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Adds the cautions and prices of mandatory links to _PriceWithLT; optional links get their
    ''' prices stored but not added. A failure on an optional link only sets _bNoPrice, so
    ''' CheckPrice can remove it. A failure on a mandatory link fails the pricing.
    ''' </summary>
    Private Function CalculatePriceLinkTickets(ByVal quantity As Short) As Boolean
        For Each LTI As GLinkTicketInfo In _LinkTickets
            ' Each check finds the price again, so an optional product priced again sells again.
            LTI._bNoPrice = False
            'Check caution
            If LTI.bWithCaution Then
                Dim Ticket_Caution As GData.GTicket = MTicket.GetCaution(LTI._SSupport.Support.Code.Value)
                If Ticket_Caution IsNot Nothing Then
                    Dim caution As Double
                    ' Fails both when the caution has no price and when a positive caution can't
                    ' be paid: the customer doesn't pay and bUseTPE is off.
                    If Not FindPriceLinkTicket(_PriceGroup, Nothing, 0, Ticket_Caution, Ticket_Caution.MinUnit, _StartValidityDate, quantity, 1, caution) Or (caution > 0 And Not LTI._bCautionCustomerPay And Not bUseTPE) Then
                        LogWarningOrError(Not LTI._LinkOptional, "Mandatory additional product cannot be sold (caution has no price)" & PriceGroupTicketId & " " & LTI.Id)
                        If LTI._LinkOptional Then
                            LTI._bNoPrice = True
                            Continue For
                        Else
                            Return False
                        End If
                    End If
                    Dim TaxRate As New GBasic.GBDouble
                    UpgradeSupport.GD.FindTaxRate(Ticket_Caution.Tax_CompanyCode, Ticket_Caution.TaxCode, New GBasic.GBDate(Now), TaxRate)
                    LTI._CautionPrice = CDec(caution)
                    LTI._CautionTaxRate = TaxRate.Value
                    If Not LTI._LinkOptional Then
                        ' The caution counts once per linked item, so a caution of 2 with link
                        ' quantity 3 adds 6.
                        _PriceWithLT += LTI._CautionPrice * LTI._LinkQuantity
                    End If
                End If
            End If

            ' Reset on every pricing call, so a free link always ends with a unit price of 0 and
            ' no price lookup.
            LTI._UnitPrice = 0
            If Not LTI._FreeLink Then
                Dim price As Double
                ' The linked price depends on the main ticket and its usage, the start date, the
                ' sale quantity and the link quantity.
                Dim bPriceOK As Boolean = FindPriceLinkTicket(_PriceGroup, _Ticket, _Usage, LTI._Ticket, LTI._Usage, _StartValidityDate, quantity, LTI.LinkQuantity, price)
                If Not bPriceOK Or (price > 0 And Not LTI._bCustomerPay And Not bUseTPE) Then
                    If Not bPriceOK Then
                        LogWarningOrError(Not LTI._LinkOptional, "Mandatory additional product cannot be sold (no price)" & PriceGroupTicketId & " " & LTI.Id)
                    Else
                        LogWarningOrError(Not LTI._LinkOptional, "Mandatory additional product cannot be sold (no payment available)" & PriceGroupTicketId & " " & LTI.Id)
                    End If
                    If LTI._LinkOptional Then
                        LTI._bNoPrice = True
                        Continue For
                    Else
                        Return False
                    End If
                End If
                LTI._UnitPrice = CDec(price)
                If Not LTI._LinkOptional Then
                    _PriceWithLT += CDec(price) * LTI._LinkQuantity
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns the code of the ticket's photo MoreInfo in this price group, with its mandatory flag
    ''' in the ByRef argument. With no photo entry, or on an external-antenna reload, it returns an
    ''' empty code and False. Each photo entry overwrites the previous one until one whose code
    ''' equals GGSDC.MoreInfoPhotoControl is met; that one is kept.
    ''' </summary>
    Friend Function FindMoreInfoPhoto(ByVal Ticket As GData.GTicket, ByRef mandatory As Boolean) As String
        Dim MoreInfo As New GData.GMoreInfo
        Dim Mandatory1 As New GBasic.GBBoolean
        Dim bVisibility As New GBasic.GBBoolean
        Dim bActive As New GBasic.GBBoolean
        Dim LastActivationDate As New GBasic.GBDate
        Dim LastTerminationDate As New GBasic.GBDate
        mandatory = False
        Dim bFound As Boolean
        Dim bPhotoFound As Boolean
        If _priceCategory.IsReloadExtensionPayLater Then
            Return ""
        End If
        Dim photoCode As String = ""
        bFound = Ticket.FindFirstLinkMoreInfoInPG(_PriceGroup, MoreInfo, bVisibility, Mandatory1, LastActivationDate, LastTerminationDate, , , bActive)
        While bFound
            If Not bPhotoFound AndAlso MoreInfo.MIType = GData.GDeclaration.EMoreInfoType.EMIT_Photo Then
                bPhotoFound = MoreInfo.Code.Value = GGSDC.MoreInfoPhotoControl
                photoCode = MoreInfo.Code.Value
                mandatory = Mandatory1.Value
            End If
            bFound = Ticket.FindNextLinkMoreInfoInPG(MoreInfo, bVisibility, Mandatory1, LastActivationDate, LastTerminationDate, , , bActive)
        End While
        Return photoCode
    End Function

    ''' <summary>
    ''' SaleValidityRule chooses which date is checked against the ticket's sale rules. It is either
    ''' the requested start date, the end of validity computed from that date and the usage, or the
    ''' current date and hour. When no end date can be computed, or it is null, the result stays
    ''' True. The chosen date is traced along with the result.
    ''' </summary>
    Friend Function CheckValidateSale(ByVal CurrentDateHour As Date, ByVal DateVal As Date) As Boolean
        Dim ValidityEndDate As New GBasic.GBDate
        Dim ValidityStartDate As GBasic.GBDate
        ValidityStartDate = New GBasic.GBDate
        ValidityStartDate.Value = DateVal
        Dim b As Boolean = True
        Dim dpl As String = ""
        Select Case _Ticket.SaleValidityRule
            Case GData.GDeclaration.ESaleValidityRule.ESVR_StartValidityDate
                b = _Ticket.ValidateSale(ValidityStartDate)
                dpl = "StartValidityDate=" & ValidityStartDate.Value
            Case GData.GDeclaration.ESaleValidityRule.ESVR_EndValidityDate
                If _Ticket.CalculateStopValidityDateInPG(_PriceGroup, ValidityStartDate, _Usage, ValidityEndDate) Then
                    If Not ValidityEndDate.DateIsNull() Then
                        b = _Ticket.ValidateSale(ValidityEndDate)
                        dpl = "EndValidityDate=" & ValidityEndDate.Value
                    End If
                End If
            Case Else
                ValidityEndDate.Value = CurrentDateHour
                b = _Ticket.ValidateSale(ValidityEndDate)
                dpl = "SaleDate=" & ValidityEndDate.Value
        End Select
        Trace(TraceLevel.msg_, "IsTicketOKForSale {0} - {1} : {2}", PriceGroupTicketId, dpl, b)
        Return b
    End Function

End Class
