Imports GBasic
Imports GData

Namespace GAdmin

    ''' <summary>A row of table Season of the admin database; its data is the folder Path\Code.</summary>
    Public Class GSeason
        Public Property Code As New GBString
        Public Property Label As New GBString
        Public Property path As New GBString
        Public Property StartDate As New GBDate
        Public Property EndDate As New GBDate
        Public Property Status As New GBInteger

        Public Function Find(ByVal seasonCode As GBString) As Boolean
            Dim rs As DAO.Recordset = New GAdminGlobal().GADM.Database.Read("SELECT Code, Label, StartDate, EndDate, Path, Status FROM Season WHERE Code=@p0", seasonCode.Value)
            If rs Is Nothing Then Return False
            If rs.EOF Then
                Call New GBGlobal().GB.Error.InitWithString("Unknown season " & seasonCode.Value, GBasic.GDeclaration.EErrorLevel.ELError, "GSeason", "Find", "", "", 0, "")
                Return False
            End If
            Code.SQLToVB(rs.Fields("Code").Value)
            Label.SQLToVB(rs.Fields("Label").Value)
            StartDate.SQLToVB(rs.Fields("StartDate").Value)
            EndDate.SQLToVB(rs.Fields("EndDate").Value)
            path.SQLToVB(rs.Fields("Path").Value)
            Status.SQLToVB(rs.Fields("Status").Value)
            Return True
        End Function

        ''' <summary>Loads the season whose data the program uses (GB.ActiveSeasonCode).</summary>
        Public Function FindActive() As Boolean
            Return Find(New GBString(New GBGlobal().GB.ActiveSeasonCode))
        End Function

        Public Function FindCurrent() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function IsAllDisconnected() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Shared Function IsActiveSeasonAllDisconnected() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function Create(ByVal createData As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function CreateFrom(ByVal source As GSeason) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function MoveTo(ByRef newPath As String) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function Update() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function isActive() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function Activate() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function SetCurrent() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function Delete(ByVal isOffice As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function CloseCurrent(ByVal keepCashStates As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function GetDataPath() As String
            Return path.Value & "\" & Code.Value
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
