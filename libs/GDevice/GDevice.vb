Imports GBasic

Namespace GDevice

    Public Class GDevGlobal
        Private Shared _gdev As GGDevice

        Public ReadOnly Property GDev As GGDevice
            Get
                If _gdev Is Nothing Then _gdev = New GGDevice
                Return _gdev
            End Get
        End Property
    End Class

    ''' <summary>The device configuration of this desk: printers, readers, supports and the ticket counter.</summary>
    Public Class GGDevice
        ''' <summary>The device settings live under GLocalPath; usable when that folder is there.</summary>
        Public Function Init() As Boolean
            Return New GBGlobal().GB.DirIsAccessible(New GBGlobal().GB.GLocalPath, True)
        End Function

        Public Function ConnectDB() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Sub DisconnectDB()
            Throw New NotImplementedException()
        End Sub

        Public Sub ResetPrintersAndReaders()
            Throw New NotImplementedException()
        End Sub

        Public Function Save() As Boolean
            Throw New NotImplementedException()
        End Function

        ''' <summary>Stores the desk's last ticket number in the device settings (GLocalPath\Device.ini).</summary>
        Public Function SaveLastTicketNumber(ByVal companyCode As GBString, ByVal cashDeskCode As GBString, ByVal number As Integer) As Boolean
            Dim settings As New GConfig
            settings.Init(New GBGlobal().GB.GLocalPath & "\Device.ini")
            Return settings.WriteLong("LastTicketNumber", companyCode.Value & "-" & cashDeskCode.Value, number)
        End Function
    End Class

End Namespace
