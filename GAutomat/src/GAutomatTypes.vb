Option Strict Off
Option Explicit On

''' <summary>The sale context of a ticket: how it is paid and whether anything is printed.</summary>
Public Class GPriceCategory
    Public ReadOnly Property Context As GDeclaration.EContext
    Public ReadOnly Property PriceGroup As GData.GPriceGroup
    Public ReadOnly Property KCView As GKeyCardView

    Public Sub New(ByVal context As GDeclaration.EContext, ByVal keyCardView As GKeyCardView, ByVal priceGroup As GData.GPriceGroup, ByVal extra As Object)
        Me.Context = context
        KCView = keyCardView
        Me.PriceGroup = priceGroup
    End Sub

    ''' <summary>Reload, extension or pay-later on the external antenna: nothing is printed.</summary>
    Public ReadOnly Property IsReloadExtensionPayLater As Boolean
        Get
            Return Context = GDeclaration.EContext.EContextReload OrElse Context = GDeclaration.EContext.EContextExtension OrElse Context = GDeclaration.EContext.EContextPayLater
        End Get
    End Property
End Class

''' <summary>The key card read in pay-later: its contract customer and the amount to pay.</summary>
Public Class GKeyCardView
    Public Property PayLaterContractCustomer As Object
    Public Property PayLaterData As New GPayLaterData
End Class

Public Class GPayLaterData
    Public Property Amount As Double
End Class

''' <summary>One basket line built from a GTicketInfo.</summary>
Public Class GSaleInfo
    Private ReadOnly _ticketInfo As GTicketInfo

    Public Sub New(ByVal ticketInfo As GTicketInfo)
        _ticketInfo = ticketInfo
    End Sub

    ''' <summary>The line can be sold today: the ticket's sale authorization holds.</summary>
    Public Function PrepareSale() As Boolean
        Return _ticketInfo.IsTicketOKForSale(Now, Today)
    End Function

    ''' <summary>Puts the line of the order item in the basket; an item without quantity is refused.</summary>
    Public Function ValidateSale(ByVal oi As GACDTA.GOrderItem) As Boolean
        If oi.Operation.Quantity <= 0 Then
            LogError("ValidateSale: no quantity for " & oi.Ticket.Code.Value)
            Return False
        End If
        SaleInfos.Add(Me)
        Return True
    End Function
End Class

''' <summary>A linked (additional) product of a ticket.</summary>
Public Class GLinkTicketInfo
    Friend _OrderItem As GACDTA.GOrderItem
    Friend _Ticket As GData.GTicket
    Friend _LinkOptional As Boolean
    Friend _bPrintApart As Boolean
    Friend _FreeLink As Boolean
    Friend _Deposit As Boolean
    Friend _bCustomerPay As Boolean
    Friend _bCautionCustomerPay As Boolean
    Friend _bNoPrice As Boolean
    Friend _PhotoMandatory As Boolean
    Friend _LinkQuantity As Short
    Friend _Usage As Short
    Friend _UnitPrice As Decimal
    Friend _CautionPrice As Decimal
    Friend _CautionTaxRate As Double
    Friend _CodeMIPhoto As String
    Friend _SSupport As GData.GPrintSupport
    Friend _Caution As GData.GTicket

    Public ReadOnly Property bPrintApart As Boolean
        Get
            Return _bPrintApart
        End Get
    End Property

    Public ReadOnly Property bWithCaution As Boolean
        Get
            Return _Caution IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property LinkQuantity As Short
        Get
            Return _LinkQuantity
        End Get
    End Property

    ''' <summary>The product's code, for the log.</summary>
    Public ReadOnly Property Id As String
        Get
            Return If(_Ticket Is Nothing, "", _Ticket.Code.Value & "/" & _Usage)
        End Get
    End Property
End Class

''' <summary>A sale operation: the permission and key-card ids created during the sale.</summary>
Public Class GSaleOpe
    Public _UPIDs As IEnumerable(Of String)
    Public _UTIDs As IEnumerable(Of String)
End Class

''' <summary>A back-end notification in the machine's language.</summary>
Public Class GNotification
    Implements IComparable

    Public ReadOnly Property Time As Date
    Public ReadOnly Property Text As String

    ''' <summary>The notification's text in the language, else its first text.</summary>
    Public Sub New(ByVal notification As GACDTA.ConfigurationService.Notification, ByVal language As GDeclaration.ELanguageAutomat)
        Time = notification.Time
        If notification.Texts.TryGetValue(language.ToString(), Text) Then Exit Sub
        For Each first As String In notification.Texts.Values
            Text = first
            Exit For
        Next
    End Sub

    Public Function CompareTo(ByVal other As Object) As Integer Implements IComparable.CompareTo
        Return Time.CompareTo(DirectCast(other, GNotification).Time)
    End Function
End Class

Public Enum GetNotificationsResult
    Success = 0
    NotConfigured = 1
    ErrorOccured = 2
    NoneFound = 3
End Enum

Public Class GetNotificationsAnswer
    Public ReadOnly Property Result As GetNotificationsResult
    Public ReadOnly Property Notifications As GNotification()

    Public Sub New(ByVal result As GetNotificationsResult)
        Me.Result = result
    End Sub

    Public Sub New(ByVal items As GNotification())
        Result = GetNotificationsResult.Success
        Notifications = items
    End Sub
End Class

Public Enum MediaType
    Paper = 0
    Contactless = 1
End Enum

Public Enum EvoKDModel
    None = 0
    KDGate = 1
End Enum

''' <summary>The machine's hardware, as the configuration tool describes it.</summary>
Public Class DeviceConfig
    Public Property PrinterType As EAutPrinterType
    Public Property SerialPortKeyDetector As Integer
    Public Property SerialPortKDGateExt As Integer
    Public Property RotatePrint As Boolean
    Public Property EvolisKDModel As EvoKDModel
    Public Property MediaStack1 As MediaType
    Public Property MediaStack2 As MediaType

    Public Function ToExtendedString() As String
        Return String.Format("PrinterType:{0} KD:COM{1} KDGateExt:COM{2} Rotate:{3} KDModel:{4} Stack1:{5} Stack2:{6}", PrinterType, SerialPortKeyDetector, SerialPortKDGateExt, RotatePrint, EvolisKDModel, MediaStack1, MediaStack2)
    End Function
End Class

''' <summary>The DTA sale channel: credentials and service addresses.</summary>
Public Class SaleChannelConfig
    Public Property ShortName As String = ""
    Public Property UserName As String = ""
    Public Property Password As String = ""
    Public Property InventoryServiceURL As String = ""
    Public Property PermissionServiceURL As String = ""
    Public Property SalesServiceURL As String = ""
    Public Property ContactServiceURL As String = ""
    Public Property ConfigurationServiceURL As String = ""
    Public Property PointOfSaleName As String = ""
    Public Property EncodingMode As GSDControl.GAccessControl.EncodingModeEnum
    Public Property WorkingClient As GACDTA.GCConfig.WorkingClientEnum
    Public Property ReadSerialNumberOnly As Boolean

    ''' <summary>The settings for the log; the password is left out.</summary>
    Public Function ToExtendedString() As String
        Return String.Format("ShortName:{0} User:{1} Inventory:{2} Permission:{3} Sales:{4} Contact:{5} Configuration:{6} PointOfSale:{7} Encoding:{8} Client:{9} ReadSerialNumberOnly:{10}", ShortName, UserName, InventoryServiceURL, PermissionServiceURL, SalesServiceURL, ContactServiceURL, ConfigurationServiceURL, PointOfSaleName, EncodingMode, WorkingClient, ReadSerialNumberOnly)
    End Function
End Class

''' <summary>A contractor catalogue shown to the configuration tool.</summary>
Public Class Catalog
    Public ReadOnly Property CatalogId As String
    Public ReadOnly Property Name As String
    Public ReadOnly Property SaleEnabled As Boolean

    Public Sub New(ByVal catalogId As String, ByVal name As String, ByVal saleEnabled As Boolean)
        Me.CatalogId = catalogId
        Me.Name = name
        Me.SaleEnabled = saleEnabled
    End Sub
End Class
