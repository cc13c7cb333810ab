Imports GBasic
Imports GData

Namespace GAdmin

    ''' <summary>
    ''' A row of table Season of the admin database. A season's data is the folder Path\Code: DB\
    ''' (its databases), INI\GSeason.ini (code and label) and INI\GBasic.ini (the version).
    ''' </summary>
    Public Class GSeason
        ''' <summary>
        ''' Code is the key of the Season row: Update and Delete select the row by it, and
        ''' GetDataPath and MoveTo use it as the name of the season's folder under path.
        ''' </summary>
        Public Property Code As New GBString
        Public Property Label As New GBString
        ''' <summary>
        ''' Parent folder of the season's folder, to which GetDataPath appends Code; CloseCurrent
        ''' compares it with _loadedPath to see whether a new folder was chosen.
        ''' </summary>
        Public Property path As New GBString
        Public Property StartDate As New GBDate
        Public Property EndDate As New GBDate
        Public Property Status As New GBInteger

        ''' <summary>The folder the season's data was in when it was read.</summary>
        Private _loadedPath As String = ""

        ''' <summary>
        ''' Each access builds a new GAdminGlobal and returns the database of its GADM object;
        ''' nothing is cached in this class.
        ''' </summary>
        Private Shared ReadOnly Property Database As GMDBDAO
            Get
                Return New GAdminGlobal().GADM.Database
            End Get
        End Property

        ''' <summary>
        ''' Each access builds a new GBGlobal and returns its GB object.
        ''' </summary>
        Private Shared ReadOnly Property GB As GGBasic
            Get
                Return New GBGlobal().GB
            End Get
        End Property

        ''' <summary>
        ''' Records the text as an error in GB.Error under class GSeason and the given method, then
        ''' returns False, so callers can write Return Fail(...) or chain it after OrElse as Find
        ''' does.
        ''' </summary>
        Private Shared Function Fail(ByVal text As String, ByVal method As String) As Boolean
            GB.Error.InitWithString(text, GBasic.GDeclaration.EErrorLevel.ELError, "GSeason", method, "", "", 0, "")
            Return False
        End Function

        Private Function Load(ByVal where As String, ByVal ParamArray values() As Object) As Boolean
            Dim rs As DAO.Recordset = Database.Read("SELECT Code, Label, StartDate, EndDate, Path, Status FROM Season WHERE " & where, values)
            If rs Is Nothing OrElse rs.EOF Then Return False
            Code.SQLToVB(rs.Fields("Code").Value)
            Label.SQLToVB(rs.Fields("Label").Value)
            StartDate.SQLToVB(rs.Fields("StartDate").Value)
            EndDate.SQLToVB(rs.Fields("EndDate").Value)
            path.SQLToVB(rs.Fields("Path").Value)
            Status.SQLToVB(rs.Fields("Status").Value)
            _loadedPath = path.Value
            Return True
        End Function

        Public Function Find(ByVal seasonCode As GBString) As Boolean
            ' OrElse runs Fail only when no row matches, so a miss is both recorded in GB.Error
            ' and answered False.
            Return Load("Code=@p0", seasonCode.Value) OrElse Fail("Unknown season " & seasonCode.Value, "Find")
        End Function

        ''' <summary>Loads the season whose data the program uses (GB.ActiveSeasonCode).</summary>
        Public Function FindActive() As Boolean
            Return Find(New GBString(GB.ActiveSeasonCode))
        End Function

        ''' <summary>Loads the season with status SS_CURRENT; False when there is none.</summary>
        Public Function FindCurrent() As Boolean
            ' Unlike Find, no error is recorded when no season has this status.
            Return Load("Status=@p0", CInt(GDeclaration.GSeasonStatus.SS_CURRENT))
        End Function

        ''' <summary>
        ''' Example: path "D:\Seasons" and Code "S2" give "D:\Seasons\S2"; nothing is trimmed or
        ''' added beyond the one backslash.
        ''' </summary>
        Public Function GetDataPath() As String
            Return path.Value & "\" & Code.Value
        End Function

        ''' <summary>True when no program holds this season's databases (no lock file in DB\).</summary>
        Public Function IsAllDisconnected() As Boolean
            ' Lock files are searched in DB and all its subfolders, so a lock in a company
            ' subfolder counts too; a missing DB folder counts as disconnected.
            Dim folder As String = GetDataPath() & "\DB"
            Return Not IO.Directory.Exists(folder) OrElse IO.Directory.GetFiles(folder, "*.ldb", IO.SearchOption.AllDirectories).Length = 0
        End Function

        Public Shared Function IsActiveSeasonAllDisconnected() As Boolean
            Dim active As New GSeason
            ' Also True when the active season can't be found; FindActive then leaves its error in
            ' GB.Error.
            Return Not active.FindActive() OrElse active.IsAllDisconnected()
        End Function

        Public Function isActive() As Boolean
            ' Compared without regard to case, so code "s2" matches an active code "S2".
            Return String.Equals(Code.Value, GB.ActiveSeasonCode, StringComparison.OrdinalIgnoreCase)
        End Function

        Private Function Insert() As Boolean
            ' The existence check goes through Load, so when the code is taken this object's
            ' fields are overwritten by the stored row before the error is recorded.
            If Load("Code=@p0", Code.Value) Then Return Fail("The season " & Code.Value & " already exists.", "Create")
            ' The row is added only after the callers have prepared the folder, so a failure
            ' before this point leaves the table unchanged.
            Return Database.Execute("INSERT INTO Season (Code, Label, StartDate, EndDate, Path, Status) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", Code.Value, Label.Value, StartDate.Value, EndDate.Value, path.Value, Status.Value)
        End Function

        ''' <summary>Writes the season's description files INI\GSeason.ini and INI\GBasic.ini.</summary>
        Private Sub WriteDescription()
            ' One GConfig is re-targeted by Init for the second file; each WriteString creates the
            ' INI folder and file when they are missing.
            Dim ini As New GConfig
            ini.Init(GetDataPath() & "\INI\GSeason.ini")
            ini.WriteString("Season", "Code", Code.Value)
            ini.WriteString("Season", "Label", Label.Value)
            ini.Init(GetDataPath() & "\INI\GBasic.ini")
            ' Stores the running program's version number as GB.GetVersionNumber gives it.
            ini.WriteString("Geski", "Version", GB.GetVersionNumber())
        End Sub

        ''' <summary>
        ''' Registers the season. With createData, new empty databases are made in its folder from
        ''' the shipped schema (Schema\Season\*.sql); otherwise the folder must hold them already.
        ''' </summary>
        Public Function Create(ByVal createData As Boolean) As Boolean
            If createData Then
                ' A new season must not reuse an existing folder.
                If IO.Directory.Exists(GetDataPath()) Then Return Fail("The folder " & GetDataPath() & " already exists.", "Create")
                ' One database per script: Schema\Season\GData.sql under the program folder
                ' becomes DB\GData.mdb in the season folder. The first failing CreateDatabase ends
                ' Create with False and no Season row.
                For Each script As String In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema", "Season"), "*.sql")
                    If Not GMDBDAO.CreateDatabase(GetDataPath() & "\DB\" & IO.Path.GetFileNameWithoutExtension(script) & ".mdb", IO.File.ReadAllText(script)) Then Return False
                Next
                ' Description files are written only for new data; with existing data the folder's
                ' own INI files are kept.
                WriteDescription()
            ElseIf Not IO.Directory.Exists(GetDataPath() & "\DB") Then
                Return Fail("No season data in " & GetDataPath(), "Create")
            End If
            Return Insert()
        End Function

        ''' <summary>Registers the season with a copy of the source season's data.</summary>
        Public Function CreateFrom(ByVal source As GSeason) As Boolean
            ' The target folder must not exist, so the copy never mixes with files already there.
            If IO.Directory.Exists(GetDataPath()) Then Return Fail("The folder " & GetDataPath() & " already exists.", "CreateFrom")
            Try
                ' Copies the whole source season folder, with its databases, INI files and any
                ' company subfolders.
                My.Computer.FileSystem.CopyDirectory(source.GetDataPath(), GetDataPath())
            Catch ex As Exception
                Return Fail(ex.Message, "CreateFrom")
            End Try
            ' Rewrites INI\GSeason.ini so the copy carries this season's code and label instead of
            ' the source's, and stamps the current version.
            WriteDescription()
            Return Insert()
        End Function

        ''' <summary>Moves the season's data folder under newPath; the stored path is the caller's to change.</summary>
        Public Function MoveTo(ByRef newPath As String) As Boolean
            Try
                ' The folder moves from GetDataPath(), built from the current path, to
                ' newPath\Code; newPath itself is not changed although it is passed ByRef.
                My.Computer.FileSystem.MoveDirectory(GetDataPath(), newPath & "\" & Code.Value)
                Return True
            Catch ex As Exception
                Return Fail(ex.Message, "MoveTo")
            End Try
        End Function

        Public Function Update() As Boolean
            ' Code serves only as the key here, so a season's code can't be changed through
            ' Update.
            Return Database.Execute("UPDATE Season SET Label=@p0, StartDate=@p1, EndDate=@p2, Path=@p3, Status=@p4 WHERE Code=@p5", Label.Value, StartDate.Value, EndDate.Value, path.Value, Status.Value, Code.Value)
        End Function

        ''' <summary>Makes this season the one whose data the program uses, in the settings file too.</summary>
        Public Function Activate() As Boolean
            ' GData.mdb is the one database required before switching.
            If Not IO.File.Exists(GetDataPath() & "\DB\GData.mdb") Then Return Fail("No season data in " & GetDataPath(), "Activate")
            Dim settings As New GConfig
            settings.Init(GGBasic.SettingsFile)
            ' GPath and GCurrentPath both get the season's data folder and ActiveSeasonCode its
            ' code; AndAlso stops at the first failed write, so later keys are left as they were.
            If Not (settings.WriteString("Path", "GPath", GetDataPath()) AndAlso settings.WriteString("Path", "GCurrentPath", GetDataPath()) AndAlso settings.WriteString("Season", "ActiveSeasonCode", Code.Value)) Then Return False
            ' The result of GB.Init(False) becomes the result of the activation.
            Return GB.Init(False)
        End Function

        ''' <summary>An open (SS_ACTIVE) season becomes the current one.</summary>
        Public Function SetCurrent() As Boolean
            ' Only SS_ACTIVE can move to SS_CURRENT; a closed season or one already current is
            ' refused. Other seasons' status is not touched here.
            If Status.Value <> GDeclaration.GSeasonStatus.SS_ACTIVE Then Return Fail("Only an open season can become current.", "SetCurrent")
            Status.Value = GDeclaration.GSeasonStatus.SS_CURRENT
            Return Update()
        End Function

        ''' <summary>Deletes the season and its data; the current and the active season can't be deleted.</summary>
        Public Function Delete(ByVal isOffice As Boolean) As Boolean
            ' The current season comes from the table and the active one from GB.ActiveSeasonCode;
            ' they can be different seasons, and both are protected.
            If Status.Value = GDeclaration.GSeasonStatus.SS_CURRENT OrElse isActive() Then Return Fail("The current or active season cannot be deleted.", "Delete")
            ' The row goes first, then the folder; a failure while deleting the folder is reported
            ' after the row is already removed.
            If Not Database.Execute("DELETE FROM Season WHERE Code=@p0", Code.Value) Then Return False
            Try
                ' Deletes recursively, including DB and INI; a missing folder is not an error.
                If IO.Directory.Exists(GetDataPath()) Then IO.Directory.Delete(GetDataPath(), True)
                Return True
            Catch ex As Exception
                Return Fail(ex.Message, "Delete")
            End Try
        End Function

        ''' <summary>Closes the current season; without keepCashStates its shift files (DB\&lt;company&gt;\) are deleted.</summary>
        Public Function CloseCurrent(ByVal keepCashStates As Boolean) As Boolean
            ' Only the current season can be closed.
            If Status.Value <> GDeclaration.GSeasonStatus.SS_CURRENT Then Return Fail("The season is not the current one.", "CloseCurrent")
            ' A new folder chosen for the season: its data moves there, and the settings follow when it is the active one.
            If _loadedPath <> "" AndAlso UCase(path.Value) <> UCase(_loadedPath) Then
                ' Trace: loaded with path D:\Old, path since set to E:\New. path is reset to
                ' D:\Old so that MoveTo's GetDataPath names the folder the data really is in, and
                ' the data moves to E:\New\Code.
                Dim newPath As String = path.Value
                path.Value = _loadedPath
                If Not MoveTo(newPath) Then
                    ' After a failed move the row is written with the old folder, which path holds
                    ' again, and the status stays as it was.
                    Update()
                    Return False
                End If
                ' Both fields take the new folder, so GetDataPath, Activate and the final Update
                ' all use it.
                path.Value = newPath
                _loadedPath = newPath
                ' When this season is the active one the settings still name the old folder, so
                ' Activate rewrites them.
                If isActive() AndAlso Not Activate() Then Return False
            End If
            If Not keepCashStates AndAlso IO.Directory.Exists(GetDataPath() & "\DB") Then
                ' Deletes each subfolder of DB with all it contains; files lying directly in DB,
                ' such as the season's databases, stay.
                For Each companyFolder As String In IO.Directory.GetDirectories(GetDataPath() & "\DB")
                    IO.Directory.Delete(companyFolder, True)
                Next
            End If
            ' The closed status and any new path are written together by this Update.
            Status.Value = GDeclaration.GSeasonStatus.SS_CLOSED
            Return Update()
        End Function
    End Class

    ''' <summary>
    ''' One backup archive of a season: a zip file named &lt;season&gt;_&lt;date&gt;.zip holding the
    ''' chosen files of the season folder (DB\, INI\) and of the shared folder (Shared\), with its
    ''' content recorded in the entry Backup.ini.
    ''' </summary>
    Public Class GBackup
        ''' <summary>
        ''' Entry that Archive writes last and GetBackupContent reads to learn what the archive
        ''' holds.
        ''' </summary>
        Private Const ContentEntry As String = "Backup.ini"

        ''' <summary>
        ''' Full path of the zip file; GetBackups fills it from the folder listing, while ToString
        ''' shows only the name.
        ''' </summary>
        Public ReadOnly Property FileName As String

        Public Sub New(ByVal fileName As String)
            Me.FileName = fileName
        End Sub

        ''' <summary>
        ''' Same as GSeason's Fail, recording the error under class GBackup.
        ''' </summary>
        Private Shared Function Fail(ByVal text As String, ByVal method As String) As Boolean
            Call New GBGlobal().GB.Error.InitWithString(text, GBasic.GDeclaration.EErrorLevel.ELError, "GBackup", method, "", "", 0, "")
            Return False
        End Function

        ''' <summary>The database file of each season content; EDBDataOnly is the company data with the season's settings.</summary>
        Private Shared ReadOnly DatabaseFiles As New Dictionary(Of GDeclaration.EBackupContent, String) From {
            {GDeclaration.EBackupContent.EDBDataOnly, "GData.mdb"}, {GDeclaration.EBackupContent.GDTA_DB, "GDta.mdb"},
            {GDeclaration.EBackupContent.GSTOCK_DB, "GStock.mdb"}, {GDeclaration.EBackupContent.GGCLIENT_DB, "GGClient.mdb"},
            {GDeclaration.EBackupContent.GSALE_DB, "GSale.mdb"}, {GDeclaration.EBackupContent.GRENT_DB, "GRent.mdb"},
            {GDeclaration.EBackupContent.GACCOUNT_DB, "GAccount.mdb"}, {GDeclaration.EBackupContent.GINVOICING_DB, "GInvoicing.mdb"}}

        ''' <summary>The archive entries (relative names) and files of one content of a season.</summary>
        Private Shared Function Files(ByVal content As GDeclaration.EBackupContent, ByVal seasonPath As String) As Dictionary(Of String, String)
            ' Keys are archive entry names with forward slashes, values full file paths; a later
            ' write to the same key replaces the earlier one.
            Dim result As New Dictionary(Of String, String)
            If content = GDeclaration.EBackupContent.Dta Then
                ' Dta takes its files from GB.GSharedPath, not from the season folder.
                Dim sharedFolder As String = New GBGlobal().GB.GSharedPath
                If IO.Directory.Exists(sharedFolder) Then
                    For Each f As String In IO.Directory.GetFiles(sharedFolder, "*", IO.SearchOption.AllDirectories)
                        ' The entry name is the path relative to the shared folder: with shared
                        ' folder C:\S, file C:\S\a\b.txt becomes Shared/a/b.txt; Restore strips
                        ' the prefix again.
                        result("Shared/" & f.Substring(sharedFolder.Length + 1).Replace("\", "/")) = f
                    Next
                End If
                ' Dta also carries the GDta database from the season's DB folder.
                result("DB/" & DatabaseFiles(GDeclaration.EBackupContent.GDTA_DB)) = seasonPath & "\DB\" & DatabaseFiles(GDeclaration.EBackupContent.GDTA_DB)
            ElseIf DatabaseFiles.ContainsKey(content) Then
                result("DB/" & DatabaseFiles(content)) = seasonPath & "\DB\" & DatabaseFiles(content)
                ' EDBDataOnly adds each file directly in INI, not in its subfolders, as
                ' INI/<name>.
                If content = GDeclaration.EBackupContent.EDBDataOnly AndAlso IO.Directory.Exists(seasonPath & "\INI") Then
                    For Each f As String In IO.Directory.GetFiles(seasonPath & "\INI")
                        result("INI/" & IO.Path.GetFileName(f)) = f
                    Next
                End If
            End If
            ' Contents not handled above give an empty dictionary; listed files need not exist,
            ' and Archive skips those that don't.
            Return result
        End Function

        ''' <summary>
        ''' Splits a flag combination into the enum members it contains: each non-zero member whose
        ''' bits are all set in content is yielded, in GetValues order, so ENothing yields nothing.
        ''' A member made of several bits is yielded as well when all its bits are present.
        ''' </summary>
        Private Shared Iterator Function Contents(ByVal content As GDeclaration.EBackupContent) As IEnumerable(Of GDeclaration.EBackupContent)
            For Each c As GDeclaration.EBackupContent In [Enum].GetValues(GetType(GDeclaration.EBackupContent))
                If c <> 0 AndAlso (content And c) = c Then Yield c
            Next
        End Function

        ''' <summary>A new archive name for the active season: &lt;season&gt;_yyyyMMdd_HHmmss.zip.</summary>
        Public Shared Function GetNewFileName() As String
            ' The fixed-width timestamp makes the names of one season sort in time order, which
            ' GetBackups relies on.
            Return New GBGlobal().GB.ActiveSeasonCode & "_" & Now.ToString("yyyyMMdd_HHmmss") & ".zip"
        End Function

        ''' <summary>The archives of that season in the folder, newest first.</summary>
        Public Shared Function GetBackups(ByVal folder As String, ByVal seasonCode As String) As List(Of GBackup)
            Dim result As New List(Of GBackup)
            If IO.Directory.Exists(folder) Then
                ' The underscore after the code in the pattern separates the season code from the
                ' timestamp.
                Dim files As String() = IO.Directory.GetFiles(folder, seasonCode & "_*.zip")
                ' Ordinal sort then reverse: the digits of yyyyMMdd_HHmmss compare in time order,
                ' so the newest archive comes first.
                Array.Sort(files, StringComparer.Ordinal)
                Array.Reverse(files)
                For Each f As String In files
                    result.Add(New GBackup(f))
                Next
            End If
            Return result
        End Function

        ''' <summary>What this installation can back up: the active season's databases that exist, and the shared files.</summary>
        Public Shared Function GetAllowedContent(ByVal company As GCompany) As GDeclaration.EBackupContent
            ' GPath is the folder Activate writes for the activated season, so its DB folder is
            ' the one checked.
            Dim gb As GGBasic = New GBGlobal().GB
            Dim allowed As GDeclaration.EBackupContent = GDeclaration.EBackupContent.ENothing
            For Each c As GDeclaration.EBackupContent In DatabaseFiles.Keys
                ' Each database file present adds its flag; missing files leave theirs out.
                If IO.File.Exists(gb.GPath & "\DB\" & DatabaseFiles(c)) Then allowed = allowed Or c
            Next
            ' Dta is offered whenever the shared folder exists, even without GDta.mdb.
            If IO.Directory.Exists(gb.GSharedPath) Then allowed = allowed Or GDeclaration.EBackupContent.Dta
            Return allowed
        End Function

        ''' <summary>What this archive holds, as recorded in it.</summary>
        Public Function GetBackupContent(ByVal company As GCompany) As GDeclaration.EBackupContent
            Try
                ' A corrupt or non-zip file raises InvalidDataException, handled below; other
                ' exceptions, such as for a missing file, reach the caller.
                Using zip As IO.Compression.ZipArchive = IO.Compression.ZipFile.OpenRead(FileName)
                    Dim entry As IO.Compression.ZipArchiveEntry = zip.GetEntry(ContentEntry)
                    ' An archive without Backup.ini counts as holding nothing, so Restore extracts
                    ' nothing from it.
                    If entry Is Nothing Then Return GDeclaration.EBackupContent.ENothing
                    Using r As New IO.StreamReader(entry.Open())
                        For Each line As String In r.ReadToEnd().Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                            ' Example: the line "Content=12" gives 12 after the 8-character
                            ' prefix, and that number is cast to the enum as it stands.
                            If line.StartsWith("Content=") Then Return CType(CInt(line.Substring(8)), GDeclaration.EBackupContent)
                        Next
                        ' A Backup.ini without a Content line also counts as nothing.
                        Return GDeclaration.EBackupContent.ENothing
                    End Using
                End Using
            Catch ex As IO.InvalidDataException
                Fail(ex.Message, "GetBackupContent")
                Return GDeclaration.EBackupContent.ENothing
            End Try
        End Function

        Public Shared Function GetContentLabel(ByVal content As GDeclaration.EBackupContent) As String
            ' Labels are named for ENothing, EDBDataOnly and Dta; any other value must be a single
            ' key of DatabaseFiles, since for a combination the lookup throws
            ' KeyNotFoundException.
            Select Case content
                Case GDeclaration.EBackupContent.ENothing : Return "Nothing"
                Case GDeclaration.EBackupContent.EDBDataOnly : Return "Company data and season settings"
                Case GDeclaration.EBackupContent.Dta : Return "DTA database and shared files (all seasons)"
                Case Else : Return DatabaseFiles(content) & " database"
            End Select
        End Function

        ''' <summary>The shared files belong to every season; the rest to one season.</summary>
        Public Shared Function IsSeasonData(ByVal content As GDeclaration.EBackupContent) As Boolean
            ' Every value except Dta alone counts as season data, including combinations that
            ' contain Dta.
            Return content <> GDeclaration.EBackupContent.Dta
        End Function

        ''' <summary>Writes the archive with the chosen content of the season and records that content in it.</summary>
        Public Function Archive(ByVal companyCode As String, ByVal season As GSeason, ByVal content As GDeclaration.EBackupContent) As Boolean
            Try
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(FileName))
                ' Create mode makes a new file; an existing archive of that name raises an
                ' IOException, which ends in Fail.
                Using zip As IO.Compression.ZipArchive = IO.Compression.ZipFile.Open(FileName, IO.Compression.ZipArchiveMode.Create)
                    For Each c As GDeclaration.EBackupContent In Contents(content)
                        For Each f As KeyValuePair(Of String, String) In Files(c, season.GetDataPath())
                            ' Listed files that are absent from disk are skipped without an error.
                            If IO.File.Exists(f.Value) Then
                                ' FileShare.ReadWrite lets a database be read while another
                                ' program has it open for writing.
                                Using source As New IO.FileStream(f.Value, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite), target As IO.Stream = zip.CreateEntry(f.Key).Open()
                                    source.CopyTo(target)
                                End Using
                            End If
                        Next
                    Next
                    ' Backup.ini is written after the data and records the requested content, the
                    ' season code and the company code, whether or not every listed file existed.
                    Using w As New IO.StreamWriter(zip.CreateEntry(ContentEntry).Open())
                        w.Write("[Backup]" & vbCrLf & "Content=" & CInt(content) & vbCrLf & "Season=" & season.Code.Value & vbCrLf & "Company=" & companyCode & vbCrLf)
                    End Using
                End Using
                LogFile.Log(GBasicCS.TraceLevel.Information, "Archive {0} of season {1}: {2}", FileName, season.Code.Value, content)
                Return True
            Catch ex As Exception
                Return Fail(ex.Message, "Archive")
            End Try
        End Function

        ''' <summary>Puts the chosen parts of the archive back into the season's folder (and the shared folder).</summary>
        Public Function Restore(ByVal companyCode As String, ByVal season As GSeason, ByVal content As GDeclaration.EBackupContent) As Boolean
            Dim gadm As GGAdmin = New GAdminGlobal().GADM
            ' Connections are closed before any file is overwritten, and the Finally below reopens
            ' them on success and on failure alike.
            gadm.DisconnectAll()
            Try
                Using zip As IO.Compression.ZipArchive = IO.Compression.ZipFile.OpenRead(FileName)
                    ' Only parts both requested and recorded in the archive's Backup.ini are
                    ' restored; GetBackupContent opens the archive a second time to read that
                    ' record.
                    For Each c As GDeclaration.EBackupContent In Contents(content And GetBackupContent(Nothing))
                        For Each entry As IO.Compression.ZipArchiveEntry In zip.Entries
                            ' Each part takes one pass over all entries and extracts only those
                            ' BelongsTo assigns to it.
                            If Not BelongsTo(entry.FullName, c) Then Continue For
                            ' Shared/ entries go back under the current shared folder without
                            ' their 7-character prefix; others keep their DB/ or INI/ name under
                            ' the season folder, where the forward slash serves as a Windows path
                            ' separator.
                            Dim target As String = If(entry.FullName.StartsWith("Shared/"), New GBGlobal().GB.GSharedPath & "\" & entry.FullName.Substring(7), season.GetDataPath() & "\" & entry.FullName)
                            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
                            ' Existing files are overwritten.
                            IO.Compression.ZipFileExtensions.ExtractToFile(entry, target, True)
                        Next
                    Next
                End Using
                LogFile.Log(GBasicCS.TraceLevel.Information, "Restore {0} into season {1}: {2}", FileName, season.Code.Value, content)
                Return True
            Catch ex As Exception
                Return Fail(ex.Message, "Restore")
            Finally
                gadm.ConnectAll()
            End Try
        End Function

        Private Shared Function BelongsTo(ByVal entryName As String, ByVal content As GDeclaration.EBackupContent) As Boolean
            ' Mirrors Files: Dta covers every Shared/ entry plus DB/GDta.mdb.
            If content = GDeclaration.EBackupContent.Dta Then Return entryName.StartsWith("Shared/") OrElse entryName = "DB/" & DatabaseFiles(GDeclaration.EBackupContent.GDTA_DB)
            ' Any other part matches its one database entry, and EDBDataOnly also every INI/
            ' entry.
            Return entryName = "DB/" & DatabaseFiles(content) OrElse (content = GDeclaration.EBackupContent.EDBDataOnly AndAlso entryName.StartsWith("INI/"))
        End Function

        Public Function Delete() As Boolean
            Try
                ' File.Delete raises no error for a file that doesn't exist, so that case also
                ' answers True.
                IO.File.Delete(FileName)
                Return True
            Catch ex As Exception
                Return Fail(ex.Message, "Delete")
            End Try
        End Function

        ''' <summary>The archive as the list shows it: its file name.</summary>
        Public Overrides Function ToString() As String
            Return IO.Path.GetFileName(FileName)
        End Function
    End Class

End Namespace
