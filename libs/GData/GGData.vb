Imports GBasic

Namespace GData

    ''' <summary>Hands out the one GGData of the process.</summary>
    Public Class GDGlobal
        Private Shared _gd As GGData

        Public ReadOnly Property GD As GGData
            Get
                If _gd Is Nothing Then _gd = New GGData
                Return _gd
            End Get
        End Property
    End Class

    Public Class GDConfig
        Public Property FrenchFiscalRule As Boolean
        Public Property StartDate As New GBDate
        Public Property EndDate As New GBDate
    End Class

    ''' <summary>The company data of the active season: GData.mdb under GPath\DB.</summary>
    Public Class GGData
        Public Property DSN As String = ""
        Public Property CompanyCode As New GBString
        Public Property GSharedPath As String = ""
        Public ReadOnly Property GDConfig As New GDConfig
        Public ReadOnly Property MainCurrency As New GCurrency

        Public ReadOnly Property [Error] As GError
            Get
                Return New GBGlobal().GB.Error
            End Get
        End Property

        Public Function Init() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function ConnectDB() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Sub DisconnectDB()
            Throw New NotImplementedException()
        End Sub

        Public Function InitSkibadgeDTA() As Boolean
            Throw New NotImplementedException()
        End Function

        Public ReadOnly Property NumberOfCompany As Integer
            Get
                Throw New NotImplementedException()
            End Get
        End Property

        Public Function FindCompany(ByVal code As GBString, ByVal company As GCompany) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function FindMyLocalCashDesk(ByVal companyCode As GBString, ByVal cashDesk As GCashDesk) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function Connect(ByVal companyCode As GBString, ByVal userCode As GBString, ByVal password As GBString, ByVal checkPassword As Boolean, ByRef cashier As GCashier, ByRef cashDesk As GCashDesk) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function FindCashier(ByVal companyCode As GBString, ByVal cashierCode As GBString, ByRef cashier As GCashier) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function UpdateResettingPassword(ByVal oldPassword As GBString, ByVal newPassword As GBString) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function ControlResettingPassword(ByVal password As GBString) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Sub ResetTmpCashDeskOpen()
            Throw New NotImplementedException()
        End Sub

        Public Function FindMsgDatabaseDescriptor(ByVal id As GBasic.GDeclaration.EDatabaseDescriptor) As String
            Throw New NotImplementedException()
        End Function

        Public Function GetAllCashDesks(ByVal companyCode As GBString, ByRef desks As GCollectionGCashDesk) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function FindCashDesk(ByVal companyCode As GBString, ByVal code As GBString, ByRef desk As GCashDesk) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function FindCentral(ByVal companyCode As GBString, ByVal cashDesk As GCashDesk) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function FindTaxRate(ByVal taxCompanyCode As GBString, ByVal taxCode As GBString, ByVal at As GBDate, ByVal rate As GBDouble) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GCurrency
        Public Property Code As New GBString
        Public Property CodeAlpha As New GBString
        Public Property WithBlank As New GBBoolean
        Public Property SymbolFirst As New GBBoolean
        Public Property CFormat As New GBString

        Public Function FormatCurr(ByVal amount As Object) As String
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GCompany
        Public Property Code As New GBString
        Public Property Name As New GBString
        Public Property WithDongle As New GBBoolean

        Public Function Allow(ByVal featureCode As String) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GCashier
        Public Property Code As New GBString
        Public Property CompanyCode As New GBString
        Public Property Password As New GBString
        Public Property Name As New GBString
        Public Property Surname As New GBString

        Public ReadOnly Property IsAdmin As Boolean
            Get
                Throw New NotImplementedException()
            End Get
        End Property

        Public Function ValidatePassword(ByVal pwd As GBString) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function Allow(ByVal featureCode As String) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GCashDesk
        Public Enum ETypeCode
            EOffice = 0
            ERemoteTester = 6
        End Enum

        Public Property Code As New GBString
        Public Property CompanyCode As New GBString
        Public Property Label As New GBString
        Public Property CashDeskType_Code As New GBString
        Public Property lockKey As New GBString
        Public Property IsCentral As Boolean
        Public Property AutomatForceDeposit As New GBBoolean
        Public Property AutomatCaskDeskModelCode As New GBString

        Public Function TypeCodeIs(ByVal typeCode As Integer) As Boolean
            Throw New NotImplementedException()
        End Function

        Public ReadOnly Property GetAuthorization As Integer
            Get
                Throw New NotImplementedException()
            End Get
        End Property

        Public Function Update(ByVal commit As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function FindMaster(ByRef master As GCashDesk, ByVal direction As GDeclaration.ETransmissionDirection) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function FindSlaves(ByVal direction As GDeclaration.ETransmissionDirection, ByRef slaves As GCollectionGCashDesk) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    ''' <summary>Cash desks, 1-based.</summary>
    Public Class GCollectionGCashDesk
        Implements IEnumerable

        Private ReadOnly _items As New List(Of GCashDesk)

        Public Sub Add(ByVal desk As GCashDesk)
            _items.Add(desk)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As GCashDesk
            Get
                Return _items(index - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    ''' <summary>Enums named GData.GData.X by the callers.</summary>
    Public Class GData
        Public Enum EConfigStatus
            AdminError = 4
        End Enum

        <Flags>
        Public Enum EAuthorization
            Intervention = &H1
        End Enum
    End Class

    Public Class GDeclaration
        Public Enum ECashDeskType
            CentralServer = 0
            Billetterie = 1
            Prevente = 2
            Unfiscal = 3
        End Enum

        Public Enum ETransmissionDirection
            TDIn = 0
            TDOut = 1
        End Enum

        Public Enum EPFType
            EPFT1 = 1
        End Enum

        Public Enum ELinkTicketType
            ELTT_Mandatory = 0
            ELTT_Optional = 1
            ELTT_Suggested = 2
        End Enum

        Public Enum EMoreInfoType
            EMIT_Text = 0
            EMIT_Photo = 1
        End Enum

        Public Enum ESaleValidityRule
            ESVR_SaleDate = 0
            ESVR_StartValidityDate = 1
            ESVR_EndValidityDate = 2
        End Enum

        Public Enum ETicketPriceMode
            ETPM_Manual = 0
            ETPM_Automatic = 1
        End Enum

        Public Enum ELanguage
            French = 0
            English = 1
            German = 2
            Italian = 3
        End Enum
    End Class

    ''' <summary>The same enums under the other container name that callers use.</summary>
    Public Class GDataDeclaration
        Inherits GDeclaration
    End Class

    Public Class GSiteProfile
        Public Shared Function FindProfileOfCurrentCashDesk() As GSiteProfile
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GValidationJournal
        Public Enum ERowType
            EValidationJournal = 1
        End Enum

        Public Enum ETypeValidation
            EDailySeasonValidation = 1
        End Enum
    End Class

End Namespace

Namespace GData.GDataDictionary
    Public Class GDataDictionary
    End Class
End Namespace
