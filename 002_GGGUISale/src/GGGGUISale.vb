Option Strict Off
Option Explicit On

''' <summary>
''' The GUISale library object: Init opens the database that holds table SCashStateControl into MDB
''' and the message catalogue into MMessage; Disconnect closes them.
''' </summary>
Public Class GGGGUISale
    Public Property InitOk As Boolean

    Public Function Init() As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub Disconnect()
        Throw New NotImplementedException()
    End Sub
End Class

Friend Module GGUISaleShared
    ''' <summary>The one GGGGUISale that every GUISaleGlobal hands out.</summary>
    Friend GGUISaleI As GGGGUISale
    Friend MDB As GBasic.GMDBDAO
    Friend MMessage As GBasic.GMMessage
End Module
