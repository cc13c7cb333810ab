Imports GBasic

Namespace GData

    ''' <summary>Hands out the one GGData of the process.</summary>
    Public Class GDGlobal
        ''' <summary>
        ''' The field is Shared, so every New GDGlobal().GD returns the same GGData. It is created
        ''' on the first read.
        ''' </summary>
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

    ''' <summary>The company data of the active season: GPath\DB\GData.mdb.</summary>
    Public Class GGData
        ''' <summary>
        ''' ConnectDB sets this to the path of the opened file.
        ''' </summary>
        Public Property DSN As String = ""
        Public Property CompanyCode As New GBString
        ''' <summary>
        ''' Init copies this from GBasic's GB before opening the database.
        ''' </summary>
        Public Property GSharedPath As String = ""
        ''' <summary>
        ''' ConnectDB fills this in place. On a reconnect, values are overwritten only when the
        ''' GDConfig row exists, so earlier values stay when the table is empty.
        ''' </summary>
        Public ReadOnly Property GDConfig As New GDConfig
        Public ReadOnly Property MainCurrency As New GCurrency

        ''' <summary>
        ''' This is Nothing before the first ConnectDB and after DisconnectDB. Every query method
        ''' here reads through it and expects it to be set.
        ''' </summary>
        Private _db As GMDBDAO

        ''' <summary>The open GData database.</summary>
        Public ReadOnly Property Database As GMDBDAO
            Get
                Return _db
            End Get
        End Property

        Public ReadOnly Property [Error] As GError
            Get
                ' Each read goes through a new GBGlobal to GB.Error, the same path Fail uses to
                ' record its errors.
                Return New GBGlobal().GB.Error
            End Get
        End Property

        ''' <summary>
        ''' This records the text with this class and the given method name, then always returns
        ''' False. Callers can therefore write Return Fail(...) in one line.
        ''' </summary>
        Friend Shared Function Fail(ByVal text As String, ByVal method As String) As Boolean
            Call New GBGlobal().GB.Error.InitWithString(text, GBasic.GDeclaration.EErrorLevel.ELError, "GGData", method, "", "", 0, "")
            Return False
        End Function

        ''' <summary>Opens GData.mdb of the active season.</summary>
        Public Function Init() As Boolean
            Dim gb As GGBasic = New GBGlobal().GB
            GSharedPath = gb.GSharedPath
            Return ConnectDB()
        End Function

        ''' <summary>Opens the active season's database and reads its configuration, main currency and single company.</summary>
        Public Function ConnectDB() As Boolean
            ' Any open database is closed first. Calling ConnectDB again, as InitSkibadgeDTA does,
            ' reopens the file and rereads the configuration.
            DisconnectDB()
            ' The path is GB.GPath joined with a backslash, so a GPath of "C:\G" gives
            ' "C:\G\DB\GData.mdb".
            DSN = New GBGlobal().GB.GPath & "\DB\GData.mdb"
            _db = New GMDBDAO
            If Not _db.Init(DSN, False) Then Return False
            Dim rs As DAO.Recordset = _db.Read("SELECT FrenchFiscalRule, StartDate, EndDate FROM GDConfig")
            ' Only a failed GDConfig read fails the connect. An empty GDConfig table still returns
            ' True.
            If rs Is Nothing Then Return False
            If Not rs.EOF Then
                GDConfig.FrenchFiscalRule = CBool(rs.Fields("FrenchFiscalRule").Value)
                GDConfig.StartDate.SQLToVB(rs.Fields("StartDate").Value)
                GDConfig.EndDate.SQLToVB(rs.Fields("EndDate").Value)
            End If
            rs = _db.Read("SELECT Code, CodeAlpha, SymbolFirst, WithBlank, CFormat FROM Currency WHERE Main=1")
            ' A missing main currency is not an error. MainCurrency then keeps whatever values it
            ' already had.
            If rs IsNot Nothing AndAlso Not rs.EOF Then
                MainCurrency.Code.SQLToVB(rs.Fields("Code").Value)
                MainCurrency.CodeAlpha.SQLToVB(rs.Fields("CodeAlpha").Value)
                MainCurrency.SymbolFirst.SQLToVB(rs.Fields("SymbolFirst").Value)
                MainCurrency.WithBlank.SQLToVB(rs.Fields("WithBlank").Value)
                MainCurrency.CFormat.SQLToVB(rs.Fields("CFormat").Value)
            End If
            rs = _db.Read("SELECT Code FROM Company")
            ' CompanyCode is set only when Company holds exactly one row. With zero or several
            ' companies it keeps its earlier value.
            If rs IsNot Nothing AndAlso rs.RecordCount = 1 Then CompanyCode.SQLToVB(rs.Fields("Code").Value)
            Return True
        End Function

        Public Sub DisconnectDB()
            If _db IsNot Nothing Then _db.Dispose()
            _db = Nothing
        End Sub

        ''' <summary>Gives a fresh machine database its company and central desk, then reads it again.</summary>
        Public Function InitSkibadgeDTA() As Boolean
            ' The inserts run only when Company is empty. AndAlso stops at the first failed
            ' insert, and the method returns False without reconnecting. The desk is company '1',
            ' code '01', type '0-CEN' with IsCentral 1, so FindCentral finds it and TypeCodeIs(0)
            ' is True. OR IGNORE keeps an existing EUR row.
            If NumberOfCompany = 0 AndAlso Not (_db.Execute("INSERT INTO Company (Code, Name) VALUES ('1','DTA')") AndAlso
                _db.Execute("INSERT INTO CashDesk (CompanyCode, Code, Label, CashDeskType_Code, IsCentral) VALUES ('1','01','Machine','0-CEN',1)") AndAlso
                _db.Execute("INSERT OR IGNORE INTO Currency VALUES ('EUR','EUR',1,0,1,'#,##0.00')")) Then Return False
            ' Reconnecting rereads the database, so the single new company becomes CompanyCode and
            ' the EUR row becomes MainCurrency.
            Return ConnectDB()
        End Function

        Public ReadOnly Property NumberOfCompany As Integer
            Get
                Dim rs As DAO.Recordset = _db.Read("SELECT Code FROM Company")
                ' A failed read also counts as 0 companies, so InitSkibadgeDTA would then attempt
                ' the inserts.
                Return If(rs Is Nothing, 0, rs.RecordCount)
            End Get
        End Property

        ''' <summary>Fills the given company in place.</summary>
        Public Function FindCompany(ByVal code As GBString, ByVal company As GCompany) As Boolean
            ' The caller's company object is filled in place. For an unknown code it is left
            ' untouched and an error is recorded.
            Dim rs As DAO.Recordset = _db.Read("SELECT Code, Name, WithDongle FROM Company WHERE Code=@p0", code.Value)
            If rs Is Nothing OrElse rs.EOF Then Return Fail("Unknown company " & code.Value, "FindCompany")
            company.Code.SQLToVB(rs.Fields("Code").Value)
            company.Name.SQLToVB(rs.Fields("Name").Value)
            company.WithDongle.SQLToVB(rs.Fields("WithDongle").Value)
            Return True
        End Function

        ''' <summary>The cash desk of this machine: [Local] CashDesk of the settings file.</summary>
        Public Function FindMyLocalCashDesk(ByVal companyCode As GBString, ByVal cashDesk As GCashDesk) As Boolean
            Dim settings As New GConfig
            Dim code As String = ""
            settings.Init(GGBasic.SettingsFile)
            ' ReadString's result alone decides here, and the result of settings.Init is not
            ' checked. A missing [Local] CashDesk entry returns False without recording an error
            ' in this method.
            If Not settings.ReadString("Local", "CashDesk", "", code, False) Then Return False
            Return FindCashDesk(companyCode, New GBString(code), cashDesk)
        End Function

        Public Function FindCashDesk(ByVal companyCode As GBString, ByVal code As GBString, ByRef desk As GCashDesk) As Boolean
            Dim rs As DAO.Recordset = _db.Read("SELECT * FROM CashDesk WHERE CompanyCode=@p0 AND Code=@p1", companyCode.Value, code.Value)
            If rs Is Nothing OrElse rs.EOF Then Return Fail("Unknown cash desk " & code.Value, "FindCashDesk")
            ' desk is ByRef. A Nothing argument gets a new GCashDesk, and an existing one is
            ' reloaded in place.
            If desk Is Nothing Then desk = New GCashDesk
            desk.Load(rs)
            Return True
        End Function

        ''' <summary>Authenticates the cashier and identifies this machine's cash desk.</summary>
        Public Function Connect(ByVal companyCode As GBString, ByVal userCode As GBString, ByVal password As GBString, ByVal checkPassword As Boolean, ByRef cashier As GCashier, ByRef cashDesk As GCashDesk) As Boolean
            If Not FindCashier(companyCode, userCode, cashier) Then Return False
            ' The password check is skipped when checkPassword is False. The ByRef cashier is
            ' already loaded even when the password turns out wrong.
            If checkPassword AndAlso Not cashier.ValidatePassword(password) Then Return False
            ' The cash desk comes from this machine's settings file, not from the cashier's
            ' record.
            Return FindMyLocalCashDesk(companyCode, cashDesk)
        End Function

        Public Function FindCashier(ByVal companyCode As GBString, ByVal cashierCode As GBString, ByRef cashier As GCashier) As Boolean
            Dim rs As DAO.Recordset = _db.Read("SELECT * FROM Cashier WHERE CompanyCode=@p0 AND Code=@p1", companyCode.Value, cashierCode.Value)
            If rs Is Nothing OrElse rs.EOF Then Return Fail("Unknown cashier " & cashierCode.Value, "FindCashier")
            If cashier Is Nothing Then cashier = New GCashier
            cashier.Load(rs)
            Return True
        End Function

        ''' <summary>Checks the old resetting password, then stores the new one.</summary>
        Public Function UpdateResettingPassword(ByVal oldPassword As GBString, ByVal newPassword As GBString) As Boolean
            If Not ControlResettingPassword(oldPassword) Then Return False
            ' The UPDATE has no WHERE clause, so the new password is written to every GDConfig
            ' row.
            Return _db.Execute("UPDATE GDConfig SET ResettingPassword=@p0", newPassword.Value)
        End Function

        Public Function ControlResettingPassword(ByVal password As GBString) As Boolean
            Dim rs As DAO.Recordset = _db.Read("SELECT ResettingPassword FROM GDConfig")
            If rs Is Nothing Then Return False
            ' An empty GDConfig table makes any password wrong, and Fail records the error.
            If Not rs.EOF AndAlso GBString.ConvertFromSQL(rs.Fields("ResettingPassword").Value) = password.Value Then Return True
            Return Fail("The resetting password is wrong.", "ControlResettingPassword")
        End Function

        ''' <summary>Clears the temporary inventory data of the desks' open shifts.</summary>
        Public Sub ResetTmpCashDeskOpen()
            ' The result of Execute is ignored, so a failed delete goes unnoticed by the caller.
            _db.Execute("DELETE FROM TmpCashDeskOpen")
        End Sub

        Private Shared ReadOnly DatabaseNames As New Dictionary(Of GBasic.GDeclaration.EDatabaseDescriptor, String) From {
            {GBasic.GDeclaration.EDatabaseDescriptor.GDTA_DB, "DTA exchange"}, {GBasic.GDeclaration.EDatabaseDescriptor.GSTOCK_DB, "Stock"},
            {GBasic.GDeclaration.EDatabaseDescriptor.GGCLIENT_DB, "Clients"}, {GBasic.GDeclaration.EDatabaseDescriptor.GSALE_DB, "Sale"},
            {GBasic.GDeclaration.EDatabaseDescriptor.GRENT_DB, "Rental"}, {GBasic.GDeclaration.EDatabaseDescriptor.GACCOUNT_DB, "Accounting"},
            {GBasic.GDeclaration.EDatabaseDescriptor.GINVOICING_DB, "Invoicing"}}

        ''' <summary>The display name of one of the company's databases.</summary>
        Public Function FindMsgDatabaseDescriptor(ByVal id As GBasic.GDeclaration.EDatabaseDescriptor) As String
            ' The Dictionary indexer throws KeyNotFoundException for a descriptor missing from the
            ' table, for example any value other than the seven listed.
            Return DatabaseNames(id)
        End Function

        ''' <summary>The company's cash desks that match a condition, by code.</summary>
        Friend Function FindCashDesks(ByVal condition As String, ByVal ParamArray values() As Object) As GCollectionGCashDesk
            Dim result As New GCollectionGCashDesk
            ' condition is pasted into the SQL text, and values bind to @p0, @p1 and so on in
            ' order. Rows come sorted by Code. A failed read or no match gives an empty
            ' collection, not Nothing.
            Dim rs As DAO.Recordset = _db.Read("SELECT * FROM CashDesk WHERE " & condition & " ORDER BY Code", values)
            While rs IsNot Nothing AndAlso Not rs.EOF
                Dim desk As New GCashDesk
                desk.Load(rs)
                result.Add(desk)
                rs.MoveNext()
            End While
            Return result
        End Function

        Public Function GetAllCashDesks(ByVal companyCode As GBString, ByRef desks As GCollectionGCashDesk) As Boolean
            ' This always returns True. The ByRef desks is replaced by a new collection, which may
            ' be empty.
            desks = FindCashDesks("CompanyCode=@p0", companyCode.Value)
            Return True
        End Function

        ''' <summary>Fills the given desk with the company's central desk.</summary>
        Public Function FindCentral(ByVal companyCode As GBString, ByVal cashDesk As GCashDesk) As Boolean
            ' If several desks are marked central, the first row read is taken.
            Dim rs As DAO.Recordset = _db.Read("SELECT * FROM CashDesk WHERE CompanyCode=@p0 AND IsCentral=1", companyCode.Value)
            If rs Is Nothing OrElse rs.EOF Then Return Fail("No central cash desk in company " & companyCode.Value, "FindCentral")
            cashDesk.Load(rs)
            Return True
        End Function

        ''' <summary>The tax rate in force on the date.</summary>
        Public Function FindTaxRate(ByVal taxCompanyCode As GBString, ByVal taxCode As GBString, ByVal at As GBDate, ByVal rate As GBDouble) As Boolean
            ' Rows are sorted newest start first among those starting on or before the date, so
            ' the first row is the rate in force. With rates starting at A and B, where A comes
            ' before B, a date between A and B gives A's rate and a date on or after B gives B's.
            Dim rs As DAO.Recordset = _db.Read("SELECT Rate FROM TaxRate WHERE CompanyCode=@p0 AND Code=@p1 AND date(StartDate)<=date(@p2) ORDER BY StartDate DESC", taxCompanyCode.Value, taxCode.Value, at.Value)
            If rs Is Nothing OrElse rs.EOF Then Return Fail("No tax rate " & taxCode.Value, "FindTaxRate")
            ' The rate goes into the caller's GBDouble in place.
            rate.Value = CDbl(rs.Fields("Rate").Value)
            Return True
        End Function
    End Class

    Public Class GCurrency
        Public Property Code As New GBString
        Public Property CodeAlpha As New GBString
        Public Property WithBlank As New GBBoolean
        Public Property SymbolFirst As New GBBoolean
        Public Property CFormat As New GBString

        ''' <summary>An amount in this currency's format, with its symbol before or after, spaced or not.</summary>
        Public Function FormatCurr(ByVal amount As Object) As String
            ' An empty CFormat falls back to "#,##0.00". Format uses the current culture's
            ' separators. For example, 1234.5 becomes "1,234.50" under an English culture. With
            ' CodeAlpha "EUR", SymbolFirst True and WithBlank True the result is "EUR 1,234.50".
            ' With both False it is "1,234.50EUR".
            Dim number As String = Format(CDbl(amount), If(CFormat.Value = "", "#,##0.00", CFormat.Value))
            Dim blank As String = If(WithBlank.Value, " ", "")
            Return If(SymbolFirst.Value, CodeAlpha.Value & blank & number, number & blank & CodeAlpha.Value)
        End Function
    End Class

    Public Class GCompany
        Public Property Code As New GBString
        Public Property Name As New GBString
        Public Property WithDongle As New GBBoolean

        ''' <summary>True when the company's licence grants that option.</summary>
        Public Function Allow(ByVal featureCode As String) As Boolean
            ' An option is granted when a CompanyOption row exists for this company and that code.
            Dim rs As DAO.Recordset = New GDGlobal().GD.Database.Read("SELECT OptionCode FROM CompanyOption WHERE CompanyCode=@p0 AND OptionCode=@p1", Code.Value, featureCode)
            Return rs IsNot Nothing AndAlso Not rs.EOF
        End Function
    End Class

    Public Class GCashier
        Public Property Code As New GBString
        Public Property CompanyCode As New GBString
        Public Property Password As New GBString
        Public Property Name As New GBString
        Public Property Surname As New GBString

        Private _isAdmin As Boolean
        ''' <summary>
        ''' This keeps the database password apart from the Password property, which holds what the
        ''' user typed. The stored value is not exposed.
        ''' </summary>
        Private _storedPassword As String = ""
        Private _loadedCode As String = ""

        ''' <summary>The loaded cashier has the administrator profile and the typed code and password are its own.</summary>
        Public ReadOnly Property IsAdmin As Boolean
            Get
                ' All three conditions must hold. If Code is changed after Load, or Password is
                ' never set to the stored value, the property gives False even for an admin row.
                Return _isAdmin AndAlso Code.Value = _loadedCode AndAlso Password.Value = _storedPassword
            End Get
        End Property

        Friend Sub Load(ByVal rs As DAO.Recordset)
            Code.SQLToVB(rs.Fields("Code").Value)
            CompanyCode.SQLToVB(rs.Fields("CompanyCode").Value)
            Name.SQLToVB(rs.Fields("Name").Value)
            Surname.SQLToVB(rs.Fields("Surname").Value)
            ' Load does not fill the Password property. Only the private copy receives the stored
            ' password.
            _storedPassword = GBString.ConvertFromSQL(rs.Fields("Password").Value)
            _isAdmin = CBool(rs.Fields("IsAdmin").Value)
            _loadedCode = Code.Value
        End Sub

        Public Function ValidatePassword(ByVal pwd As GBString) As Boolean
            ' A mismatch records a "Wrong password" error through GGData.Fail and returns False.
            If pwd.Value = _storedPassword Then Return True
            Return GGData.Fail("Wrong password for " & Code.Value, "ValidatePassword")
        End Function

        ''' <summary>True when the cashier holds that right.</summary>
        Public Function Allow(ByVal featureCode As String) As Boolean
            ' A right is granted when a CashierRight row exists for this company, this cashier and
            ' that right code.
            Dim rs As DAO.Recordset = New GDGlobal().GD.Database.Read("SELECT RightCode FROM CashierRight WHERE CompanyCode=@p0 AND CashierCode=@p1 AND RightCode=@p2", CompanyCode.Value, Code.Value, featureCode)
            Return rs IsNot Nothing AndAlso Not rs.EOF
        End Function
    End Class

    Public Class GCashDesk
        ''' <summary>
        ''' These numbers are compared by TypeCodeIs with the leading number of CashDeskType_Code.
        ''' </summary>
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

        Private _authorizations As Integer
        ''' <summary>
        ''' An empty MasterCode marks a main desk, so FindMaster returns False for it.
        ''' </summary>
        Private _masterCode As String = ""

        Friend Sub Load(ByVal rs As DAO.Recordset)
            Code.SQLToVB(rs.Fields("Code").Value)
            CompanyCode.SQLToVB(rs.Fields("CompanyCode").Value)
            Label.SQLToVB(rs.Fields("Label").Value)
            CashDeskType_Code.SQLToVB(rs.Fields("CashDeskType_Code").Value)
            lockKey.SQLToVB(rs.Fields("LockKey").Value)
            IsCentral = CBool(rs.Fields("IsCentral").Value)
            _authorizations = CInt(rs.Fields("Authorizations").Value)
            _masterCode = GBString.ConvertFromSQL(rs.Fields("MasterCode").Value)
            AutomatForceDeposit.SQLToVB(rs.Fields("AutomatForceDeposit").Value)
            AutomatCaskDeskModelCode.SQLToVB(rs.Fields("AutomatCaskDeskModelCode").Value)
        End Sub

        ''' <summary>True when the desk's type code ("0-CEN", "2-INT", …) has that number.</summary>
        Public Function TypeCodeIs(ByVal typeCode As Integer) As Boolean
            ' Val reads the leading number, so "0-CEN" gives 0 and "2-INT" gives 2. The empty
            ' check matters because Val("") is 0: without it, a desk with no type would match
            ' ETypeCode.EOffice.
            Return CashDeskType_Code.Value <> "" AndAlso Val(CashDeskType_Code.Value) = typeCode
        End Function

        ''' <summary>The desk's authorization bits (GData.EAuthorization).</summary>
        Public ReadOnly Property GetAuthorization As Integer
            Get
                Return _authorizations
            End Get
        End Property

        ''' <summary>Stores the machine settings of the desk.</summary>
        Public Function Update(ByVal commit As Boolean) As Boolean
            ' Only the three machine settings are written, keyed by CompanyCode and Code. The
            ' other columns keep their database values.
            Return New GDGlobal().GD.Database.Execute("UPDATE CashDesk SET AutomatForceDeposit=@p2, AutomatCaskDeskModelCode=@p3, LockKey=@p4 WHERE CompanyCode=@p0 AND Code=@p1", CompanyCode.Value, Code.Value, AutomatForceDeposit.Value, AutomatCaskDeskModelCode.Value, lockKey.Value)
        End Function

        ''' <summary>The desk this one sends its data to (CashDesk.MasterCode); False for a main desk.</summary>
        Public Function FindMaster(ByRef master As GCashDesk, ByVal direction As GDeclaration.ETransmissionDirection) As Boolean
            ' An empty MasterCode returns False without a query. An unknown master code makes
            ' FindCashDesk record an error.
            Return _masterCode <> "" AndAlso New GDGlobal().GD.FindCashDesk(CompanyCode, New GBString(_masterCode), master)
        End Function

        ''' <summary>The desks whose master is this one.</summary>
        Public Function FindSlaves(ByVal direction As GDeclaration.ETransmissionDirection, ByRef slaves As GCollectionGCashDesk) As Boolean
            ' Slaves are the desks of the same company whose MasterCode is this desk's Code. This
            ' always returns True, with an empty collection when there are none.
            slaves = New GDGlobal().GD.FindCashDesks("CompanyCode=@p0 AND MasterCode=@p1", CompanyCode.Value, Code.Value)
            Return True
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
                ' Indexing is 1-based, so Item(1) is _items(0). Index 0, or an index above Count,
                ' throws ArgumentOutOfRangeException.
                Return _items(index - 1)
            End Get
        End Property

        ''' <summary>
        ''' The enumerator is the non-generic one, so For Each yields Object elements in the order
        ''' the desks were added.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    ''' <summary>Enums named GData.GData.X by the callers.</summary>
    Public Class GData
        Public Enum EConfigStatus
            AdminError = 5
        End Enum

        <Flags>
        Public Enum EAuthorization
            ''' <summary>
            ''' These are bits of GCashDesk.GetAuthorization, tested as (desk.GetAuthorization And
            ''' EAuthorization.Intervention) &lt;&gt; 0.
            ''' </summary>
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

    ''' <summary>The site profile that a cash desk may belong to (CashDesk.SiteProfile).</summary>
    Public Class GSiteProfile
        Public Property Code As New GBString

        ''' <summary>The profile of this machine's cash desk; Nothing when it has none.</summary>
        Public Shared Function FindProfileOfCurrentCashDesk() As GSiteProfile
            Dim gd As GGData = New GDGlobal().GD
            Dim desk As New GCashDesk
            ' Nothing is returned both when this machine's desk cannot be found and when the desk
            ' has no profile.
            If Not gd.FindMyLocalCashDesk(gd.CompanyCode, desk) Then Return Nothing
            ' A second read is needed because GCashDesk.Load does not keep the SiteProfile column.
            Dim rs As DAO.Recordset = gd.Database.Read("SELECT SiteProfile FROM CashDesk WHERE CompanyCode=@p0 AND Code=@p1", desk.CompanyCode.Value, desk.Code.Value)
            ' An empty SiteProfile means no profile, so no GSiteProfile is made.
            If rs Is Nothing OrElse rs.EOF OrElse GBString.ConvertFromSQL(rs.Fields("SiteProfile").Value) = "" Then Return Nothing
            Dim profile As New GSiteProfile
            profile.Code.SQLToVB(rs.Fields("SiteProfile").Value)
            Return profile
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
