Imports GBasic
Imports GData

Namespace GAdmin

    ''' <summary>Hands out the one GGAdmin of the process.</summary>
    Public Class GAdminGlobal
        Private Shared _gadm As GGAdmin

        Public ReadOnly Property GADM As GGAdmin
            Get
                If _gadm Is Nothing Then _gadm = New GGAdmin
                Return _gadm
            End Get
        End Property
    End Class

    Public Class GDeclaration
        Public Enum GSeasonStatus
            SS_ACTIVE = 1
            SS_CURRENT = 2
            SS_CLOSED = 3
        End Enum

        <Flags>
        Public Enum EBackupContent
            TNone = 0
            ENothing = 0
            GDTA_DB = &H1
            GSTOCK_DB = &H2
            GGCLIENT_DB = &H4
            GSALE_DB = &H8
            GRENT_DB = &H10
            GACCOUNT_DB = &H20
            GINVOICING_DB = &H40
            EDBDataOnly = &H80
            Dta = &H100
        End Enum

        Public Enum EControlCashStateStatus
            NonStopped = 1
            NonTransmitted = 2
            NonAccounted = 3
            Conformable = 4
        End Enum
    End Class

    ''' <summary>The administrator's login and password: table ADMConfig of the admin database.</summary>
    Public Class GADMConfig
        Public Property Administrator As New GBString
        Public Property Password As New GBString

        Friend Function Load() As Boolean
            Dim rs As DAO.Recordset = New GAdminGlobal().GADM.Database.Read("SELECT Administrator, Password FROM ADMConfig")
            If rs Is Nothing Then Return False
            If Not rs.EOF Then
                Administrator.SQLToVB(rs.Fields("Administrator").Value)
                Password.SQLToVB(rs.Fields("Password").Value)
            End If
            Return True
        End Function

        Public Function Update() As Boolean
            Dim db As GMDBDAO = New GAdminGlobal().GADM.Database
            If Not db.Execute("DELETE FROM ADMConfig") Then Return False
            Return db.Execute("INSERT INTO ADMConfig (Administrator, Password) VALUES (@p0, @p1)", Administrator.Value, Password.Value)
        End Function
    End Class

    ''' <summary>The administration library: the admin database (seasons, configuration) and the tools.</summary>
    Public Class GGAdmin
        Public ReadOnly Property ADMConfig As New GADMConfig
        Public Property Cashier As GCashier
        Public Property CashDesk As GCashDesk
        Public Property IsCentral As Boolean
        Public ReadOnly Property ControlSale As New GControlSale

        Public ReadOnly Property [Error] As GError
            Get
                Return New GBGlobal().GB.Error
            End Get
        End Property

        Private _db As GMDBDAO

        ''' <summary>The admin database: GLocalPath\Admin\GAdmin.mdb.</summary>
        Public ReadOnly Property Database As GMDBDAO
            Get
                Return _db
            End Get
        End Property

        ''' <summary>Opens the admin database and reads the administrator's login.</summary>
        Public Function Init() As Boolean
            _db = New GMDBDAO
            If Not _db.Init(New GBGlobal().GB.GLocalPath & "\Admin\GAdmin.mdb", False) Then Return False
            Return ADMConfig.Load()
        End Function

        ''' <summary>The transmission library reads each desk's settings when it is used; nothing to open.</summary>
        Public Sub InitGT()
        End Sub

        ''' <summary>Points the accounting library at the company.</summary>
        Public Sub InitGA(ByVal companyCode As GBString)
            Call New GAccount.GAGlobal().GA.Init(companyCode.Value)
        End Sub

        ''' <summary>Points the invoicing library at the company.</summary>
        Public Sub InitGI(ByVal companyCode As GBString)
            Call New GInvoicing.GIGlobal().GI.Init(companyCode.Value)
        End Sub

        ''' <summary>Copies the active season's period into the company configuration.</summary>
        Public Sub UpdateActiveSeasonPeriod()
            Dim season As New GSeason
            If Not season.FindActive() Then Exit Sub
            Dim gd As GGData = New GDGlobal().GD
            gd.GDConfig.StartDate.Value = season.StartDate.Value
            gd.GDConfig.EndDate.Value = season.EndDate.Value
            gd.Database.Execute("UPDATE GDConfig SET StartDate=@p0, EndDate=@p1", season.StartDate.Value, season.EndDate.Value)
        End Sub

        Public Function ExecuteQueryWithResult(ByVal sql As String, ByRef rs As GMDBResultSet, ByRef rowCount As Integer) As Boolean
            Return _db.ExecuteQueryWithResult(sql, rs, rowCount)
        End Function

        ''' <summary>Closes this program's connections to the season databases.</summary>
        Public Sub DisconnectAll()
            Call New GDGlobal().GD.DisconnectDB()
            Call New GAccount.GAGlobal().GA.Disconnect()
        End Sub

        Public Sub ConnectAll()
            Call New GDGlobal().GD.ConnectDB()
        End Sub

        Private Shared Function Fail(ByVal text As String, ByVal method As String) As Boolean
            Call New GBGlobal().GB.Error.InitWithString(text, GBasic.GDeclaration.EErrorLevel.ELError, "GGAdmin", method, "", "", 0, "")
            Return False
        End Function

        ''' <summary>Writes folders into the settings file and reads them back into GB.</summary>
        Private Shared Function SaveSettings(ByVal ParamArray keyValues() As String) As Boolean
            Dim settings As New GConfig
            settings.Init(GGBasic.SettingsFile)
            For i As Integer = 0 To keyValues.Length - 1 Step 2
                If Not settings.WriteString("Path", keyValues(i), keyValues(i + 1)) Then Return False
            Next
            Return New GBGlobal().GB.Init(False)
        End Function

        ''' <summary>
        ''' Moves the working data (the active season's folder) to a new folder and points the
        ''' settings at it; the databases are closed for the move and opened again from there.
        ''' </summary>
        Public Function ChangeTarget(ByRef newGPath As String, ByVal userLoggedOn As Boolean) As Boolean
            Dim gb As GGBasic = New GBGlobal().GB
            Dim oldPath As String = gb.GPath
            If newGPath = "" OrElse IO.Path.GetFullPath(newGPath).StartsWith(IO.Path.GetFullPath(oldPath) & IO.Path.DirectorySeparatorChar) Then Return Fail("The working data cannot move into " & newGPath, "ChangeTarget")
            DisconnectAll()
            Try
                My.Computer.FileSystem.CopyDirectory(oldPath, newGPath, True)
            Catch ex As Exception
                ConnectAll()
                Return Fail(ex.Message, "ChangeTarget")
            End Try
            Dim moved As Boolean = SaveSettings("GPath", newGPath, "GCurrentPath", If(String.Equals(gb.GCurrentPath, oldPath, StringComparison.OrdinalIgnoreCase), newGPath, gb.GCurrentPath))
            ConnectAll()
            If Not moved Then Return False
            IO.Directory.Delete(oldPath, True)
            Dim season As New GSeason
            If season.FindActive() AndAlso String.Equals(IO.Path.GetFileName(newGPath), season.Code.Value, StringComparison.OrdinalIgnoreCase) Then
                season.path.Value = IO.Path.GetDirectoryName(newGPath)
                Return season.Update()
            End If
            Return True
        End Function

        ''' <summary>Makes newPath the shared folder, creating it when missing.</summary>
        Public Function ChangeGSharedTarget(ByVal newPath As String) As Boolean
            Try
                IO.Directory.CreateDirectory(newPath)
            Catch ex As Exception
                Return Fail(ex.Message, "ChangeGSharedTarget")
            End Try
            If Not SaveSettings("GSharedPath", newPath) Then Return False
            Call New GDGlobal().GD.Init()
            Return True
        End Function

        Public Function UnLockAccount() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function UnLockCashState(ByVal companyCode As GBString, ByVal fromDate As GBDate) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function CheckSCashState(ByVal companyCode As GBString, ByVal cashState As GConfig) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Sub ShowDBCreate()
            Throw New NotImplementedException()
        End Sub

        Public Sub ShowDBTransfert()
            Throw New NotImplementedException()
        End Sub

        Public Sub ShowCSAnalyserList(ByVal companyCode As GBString)
            Throw New NotImplementedException()
        End Sub

        Public Sub ShowAccountAnalyser(ByVal companyCode As GBString)
            Throw New NotImplementedException()
        End Sub

        Public Sub ShowToolsEncryption()
            Throw New NotImplementedException()
        End Sub

        Public Sub ShowDBConfig(ByVal id As GBasic.GDeclaration.EDatabaseDescriptor, ByVal companyCode As GBString, ByVal configurator As IDatabaseConfigurator, ByVal createMode As GBasic.GDeclaration.EDBCreateMode, ByVal allowChangeAccessLocation As Boolean, ByVal label As String, ByVal backupLocation As GBString)
            Throw New NotImplementedException()
        End Sub
    End Class

    ''' <summary>The control-sale database: one CCashState row per shift with its control state.</summary>
    Public Class GControlSale
        Public Property strPathControlSale As String = ""

        Public Function ConnectGControlSale() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Sub DisconnectGControlSale()
            Throw New NotImplementedException()
        End Sub

        Public Function InitControlSale(ByVal companyCode As GBString, ByVal cashDeskCode As GBString, ByVal reset As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function SendControlSale(ByVal companyCode As GBString, ByVal cashDeskCode As GBString) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function ReceiveControlSale(ByVal companyCode As GBString) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function UpdateWithSharedDb(ByVal companyCode As GBString, ByVal cashDeskCode As GBString) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    ''' <summary>One row of the control-sale table.</summary>
    Public Class GCCashState
        Public Property CompanyCode As New GBString
        Public Property InternalRef As New GBString
        Public Property UserCode As New GBString
        Public Property CashDeskCode As New GBString
        Public Property CashDeskModelCode As New GBString
        Public Property CreationDate As Date
        Public Property AccountingDate As Date
        Public Property PositionNumber As Integer
        Public Property NumFirstTicket As Integer
        Public Property NumLastTicket As Integer
        Public Property Status As Integer
        Public Property TurnOver As Double
        Public Property ControlState As Integer
        Public Property IsAjusted As Boolean
        Public Property Comment As String = ""
    End Class

    ''' <summary>The admin log: GLocalPath\Admin\GUIAdmin.log.</summary>
    Public Class LogFile
        Public Shared ReadOnly Property FileName As String
            Get
                Return New GBGlobal().GB.GLocalPath & "\Admin\GUIAdmin.log"
            End Get
        End Property

        Private Shared Sub Write(ByVal text As String)
            Try
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(FileName))
                IO.File.AppendAllText(FileName, Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & text & vbCrLf)
            Catch ex As IO.IOException
            End Try
        End Sub

        Public Shared Sub LogSection(ByVal text As String)
            Write("==== " & text)
        End Sub

        Public Shared Sub LogChapter(ByVal text As String)
            Write("-- " & text)
        End Sub

        Public Shared Sub LogStatus(ByVal level As GBasicCS.TraceLevel, ByVal text As String, ByVal ok As Boolean)
            Write(If(ok, "OK     ", level.ToString().ToUpperInvariant() & " ") & text)
        End Sub

        Public Shared Sub Log(ByVal level As GBasicCS.TraceLevel, ByVal format As String, ByVal ParamArray args() As Object)
            Write(level.ToString() & " " & If(args.Length = 0, format, String.Format(format, args)))
        End Sub
    End Class

    Public Class GMCompactDB
        Public Function Compact(ByVal companyCode As String) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GMReset
        Public Function InitSale(ByVal companyCode As String, ByVal cashDeskCode As String) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function ResetRentals() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function ResetAllClients() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function ResetSalesClients() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function ResetSale(ByVal companyCode As String, ByVal cashDeskCode As String) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
