Imports System.IO

Namespace GBasic

    ''' <summary>Hands out the one GGBasic of the process, however many wrappers are made.</summary>
    Public Class GBGlobal
        ''' <summary>
        ''' This field is Shared, so every GBasic wrapper hands out the same GGBasic. It is created
        ''' on the first read of GB.
        ''' </summary>
        Private Shared _gb As GGBasic

        Public ReadOnly Property GB As GGBasic
            Get
                If _gb Is Nothing Then
                    _gb = New GGBasic
                    ' The result of Init is not checked. Without a settings file the instance is
                    ' still handed out, with empty folders and Language "en-US".
                    _gb.Init(False)
                End If
                Return _gb
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The G libraries' base: folders from the settings file GBasic.ini beside the program, the one
    ''' error object that every library shares, and file and number helpers.
    ''' </summary>
    Public Class GGBasic

        Public Enum EInitMessages
            EIniMessage = 1
            EIniFile = 2
        End Enum

        Public Const SettingsFileName As String = "GBasic.ini"

        ''' <summary>
        ''' This is Shared, so every GGBasic instance, and not only the one from GBGlobal, writes
        ''' into the same GError. Each new failure overwrites the one before it.
        ''' </summary>
        Private Shared ReadOnly _error As New GError

        Public Property GPath As String = ""
        Public Property G7Path As String = ""
        Public Property GLocalPath As String = ""
        Public Property GHelpPath As String = ""
        Public Property GCurrentPath As String = ""
        Public Property GSharedPath As String = ""
        Public Property ActiveSeasonCode As String = ""
        Public Property UserName As String = ""
        Public Property Password As String = ""
        Public Property Language As String = "en-US"
        Public ReadOnly Property Dongle As New GDongle
        Public ReadOnly Property FSystem As New GFileSystem

        ''' <summary>The settings file that gives the folders.</summary>
        Public Shared ReadOnly Property SettingsFile As String
            Get
                ' BaseDirectory is the program's folder, not the working directory, so starting
                ' the program from somewhere else does not change which file is read.
                Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, SettingsFileName)
            End Get
        End Property

        ''' <summary>Reads the folders and the active season from the settings file.</summary>
        Public Function Init(ByVal quiet As Boolean) As Boolean
            Dim cfg As New GConfig
            cfg.Init(SettingsFile)
            ' When the file is missing, Init returns False before reading anything, and every
            ' property keeps its default.
            If Not File.Exists(SettingsFile) Then Return False
            ' Each key passes its current value as the default. The backing field is passed
            ' instead of the property so that it can be filled through a ByRef parameter.
            cfg.ReadString("Path", "GPath", GPath, _GPath, False)
            cfg.ReadString("Path", "G7Path", G7Path, _G7Path, False)
            cfg.ReadString("Path", "GLocalPath", GLocalPath, _GLocalPath, False)
            cfg.ReadString("Path", "GHelpPath", GHelpPath, _GHelpPath, False)
            cfg.ReadString("Path", "GSharedPath", GSharedPath, _GSharedPath, False)
            ' The default here is GPath, not the current GCurrentPath. That is why this read comes
            ' after GPath has been read.
            cfg.ReadString("Path", "GCurrentPath", GPath, _GCurrentPath, False)
            cfg.ReadString("Season", "ActiveSeasonCode", ActiveSeasonCode, _ActiveSeasonCode, False)
            cfg.ReadString("Database", "UserName", UserName, _UserName, False)
            cfg.ReadString("Database", "Password", Password, _Password, False)
            cfg.ReadString("Parameters", "Language", Language, _Language, False)
            Return True
        End Function

        Public ReadOnly Property [Error] As GError
            Get
                Return _error
            End Get
        End Property

        Public Shared Function MessageForInit(ByVal kind As EInitMessages) As String
            Select Case kind
                Case EInitMessages.EIniMessage
                    Return "The message database cannot be opened."
                ' Case Else covers EIniFile and any other value of kind.
                Case Else
                    Return "A setting is missing from the configuration file."
            End Select
        End Function

        ''' <summary>Reports an initialisation error to the user and keeps it as the last error.</summary>
        Public Sub ErrorInitMessage(ByVal text As String, ByVal className As String, ByVal methodName As String)
            ' The error is stored at the critical level before the box appears, so the last error
            ' is already set while the modal box blocks.
            _error.InitWithString(text, GDeclaration.EErrorLevel.ERROR_SEVERE, className, methodName, "", "", 0, "")
            MsgBox(text & vbCrLf & className & "." & methodName, MsgBoxStyle.Critical)
        End Sub

        Public Function IsDoubleEQ(ByVal a As Double, ByVal b As Double) As Boolean
            ' The tolerance is 0.005. Comparing 10.004 with 10.0 differs by 0.004 and counts as
            ' equal; 10.01 with 10.0 differs by 0.01 and does not.
            Return Math.Abs(a - b) < 0.005
        End Function

        Public Function IsDoubleNE(ByVal a As Double, ByVal b As Double) As Boolean
            Return Not IsDoubleEQ(a, b)
        End Function

        ''' <summary>Creates the folder tree when missing; True when the folder exists.</summary>
        Public Function MakePath(ByVal folder As String, ByVal quiet As Boolean) As Boolean
            Try
                ' CreateDirectory makes every missing level and succeeds when the folder already
                ' exists, so True covers both cases.
                Directory.CreateDirectory(folder)
                Return True
            Catch ex As Exception
                ' On failure, the folder is kept as Info in the shared error.
                _error.InitWithString(ex.Message, GDeclaration.EErrorLevel.ELError, "GGBasic", "MakePath", folder, "", 0, "")
                Return False
            End Try
        End Function

        Public Function DirIsAccessible(ByRef folder As String, ByVal report As Boolean) As Boolean
            If Directory.Exists(folder) Then Return True
            If report Then _error.InitWithString("Folder not accessible: " & folder, GDeclaration.EErrorLevel.ELError, "GGBasic", "DirIsAccessible", "", "", 0, "")
            Return False
        End Function

        Public Function FileIsAccessible(ByVal fileName As String, ByVal report As Boolean) As Boolean
            If File.Exists(fileName) Then Return True
            If report Then _error.InitWithString("File not accessible: " & fileName, GDeclaration.EErrorLevel.ELError, "GGBasic", "FileIsAccessible", "", "", 0, "")
            Return False
        End Function

        Public Function ConcatDirectoryFile(ByVal folder As String, ByVal name As String) As String
            ' Trimming both sides leaves exactly one backslash between the parts: "C:\a\" and
            ' "\b.txt" give "C:\a\b.txt". A folder of only "\" gives "\b.txt".
            Return folder.TrimEnd("\"c, "/"c) & "\" & name.TrimStart("\"c, "/"c)
        End Function

        Public Function GetVersionNumber() As String
            Return Reflection.Assembly.GetEntryAssembly()?.GetName().Version.ToString()
        End Function

        Public Function PathIsRemote(ByVal folder As String) As Boolean
            Return folder.StartsWith("\\") OrElse folder.StartsWith("//")
        End Function

        Public Function ExistColItem(ByVal col As Microsoft.VisualBasic.Collection, ByVal key As String) As Boolean
            ' The lookup is by key only, and Collection keys ignore case.
            Return col.Contains(key)
        End Function

        ''' <summary>Escapes a text for a report formula string in single quotes.</summary>
        Public Function VBtoCR(ByVal s As String) As String
            ' Each single quote is doubled, so "O'Neil" becomes "O''Neil" and the formula string
            ' does not end early.
            Return Replace(s, "'", "''")
        End Function

        ''' <summary>Pads or cuts a text to a column width.</summary>
        Public Function Tabul(ByVal s As String, ByVal width As Integer) As String
            ' Width spaces are appended and then Left cuts the text. "ab" with width 5 gives "ab
            ' "; "abcdefg" with width 3 gives "abc".
            Return Left(s & Space(width), width)
        End Function

        ''' <summary>True when the active season has the current status (2) in the admin database.</summary>
        Public ReadOnly Property IsSeasonCurrent As Boolean
            Get
                Using admin As New GMDBDAO
                    ' The admin database lives under GLocalPath\Admin. If opening fails, GMDBDAO
                    ' has already recorded the error and the property is False.
                    If Not admin.Init(GLocalPath & "\Admin\GAdmin.mdb", False) Then Return False
                    ' The season code is bound as @p0, so quotes in the code cannot change the
                    ' statement.
                    Dim rs As DAO.Recordset = admin.Read("SELECT Status FROM Season WHERE Code=@p0", ActiveSeasonCode)
                    ' Read returns Nothing on failure, and that case, like a missing row, gives
                    ' False. Using closes the database on every return path.
                    Return rs IsNot Nothing AndAlso Not rs.EOF AndAlso CInt(rs.Fields("Status").Value) = 2
                End Using
            End Get
        End Property

        ''' <summary>Compacts a closed database file in place (SQLite's VACUUM).</summary>
        Public Function CompactDatabase(ByVal fileName As String, ByVal flag As Boolean) As Boolean
            Try
                Using db As New DAO.Database(fileName)
                    ' The Using block closes the file before True is returned. An open or VACUUM
                    ' failure goes to the Catch.
                    db.Execute("VACUUM")
                End Using
                Return True
            Catch ex As Exception
                ' The exception's type name goes into System, which ToString puts on its own line.
                _error.InitWithString(ex.Message, GDeclaration.EErrorLevel.ELError, "GGBasic", "CompactDatabase", fileName, ex.GetType().Name, 0, "")
                Return False
            End Try
        End Function

        ''' <summary>Zips the listed files, named relative to rootPath (by their file name when it is empty), replacing zipFile.</summary>
        Public Function ZIPFiles(ByVal rootPath As String, ByVal files As GCollectionString, ByVal zipFile As String, ByVal b1 As Boolean, ByVal b2 As Boolean, ByVal b3 As Boolean, ByVal s1 As String, ByVal s2 As String, ByVal factor As GDeclaration.EZipFactor, ByVal b4 As Boolean) As Boolean
            Try
                ' ZipFile.Open in Create mode throws when the file already exists, so an old
                ' archive is deleted first.
                If File.Exists(zipFile) Then File.Delete(zipFile)
                Using zip As IO.Compression.ZipArchive = IO.Compression.ZipFile.Open(zipFile, IO.Compression.ZipArchiveMode.Create)
                    For Each f As String In files
                        ' With root "C:\data\" and file "C:\data\sub\a.txt", the trimmed root has
                        ' 7 characters and the +1 skips the separator, giving "sub\a.txt". Each
                        ' file must lie under rootPath.
                        Dim entry As String = If(rootPath = "", Path.GetFileName(f), f.Substring(rootPath.TrimEnd("\"c, "/"c).Length + 1))
                        ' Entry names use "/" as in zip paths. Every factor other than no
                        ' compression maps to Optimal, so fast and best compress alike.
                        Using source As New FileStream(f, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), target As Stream = zip.CreateEntry(entry.Replace("\", "/"), If(factor = GDeclaration.EZipFactor.EZipNoCompression, IO.Compression.CompressionLevel.NoCompression, IO.Compression.CompressionLevel.Optimal)).Open()
                            source.CopyTo(target)
                        End Using
                    Next
                End Using
                Return True
            Catch ex As Exception
                _error.InitWithString(ex.Message, GDeclaration.EErrorLevel.ELError, "GGBasic", "ZIPFiles", zipFile, ex.GetType().Name, 0, "")
                ' On failure the partly written archive is deleted after the error is stored.
                If File.Exists(zipFile) Then File.Delete(zipFile)
                Return False
            End Try
        End Function

        ''' <summary>The counter file of the last ticket this desk produced.</summary>
        Private ReadOnly Property LastTicketProducedFile As String
            Get
                Return GLocalPath & "\LastTicketProduced.txt"
            End Get
        End Property

        ''' <summary>
        ''' CInt rounds a decimal text, so "12.5" gives 12. A missing file or a non-number throws
        ''' before value is assigned, so value keeps what the caller passed and the result is False.
        ''' </summary>
        Public Function LastTicketProducedRead(ByRef value As Integer) As Boolean
            Try
                value = CInt(IO.File.ReadAllText(LastTicketProducedFile).Trim())
                Return True
            Catch ex As Exception
                _error.InitWithString(ex.Message, GDeclaration.EErrorLevel.ELError, "GGBasic", "LastTicketProducedRead", LastTicketProducedFile, ex.GetType().Name, 0, "")
                Return False
            End Try
        End Function

        Public Function LastTicketProducedStore(ByVal value As Integer) As Boolean
            Try
                ' The whole file is replaced by the decimal text with no newline. Read accepts
                ' this back through Trim.
                IO.File.WriteAllText(LastTicketProducedFile, value.ToString())
                Return True
            Catch ex As Exception
                _error.InitWithString(ex.Message, GDeclaration.EErrorLevel.ELError, "GGBasic", "LastTicketProducedStore", LastTicketProducedFile, ex.GetType().Name, 0, "")
                Return False
            End Try
        End Function

        ''' <summary>A back-end id: the parts' values joined by "|", such as "1|SKI1D|1".</summary>
        Public Shared Function FormatId(ByVal ParamArray parts() As Object) As String
            ' With no parts the array has length 0, the loop does not run, and the result is "".
            Dim texts(parts.Length - 1) As String
            For i As Integer = 0 To parts.Length - 1
                ' A GBString is unwrapped through Value; anything else goes through CStr. A
                ' Nothing part becomes "", so ("A", Nothing, "B") gives "A||B".
                texts(i) = If(TypeOf parts(i) Is GBString, DirectCast(parts(i), GBString).Value, CStr(parts(i)))
            Next
            Return String.Join("|", texts)
        End Function

        ''' <summary>The company part (the first) of an id made by FormatId.</summary>
        Public Shared Function GetChildCompanyCodeFromId(ByVal id As String) As GBString
            ' A Nothing id is treated as "". Split always returns at least one element, so index 0
            ' is never out of range: "SKI1D" gives "SKI1D" and "" gives "".
            Return New GBString(If(id, "").Split("|"c)(0))
        End Function
    End Class

    ''' <summary>The licence key (dongle) check. No dongle device is on this machine, so it always refuses.</summary>
    Public Class GDongle
        ''' <summary>
        ''' companyCode appears only in the message. showMessage=False hides the box, but the error
        ''' is still stored.
        ''' </summary>
        Public Function CheckDongleMsgBox(ByVal companyCode As Integer, Optional ByVal showMessage As Boolean = True, Optional ByVal timeout As Integer = 0) As Boolean
            Dim text As String = "No licence key (dongle) was found for company " & companyCode & "."
            Call New GBGlobal().GB.Error.InitWithString(text, GDeclaration.EErrorLevel.ERROR_SEVERE, "GDongle", "CheckDongleMsgBox", "", "", 0, "")
            If showMessage Then MsgBox(text, MsgBoxStyle.Critical)
            Return False
        End Function
    End Class

    Public Class GFileSystem
        Public Function GetTempDir() As String
            ' GetTempPath ends with a separator. Trimming it lets callers add "\" and a name, as
            ' ConcatDirectoryFile does.
            Return Path.GetTempPath().TrimEnd(Path.DirectorySeparatorChar)
        End Function
    End Class

End Namespace
