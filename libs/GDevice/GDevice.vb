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
            Return Init()
        End Function

        ''' <summary>The settings are a file, written by Save; nothing stays open.</summary>
        Public Sub DisconnectDB()
        End Sub

        Public ReadOnly Property Printers As New List(Of GPrinter)
        Public ReadOnly Property Readers As New List(Of GReader)
        ''' <summary>The print and view supports: company, support, printer or reader number, source.</summary>
        Public ReadOnly Property Supports As New Dictionary(Of GDeclaration.SupportTypeEnum, List(Of String()))

        Public Sub ResetPrintersAndReaders()
            Printers.Clear()
            Readers.Clear()
            Supports.Clear()
        End Sub

        ''' <summary>Writes the printers, readers and supports into the season's GDevice.ini (GLocalPath\LocalIni\season).</summary>
        Public Function Save() As Boolean
            Dim gb As GGBasic = New GBGlobal().GB
            Dim ini As New GConfig
            ini.Init(gb.GLocalPath & "\LocalIni\" & gb.ActiveSeasonCode & "\GDevice.ini")
            Dim ok As Boolean = ini.WriteLong("Device", "PrinterCount", Printers.Count) AndAlso ini.WriteLong("Device", "ReaderCount", Readers.Count)
            For i As Integer = 0 To Printers.Count - 1
                Dim p As GPrinter = Printers(i)
                ok = ok AndAlso ini.WriteLong("Printer" & (i + 1), "Type", p.PrinterTypeCode) AndAlso ini.WriteString("Printer" & (i + 1), "Name", p.PrinterName) AndAlso
                    ini.WriteString("Printer" & (i + 1), "Connection", p.Connection) AndAlso ini.WriteString("Printer" & (i + 1), "Param", p.Param) AndAlso ini.WriteBoolean("Printer" & (i + 1), "IsLocal", p.IsLocal)
            Next
            For i As Integer = 0 To Readers.Count - 1
                ok = ok AndAlso ini.WriteLong("Reader" & (i + 1), "Printer", Printers.IndexOf(Readers(i).Printer) + 1)
            Next
            For Each kind As KeyValuePair(Of GDeclaration.SupportTypeEnum, List(Of String())) In Supports
                ok = ok AndAlso ini.WriteLong(kind.Key.ToString(), "Count", kind.Value.Count)
                For i As Integer = 0 To kind.Value.Count - 1
                    ok = ok AndAlso ini.WriteString(kind.Key.ToString(), "Support" & (i + 1), String.Join(",", kind.Value(i)))
                Next
            Next
            Return ok
        End Function

        ''' <summary>Stores the desk's last ticket number in the device settings (GLocalPath\Device.ini).</summary>
        Public Function SaveLastTicketNumber(ByVal companyCode As GBString, ByVal cashDeskCode As GBString, ByVal number As Integer) As Boolean
            Dim settings As New GConfig
            settings.Init(New GBGlobal().GB.GLocalPath & "\Device.ini")
            Return settings.WriteLong("LastTicketNumber", companyCode.Value & "-" & cashDeskCode.Value, number)
        End Function
    End Class

End Namespace
