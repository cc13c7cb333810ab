Namespace GBasic

    Public Class GErrorText
        Public Property Message As String = ""
    End Class

    ''' <summary>
    ''' The last error of the G libraries. One instance is shared by GB, GD, GSL, GADM and the others,
    ''' so that any library's Error shows in GUI.GErrorMessage.Display.
    ''' </summary>
    Public Class GError
        Public ReadOnly Property message As New GErrorText
        Public Property Level As GDeclaration.EErrorLevel
        Public Property [Class] As String = ""
        Public Property Method As String = ""
        Public Property Info As String = ""
        Public Property System As String = ""
        Public Property ErrNumber As Integer
        Public Property Extra As String = ""

        ''' <summary>Fills the error from message (domain, code) of the catalogue.</summary>
        Public Sub Init(ByVal catalogue As GMMessage, ByVal domain As Integer, ByVal code As Integer, ByVal level As GDeclaration.EErrorLevel, ByVal className As String, ByVal methodName As String, ByVal info As String, ByVal sysText As String, ByVal errNumber As Integer, ByVal extra As String)
            Dim text As String = If(catalogue Is Nothing, "", catalogue.FindMessage(domain, code))
            InitWithString(text, level, className, methodName, info, sysText, errNumber, extra)
        End Sub

        Public Sub InitWithString(ByVal text As String, ByVal level As GDeclaration.EErrorLevel, ByVal className As String, ByVal methodName As String, ByVal info As String, ByVal sysText As String, ByVal errNumber As Integer, ByVal extra As String)
            message.Message = text
            Me.Level = level
            [Class] = className
            Method = methodName
            Me.Info = info
            System = sysText
            Me.ErrNumber = errNumber
            Me.Extra = extra
        End Sub

        Public Overrides Function ToString() As String
            Return message.Message & If(Info <> "", " (" & Info & ")", "") & If(System <> "", vbCrLf & System, "")
        End Function
    End Class

End Namespace
