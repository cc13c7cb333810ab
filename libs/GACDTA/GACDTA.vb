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

        Public Function ValidateDataCarrier(ByVal companyCode As String, ByVal dc As GKDLibCS.RFDataCarrier, ByVal t As GData.GTicket, ByVal pg As GData.GPriceGroup, ByVal flag As Boolean, ByRef iv As IdentificationValidationEnum) As Result
            Throw New NotImplementedException()
        End Function

        Public Function GetReservation(ByVal companyCode As String, ByVal number As String, ByVal isWebShop As Boolean) As GOrder
            Throw New NotImplementedException()
        End Function

        Public Function CommitReservedOrder(ByVal order As GOrder) As Result
            Throw New NotImplementedException()
        End Function

        Public Function UpdateBarcodeId(ByVal order As GOrder) As Result
            Throw New NotImplementedException()
        End Function

        Public Sub RevokePermission(ByVal upid As String, ByVal reason As String)
            Throw New NotImplementedException()
        End Sub

        Public Sub BlockDataCarrier(ByVal companyCode As String, ByVal id As SalesService.DataCarrierIdView, ByVal from As Date, ByVal [until] As Date, ByVal reason As String)
            Throw New NotImplementedException()
        End Sub

        Public Function GetNotification(ByVal since As Date) As ConfigurationService.Notification()
            Throw New NotImplementedException()
        End Function

        Public Function FindConfig() As Object
            Throw New NotImplementedException()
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

        Public Function Update() As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GNotificationConfig
        Public Property ShortName As String = ""
        Public Property UserName As String = ""
        Public Property Password As String = ""
        Public Property ConfigurationServiceURL As String = ""
        Public Property LastCall As Date

        Public Function Update() As Boolean
            Throw New NotImplementedException()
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

    Public Class GContractorCatalogue
        Public Property CatalogId As New GBString
        Public Property Name As New GBString
        Public Property SaleEnabled As New GBBoolean

        Public Shared Function GetContractor(ByVal companyCode As GBString, ByVal childCompanyCode As GBString) As GContractorCatalogue
            Throw New NotImplementedException()
        End Function

        Public Shared Function GetAllContractors(ByVal companyCode As GBString) As List(Of GContractorCatalogue)
            Throw New NotImplementedException()
        End Function

        Public Function Update(ByVal commit As Boolean) As Boolean
            Throw New NotImplementedException()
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
