Namespace GBasic

    ''' <summary>The message catalogue: table Message (Domain, Number, Text) of the message database.</summary>
    Public Class GMMessage
        Private _db As GMDBDAO

        Public Function Init(ByVal databasePath As String) As Boolean
            _db = New GMDBDAO
            If _db.Init(databasePath, False) Then Return True
            _db = Nothing
            Return False
        End Function

        Public Function FindMessage(ByVal domain As Integer, ByVal number As Integer) As String
            If _db Is Nothing Then Return ""
            Using c = _db.Base.CreateCommand("SELECT Text FROM Message WHERE Domain=@d AND Number=@n")
                c.Parameters.AddWithValue("@d", domain)
                c.Parameters.AddWithValue("@n", number)
                Dim text As Object = c.ExecuteScalar()
                Return If(text Is Nothing OrElse IsDBNull(text), "", CStr(text))
            End Using
        End Function
    End Class

    ''' <summary>The help file of the program, opened with the system's viewer.</summary>
    Public Class GMHelp
        Public Property FileName As String = ""

        Public Sub Display(ByVal hwnd As Integer)
            DisplayTopic(hwnd, "")
        End Sub

        ''' <summary>Opens the help file (at the topic's anchor) with the system's viewer.</summary>
        Public Sub DisplayTopic(ByVal hwnd As Integer, ByVal topic As String)
            If Not IO.File.Exists(FileName) Then
                MsgBox("The help file " & FileName & " cannot be found.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            Dim target As String = New Uri(IO.Path.GetFullPath(FileName)).AbsoluteUri & If(topic = "", "", "#" & topic)
            Process.Start(If(Environment.OSVersion.Platform = PlatformID.Unix, "xdg-open", "explorer"), target)
        End Sub
    End Class

End Namespace
