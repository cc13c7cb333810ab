Imports GBasic

Namespace GACDTA

    Public Enum IdentificationValidationEnum
        Success = 0
        InvalidIdentification = 1
        UnknownIdentification = 2
        MultipleFound = 3
        InvalidProduct = 4
        UnexpectedServerResponse = 5
        InvalidProductAlreadyValid = 6
    End Enum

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
        Public Property Value As Boolean
        Public Property ErrorMessage As String = ""
        Public Property Message As String = ""
    End Class

    ''' <summary>DTA access control: the permission, reservation and configuration services of the back end.</summary>
    Public Class GAccessControlDTA
        Inherits GSDControl.GAccessControl

        ''' <summary>The identification service of the back end named by the DTA config, logged in; Nothing when it can't be reached.</summary>
        Friend Shared Function Service(ByVal url As Func(Of GCConfig, String)) As DTABackEnd.DTAService
            Dim config As GCConfig = GCConfig.Find()
            If config Is Nothing Then Return Nothing
            Return DTABackEnd.DTAService.Connect(url(config), config.UserName, config.Password)
        End Function

        ''' <summary>Asks the permission service whether the key card that was read may take a new permission.</summary>
        Public Function ValidateDataCarrier(ByVal companyCode As String, ByVal dc As GKDLibCS.RFDataCarrier, ByVal t As GData.GTicket, ByVal pg As GData.GPriceGroup, ByVal flag As Boolean, ByRef iv As IdentificationValidationEnum) As Result
            Dim backEnd As DTABackEnd.DTAService = Service(Function(c) c.PermissionServiceURL)
            If backEnd Is Nothing Then Return New Result With {.ErrorMessage = "The permission service can't be reached."}
            Dim id As String = dc.Descriptor.ToString()
            backEnd.Record("ValidateDataCarrier " & companyCode & " " & id)
            Dim card As String() = backEnd.Rows("cards").Find(Function(r) r(0) = id)
            iv = If(card Is Nothing, IdentificationValidationEnum.UnknownIdentification, CType(CInt(card(1)), IdentificationValidationEnum))
            Return New Result With {.Value = True}
        End Function

        ''' <summary>The reservation of that number from the sales service, its items linked under their main items.</summary>
        Public Function GetReservation(ByVal companyCode As String, ByVal number As String, ByVal isWebShop As Boolean) As GOrder
            Dim backEnd As DTABackEnd.DTAService = Service(Function(c) c.SalesServiceURL)
            If backEnd Is Nothing Then Return New GOrder With {.ErrorCode = GetOrderError.ErrCRMNotConnected}
            backEnd.Record("GetReservation " & number & If(isWebShop, " web shop", ""))
            Dim rows As List(Of String()) = backEnd.Rows("reservations").FindAll(Function(r) r(0) = number AndAlso r(1) = If(isWebShop, "1", "0"))
            If rows.Count = 0 Then Return New GOrder With {.ErrorCode = GetOrderError.ErrNoExist}
            Dim order As New GOrder
            Dim items As New Dictionary(Of String, GOrderItem)
            For Each r As String() In rows
                Dim item As New GOrderItem With {.Ticket = GData.GTicket.Find(companyCode, r(4)), .PriceGroup = GData.GPriceGroup.Find(companyCode, r(5)), .TicketUsage = CShort(r(6))}
                item.Operation.Quantity = CShort(r(7))
                item.Operation.TicketPrice.Value = Double.Parse(r(8), Globalization.CultureInfo.InvariantCulture)
                item.Operation.StartValidityDate.Value = Date.Parse(r(9), Globalization.CultureInfo.InvariantCulture)
                item.Operation.LinkQuantity = CShort(r(10))
                If item.Ticket Is Nothing OrElse item.PriceGroup Is Nothing Then Return New GOrder With {.ErrorCode = GetOrderError.ErrInvalidConfirmationNumber}
                items(r(2)) = item
                If r(3) = "" Then
                    order.OrderItems.Add(item)
                Else
                    If items(r(3)).LinkedOperations Is Nothing Then items(r(3)).LinkedOperations = New List(Of GOrderItem)
                    items(r(3)).LinkedOperations.Add(item)
                End If
            Next
            Return order
        End Function

        ''' <summary>Tells the sales service that the reserved order was sold.</summary>
        Public Function CommitReservedOrder(ByVal order As GOrder) As Result
            Return Send("CommitReservedOrder " & If(order Is Nothing, "", order.OrderItems.Count.ToString()))
        End Function

        Public Function UpdateBarcodeId(ByVal order As GOrder) As Result
            Return Send("UpdateBarcodeId " & If(order Is Nothing, "", order.OrderItems.Count.ToString()))
        End Function

        Public Sub RevokePermission(ByVal upid As String, ByVal reason As String)
            Send("RevokePermission " & upid & " " & reason)
        End Sub

        Public Sub BlockDataCarrier(ByVal companyCode As String, ByVal id As SalesService.DataCarrierIdView, ByVal from As Date, ByVal [until] As Date, ByVal reason As String)
            Send("BlockDataCarrier " & companyCode & " " & id.Id & " " & from.ToString("yyyy-MM-dd") & " " & [until].ToString("yyyy-MM-dd") & " " & reason)
        End Sub

        ''' <summary>Sends a call to the sales service, which records it.</summary>
        Private Shared Function Send(ByVal text As String) As Result
            Dim backEnd As DTABackEnd.DTAService = Service(Function(c) c.SalesServiceURL)
            If backEnd Is Nothing Then Return New Result With {.ErrorMessage = "The DTA sales service can't be reached."}
            backEnd.Record(text)
            Return New Result With {.Value = True}
        End Function

        ''' <summary>The configuration service's notifications since the date (notifications.txt: id;time;language=text|…); Nothing when it can't be reached.</summary>
        Public Function GetNotification(ByVal since As Date) As ConfigurationService.Notification()
            Dim config As GNotificationConfig = GNotificationConfig.Find()
            Dim backEnd As DTABackEnd.DTAService = If(config Is Nothing, Nothing, DTABackEnd.DTAService.Connect(config.ConfigurationServiceURL, config.UserName, config.Password))
            If backEnd Is Nothing Then Return Nothing
            backEnd.Record("GetNotification " & since.ToString("yyyy-MM-dd HH:mm:ss"))
            Return backEnd.Rows("notifications").Select(Function(r) New ConfigurationService.Notification With {.Id = r(0), .Time = Date.Parse(r(1), Globalization.CultureInfo.InvariantCulture),
                .Texts = r(2).Split("|"c).ToDictionary(Function(t) t.Split("="c)(0), Function(t) t.Substring(t.IndexOf("="c) + 1))}).Where(Function(n) n.Time > since).ToArray()
        End Function

        ''' <summary>Every product sold through DTA is access controlled.</summary>
        Public Overrides Function IsProductControlled(ByVal filter As GSDControl.GProductFilter) As Boolean
            Return True
        End Function

        Public Overrides Function GetAccessControlProduct(ByVal filter As GSDControl.GProductFilter) As GSDControl.GProductView
            Return New GSDControl.GProductView With {.Duration = filter.TicketUsage}
        End Function

        Public Function FindConfig() As Object
            Return GCConfig.Find()
        End Function
    End Class

    ''' <summary>The DTA sale-channel configuration: one row of GACDTA.mdb.</summary>
    Public Class GCConfig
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
            Using db As New GMDBDAO
                If Not db.Init(GMDBDAO.SeasonFile("GACDTA"), False) Then Return Nothing
                Dim rs As DAO.Recordset = db.Read("SELECT * FROM DTAConfig")
                If rs Is Nothing OrElse rs.EOF Then Return Nothing
                Dim text As Func(Of String, String) = Function(name) GBString.ConvertFromSQL(rs.Fields(name).Value)
                Return New GCConfig With {.ShortName = text("ShortName"), .UserName = text("UserName"), .Password = text("Password"),
                    .InventoryServiceURL = text("InventoryServiceURL"), .PermissionServiceURL = text("PermissionServiceURL"), .SalesServiceURL = text("SalesServiceURL"),
                    .ContactServiceURL = text("ContactServiceURL"), .PointOfSaleName = text("PointOfSaleName"),
                    .EncodingMode = CType(CInt(rs.Fields("EncodingMode").Value), GSDControl.GAccessControl.EncodingModeEnum), .WorkingClient = CType(CInt(rs.Fields("WorkingClient").Value), WorkingClientEnum)}
            End Using
        End Function

        ''' <summary>Stores this configuration in place of the one before.</summary>
        Public Function Update() As Boolean
            Return GMDBDAO.ExecuteIn("GACDTA", "DELETE FROM DTAConfig") AndAlso GMDBDAO.ExecuteIn("GACDTA", "INSERT INTO DTAConfig VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9)",
                ShortName, UserName, Password, InventoryServiceURL, PermissionServiceURL, SalesServiceURL, ContactServiceURL, CInt(EncodingMode), PointOfSaleName, CInt(WorkingClient))
        End Function
    End Class

    Public Class GNotificationConfig
        Public Property ShortName As String = ""
        Public Property UserName As String = ""
        Public Property Password As String = ""
        Public Property ConfigurationServiceURL As String = ""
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
            Return GMDBDAO.ExecuteIn("GACDTA", "DELETE FROM NotificationConfig") AndAlso GMDBDAO.ExecuteIn("GACDTA", "INSERT INTO NotificationConfig VALUES (@p0,@p1,@p2,@p3,@p4)",
                ShortName, UserName, Password, ConfigurationServiceURL, If(LastCall = Date.MinValue, CObj(DBNull.Value), LastCall))
        End Function
    End Class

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
        Public Property LinkedOperations As List(Of GOrderItem)
        Public Property PhotoPath As String = ""
        Public Property Client As Object
        Public Property Operation As New GOrderOperation
    End Class

    Public Class GOrder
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
            Dim list As List(Of GContractorCatalogue) = Read("CompanyCode=@p0 AND ChildCompanyCode=@p1", companyCode.Value, childCompanyCode.Value)
            Return If(list Is Nothing, Nothing, list.FirstOrDefault())
        End Function

        Public Shared Function GetAllContractors(ByVal companyCode As GBString) As List(Of GContractorCatalogue)
            Return Read("CompanyCode=@p0", companyCode.Value)
        End Function

        Public Function Update(ByVal commit As Boolean) As Boolean
            Return GMDBDAO.ExecuteIn("GACDTA", "INSERT OR REPLACE INTO ContractorCatalogue VALUES (@p0,@p1,@p2,@p3,@p4,@p5)", CompanyCode.Value, ChildCompanyCode.Value, CatalogId.Value, Name.Value, Version.Value, SaleEnabled.Value)
        End Function
    End Class

End Namespace

Namespace GACDTA.ConfigurationService
    Public Class Notification
        Public Property Id As String = ""
        Public Property Time As Date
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
        Public ReadOnly Property Id As String

        Public Sub New(ByVal id As String)
            Me.Id = id
        End Sub
    End Class

End Namespace
