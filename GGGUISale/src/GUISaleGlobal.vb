''' <summary>
''' Exposes the shared GGUISaleI instance, creating it with InitOk set to False when the first
''' GUISaleGlobal is constructed.
''' </summary>
Public Class GUISaleGlobal
    Public ReadOnly Property GGUISale() As GGGGUISale
        Get
            GGUISale = GGUISaleI
        End Get
    End Property

    Private Sub Class_Initialize_Renamed()
        If GGUISaleI Is Nothing Then
            GGUISaleI = New GGGGUISale
            GGUISaleI.InitOk = False
        End If

    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

End Class
