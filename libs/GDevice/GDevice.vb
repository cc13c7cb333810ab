Imports GBasic

Namespace GDevice

    ''' <summary>
    ''' Every GDevGlobal reads and writes the same shared field, so New GDevGlobal().GDev anywhere
    ''' in the process reaches one GGDevice and its printer, reader and support lists.
    ''' </summary>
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
            ' When the local folder is not accessible, Init returns False without calling Load, so
            ' the lists keep whatever they already held.
            If Not New GBGlobal().GB.DirIsAccessible(New GBGlobal().GB.GLocalPath, True) Then Return False
            Load()
            Return True
        End Function

        ''' <summary>
        ''' The path is rebuilt from ActiveSeasonCode on every read, so Load and Save follow the
        ''' season active at the time of the call; season code X gives
        ''' GLocalPath\LocalIni\X\GDevice.ini.
        ''' </summary>
        Private Shared ReadOnly Property SettingsFile As String
            Get
                Dim gb As GGBasic = New GBGlobal().GB
                Return gb.GLocalPath & "\LocalIni\" & gb.ActiveSeasonCode & "\GDevice.ini"
            End Get
        End Property

        ''' <summary>Reads back the printers, readers and supports that Save wrote.</summary>
        Private Sub Load()
            ' Clearing first means a missing file leaves empty lists rather than the previous
            ' configuration.
            ResetPrintersAndReaders()
            If Not IO.File.Exists(SettingsFile) Then Exit Sub
            Dim ini As New GConfig
            ini.Init(SettingsFile)
            Dim count, number As Integer
            ' The default of 0 applies when the key is absent, and then the loop does not run.
            ini.ReadLong("Device", "PrinterCount", 0, count)
            For i As Integer = 1 To count
                Dim p As New GPrinter
                ini.ReadLong("Printer" & i, "Type", 0, number)
                ' A type number outside 1 to 28 leaves PrinterType as Nothing, which Save writes
                ' back as 0 through PrinterTypeCode.
                p.PrinterType = GPrinterType.GetKnownPrinterType(number)
                ini.ReadString("Printer" & i, "Name", "", p.PrinterName, False)
                ini.ReadString("Printer" & i, "Connection", "", p.Connection, False)
                ini.ReadString("Printer" & i, "Param", "", p.Param, False)
                ini.ReadBoolean("Printer" & i, "IsLocal", False, p.IsLocal)
                Printers.Add(p)
            Next
            ini.ReadLong("Device", "ReaderCount", 0, count)
            For i As Integer = 1 To count
                ' A reader's printer is stored as a 1-based position in the printers loaded just
                ' above, and 0 means no printer; for example Printer=2 gives Printers(1), while a
                ' number larger than the printer count raises ArgumentOutOfRangeException.
                ini.ReadLong("Reader" & i, "Printer", 0, number)
                Readers.Add(New GReader With {.Printer = If(number > 0, Printers(number - 1), Nothing)})
            Next
            ' Every member of SupportTypeEnum is tried by name, and a kind whose Count read
            ' reports failure is left out of Supports altogether.
            For Each kind As GDeclaration.SupportTypeEnum In [Enum].GetValues(GetType(GDeclaration.SupportTypeEnum))
                If Not ini.ReadLong(kind.ToString(), "Count", 0, count) Then Continue For
                Dim entries As New List(Of String())
                For i As Integer = 1 To count
                    Dim entry As String = ""
                    ini.ReadString(kind.ToString(), "Support" & i, "", entry, False)
                    ' Split undoes the String.Join in Save, so an entry only comes back field by
                    ' field when none of its fields contains a comma.
                    entries.Add(entry.Split(","c))
                Next
                Supports(kind) = entries
            Next
        End Sub

        ''' <summary>
        ''' Each call reloads from the file through Init, which discards any unsaved changes to the
        ''' lists.
        ''' </summary>
        Public Function ConnectDB() As Boolean
            Return Init()
        End Function

        ''' <summary>The settings are a file, written by Save; nothing stays open.</summary>
        Public Sub DisconnectDB()
        End Sub

        ''' <summary>
        ''' Readers and supports refer to printers by 1-based position, so reordering or removing
        ''' printers changes what the stored positions point to.
        ''' </summary>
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
            Dim ini As New GConfig
            ini.Init(SettingsFile)
            ' Each write is chained with AndAlso, so after the first failure ok stays False and
            ' every later write is skipped.
            Dim ok As Boolean = ini.WriteLong("Device", "PrinterCount", Printers.Count) AndAlso ini.WriteLong("Device", "ReaderCount", Readers.Count)
            For i As Integer = 0 To Printers.Count - 1
                Dim p As GPrinter = Printers(i)
                ok = ok AndAlso ini.WriteLong("Printer" & (i + 1), "Type", p.PrinterTypeCode) AndAlso ini.WriteString("Printer" & (i + 1), "Name", p.PrinterName) AndAlso
                    ini.WriteString("Printer" & (i + 1), "Connection", p.Connection) AndAlso ini.WriteString("Printer" & (i + 1), "Param", p.Param) AndAlso ini.WriteBoolean("Printer" & (i + 1), "IsLocal", p.IsLocal)
            Next
            For i As Integer = 0 To Readers.Count - 1
                ' IndexOf gives -1 for a reader with no printer or with a printer missing from the
                ' list, which is stored as 0 and read back by Load as Nothing.
                ok = ok AndAlso ini.WriteLong("Reader" & (i + 1), "Printer", Printers.IndexOf(Readers(i).Printer) + 1)
            Next
            ' Only the kinds present in Supports are written, each with a Count key and then
            ' entries Support1 to SupportN.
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
            ' The key joins company and desk with a hyphen; company A and desk 7 write the key A-7
            ' in section LastTicketNumber.
            Return settings.WriteLong("LastTicketNumber", companyCode.Value & "-" & cashDeskCode.Value, number)
        End Function
    End Class

End Namespace
