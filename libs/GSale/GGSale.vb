Imports GBasic

Namespace GSale

    ''' <summary>Hands out the one GGSale of the process.</summary>
    Public Class GSLGlobal
        Private Shared _gsl As GGSale

        Public ReadOnly Property GSL As GGSale
            Get
                If _gsl Is Nothing Then _gsl = New GGSale
                Return _gsl
            End Get
        End Property
    End Class

    Public Class GDeclaration
        ''' <summary>Bit flags of a shift's status.</summary>
        <Flags>
        Public Enum ECashStateStatus
            SCSClosed = 0
            SCSOpen = &H1
            SCSPictureMade = &H2
            SCSTransmitted = &H4
            OnAccount = &H8
        End Enum
    End Class

    ''' <summary>The sale library: one shift (cash state) at a time, each shift one database file.</summary>
    Public Class GGSale
        Implements IDatabaseConfigurator

        Public Property SCashState As GSCashState

        Public ReadOnly Property [Error] As GError
            Get
                Return New GBGlobal().GB.Error
            End Get
        End Property

        Public Function GetDSN(ByVal companyCode As String) As GDsn Implements IDatabaseConfigurator.GetDSN
            Throw New NotImplementedException()
        End Function

        Public Sub CalculateTurnOver(ByVal currency As Object, ByVal filter As Object, ByRef turnover As Double, ByRef turnover2 As Double, ByVal flag As Boolean)
            Throw New NotImplementedException()
        End Sub

        Public Function LoadCashStates(ByVal companyCode As GBString, ByVal pendingOnly As Boolean) As GCollectionGSCashState
            Throw New NotImplementedException()
        End Function

        Public Function ConnectSCashState(ByVal shift As GSCashState, ByVal accountingDate As GBDate) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Sub DisconnectSCashState()
            Throw New NotImplementedException()
        End Sub

        Public Function GetSCashStateFromFile(ByVal fileName As String) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function StopCashDesk(ByVal creationDate As GBDate, ByVal flag As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function FindSOperationTransaction(ByVal transactionCode As Integer, ByVal sope As GSOperation) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    ''' <summary>One shift: the SCashState row of its database.</summary>
    Public Class GSCashState
        Public Property CompanyCode As New GBString
        Public Property InternalRef As New GBString
        Public Property UserCode As New GBString
        Public Property CashDeskCode As New GBString
        Public Property CashDeskModelCode As New GBString
        Public Property PositionNumber As Integer
        Public Property NumFirstTicket As Integer
        Public Property NumLastTicket As Integer
        Public Property AccountingDate As New GBDate
        Public Property CreationDate As New GBDate
        Public Property Status As GDeclaration.ECashStateStatus
        Public Property Signature As String = ""

        Public Function Update(ByVal commit As Boolean, ByVal flag As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function GetFileName() As String
            Throw New NotImplementedException()
        End Function

        Public Function FindFirstPaymentOperationFromTransaction(ByVal transactionCode As Integer, ByVal sope As GSOperation) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GCollectionGSCashState
        Inherits List(Of GSCashState)
    End Class

    Public Class GSOperation
        Public Property TransactionCode As Integer
        Public Property CompanyCode As New GBString
        Public Property ContractCustomerCode As New GBString
        Public Property Amount As New GBDouble

        Public Sub FindAllSPaymentMoreInfos(ByVal list As List(Of GSPaymentMoreInfo), ByVal code As GBString)
            Throw New NotImplementedException()
        End Sub
    End Class

    Public Class GSPaymentMoreInfo
        Public Property Info As New GBString
    End Class

End Namespace
