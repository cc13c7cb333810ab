Imports GBasic
Imports GData

Namespace GAdmin

    ''' <summary>Hands out the one GGAdmin of the process.</summary>
    Public Class GAdminGlobal
        ''' <summary>
        ''' Shared, so every new GAdminGlobal returns the same GGAdmin, created on the first read of
        ''' GADM.
        ''' </summary>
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

        ''' <summary>
        ''' Values are bits and combine with Or: GDTA_DB Or GSALE_DB is &amp;H9, and a test such as
        ''' (content And GSALE_DB) &lt;&gt; 0 picks one out.
        ''' </summary>
        <Flags>
        Public Enum EBackupContent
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

        ''' <summary>
        ''' ControlStateOf of GControlSale maps a shift's status bits onto these values.
        ''' </summary>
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
            ' Reads through the shared GGAdmin's database, so GGAdmin.Init must have opened it;
            ' Init calls this right after opening.
            Dim rs As DAO.Recordset = New GAdminGlobal().GADM.Database.Read("SELECT Administrator, Password FROM ADMConfig")
            If rs Is Nothing Then Return False
            ' An empty table still returns True and leaves both fields as they were; False comes
            ' only from a failed query.
            If Not rs.EOF Then
                Administrator.SQLToVB(rs.Fields("Administrator").Value)
                Password.SQLToVB(rs.Fields("Password").Value)
            End If
            Return True
        End Function

        Public Function Update() As Boolean
            Dim db As GMDBDAO = New GAdminGlobal().GADM.Database
            ' The INSERT runs only after the DELETE succeeded, so the table ends with one row; if
            ' the INSERT fails, the table is left empty.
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
                ' Nothing until Init has run.
                Return _db
            End Get
        End Property

        ''' <summary>Opens the admin database and reads the administrator's login.</summary>
        Public Function Init() As Boolean
            _db = New GMDBDAO
            ' A failed open returns False before the login is read, leaving both fields empty.
            If Not _db.Init(New GBGlobal().GB.GLocalPath & "\Admin\GAdmin.mdb", False) Then Return False
            Return ADMConfig.Load()
        End Function

        ''' <summary>The transmission library reads each desk's settings when it is used; nothing to open.</summary>
        Public Sub InitGT()
        End Sub

        ''' <summary>Points the accounting library at the company.</summary>
        Public Sub InitGA(ByVal companyCode As GBString)
            ' Call lets the method run on the result of the New expression; this shared GGAccount
            ' is the one that UnLockCashState and DisconnectAll use.
            Call New GAccount.GAGlobal().GA.Init(companyCode.Value)
        End Sub

        ''' <summary>Points the invoicing library at the company.</summary>
        Public Sub InitGI(ByVal companyCode As GBString)
            Call New GInvoicing.GIGlobal().GI.Init(companyCode.Value)
        End Sub

        ''' <summary>Copies the active season's period into the company configuration.</summary>
        Public Sub UpdateActiveSeasonPeriod()
            Dim season As New GSeason
            ' Without an active season, nothing changes.
            If Not season.FindActive() Then Exit Sub
            Dim gd As GGData = New GDGlobal().GD
            ' The in-memory configuration and the table are both updated, so readers of GDConfig
            ' see the new period at once. The UPDATE has no WHERE and sets every row.
            gd.GDConfig.StartDate.Value = season.StartDate.Value
            gd.GDConfig.EndDate.Value = season.EndDate.Value
            gd.Database.Execute("UPDATE GDConfig SET StartDate=@p0, EndDate=@p1", season.StartDate.Value, season.EndDate.Value)
        End Sub

        Public Function ExecuteQueryWithResult(ByVal sql As String, ByRef rs As GMDBResultSet, ByRef rowCount As Integer) As Boolean
            Return _db.ExecuteQueryWithResult(sql, rs, rowCount)
        End Function

        ''' <summary>Closes this program's connections to the season databases.</summary>
        Public Sub DisconnectAll()
            ' Only the data and accounting connections are closed; the admin database stays open.
            Call New GDGlobal().GD.DisconnectDB()
            Call New GAccount.GAGlobal().GA.Disconnect()
        End Sub

        Public Sub ConnectAll()
            ' Only the data library reconnects here; the accounting database reopens by itself on
            ' its next use through GGAccount.Database.
            Call New GDGlobal().GD.ConnectDB()
        End Sub

        Private Shared Function Fail(ByVal text As String, ByVal method As String) As Boolean
            ' Records the error in GB.Error and returns False, so callers can write Return
            ' Fail(...).
            Call New GBGlobal().GB.Error.InitWithString(text, GBasic.GDeclaration.EErrorLevel.ELError, "GGAdmin", method, "", "", 0, "")
            Return False
        End Function

        ''' <summary>Writes folders into the settings file and reads them back into GB.</summary>
        Private Shared Function SaveSettings(ByVal ParamArray keyValues() As String) As Boolean
            Dim settings As New GConfig
            settings.Init(GGBasic.SettingsFile)
            ' keyValues holds pairs, key then value, so ("GSharedPath", "D:\S") writes one entry
            ' in section Path. The first failed write returns False and leaves earlier writes in
            ' place.
            For i As Integer = 0 To keyValues.Length - 1 Step 2
                If Not settings.WriteString("Path", keyValues(i), keyValues(i + 1)) Then Return False
            Next
            ' GB reads the settings file again, so its paths follow what was just written.
            Return New GBGlobal().GB.Init(False)
        End Function

        ''' <summary>
        ''' Moves the working data (the active season's folder) to a new folder and points the
        ''' settings at it; the databases are closed for the move and opened again from there.
        ''' </summary>
        Public Function ChangeTarget(ByRef newGPath As String, ByVal userLoggedOn As Boolean) As Boolean
            Dim gb As GGBasic = New GBGlobal().GB
            Dim oldPath As String = gb.GPath
            ' Empty targets and any folder inside the current one are refused, since the copy
            ' would go into itself. The separator is appended before comparing, so with C:\G\W1 as
            ' the current folder, C:\G\W1\x is refused but C:\G\W10 is allowed.
            If newGPath = "" OrElse IO.Path.GetFullPath(newGPath).StartsWith(IO.Path.GetFullPath(oldPath) & IO.Path.DirectorySeparatorChar) Then Return Fail("The working data cannot move into " & newGPath, "ChangeTarget")
            ' The connections are closed first, so no open database holds its files during the
            ' copy and the later delete.
            DisconnectAll()
            Try
                ' Files that already exist in the target are overwritten.
                My.Computer.FileSystem.CopyDirectory(oldPath, newGPath, True)
            Catch ex As Exception
                ' After a failed copy the settings are untouched, so reconnecting opens the old
                ' location again.
                ConnectAll()
                Return Fail(ex.Message, "ChangeTarget")
            End Try
            ' GCurrentPath moves along only when it was the old path, compared without case; any
            ' other value is kept.
            Dim moved As Boolean = SaveSettings("GPath", newGPath, "GCurrentPath", If(String.Equals(gb.GCurrentPath, oldPath, StringComparison.OrdinalIgnoreCase), newGPath, gb.GCurrentPath))
            ' Reconnects after the settings were saved, so the connections open from wherever the
            ' settings now point; after a failed save, that is still the old folder.
            ConnectAll()
            ' After a failed save, the old folder stays and the copy is left in the new one.
            If Not moved Then Return False
            ' The old folder is deleted only once the settings name the new one.
            IO.Directory.Delete(oldPath, True)
            Dim season As New GSeason
            ' When the new folder's name is the active season's code, the season's path becomes
            ' its parent: moving to D:\Data\W1 for season W1 stores D:\Data. Otherwise the season
            ' isn't changed.
            If season.FindActive() AndAlso String.Equals(IO.Path.GetFileName(newGPath), season.Code.Value, StringComparison.OrdinalIgnoreCase) Then
                season.path.Value = IO.Path.GetDirectoryName(newGPath)
                Return season.Update()
            End If
            Return True
        End Function

        ''' <summary>Makes newPath the shared folder, creating it when missing.</summary>
        Public Function ChangeGSharedTarget(ByVal newPath As String) As Boolean
            Try
                ' Nothing happens when the folder already exists.
                IO.Directory.CreateDirectory(newPath)
            Catch ex As Exception
                Return Fail(ex.Message, "ChangeGSharedTarget")
            End Try
            If Not SaveSettings("GSharedPath", newPath) Then Return False
            ' The data library is initialised again, so it picks up the new shared path.
            Call New GDGlobal().GD.Init()
            Return True
        End Function

        ''' <summary>Clears the accounting lock that an interrupted accounting leaves behind.</summary>
        Public Function UnLockAccount() As Boolean
            ' All rows of AccountLock are deleted, whichever company they belong to.
            Return GMDBDAO.ExecuteIn("GAccount", "DELETE FROM AccountLock")
        End Function

        ''' <summary>
        ''' Unlocks the company's sale from a date on: its accounting of the shifts from that date is
        ''' removed and their control records lose the OnAccount bit, so they are accounted again.
        ''' </summary>
        Public Function UnLockCashState(ByVal companyCode As GBString, ByVal fromDate As GBDate) As Boolean
            Dim account As GMDBDAO = New GAccount.GAGlobal().GA.Database
            ' The accounting rows are deleted first; if clearing the control bits below fails
            ' afterwards, they stay deleted. date() compares days only, so shifts of fromDate
            ' itself are included.
            If account.Base Is Nothing OrElse Not account.Execute("DELETE FROM CashState WHERE CompanyCode=@p0 AND date(AccountingDate)>=date(@p1)", companyCode.Value, fromDate.Value) Then Return False
            Using records As New GMDBDAO
                ' Status & ~OnAccount clears just that bit. A status of OnAccount Or
                ' SCSTransmitted becomes SCSTransmitted, which ControlStateOf reads as
                ' NonAccounted, so the shift comes up again for accounting.
                Return records.Init(New GBGlobal().GB.GPath & "\DB\GGUISale.mdb", False) AndAlso records.Execute("UPDATE SCashStateControl SET Status=Status & ~@p2 WHERE CompanyCode=@p0 AND date(AccountingDate)>=date(@p1)", companyCode.Value, fromDate.Value, CInt(GSale.GDeclaration.ECashStateStatus.OnAccount))
            End Using
        End Function

        ''' <summary>Checks a supervision file of this desk: its accounting date must lie in the season.</summary>
        Public Function CheckSCashState(ByVal companyCode As GBString, ByVal cashState As GConfig) As Boolean
            Dim accountingDate As Date
            ' A missing or unreadable date returns False without recording an error.
            If Not cashState.ReadDate("General", "AccountingDate", accountingDate) Then Return False
            Dim period As GDConfig = New GDGlobal().GD.GDConfig
            ' Both ends are inclusive and times are ignored, so a shift accounted late on the
            ' season's last day is inside.
            If accountingDate.Date >= period.StartDate.Value.Date AndAlso accountingDate.Date <= period.EndDate.Value.Date Then Return True
            Return Fail("The accounting date " & accountingDate.ToShortDateString() & " of " & cashState.FileName & " is outside the season.", "CheckSCashState")
        End Function

        ''' <summary>Creates the databases of the active season that don't exist yet, from the shipped schema, and says which.</summary>
        Public Sub ShowDBCreate()
            Dim created As New List(Of String)
            ' Each missing database is created in DB_CREATION mode and existing ones are left
            ' alone, so running this again creates nothing more.
            For Each name As String In DatabaseFiles.Values
                If IO.File.Exists(GMDBDAO.SeasonFile(name)) Then Continue For
                ' The first failure shows the error and stops; databases created before it stay.
                If Not CreateDatabase(name, GBasic.GDeclaration.EDBCreateMode.DB_CREATION) Then
                    GUI.GErrorMessage.Display([Error], True)
                    Exit Sub
                End If
                created.Add(name)
            Next
            MsgBox(If(created.Count = 0, "All the databases exist.", "Created: " & String.Join(", ", created)), MsgBoxStyle.Information)
        End Sub

        ''' <summary>Copies the rows of a database the user picks into the season's database of the same name.</summary>
        Public Sub ShowDBTransfert()
            Dim source As String
            Using pick As New OpenFileDialog With {.Title = "Database to transfer", .Filter = "Databases (*.mdb)|*.mdb"}
                If pick.ShowDialog() <> DialogResult.OK Then Exit Sub
                source = pick.FileName
            End Using
            ' TransferDatabase picks the target by the chosen file's name: choosing X\GSale.mdb
            ' replaces the rows of the season's GSale database.
            If TransferDatabase(source) Then
                MsgBox("Transferred: " & IO.Path.GetFileName(source), MsgBoxStyle.Information)
            Else
                GUI.GErrorMessage.Display([Error], True)
            End If
        End Sub

        ''' <summary>Replaces the rows of each table of the season's database by those of the same table in source.</summary>
        Public Shared Function TransferDatabase(ByVal source As String) As Boolean
            Using db As New GMDBDAO
                ' The source file is attached under the name source, so both databases can be
                ' named in one statement.
                If Not db.Init(GMDBDAO.SeasonFile(IO.Path.GetFileNameWithoutExtension(source)), False) OrElse Not db.Execute("ATTACH DATABASE @p0 AS source", source) Then Return False
                Dim tables As New List(Of String)
                ' Only tables that exist in both files are copied; a table present on one side
                ' only is left alone.
                Dim rs As DAO.Recordset = db.Read("SELECT name FROM source.sqlite_master WHERE type='table' AND name IN (SELECT name FROM main.sqlite_master WHERE type='table')")
                Do While rs IsNot Nothing AndAlso Not rs.EOF
                    tables.Add(CStr(rs.Fields("name").Value))
                    rs.MoveNext()
                Loop
                For Each table As String In tables
                    ' Each table is emptied and refilled with SELECT *, so its columns must match
                    ' the source's in number and order. There is no transaction: a failure stops
                    ' the loop, and the tables before it stay replaced.
                    If Not db.Execute("DELETE FROM main.[" & table & "]") OrElse Not db.Execute("INSERT INTO main.[" & table & "] SELECT * FROM source.[" & table & "]") Then Return False
                Next
                ' If the table list couldn't be read, no table was touched and False is returned.
                Return rs IsNot Nothing
            End Using
        End Function

        ''' <summary>Lists the company's shifts with their date, state and turnover.</summary>
        Public Sub ShowCSAnalyserList(ByVal companyCode As GBString)
            Using db As New GMDBDAO
                ' When the database can't be opened, nothing is shown.
                If db.Init(GMDBDAO.SeasonFile("GGUISale"), False) Then ShowRows("Cash-state analyser", db.Read("SELECT AccountingDate, CashDeskCode, InternalRef, Status, TurnOver FROM SCashStateControl WHERE CompanyCode=@p0 ORDER BY AccountingDate, InternalRef", companyCode.Value), "TurnOver")
            End Using
        End Sub

        ''' <summary>Lists the company's accounted shifts (CashState) with their total.</summary>
        Public Sub ShowAccountAnalyser(ByVal companyCode As GBString)
            Using db As New GMDBDAO
                If db.Init(GMDBDAO.SeasonFile("GAccount"), False) Then ShowRows("Account analyser", db.Read("SELECT AccountingDate, CashDeskCode, InternalRef, TurnOver FROM CashState WHERE CompanyCode=@p0 ORDER BY AccountingDate, InternalRef", companyCode.Value), "TurnOver")
            End Using
        End Sub

        ''' <summary>Adds the button that closes the dialog, also on Escape.</summary>
        Private Shared Sub AddCloseButton(ByVal f As Form, ByVal buttons As FlowLayoutPanel)
            Dim close As New Button With {.Text = "Close", .AutoSize = True, .DialogResult = DialogResult.Cancel}
            buttons.Controls.Add(close)
            ' As the CancelButton, it also closes the form on Escape.
            f.CancelButton = close
        End Sub

        ''' <summary>Shows the rows of rs in a list, with a last row of the total of the column totalField.</summary>
        Private Sub ShowRows(ByVal title As String, ByVal rs As DAO.Recordset, ByVal totalField As String)
            If rs Is Nothing Then
                ' A Nothing recordset means the read failed; the error held in GB is shown instead
                ' of a list.
                GUI.GErrorMessage.Display([Error], True)
                Exit Sub
            End If
            Using f As New Form With {.Text = title, .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Size(640, 360)}
                Dim list As New ListView With {.View = View.Details, .FullRowSelect = True, .Dock = DockStyle.Fill}
                Dim close As New Button With {.Text = "Close", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}
                f.Controls.AddRange({list, close})
                f.CancelButton = close
                ' One column per field of the recordset, named after it and 120 pixels wide.
                For i As Integer = 0 To rs.Fields.Count - 1
                    list.Columns.Add(rs.Fields(i).Name, 120)
                Next
                Dim total As Double
                Do While Not rs.EOF
                    ' Null values show as empty text.
                    Dim item As New ListViewItem(CStr(If(IsDBNull(rs.Fields(0).Value), "", rs.Fields(0).Value)))
                    For i As Integer = 1 To rs.Fields.Count - 1
                        item.SubItems.Add(CStr(If(IsDBNull(rs.Fields(i).Value), "", rs.Fields(i).Value)))
                    Next
                    ' Val reads the leading number of the value, so a value that doesn't start
                    ' with a number adds 0 to the total.
                    total += Val(rs.Fields(totalField).Value)
                    list.Items.Add(item)
                    rs.MoveNext()
                Loop
                ' The total row has "Total" in the first column, the sum formatted with two
                ' decimals under totalField, and empty text in the other columns.
                Dim last As ListViewItem = list.Items.Add("Total")
                For i As Integer = 1 To rs.Fields.Count - 1
                    last.SubItems.Add(If(rs.Fields(i).Name = totalField, total.ToString("N2"), ""))
                Next
                f.ShowDialog()
            End Using
        End Sub

        Private _cryptInput As TextBox
        Private _cryptOutput As TextBox

        ''' <summary>Encrypts and decrypts a text with the database password as the key.</summary>
        Public Sub ShowToolsEncryption()
            ' The text boxes are kept in fields because CryptClick, shared by both buttons, reads
            ' and writes them.
            Using f As New Form With {.Text = "Encryption", .StartPosition = FormStartPosition.CenterScreen, .FormBorderStyle = FormBorderStyle.FixedDialog, .ClientSize = New Size(480, 150)}
                _cryptInput = New TextBox With {.Location = New Point(12, 12), .Width = 456}
                _cryptOutput = New TextBox With {.Location = New Point(12, 44), .Width = 456, .ReadOnly = True}
                Dim buttons As New FlowLayoutPanel With {.Location = New Point(12, 84), .Size = New Size(456, 40)}
                f.Controls.AddRange({_cryptInput, _cryptOutput, buttons})
                AddButton(buttons, "Encrypt", True, AddressOf CryptClick)
                AddButton(buttons, "Decrypt", True, AddressOf CryptClick)
                AddCloseButton(f, buttons)
                f.ShowDialog()
            End Using
        End Sub

        Private Shared Sub AddButton(ByVal buttons As FlowLayoutPanel, ByVal text As String, ByVal enabled As Boolean, ByVal click As EventHandler)
            Dim b As New Button With {.Text = text, .AutoSize = True, .Enabled = enabled}
            AddHandler b.Click, click
            buttons.Controls.Add(b)
        End Sub

        ''' <summary>Encrypts or decrypts the text, as the button clicked says.</summary>
        Private Sub CryptClick(ByVal sender As Object, ByVal e As EventArgs)
            Try
                ' The button's caption decides the direction; an error, such as a text that isn't
                ' valid Base64, shows its message in the output box.
                _cryptOutput.Text = If(CType(sender, Button).Text = "Encrypt", Encrypt(_cryptInput.Text), Decrypt(_cryptInput.Text))
            Catch ex As Exception
                _cryptOutput.Text = ex.Message
            End Try
        End Sub

        Private Shared Function Cipher() As Security.Cryptography.Aes
            Dim aes As Security.Cryptography.Aes = Security.Cryptography.Aes.Create()
            ' Key and IV are derived from GB.Password with Rfc2898DeriveBytes, a fixed salt and
            ' 1000 iterations: the first 32 bytes are the AES key and the next 16 the IV. The same
            ' password always yields the same pair, so Decrypt reverses Encrypt; after a password
            ' change, earlier texts no longer decrypt.
            Using key As New Security.Cryptography.Rfc2898DeriveBytes(New GBGlobal().GB.Password, Text.Encoding.UTF8.GetBytes("GBasic.GAdmin"), 1000)
                aes.Key = key.GetBytes(32)
                aes.IV = key.GetBytes(16)
            End Using
            Return aes
        End Function

        Public Shared Function Encrypt(ByVal plain As String) As String
            Using aes As Security.Cryptography.Aes = Cipher(), encryptor = aes.CreateEncryptor()
                ' The text is encoded as UTF-8 before encrypting, and the result is returned as
                ' Base64.
                Dim data As Byte() = Text.Encoding.UTF8.GetBytes(plain)
                Return Convert.ToBase64String(encryptor.TransformFinalBlock(data, 0, data.Length))
            End Using
        End Function

        Public Shared Function Decrypt(ByVal encrypted As String) As String
            Using aes As Security.Cryptography.Aes = Cipher(), decryptor = aes.CreateDecryptor()
                ' The input is the Base64 text that Encrypt produced; the decrypted bytes are read
                ' back as UTF-8.
                Dim data As Byte() = Convert.FromBase64String(encrypted)
                Return Text.Encoding.UTF8.GetString(decryptor.TransformFinalBlock(data, 0, data.Length))
            End Using
        End Function

        ''' <summary>The database file name of each of the company's databases.</summary>
        Public Shared ReadOnly DatabaseFiles As New Dictionary(Of GBasic.GDeclaration.EDatabaseDescriptor, String) From {
            {GBasic.GDeclaration.EDatabaseDescriptor.GDTA_DB, "GDta"}, {GBasic.GDeclaration.EDatabaseDescriptor.GSTOCK_DB, "GStock"},
            {GBasic.GDeclaration.EDatabaseDescriptor.GGCLIENT_DB, "GGClient"}, {GBasic.GDeclaration.EDatabaseDescriptor.GSALE_DB, "GSale"},
            {GBasic.GDeclaration.EDatabaseDescriptor.GRENT_DB, "GRent"}, {GBasic.GDeclaration.EDatabaseDescriptor.GACCOUNT_DB, "GAccount"},
            {GBasic.GDeclaration.EDatabaseDescriptor.GINVOICING_DB, "GInvoicing"}}

        ''' <summary>
        ''' Creates a missing database of the season: a copy of the demo database (G7Path\ModelDB) in
        ''' demo mode when there is one, else an empty one from the shipped schema.
        ''' </summary>
        Public Shared Function CreateDatabase(ByVal name As String, ByVal createMode As GBasic.GDeclaration.EDBCreateMode) As Boolean
            ' A demo copy is made only in DEMO_DB mode and only when the model file exists;
            ' otherwise the database is built from Schema\Season\<name>.sql in the program folder.
            Dim target As String = GMDBDAO.SeasonFile(name)
            Dim demo As String = New GBGlobal().GB.G7Path & "\ModelDB\" & name & ".mdb"
            If createMode = GBasic.GDeclaration.EDBCreateMode.DEMO_DB AndAlso IO.File.Exists(demo) Then
                ' File.Copy does not overwrite, so the target must not exist yet; ShowDBCreate
                ' checks that before calling.
                IO.File.Copy(demo, target)
                Return True
            End If
            ' Exceptions from the copy or from reading the schema are not caught here.
            Return GMDBDAO.CreateDatabase(target, IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema", "Season", name & ".sql")))
        End Function

        ''' <summary>
        ''' Set by ShowDBConfig and read by the click handlers, which get no arguments of their own.
        ''' </summary>
        Private _dbLocation As Label
        Private _dbName As String
        Private _dbCompanyCode As GBString
        Private _dbConfigurator As IDatabaseConfigurator
        Private _dbCreateMode As GBasic.GDeclaration.EDBCreateMode
        Private _dbBackupLocation As GBString

        ''' <summary>
        ''' The configuration dialog of one database: where it is; create it when missing; move it (when
        ''' allowed) and point its data source there; back it up to a folder and restore it from there.
        ''' </summary>
        Public Sub ShowDBConfig(ByVal id As GBasic.GDeclaration.EDatabaseDescriptor, ByVal companyCode As GBString, ByVal configurator As IDatabaseConfigurator, ByVal createMode As GBasic.GDeclaration.EDBCreateMode, ByVal allowChangeAccessLocation As Boolean, ByVal label As String, ByVal backupLocation As GBString)
            ' An id without an entry in DatabaseFiles throws KeyNotFoundException.
            _dbName = DatabaseFiles(id)
            _dbCompanyCode = companyCode
            _dbConfigurator = configurator
            _dbCreateMode = createMode
            _dbBackupLocation = backupLocation
            Using f As New Form With {.Text = label, .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Size(520, 130), .MinimizeBox = False, .MaximizeBox = False}
                _dbLocation = New Label With {.Location = New Point(12, 12), .Size = New Size(496, 40)}
                Dim buttons As New FlowLayoutPanel With {.Location = New Point(12, 70), .Size = New Size(496, 40)}
                f.Controls.AddRange({_dbLocation, buttons})
                ' The database counts as existing when the configurator returns a data source. The
                ' buttons' enabled states are set from that once, when the dialog opens; only the
                ' label changes after an action.
                Dim exists As Boolean = configurator.GetDSN(companyCode.Value) IsNot Nothing
                AddButton(buttons, If(createMode = GBasic.GDeclaration.EDBCreateMode.DEMO_DB, "Create (demo)", "Create"), Not exists, AddressOf CreateClick)
                ' Changing the location needs both an existing database and
                ' allowChangeAccessLocation.
                AddButton(buttons, "Change location...", exists AndAlso allowChangeAccessLocation, AddressOf MoveClick)
                AddButton(buttons, "Back up...", exists, AddressOf BackupClick)
                AddButton(buttons, "Restore...", exists, AddressOf RestoreClick)
                AddCloseButton(f, buttons)
                ShowDBLocation(True)
                f.ShowDialog()
            End Using
        End Sub

        ''' <summary>Shows the error of a failed action, then where the database is.</summary>
        Private Sub ShowDBLocation(ByVal done As Boolean)
            ' With done False, the error that the failed action recorded is shown; the location is
            ' read again either way.
            If Not done Then GUI.GErrorMessage.Display([Error], True)
            Dim dsn As GDsn = _dbConfigurator.GetDSN(_dbCompanyCode.Value)
            _dbLocation.Text = If(dsn Is Nothing, "The database does not exist.", dsn.AccessDBQ)
        End Sub

        Private Sub CreateClick(ByVal sender As Object, ByVal e As EventArgs)
            ShowDBLocation(CreateDatabase(_dbName, _dbCreateMode))
        End Sub

        Private Sub MoveClick(ByVal sender As Object, ByVal e As EventArgs)
            ShowDBLocation(MoveDatabase(_dbCompanyCode, _dbConfigurator, _dbName))
        End Sub

        Private Sub BackupClick(ByVal sender As Object, ByVal e As EventArgs)
            ' Backup and restore both work on the file that the data source names.
            ShowDBLocation(CopyDatabase(_dbConfigurator.GetDSN(_dbCompanyCode.Value).AccessDBQ, _dbBackupLocation, True))
        End Sub

        Private Sub RestoreClick(ByVal sender As Object, ByVal e As EventArgs)
            ShowDBLocation(CopyDatabase(_dbConfigurator.GetDSN(_dbCompanyCode.Value).AccessDBQ, _dbBackupLocation, False))
        End Sub

        ''' <summary>Moves the database to a chosen folder and registers its data source there.</summary>
        Private Function MoveDatabase(ByVal companyCode As GBString, ByVal configurator As IDatabaseConfigurator, ByVal name As String) As Boolean
            Dim current As String = configurator.GetDSN(companyCode.Value).AccessDBQ
            ' An empty answer means the user cancelled, which counts as success with nothing
            ' changed.
            Dim folder As String = GUI.GGUI.ShowFolders("Location of the database", IO.Path.GetDirectoryName(current))
            If folder = "" Then Return True
            Try
                Dim target As String = IO.Path.Combine(folder, IO.Path.GetFileName(current))
                ' The file is copied, not moved, so the old one stays; no copy is made when the
                ' chosen folder is the current one.
                If Not String.Equals(IO.Path.GetFullPath(target), IO.Path.GetFullPath(current)) Then IO.File.Copy(current, target, True)
                Dim dsn As New GDsn
                ' The data source is registered under the name that GGGCLient.DsnName gives for
                ' the company, pointing at the new file.
                dsn.InitAccess(GGCLient.GGGCLient.DsnName(companyCode.Value), target)
                Return dsn.AddNew(False)
            Catch ex As Exception
                Return Fail(ex.Message, "MoveDatabase")
            End Try
        End Function

        ''' <summary>Copies the database into the backup folder (chosen, and kept), or back from it.</summary>
        Private Shared Function CopyDatabase(ByVal database As String, ByVal backupLocation As GBString, ByVal backup As Boolean) As Boolean
            Dim folder As String = GUI.GGUI.ShowFolders(If(backup, "Back up to", "Restore from"), backupLocation.Value)
            ' Cancelling counts as success.
            If folder = "" Then Return True
            ' The chosen folder is written back into the caller's GBString, so the next backup or
            ' restore starts there.
            backupLocation.Value = folder
            Try
                Dim copy As String = IO.Path.Combine(folder, IO.Path.GetFileName(database))
                ' Backup copies the database into the folder under its own file name; restore
                ' copies that file back over the database. Both overwrite.
                If backup Then IO.File.Copy(database, copy, True) Else IO.File.Copy(copy, database, True)
                Return True
            Catch ex As Exception
                Return Fail(ex.Message, If(backup, "Backup", "Restore"))
            End Try
        End Function
    End Class

    ''' <summary>
    ''' The control-sale list (GPath\DB\GControlSale.mdb): one CCashState row per shift with its
    ''' control state, built from the shift control records (SCashStateControl of GGUISale.mdb) and
    ''' carried between desks on a removable drive.
    ''' </summary>
    Public Class GControlSale
        ''' <summary>
        ''' Opened by ConnectGControlSale; Store, LoadFrom and ReceiveControlSale use it, so that
        ''' call must come first.
        ''' </summary>
        Private _db As GMDBDAO

        ''' <summary>
        ''' Built from GB.GPath on each read, so it follows a change of the working folder.
        ''' </summary>
        Public ReadOnly Property strPathControlSale As String
            Get
                Return New GBGlobal().GB.GPath & "\DB\GControlSale.mdb"
            End Get
        End Property

        Private Shared Function Fail(ByVal text As String, ByVal method As String) As Boolean
            Call New GBGlobal().GB.Error.InitWithString(text, GBasic.GDeclaration.EErrorLevel.ELError, "GControlSale", method, "", "", 0, "")
            Return False
        End Function

        Public Function ConnectGControlSale() As Boolean
            _db = New GMDBDAO
            Return _db.Init(strPathControlSale, False)
        End Function

        Public Sub DisconnectGControlSale()
            If _db IsNot Nothing Then _db.Dispose()
        End Sub

        ''' <summary>The control state of a shift status: on account (conformable), not stopped, not transmitted or not accounted.</summary>
        Public Shared Function ControlStateOf(ByVal status As Integer) As GDeclaration.EControlCashStateStatus
            ' The tests run in this order, so OnAccount wins: a status with SCSOpen and OnAccount
            ' is Conformable, one with only SCSTransmitted is NonAccounted, and 0 is
            ' NonTransmitted.
            If (status And GSale.GDeclaration.ECashStateStatus.OnAccount) <> 0 Then Return GDeclaration.EControlCashStateStatus.Conformable
            If (status And GSale.GDeclaration.ECashStateStatus.SCSOpen) <> 0 Then Return GDeclaration.EControlCashStateStatus.NonStopped
            If (status And GSale.GDeclaration.ECashStateStatus.SCSTransmitted) = 0 Then Return GDeclaration.EControlCashStateStatus.NonTransmitted
            Return GDeclaration.EControlCashStateStatus.NonAccounted
        End Function

        Private Shared ReadOnly Columns As String() = {"CompanyCode", "InternalRef", "UserCode", "CashDeskCode", "CashDeskModelCode", "CreationDate", "PositionNumber", "AccountingDate", "NumFirstTicket", "NumLastTicket", "Status", "TurnOver"}

        ''' <summary>Adds or updates one shift row; a row read from another control list keeps its control state.</summary>
        Private Function Store(ByVal rs As DAO.Recordset, ByVal controlState As Integer) As Boolean
            Dim values As New List(Of Object)
            For Each c As String In Columns
                ' Fields are read by name, so the source recordset must have every column listed
                ' in Columns.
                values.Add(rs.Fields(c).Value)
            Next
            values.Add(controlState)
            ' A shift is identified by CompanyCode and InternalRef: a new one is inserted, and a
            ' known one has all its other columns overwritten.
            If _db.Read("SELECT InternalRef FROM CCashState WHERE CompanyCode=@p0 AND InternalRef=@p1", values(0), values(1)).EOF Then
                Return _db.Execute("INSERT INTO CCashState (" & String.Join(",", Columns) & ",ControlState) VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12)", values.ToArray())
            End If
            Return _db.Execute("UPDATE CCashState SET UserCode=@p2,CashDeskCode=@p3,CashDeskModelCode=@p4,CreationDate=@p5,PositionNumber=@p6,AccountingDate=@p7,NumFirstTicket=@p8,NumLastTicket=@p9,Status=@p10,TurnOver=@p11,ControlState=@p12 WHERE CompanyCode=@p0 AND InternalRef=@p1", values.ToArray())
        End Function

        ''' <summary>Rebuilds the rows of the company (of this desk unless central) from a database of shift control records.</summary>
        Private Function LoadFrom(ByVal source As String, ByVal companyCode As GBString, ByVal cashDeskCode As GBString, ByVal reset As Boolean) As Boolean
            Dim central As Boolean = New GAdminGlobal().GADM.IsCentral
            ' @p1 is the central flag. On a central desk the company's rows of every desk are
            ' removed; on a cash desk, only those with its own CashDeskCode.
            If reset AndAlso Not _db.Execute("DELETE FROM CCashState WHERE CompanyCode=@p0 AND (@p1 OR CashDeskCode=@p2)", companyCode.Value, central, cashDeskCode.Value) Then Return False
            Using records As New GMDBDAO
                If Not records.Init(source, False) Then Return False
                ' The same filter on the source keeps a cash desk's list to its own shifts.
                Dim rs As DAO.Recordset = records.Read("SELECT * FROM SCashStateControl WHERE CompanyCode=@p0 AND (@p1 OR CashDeskCode=@p2)", companyCode.Value, central, cashDeskCode.Value)
                If rs Is Nothing Then Return False
                While Not rs.EOF
                    ' The control state is derived from the row's Status; the first failed store
                    ' stops the load, and earlier rows are kept.
                    If Not Store(rs, ControlStateOf(CInt(rs.Fields("Status").Value))) Then Return False
                    rs.MoveNext()
                End While
            End Using
            Return True
        End Function

        Public Function InitControlSale(ByVal companyCode As GBString, ByVal cashDeskCode As GBString, ByVal reset As Boolean) As Boolean
            ' The source is the local sale database of the working folder.
            Return LoadFrom(New GBGlobal().GB.GPath & "\DB\GGUISale.mdb", companyCode, cashDeskCode, reset)
        End Function

        ''' <summary>A central server takes the shift control records of the shared sale database.</summary>
        Public Function UpdateWithSharedDb(ByVal companyCode As GBString, ByVal cashDeskCode As GBString) As Boolean
            ' No reset: rows are added or updated, and none are removed.
            Return LoadFrom(New GBGlobal().GB.GSharedPath & "\DB\GGUISale.mdb", companyCode, cashDeskCode, False)
        End Function

        ''' <summary>A cash desk copies its control list onto the chosen removable drive.</summary>
        Public Function SendControlSale(ByVal companyCode As GBString, ByVal cashDeskCode As GBString) As Boolean
            Try
                ' One file per company and desk, such as GControlSale_A_3.mdb for company A and
                ' desk 3, overwritten on each send.
                IO.File.Copy(strPathControlSale, IO.Path.Combine(GUI.GGUI.RemovableDrive, "GControlSale_" & companyCode.Value & "_" & cashDeskCode.Value & ".mdb"), True)
                Return True
            Catch ex As Exception
                Return Fail(ex.Message, "SendControlSale")
            End Try
        End Function

        ''' <summary>The central desk takes the company's rows of every control list on the chosen removable drive.</summary>
        Public Function ReceiveControlSale(ByVal companyCode As GBString) As Boolean
            ' The pattern finds every desk's file for the company. Rows are filtered by
            ' CompanyCode again below, so a file of another company that matches the pattern
            ' (company A_B for A) adds nothing.
            Dim files As String() = IO.Directory.GetFiles(GUI.GGUI.RemovableDrive, "GControlSale_" & companyCode.Value & "_*.mdb")
            If files.Length = 0 Then Return Fail("No control list of company " & companyCode.Value & " on " & GUI.GGUI.RemovableDrive, "ReceiveControlSale")
            For Each f As String In files
                Using received As New GMDBDAO
                    If Not received.Init(f, False) Then Return False
                    Dim rs As DAO.Recordset = received.Read("SELECT * FROM CCashState WHERE CompanyCode=@p0", companyCode.Value)
                    While rs IsNot Nothing AndAlso Not rs.EOF
                        ' Received rows keep the control state of the sending list instead of
                        ' having it derived again.
                        If Not Store(rs, CInt(rs.Fields("ControlState").Value)) Then Return False
                        rs.MoveNext()
                    End While
                End Using
            Next
            Return True
        End Function
    End Class

    ''' <summary>One row of the control-sale table.</summary>
    Public Class GCCashState
        ''' <summary>
        ''' Its fields mirror the columns that GControlSale.Store writes, with ControlState, plus
        ''' IsAjusted and Comment.
        ''' </summary>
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
            ' The folder is created when missing. Only IOException is swallowed, so a failed log
            ' write doesn't stop the caller while other exceptions still pass.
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
            ' A success line shows OK followed by spaces; a failure shows the level's name in
            ' capitals.
            Write(If(ok, "OK     ", level.ToString().ToUpperInvariant() & " ") & text)
        End Sub

        Public Shared Sub Log(ByVal level As GBasicCS.TraceLevel, ByVal format As String, ByVal ParamArray args() As Object)
            ' String.Format runs only when arguments are given, so a text without arguments may
            ' contain braces; "cash desk {0}" with "3" gives "cash desk 3".
            Write(level.ToString() & " " & If(args.Length = 0, format, String.Format(format, args)))
        End Sub
    End Class

    Public Class GMCompactDB
        ''' <summary>Compacts the databases of the active season.</summary>
        Public Function Compact(ByVal companyCode As String) As Boolean
            Dim gb As GGBasic = New GBGlobal().GB
            ' Every .mdb file in the working folder's DB folder is compacted; the first failure
            ' stops with False.
            For Each file As String In IO.Directory.GetFiles(gb.GPath & "\DB", "*.mdb")
                If Not gb.CompactDatabase(file, False) Then Return False
            Next
            Return True
        End Function
    End Class

    Public Class GMReset
        ''' <summary>Deletes all sale data of the desk: its shift files, their supervision files, control records and control rows.</summary>
        Public Function InitSale(ByVal companyCode As String, ByVal cashDeskCode As String) As Boolean
            Dim gb As GGBasic = New GBGlobal().GB
            Dim gsl As GSale.GGSale = New GSale.GSLGlobal().GSL
            ' The shift database connection is closed before files are deleted.
            gsl.DisconnectSCashState()
            Try
                For Each shift As GSale.GSCashState In gsl.LoadCashStates(New GBString(companyCode), False)
                    If shift.CashDeskCode.Value = cashDeskCode Then
                        ' File.Delete doesn't throw when the file is missing, so a shift without a
                        ' supervision file is fine. Any exception records the error and returns
                        ' False, and files deleted before it stay deleted.
                        IO.File.Delete(shift.GetFileName())
                        IO.File.Delete(gb.GPath & "\Supervision\" & shift.InternalRef.Value & ".txt")
                    End If
                Next
            Catch ex As Exception
                gb.Error.InitWithString(ex.Message, GBasic.GDeclaration.EErrorLevel.ELError, "GMReset", "InitSale", "", "", 0, "")
                Return False
            End Try
            ' Pairs of database file and table: the control records of GGUISale and the control
            ' rows of GControlSale.
            For Each target As String() In {New String() {"GGUISale.mdb", "SCashStateControl"}, New String() {"GControlSale.mdb", "CCashState"}}
                Using db As New GMDBDAO
                    ' A missing database file is skipped; one that can't be opened, or whose
                    ' delete fails, returns False.
                    If IO.File.Exists(gb.GPath & "\DB\" & target(0)) AndAlso Not (db.Init(gb.GPath & "\DB\" & target(0), False) AndAlso db.Execute("DELETE FROM " & target(1) & " WHERE CompanyCode=@p0 AND CashDeskCode=@p1", companyCode, cashDeskCode)) Then Return False
                End Using
            Next
            ' Logged only when everything was deleted.
            LogFile.Log(GBasicCS.TraceLevel.Information, "Init sale of cash desk {0} of company {1}", cashDeskCode, companyCode)
            Return True
        End Function

        Public Function ResetRentals() As Boolean
            ' Every rental row is deleted, for all companies.
            Return GMDBDAO.ExecuteIn("GRent", "DELETE FROM Rental")
        End Function

        Public Function ResetAllClients() As Boolean
            ' The clients are deleted only after their sales were.
            Return ResetSalesClients() AndAlso ExecuteInClients("DELETE FROM Client")
        End Function

        ''' <summary>Deletes the clients' sales and keeps the clients.</summary>
        Public Function ResetSalesClients() As Boolean
            Return ExecuteInClients("DELETE FROM ClientSale")
        End Function

        ''' <summary>Runs a statement on the client database in use: the one that the company's data source names.</summary>
        Private Shared Function ExecuteInClients(ByVal sql As String) As Boolean
            ' Needs GADM.CashDesk to be set; the data source of its company names the client
            ' database.
            Dim dsn As GDsn = New GGCLient.GGCGlobal().GGC.GetDSN(New GAdminGlobal().GADM.CashDesk.CompanyCode.Value)
            ' Without a data source, the season's GGClient database is used.
            If dsn Is Nothing Then Return GMDBDAO.ExecuteIn("GGClient", sql)
            Using db As New GMDBDAO
                Return db.Init(dsn.AccessDBQ, False) AndAlso db.Execute(sql)
            End Using
        End Function

        ''' <summary>Deletes the sales of the desk, then all its sale data as InitSale does.</summary>
        Public Function ResetSale(ByVal companyCode As String, ByVal cashDeskCode As String) As Boolean
            ' The Sale rows go first; InitSale runs only if that delete succeeded.
            Return GMDBDAO.ExecuteIn("GSale", "DELETE FROM Sale WHERE CompanyCode=@p0 AND CashDeskCode=@p1", companyCode, cashDeskCode) AndAlso InitSale(companyCode, cashDeskCode)
        End Function
    End Class

End Namespace
