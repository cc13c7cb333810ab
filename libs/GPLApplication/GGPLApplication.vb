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
            Return If(app = ApplicationEnum.ApplicationASALEE, "Ticket sale", "Administration")
        End Function

        ''' <summary>A blank icon placeholder.</summary>
        Public Function GetApplicationIcon(ByVal app As ApplicationEnum) As Icon
            Using picture As New Bitmap(16, 16)
                Return Icon.FromHandle(picture.GetHicon())
            End Using
        End Function

        Public Function GetCopyright() As String
            Return "Copyright (c) " & Today.Year
        End Function
    End Class

End Namespace
