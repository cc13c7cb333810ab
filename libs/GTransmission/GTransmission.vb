Imports GBasic

Namespace GTransmission

    Public Class GDeclaration
        Public Enum ECurrentTransmission
            COMMTYPE_NONE = 0
            COMMTYPE_MULTISITE_CASHDESK = 1
        End Enum

        Public Enum EPathType
            PATH_CASHDESK = 0
        End Enum
    End Class

    ''' <summary>
    ''' Every GTGlobal shares the one GGTransmission held in the Shared field, which is created on
    ''' the first read of GT and then kept.
    ''' </summary>
    Public Class GTGlobal
        Private Shared _gt As GGTransmission

        Public ReadOnly Property GT As GGTransmission
            Get
                If _gt Is Nothing Then _gt = New GGTransmission
                Return _gt
            End Get
        End Property
    End Class

    Public Class GGTransmission
        Public ReadOnly Property TransNet As New GTransNet

        Public ReadOnly Property [Error] As GError
            Get
                ' A new GBGlobal is made on each read; Fail in GTransNet writes its errors through
                ' the same GBGlobal().GB.Error path.
                Return New GBGlobal().GB.Error
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Moves files between this desk and another desk: through the desk's network folder, or by FTP
    ''' to its host when the desk's transmission uses FTP. Remote names are relative to the desk's root.
    ''' </summary>
    Public Class GTransNet
        Public Enum ECheckCopy
            CHECK_NONE = 0
            CHECK_SIZE = 1
        End Enum

        ''' <summary>
        ''' SelectDestination sets this and CloseSession clears it; ReceiveFile and SendFile read
        ''' it, so without a selected destination they hit Nothing inside their Try and return False
        ''' through Fail.
        ''' </summary>
        Private _destination As GTransmissionConfig

        ''' <summary>
        ''' Records the text at level ELError with this class and the calling method's name, then
        ''' returns False so that callers can simply Return Fail(...).
        ''' </summary>
        Private Shared Function Fail(ByVal text As String, ByVal method As String) As Boolean
            Call New GBGlobal().GB.Error.InitWithString(text, GBasic.GDeclaration.EErrorLevel.ELError, "GTransNet", method, "", "", 0, "")
            Return False
        End Function

        Public Function SelectDestination(ByVal config As GTransmissionConfig, ByVal localDesk As GData.GCashDesk) As Boolean
            ' Only a network destination is checked up front; an FTP host is first contacted at
            ' transfer time. On failure the previously selected destination stays in place.
            If Not config.UseFTP.Value AndAlso Not IO.Directory.Exists(config.NetworkPath.Value) Then Return Fail("The desk's folder " & config.NetworkPath.Value & " cannot be reached.", "SelectDestination")
            _destination = config
            Return True
        End Function

        Private Function FtpUri(ByVal remoteFile As String) As Uri
            Return New Uri("ftp://" & _destination.FTPHost.Value & "/" & remoteFile.Replace("\", "/"))
        End Function

        Private Function Ftp(ByVal remoteFile As String, ByVal method As String) As Net.FtpWebRequest
            Dim request As Net.FtpWebRequest = CType(Net.WebRequest.Create(FtpUri(remoteFile)), Net.FtpWebRequest)
            request.Method = method
            request.Credentials = New Net.NetworkCredential(_destination.FTPUser.Value, _destination.FTPPassword.Value)
            Return request
        End Function

        Public Function ReceiveFile(ByVal pathType As GDeclaration.EPathType, ByVal localFile As String, ByVal remoteFile As String, ByVal check As ECheckCopy) As Boolean
            Try
                If _destination.UseFTP.Value Then
                    ' The three Using resources are disposed in reverse order, so the local file
                    ' is flushed and closed before the download stream and the response.
                    ' File.Create replaces any existing local file.
                    Using response As Net.WebResponse = Ftp(remoteFile, Net.WebRequestMethods.Ftp.DownloadFile).GetResponse(), source As IO.Stream = response.GetResponseStream(), target As IO.Stream = IO.File.Create(localFile)
                        source.CopyTo(target)
                    End Using
                Else
                    ' The remote name is joined to the network folder with a backslash, and an
                    ' existing local file is overwritten.
                    IO.File.Copy(_destination.NetworkPath.Value & "\" & remoteFile, localFile, True)
                End If
                Return True
            Catch ex As Exception
                Return Fail(ex.Message, "ReceiveFile")
            End Try
        End Function

        Public Function SendFile(ByVal pathType As GDeclaration.EPathType, ByVal localFile As String, ByVal remoteFile As String, ByVal check As ECheckCopy, ByVal moveFile As Boolean) As Boolean
            Try
                If _destination.UseFTP.Value Then
                    Dim request As Net.FtpWebRequest = Ftp(remoteFile, Net.WebRequestMethods.Ftp.UploadFile)
                    ' The request stream must be closed, which the end of this Using does, before
                    ' GetResponse. GetResponse completes the upload, and its response is closed at
                    ' once.
                    Using target As IO.Stream = request.GetRequestStream(), source As IO.Stream = IO.File.OpenRead(localFile)
                        source.CopyTo(target)
                    End Using
                    request.GetResponse().Close()
                Else
                    Dim target As String = _destination.NetworkPath.Value & "\" & remoteFile
                    ' CreateDirectory makes any missing folders of the remote path and does
                    ' nothing when they already exist.
                    IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
                    IO.File.Copy(localFile, target, True)
                End If
                ' Any exception above skips this line, so the local file is deleted only after a
                ' completed copy.
                If moveFile Then IO.File.Delete(localFile)
                Return True
            Catch ex As Exception
                Return Fail(ex.Message, "SendFile")
            End Try
        End Function

        Public Sub CloseSession()
            _destination = Nothing
        End Sub
    End Class

    ''' <summary>A desk's transmission settings: table TransmissionConfig of GData.</summary>
    Public Class GTransmissionConfig
        Public Property Current As GDeclaration.ECurrentTransmission
        Public Property UseFTP As New GBBoolean
        Public Property NetworkPath As New GBString
        Public Property FTPHost As New GBString
        Public Property FTPUser As New GBString
        Public Property FTPPassword As New GBString

        Public Shared Function FindByCashDeskCode(ByVal companyCode As GBString, ByVal deskCode As GBString, ByRef config As GTransmissionConfig) As Boolean
            Dim rs As DAO.Recordset = New GData.GDGlobal().GD.Database.Read("SELECT * FROM TransmissionConfig WHERE CompanyCode=@p0 AND CashDeskCode=@p1", companyCode.Value, deskCode.Value)
            ' When there is no recordset or no row, the method returns False and config is left as
            ' it was.
            If rs Is Nothing OrElse rs.EOF Then Return False
            ' A caller's existing object is filled in place, and a new one is made only when
            ' config is Nothing. Only the recordset's current row, the first one, is read.
            If config Is Nothing Then config = New GTransmissionConfig
            config.Current = CType(rs.Fields("CurrentTransmission").Value, GDeclaration.ECurrentTransmission)
            config.UseFTP.SQLToVB(rs.Fields("UseFTP").Value)
            config.NetworkPath.SQLToVB(rs.Fields("NetworkPath").Value)
            config.FTPHost.SQLToVB(rs.Fields("FTPHost").Value)
            config.FTPUser.SQLToVB(rs.Fields("FTPUser").Value)
            config.FTPPassword.SQLToVB(rs.Fields("FTPPassword").Value)
            Return True
        End Function
    End Class

End Namespace
