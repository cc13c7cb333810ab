Imports GBasic
Imports GData

Namespace GAdmin

    ''' <summary>
    ''' A row of table Season of the admin database. A season's data is the folder Path\Code: DB\
    ''' (its databases), INI\GSeason.ini (code and label) and INI\GBasic.ini (the version).
    ''' </summary>
    Public Class GSeason
        Public Property Code As New GBString
        Public Property Label As New GBString
        Public Property path As New GBString
        Public Property StartDate As New GBDate
        Public Property EndDate As New GBDate
        Public Property Status As New GBInteger

        Private Shared ReadOnly Property Database As GMDBDAO
            Get
                Return New GAdminGlobal().GADM.Database
            End Get
        End Property

        Private Shared ReadOnly Property GB As GGBasic
            Get
                Return New GBGlobal().GB
            End Get
        End Property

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
            Return True
        End Function

        Public Function Find(ByVal seasonCode As GBString) As Boolean
            Return Load("Code=@p0", seasonCode.Value) OrElse Fail("Unknown season " & seasonCode.Value, "Find")
        End Function

        ''' <summary>Loads the season whose data the program uses (GB.ActiveSeasonCode).</summary>
        Public Function FindActive() As Boolean
            Return Find(New GBString(GB.ActiveSeasonCode))
        End Function

        ''' <summary>Loads the season with status SS_CURRENT; False when there is none.</summary>
        Public Function FindCurrent() As Boolean
            Return Load("Status=@p0", CInt(GDeclaration.GSeasonStatus.SS_CURRENT))
        End Function

        Public Function GetDataPath() As String
            Return path.Value & "\" & Code.Value
        End Function

        ''' <summary>True when no program holds this season's databases (no lock file in DB\).</summary>
        Public Function IsAllDisconnected() As Boolean
            Dim folder As String = GetDataPath() & "\DB"
            Return Not IO.Directory.Exists(folder) OrElse IO.Directory.GetFiles(folder, "*.ldb", IO.SearchOption.AllDirectories).Length = 0
        End Function

        Public Shared Function IsActiveSeasonAllDisconnected() As Boolean
            Dim active As New GSeason
            Return Not active.FindActive() OrElse active.IsAllDisconnected()
        End Function

        Public Function isActive() As Boolean
            Return String.Equals(Code.Value, GB.ActiveSeasonCode, StringComparison.OrdinalIgnoreCase)
        End Function

        Private Function Insert() As Boolean
            If Load("Code=@p0", Code.Value) Then Return Fail("The season " & Code.Value & " already exists.", "Create")
            Return Database.Execute("INSERT INTO Season (Code, Label, StartDate, EndDate, Path, Status) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", Code.Value, Label.Value, StartDate.Value, EndDate.Value, path.Value, Status.Value)
        End Function

        ''' <summary>Writes the season's description files INI\GSeason.ini and INI\GBasic.ini.</summary>
        Private Sub WriteDescription()
            Dim ini As New GConfig
            ini.Init(GetDataPath() & "\INI\GSeason.ini")
            ini.WriteString("Season", "Code", Code.Value)
            ini.WriteString("Season", "Label", Label.Value)
            ini.Init(GetDataPath() & "\INI\GBasic.ini")
            ini.WriteString("Geski", "Version", GB.GetVersionNumber())
        End Sub

        ''' <summary>
        ''' Registers the season. With createData, new empty databases are made in its folder from
        ''' the shipped schema (Schema\Season\*.sql); otherwise the folder must hold them already.
        ''' </summary>
        Public Function Create(ByVal createData As Boolean) As Boolean
            If createData Then
                If IO.Directory.Exists(GetDataPath()) Then Return Fail("The folder " & GetDataPath() & " already exists.", "Create")
                For Each script As String In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema", "Season"), "*.sql")
                    If Not GMDBDAO.CreateDatabase(GetDataPath() & "\DB\" & IO.Path.GetFileNameWithoutExtension(script) & ".mdb", IO.File.ReadAllText(script)) Then Return False
                Next
                WriteDescription()
            ElseIf Not IO.Directory.Exists(GetDataPath() & "\DB") Then
                Return Fail("No season data in " & GetDataPath(), "Create")
            End If
            Return Insert()
        End Function

        ''' <summary>Registers the season with a copy of the source season's data.</summary>
        Public Function CreateFrom(ByVal source As GSeason) As Boolean
            If IO.Directory.Exists(GetDataPath()) Then Return Fail("The folder " & GetDataPath() & " already exists.", "CreateFrom")
            Try
                My.Computer.FileSystem.CopyDirectory(source.GetDataPath(), GetDataPath())
            Catch ex As Exception
                Return Fail(ex.Message, "CreateFrom")
            End Try
            WriteDescription()
            Return Insert()
        End Function

        ''' <summary>Moves the season's data folder under newPath; the stored path is the caller's to change.</summary>
        Public Function MoveTo(ByRef newPath As String) As Boolean
            Try
                My.Computer.FileSystem.MoveDirectory(GetDataPath(), newPath & "\" & Code.Value)
                Return True
            Catch ex As Exception
                Return Fail(ex.Message, "MoveTo")
            End Try
        End Function

        Public Function Update() As Boolean
            Return Database.Execute("UPDATE Season SET Label=@p0, StartDate=@p1, EndDate=@p2, Path=@p3, Status=@p4 WHERE Code=@p5", Label.Value, StartDate.Value, EndDate.Value, path.Value, Status.Value, Code.Value)
        End Function

        ''' <summary>Makes this season the one whose data the program uses, in the settings file too.</summary>
        Public Function Activate() As Boolean
            If Not IO.File.Exists(GetDataPath() & "\DB\GData.mdb") Then Return Fail("No season data in " & GetDataPath(), "Activate")
            Dim settings As New GConfig
            settings.Init(GGBasic.SettingsFile)
            If Not (settings.WriteString("Path", "GPath", GetDataPath()) AndAlso settings.WriteString("Path", "GCurrentPath", GetDataPath()) AndAlso settings.WriteString("Season", "ActiveSeasonCode", Code.Value)) Then Return False
            Return GB.Init(False)
        End Function

        ''' <summary>An open (SS_ACTIVE) season becomes the current one.</summary>
        Public Function SetCurrent() As Boolean
            If Status.Value <> GDeclaration.GSeasonStatus.SS_ACTIVE Then Return Fail("Only an open season can become current.", "SetCurrent")
            Status.Value = GDeclaration.GSeasonStatus.SS_CURRENT
            Return Update()
        End Function

        ''' <summary>Deletes the season and its data; the current and the active season can't be deleted.</summary>
        Public Function Delete(ByVal isOffice As Boolean) As Boolean
            If Status.Value = GDeclaration.GSeasonStatus.SS_CURRENT OrElse isActive() Then Return Fail("The current or active season cannot be deleted.", "Delete")
            If Not Database.Execute("DELETE FROM Season WHERE Code=@p0", Code.Value) Then Return False
            Try
                If IO.Directory.Exists(GetDataPath()) Then IO.Directory.Delete(GetDataPath(), True)
                Return True
            Catch ex As Exception
                Return Fail(ex.Message, "Delete")
            End Try
        End Function

        ''' <summary>Closes the current season; without keepCashStates its shift files (DB\&lt;company&gt;\) are deleted.</summary>
        Public Function CloseCurrent(ByVal keepCashStates As Boolean) As Boolean
            If Status.Value <> GDeclaration.GSeasonStatus.SS_CURRENT Then Return Fail("The season is not the current one.", "CloseCurrent")
            If Not keepCashStates AndAlso IO.Directory.Exists(GetDataPath() & "\DB") Then
                For Each companyFolder As String In IO.Directory.GetDirectories(GetDataPath() & "\DB")
                    IO.Directory.Delete(companyFolder, True)
                Next
            End If
            Status.Value = GDeclaration.GSeasonStatus.SS_CLOSED
            Return Update()
        End Function
    End Class

    ''' <summary>One backup archive of a season: a zip file.</summary>
    Public Class GBackup
        Public ReadOnly Property FileName As String

        Public Sub New(ByVal fileName As String)
            Me.FileName = fileName
        End Sub

        Public Shared Function GetNewFileName() As String
            Throw New NotImplementedException()
        End Function

        Public Shared Function GetBackups(ByVal folder As String, ByVal seasonCode As String) As List(Of GBackup)
            Throw New NotImplementedException()
        End Function

        Public Shared Function GetAllowedContent(ByVal company As GCompany) As GDeclaration.EBackupContent
            Throw New NotImplementedException()
        End Function

        Public Function GetBackupContent(ByVal company As GCompany) As GDeclaration.EBackupContent
            Throw New NotImplementedException()
        End Function

        Public Shared Function GetContentLabel(ByVal content As GDeclaration.EBackupContent) As String
            Throw New NotImplementedException()
        End Function

        Public Shared Function IsSeasonData(ByVal content As GDeclaration.EBackupContent) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function Archive(ByVal companyCode As String, ByVal season As GSeason, ByVal content As GDeclaration.EBackupContent) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function Restore(ByVal companyCode As String, ByVal season As GSeason, ByVal content As GDeclaration.EBackupContent) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function Delete() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Overrides Function ToString() As String
            Return IO.Path.GetFileName(FileName)
        End Function
    End Class

End Namespace
