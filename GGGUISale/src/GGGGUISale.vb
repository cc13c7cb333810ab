Option Strict Off
Option Explicit On

''' <summary>
''' The GUISale library object: Init opens the season's database that holds table
''' SCashStateControl (GPath\DB\GGUISale.mdb) into MDB and the message catalogue
''' (G7Path\GMessage.mdb) into MMessage; Disconnect closes them. A failure leaves its error in the
''' libraries' shared error object.
''' </summary>
Public Class GGGGUISale
    Public Property InitOk As Boolean

    Public Function Init() As Boolean
        MDB = New GBasic.GMDBDAO
        MMessage = New GBasic.GMMessage
        InitOk = MDB.Init(MyGBasic.GPath & "\DB\GGUISale.mdb", False) AndAlso MMessage.Init(MyGBasic.G7Path & "\GMessage.mdb")
        Return InitOk
    End Function

    Public Sub Disconnect()
        If MDB IsNot Nothing Then MDB.Dispose()
        InitOk = False
    End Sub
End Class

Friend Module GGUISaleShared
    ''' <summary>The one GGGGUISale that every GUISaleGlobal hands out.</summary>
    Friend GGUISaleI As GGGGUISale
    Friend MDB As GBasic.GMDBDAO
    Friend MMessage As GBasic.GMMessage
End Module
