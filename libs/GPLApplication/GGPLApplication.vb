Namespace GPLApplication

    ''' <summary>The programs of the suite; the administration program goes by several names.</summary>
    Public Enum ApplicationEnum
        GUIADMIN = 1
        Admin = 1
        EAdmin = 1
        EAGAdmin = 1
        ApplicationASALEE = 2
    End Enum

    ''' <summary>Application titles, icons and copyright.</summary>
    Public Class GGPLApplication
        Public Function Init() As Boolean
            Return True
        End Function

        Public Function GetApplicationTitle(ByVal app As ApplicationEnum) As String
            Throw New NotImplementedException()
        End Function

        Public Function GetApplicationIcon(ByVal app As ApplicationEnum) As Icon
            Throw New NotImplementedException()
        End Function

        Public Function GetCopyright() As String
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
