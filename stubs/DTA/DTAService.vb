' Stand-in for the DTA back end, the resort's sales and access-control server (its inventory,
' identification, sales and configuration services), which can't be had here. It answers in
' process from the text files of the folder that the service address names (file:///…), checks
' the login against users.txt there, and appends each call it is sent to calls.log there.
Namespace DTABackEnd

    Public Class DTAService
        Public ReadOnly Property Folder As String

        Private Sub New(ByVal folder As String)
            Me.Folder = folder
        End Sub

        ''' <summary>The service at url for that login; Nothing when there is none there or the login is refused.</summary>
        Public Shared Function Connect(ByVal url As String, ByVal user As String, ByVal password As String) As DTAService
            If url Is Nothing OrElse Not url.StartsWith("file:", StringComparison.OrdinalIgnoreCase) Then Return Nothing
            Dim service As New DTAService(New Uri(url).LocalPath)
            If Not IO.Directory.Exists(service.Folder) Then Return Nothing
            If Not service.Rows("users").Exists(Function(r) r(0) = user AndAlso r(1) = password) Then Return Nothing
            Return service
        End Function

        ''' <summary>The rows of name.txt, split at ';', without blank lines and # comments.</summary>
        Public Function Rows(ByVal name As String) As List(Of String())
            Dim file As String = IO.Path.Combine(Folder, name & ".txt")
            If Not IO.File.Exists(file) Then Return New List(Of String())
            Return IO.File.ReadAllLines(file).Where(Function(l) l.Trim() <> "" AndAlso Not l.StartsWith("#")).Select(Function(l) l.Split(";"c)).ToList()
        End Function

        Public Sub Record(ByVal text As String)
            IO.File.AppendAllText(IO.Path.Combine(Folder, "calls.log"), text & Environment.NewLine)
        End Sub
    End Class

End Namespace
