Imports GBasic

Namespace GACDTA

    ''' <summary>
    ''' The permission service's integer answer in ValidateDataCarrier is cast straight to this
    ''' enum, so each value must equal the code the service sends. An integer with no member here
    ''' still casts and comes out as an unnamed value.
    ''' </summary>
    Public Enum IdentificationValidationEnum
        Success = 0
        InvalidIdentification = 1
        UnknownIdentification = 2
        MultipleFound = 3
        InvalidProduct = 4
        UnexpectedServerResponse = 5
        InvalidProductAlreadyValid = 6
    End Enum

    ''' <summary>
    ''' GetReservation returns ErrCRMNotConnected when the sales service can't be reached,
    ''' ErrNoExist when it returns no rows, and ErrInvalidConfirmationNumber when a row's ticket or
    ''' price group is not found locally. Success is 0, which a new GOrder already carries, so a
    ''' filled order never sets it.
    ''' </summary>
    Public Enum GetOrderError
        Success = 0
        ErrNoExist = 1
        ErrInvalidConfirmationNumber = 12
        ErrCRMNotConnected = 1000
        ErrCRMPaymentNotDefined = 1001
        ErrB2CNotFound = 1002
    End Enum

    ''' <summary>The answer of a back-end call.</summary>
    Public Class Result
        ''' <summary>
        ''' Value is set to True only on success; every failure path returns it False with the
        ''' reason in ErrorMessage.
        ''' </summary>
        Public Property Value As Boolean
        Public Property ErrorMessage As String = ""
        Public Property Message As String = ""
    End Class

    ''' <summary>DTA access control: the permission, reservation and configuration services of the back end, which answer the calls handed on to them.</summary>
    Public Class GAccessControlDTA
        Inherits GSDControl.GAccessControl

        ''' <summary>The back end at the permission (or sales) address of the DTA config, logged in; Nothing when it can't be reached or refuses the login.</summary>
        Friend Shared Function Service(ByVal permission As Boolean) As DTABackEnd.DTAService
            ' Without a stored configuration no connection is tried; the reason goes into the
            ' shared LastError, which the callers copy into Result.ErrorMessage.
            Dim config As GCConfig = GCConfig.Find()
            If config Is Nothing Then
                DTABackEnd.DTAService.LastError = "DTA is not configured."
                Return Nothing
            End If
            ' The flag picks the address: True (validate, revoke, block) uses
            ' PermissionServiceURL, False (reservation, commit, barcode ids) uses SalesServiceURL.
            ' Both log in with the same user name and password.
            Return DTABackEnd.DTAService.Connect(If(permission, config.PermissionServiceURL, config.SalesServiceURL), config.UserName, config.Password)
        End Function

        ''' <summary>Asks the permission service whether the key card that was read may take a new permission of the company (for the ticket, when one is given).</summary>
        Public Function ValidateDataCarrier(ByVal companyCode As String, ByVal dc As GKDLibCS.RFDataCarrier, ByVal t As GData.GTicket, ByVal pg As GData.GPriceGroup, ByVal flag As Boolean, ByRef iv As IdentificationValidationEnum) As Result
            ' When the back end is Nothing, iv is left as the caller passed it and Value stays
            ' False.
            Dim backEnd As DTABackEnd.DTAService = Service(True)
            If backEnd Is Nothing Then Return New Result With {.ErrorMessage = DTABackEnd.DTAService.LastError}
            ' Without a ticket an empty id is sent. Value True below only means the service
            ' answered; whether the card may take the permission is held in iv.
            iv = CType(backEnd.ValidateDataCarrier(companyCode, dc.Descriptor.ToString(), If(t Is Nothing, "", GGBasic.FormatId(t.CompanyCode, t.Code))), IdentificationValidationEnum)
            Return New Result With {.Value = True}
        End Function

        ''' <summary>The open reservation of that number from the sales service, its items linked under their main items.</summary>
        Public Function GetReservation(ByVal companyCode As String, ByVal number As String, ByVal isWebShop As Boolean) As GOrder
            Dim backEnd As DTABackEnd.DTAService = Service(False)
            If backEnd Is Nothing Then Return New GOrder With {.ErrorCode = GetOrderError.ErrCRMNotConnected}
            ' Each row is a string array: 2 item id, 3 id of its main item ("" for a main item), 4
            ' ticket code, 5 price group code, 6 ticket usage, 7 quantity, 8 price, 9 validity
            ' start, 10 link quantity.
            Dim rows As List(Of String()) = backEnd.GetReservation(number, isWebShop)
            If rows.Count = 0 Then Return New GOrder With {.ErrorCode = GetOrderError.ErrNoExist}
            Dim order As New GOrder With {.Number = number}
            Dim items As New Dictionary(Of String, GOrderItem)
            For Each r As String() In rows
                ' Ticket and price group are looked up in the company's local data by the codes
                ' the sales service sent.
                Dim item As New GOrderItem With {.Ticket = GData.GTicket.Find(companyCode, r(4)), .PriceGroup = GData.GPriceGroup.Find(companyCode, r(5)), .TicketUsage = CShort(r(6))}
                item.Operation.Quantity = CShort(r(7))
                ' Price and date are parsed with the invariant culture, so "12.50" reads as 12.5
                ' whatever the machine's regional settings.
                item.Operation.TicketPrice.Value = Double.Parse(r(8), Globalization.CultureInfo.InvariantCulture)
                item.Operation.StartValidityDate.Value = Date.Parse(r(9), Globalization.CultureInfo.InvariantCulture)
                item.Operation.LinkQuantity = CShort(r(10))
                ' One unknown ticket or price group discards the whole order, including the items
                ' already built.
                If item.Ticket Is Nothing OrElse item.PriceGroup Is Nothing Then Return New GOrder With {.ErrorCode = GetOrderError.ErrInvalidConfirmationNumber}
                ' Registering the item under its own id lets later rows attach to it; a repeated
                ' id replaces the earlier entry for the lookups that follow.
                items(r(2)) = item
                If r(3) = "" Then
                    order.OrderItems.Add(item)
                Else
                    ' A linked row must come after its main row, because items only holds rows
                    ' already read. For example, rows A (main "") then B (main "A") give
                    ' OrderItems = [A] and A.LinkedOperations = [B]; the list is created on the
                    ' first link.
                    If items(r(3)).LinkedOperations Is Nothing Then items(r(3)).LinkedOperations = New List(Of GOrderItem)
                    items(r(3)).LinkedOperations.Add(item)
                End If
            Next
            Return order
        End Function

        ''' <summary>Tells the sales service that the reserved order was sold; it is then no longer open.</summary>
        Public Function CommitReservedOrder(ByVal order As GOrder) As Result
            Dim backEnd As DTABackEnd.DTAService = Service(False)
            If backEnd Is Nothing Then Return New Result With {.ErrorMessage = DTABackEnd.DTAService.LastError}
            ' A missing order and a refusal by the service give the same message.
            If order Is Nothing OrElse Not backEnd.CommitReservedOrder(order.Number) Then Return New Result With {.ErrorMessage = "No open reservation to commit."}
            Return New Result With {.Value = True}
        End Function

        ''' <summary>Sends the ids of the order's items to the sales service.</summary>
        Public Function UpdateBarcodeId(ByVal order As GOrder) As Result
            Dim backEnd As DTABackEnd.DTAService = Service(False)
            If backEnd Is Nothing Then Return New Result With {.ErrorMessage = DTABackEnd.DTAService.LastError}
            If order Is Nothing Then Return New Result With {.ErrorMessage = "No reservation."}
            ' Only the top-level items are sent, one call each with the ticket's formatted id.
            ' Items in LinkedOperations are not walked, and an order without items succeeds
            ' without any call.
            For Each item As GOrderItem In order.OrderItems
                backEnd.UpdateBarcodeId(order.Number, GGBasic.FormatId(item.Ticket.CompanyCode, item.Ticket.Code))
            Next
            Return New Result With {.Value = True}
        End Function

        Public Sub RevokePermission(ByVal upid As String, ByVal reason As String)
            Dim backEnd As DTABackEnd.DTAService = Service(True)
            ' Nothing is reported to the caller when the service can't be reached; the reason is
            ' left only in DTAService.LastError.
            If backEnd IsNot Nothing Then backEnd.RevokePermission(upid, reason)
        End Sub

        Public Sub BlockDataCarrier(ByVal companyCode As String, ByVal id As SalesService.DataCarrierIdView, ByVal from As Date, ByVal [until] As Date, ByVal reason As String)
            Dim backEnd As DTABackEnd.DTAService = Service(True)
            ' Only the Id string of the view goes to the service, with the period as given.
            If backEnd IsNot Nothing Then backEnd.BlockDataCarrier(companyCode, id.Id, from, [until], reason)
        End Sub

        ''' <summary>The configuration service's notifications since the date; Nothing when it can't be reached.</summary>
        Public Function GetNotification(ByVal since As Date) As ConfigurationService.Notification()
            Dim config As GNotificationConfig = GNotificationConfig.Find()
            ' The configuration service uses its own stored connection data (GNotificationConfig),
            ' not the DTA sale-channel configuration; when that is absent or the connection fails,
            ' the result is Nothing.
            Dim backEnd As DTABackEnd.DTAService = If(config Is Nothing, Nothing, DTABackEnd.DTAService.Connect(config.ConfigurationServiceURL, config.UserName, config.Password))
            If backEnd Is Nothing Then Return Nothing
            Dim result As New List(Of ConfigurationService.Notification)
            ' Each row: 0 id, 1 time (invariant culture), 2 texts as "key=value" parts joined by
            ' "|".
            For Each r As String() In backEnd.GetNotifications(since)
                Dim n As New ConfigurationService.Notification With {.Id = r(0), .Time = Date.Parse(r(1), Globalization.CultureInfo.InvariantCulture)}
                For Each text As String In r(2).Split("|"c)
                    ' The key ends at the first "=" and the value is everything after it, so
                    ' "a=1|b=x=y" gives a→"1" and b→"x=y". A part without "=" becomes both key and
                    ' value ("c" gives c→"c"), and a repeated key keeps its last value.
                    n.Texts(text.Split("="c)(0)) = text.Substring(text.IndexOf("="c) + 1)
                Next
                result.Add(n)
            Next
            Return result.ToArray()
        End Function

        ''' <summary>Every product sold through DTA is access controlled.</summary>
        Public Overrides Function IsProductControlled(ByVal filter As GSDControl.GProductFilter) As Boolean
            ' The filter isn't consulted; every product counts as controlled.
            Return True
        End Function

        Public Overrides Function GetAccessControlProduct(ByVal filter As GSDControl.GProductFilter) As GSDControl.GProductView
            ' The only information carried over is the duration, taken from the filter's ticket
            ' usage.
            Return New GSDControl.GProductView With {.Duration = filter.TicketUsage}
        End Function

        Public Function FindConfig() As Object
            ' Returned as Object; each call reads the configuration table again.
            Return GCConfig.Find()
        End Function
    End Class

    ''' <summary>The DTA sale-channel configuration: one row of GACDTA.mdb.</summary>
    Public Class GCConfig
        ''' <summary>
        ''' Stored as its integer in column WorkingClient and cast back by Find.
        ''' </summary>
        Public Enum WorkingClientEnum
            None = 0
            Kiosk = 1
        End Enum

        Public Property ShortName As String = ""
        Public Property UserName As String = ""
        Public Property Password As String = ""
        Public Property InventoryServiceURL As String = ""
        Public Property PermissionServiceURL As String = ""
        Public Property SalesServiceURL As String = ""
        Public Property ContactServiceURL As String = ""
        Public Property PointOfSaleName As String = ""
        Public Property EncodingMode As GSDControl.GAccessControl.EncodingModeEnum
        Public Property WorkingClient As WorkingClientEnum

        ''' <summary>The stored configuration; Nothing when DTA is not configured.</summary>
        Public Shared Function Find() As GCConfig
            ' The Using block opens the season's GACDTA database and closes it again on every
            ' call. A file that can't be opened, a failed query and an empty table all give
            ' Nothing.
            Using db As New GMDBDAO
                If Not db.Init(GMDBDAO.SeasonFile("GACDTA"), False) Then Return Nothing
                Dim rs As DAO.Recordset = db.Read("SELECT * FROM DTAConfig")
                If rs Is Nothing OrElse rs.EOF Then Return Nothing
                ' Only the first row is read; the two enum columns are stored as integers and cast
                ' back.
                Return New GCConfig With {.ShortName = Text(rs, "ShortName"), .UserName = Text(rs, "UserName"), .Password = Text(rs, "Password"),
                    .InventoryServiceURL = Text(rs, "InventoryServiceURL"), .PermissionServiceURL = Text(rs, "PermissionServiceURL"), .SalesServiceURL = Text(rs, "SalesServiceURL"),
                    .ContactServiceURL = Text(rs, "ContactServiceURL"), .PointOfSaleName = Text(rs, "PointOfSaleName"),
                    .EncodingMode = CType(CInt(rs.Fields("EncodingMode").Value), GSDControl.GAccessControl.EncodingModeEnum), .WorkingClient = CType(CInt(rs.Fields("WorkingClient").Value), WorkingClientEnum)}
            End Using
        End Function

        Private Shared Function Text(ByVal rs As DAO.Recordset, ByVal name As String) As String
            ' Every text column goes through the same conversion from the database value.
            Return GBString.ConvertFromSQL(rs.Fields(name).Value)
        End Function

        ''' <summary>Stores this configuration in place of the one before.</summary>
        Public Function Update() As Boolean
            ' The INSERT runs only when the DELETE succeeded. Its values are positional, so the
            ' table's columns must be in this order, with EncodingMode before PointOfSaleName. If
            ' the INSERT fails, the table stays empty and Find returns Nothing.
            Return GMDBDAO.ExecuteIn("GACDTA", "DELETE FROM DTAConfig") AndAlso GMDBDAO.ExecuteIn("GACDTA", "INSERT INTO DTAConfig VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9)",
                ShortName, UserName, Password, InventoryServiceURL, PermissionServiceURL, SalesServiceURL, ContactServiceURL, CInt(EncodingMode), PointOfSaleName, CInt(WorkingClient))
        End Function
    End Class

    ''' <summary>
    ''' Connection data of the configuration service, one row of NotificationConfig, read by
    ''' GetNotification.
    ''' </summary>
    Public Class GNotificationConfig
        Public Property ShortName As String = ""
        Public Property UserName As String = ""
        Public Property Password As String = ""
        Public Property ConfigurationServiceURL As String = ""
        ''' <summary>
        ''' Find doesn't read this column, so a found configuration carries Date.MinValue here.
        ''' </summary>
        Public Property LastCall As Date

        Public Shared Function Find() As GNotificationConfig
            Using db As New GMDBDAO
                If Not db.Init(GMDBDAO.SeasonFile("GACDTA"), False) Then Return Nothing
                Dim rs As DAO.Recordset = db.Read("SELECT * FROM NotificationConfig")
                If rs Is Nothing OrElse rs.EOF Then Return Nothing
                Return New GNotificationConfig With {.ShortName = GBString.ConvertFromSQL(rs.Fields("ShortName").Value), .UserName = GBString.ConvertFromSQL(rs.Fields("UserName").Value),
                    .Password = GBString.ConvertFromSQL(rs.Fields("Password").Value), .ConfigurationServiceURL = GBString.ConvertFromSQL(rs.Fields("ConfigurationServiceURL").Value)}
            End Using
        End Function

        Public Function Update() As Boolean
            ' Positional values as in GCConfig.Update; a LastCall of Date.MinValue is stored as a
            ' database Null.
            Return GMDBDAO.ExecuteIn("GACDTA", "DELETE FROM NotificationConfig") AndAlso GMDBDAO.ExecuteIn("GACDTA", "INSERT INTO NotificationConfig VALUES (@p0,@p1,@p2,@p3,@p4)",
                ShortName, UserName, Password, ConfigurationServiceURL, If(LastCall = Date.MinValue, CObj(DBNull.Value), LastCall))
        End Function
    End Class

    ''' <summary>
    ''' GetReservation fills Quantity, TicketPrice, StartValidityDate and LinkQuantity from columns
    ''' 7 to 10 of a row; Deposit keeps its initial value there.
    ''' </summary>
    Public Class GOrderOperation
        Public Property Deposit As New GBBoolean
        Public Property TicketPrice As New GBDouble
        Public Property Quantity As Short
        Public Property StartValidityDate As New GBDate
        Public Property LinkQuantity As Short
    End Class

    Public Class GOrderItem
        Public Property Ticket As GData.GTicket
        Public Property PriceGroup As GData.GPriceGroup
        Public Property TicketUsage As Short
        ''' <summary>
        ''' Nothing until the first linked item is attached, so readers must test for Nothing before
        ''' walking it.
        ''' </summary>
        Public Property LinkedOperations As List(Of GOrderItem)
        Public Property PhotoPath As String = ""
        Public Property Client As Object
        Public Property Operation As New GOrderOperation
    End Class

    ''' <summary>
    ''' An order returned with an error code has an empty Number and no items.
    ''' </summary>
    Public Class GOrder
        Public Property Number As String = ""
        Public Property ErrorCode As GetOrderError
        Public Property OrderItems As New List(Of GOrderItem)
    End Class

    ''' <summary>A contractor whose catalogue is imported from DTA: a child company of the company.</summary>
    Public Class GContractorCatalogue
        Public Property CompanyCode As New GBString
        Public Property ChildCompanyCode As New GBString
        Public Property CatalogId As New GBString
        Public Property Name As New GBString
        Public Property Version As New GBString
        Public Property SaleEnabled As New GBBoolean

        Private Shared Function Read(ByVal where As String, ByVal ParamArray values() As Object) As List(Of GContractorCatalogue)
            Using db As New GMDBDAO
                If Not db.Init(GMDBDAO.SeasonFile("GACDTA"), False) Then Return Nothing
                Dim rs As DAO.Recordset = db.Read("SELECT * FROM ContractorCatalogue WHERE " & where & " ORDER BY CatalogId", values)
                If rs Is Nothing Then Return Nothing
                Dim list As New List(Of GContractorCatalogue)
                Do While Not rs.EOF
                    Dim c As New GContractorCatalogue
                    c.CompanyCode.SQLToVB(rs.Fields("CompanyCode").Value)
                    c.ChildCompanyCode.SQLToVB(rs.Fields("ChildCompanyCode").Value)
                    c.CatalogId.SQLToVB(rs.Fields("CatalogId").Value)
                    c.Name.SQLToVB(rs.Fields("Name").Value)
                    c.Version.SQLToVB(rs.Fields("Version").Value)
                    c.SaleEnabled.Value = CBool(rs.Fields("SaleEnabled").Value)
                    list.Add(c)
                    rs.MoveNext()
                Loop
                Return list
            End Using
        End Function

        Public Shared Function GetContractor(ByVal companyCode As GBString, ByVal childCompanyCode As GBString) As GContractorCatalogue
            ' When several catalogues match, the one with the lowest CatalogId is returned.
            Dim list As List(Of GContractorCatalogue) = Read("CompanyCode=@p0 AND ChildCompanyCode=@p1", companyCode.Value, childCompanyCode.Value)
            If list Is Nothing OrElse list.Count = 0 Then Return Nothing
            Return list(0)
        End Function

        Public Shared Function GetAllContractors(ByVal companyCode As GBString) As List(Of GContractorCatalogue)
            ' Can return Nothing when the database can't be read, not only an empty list.
            Return Read("CompanyCode=@p0", companyCode.Value)
        End Function

        Public Function Update(ByVal commit As Boolean) As Boolean
            ' INSERT OR REPLACE replaces a row that clashes with a unique key of the table instead
            ' of failing; the six values are positional, in the table's column order.
            Return GMDBDAO.ExecuteIn("GACDTA", "INSERT OR REPLACE INTO ContractorCatalogue VALUES (@p0,@p1,@p2,@p3,@p4,@p5)", CompanyCode.Value, ChildCompanyCode.Value, CatalogId.Value, Name.Value, Version.Value, SaleEnabled.Value)
        End Function
    End Class

End Namespace

Namespace GACDTA.ConfigurationService
    Public Class Notification
        Public Property Id As String = ""
        Public Property Time As Date
        ''' <summary>
        ''' Filled by GetNotification, one entry per "key=value" part of the notification text.
        ''' </summary>
        Public Property Texts As New Dictionary(Of String, String)
    End Class
End Namespace

Namespace GACDTA.InventoryService
    Public Class CatalogInfo
        Public Property CatalogId As String = ""
        Public Property Name As String = ""
    End Class
End Namespace

Namespace GACDTA.SalesService

    Public Enum LoginModeEnum
        Cashier = 0
        Automat = 1
    End Enum

    Public Enum ProductOperationTypeEnum
        Sale = 0
        Reservation = 1
    End Enum

    Public Class LoginView
        Public Property CompanyId As String
        Public Property SaleProfileId As String
        Public Property UserId As String
        Public Property CultureId As String
        Public Property LoginMode As LoginModeEnum
    End Class

    Public Class ShiftView
        Public Property Id As String
        Public Property StringRepresentation As String
        Public Property AccountingDate As Date
        Public Property IsAdjustable As Boolean
        Public Property IsAdjusted As Boolean
    End Class

    Public Class TransactionView
        Public Property Id As String
        Public Property B2BCustomerId As String
        Public Property Amount As Decimal
    End Class

    Public Class ProductOperationView
        Public Property Type As ProductOperationTypeEnum
        Public Property Id As String
        Public Property StringRepresentation As String
        Public Property PriceCategoryId As String
        Public Property ProductId As String
        Public Property ProductCategoryId As String
        Public Property ConsumerCategoryId As String
        Public Property ValidityCategoryId As String
        Public Property CurrencyId As String
        Public Property MainProductOperationId As String
        Public Property Quantity As Integer
        Public Property QuantityPerMainProduct As Integer
        Public Property Deposit As Boolean
        Public Property NoValidityEndDate As Boolean
        Public Property NoUnitPrice As Boolean
        Public Property ValidityStartDate As Date
        Public Property ValidityEndDate As Date
        Public Property UnitPrice As Decimal
    End Class

    Public Class DataCarrierIdView
        ''' <summary>
        ''' Set once by the constructor; BlockDataCarrier sends only this string.
        ''' </summary>
        Public ReadOnly Property Id As String

        Public Sub New(ByVal id As String)
            Me.Id = id
        End Sub
    End Class

End Namespace
