Imports GBasic

Namespace GDevice

    ''' <summary>
    ''' SupportTypeEnum is the key type of GGDevice.Supports, and its member names become the
    ''' section names that Save writes and Load reads.
    ''' </summary>
    Public Module GDeclaration
        Public Enum EPaperSource
            Pap_INVALID = 0
            Pap_LEFT = 1
            Pap_RIGHT = 2
            Pap_DOUBLE = 3
            Pap_DOUBLE_LEFT = 4
            Pap_TopTransaction = 5
            Pap_BottomTransaction = 6
        End Enum

        ''' <summary>
        ''' Only this one member is declared.
        ''' </summary>
        Public Enum EPrinterType
            EPTKDGateExt = 28
        End Enum

        Public Enum MediaKindEnum
            Paper = 0
            Logical_Swatch = 1
            ComChip = 2
            Both = 3
        End Enum

        ''' <summary>
        ''' Renaming a member changes its section name, so supports saved under the old name would
        ''' no longer load.
        ''' </summary>
        Public Enum SupportTypeEnum
            PrintSupport = 0
            ViewSupport = 1
        End Enum
    End Module

    ''' <summary>
    ''' This is the enum that IsMediaKindSupported takes; it is separate from MediaKindEnum above.
    ''' </summary>
    Public Enum MediaKind
        Paper = 0
        SwatchGlove = 1
    End Enum

    ''' <summary>A printer model by its number (1 to 28, as the machine's EAutPrinterType and EPrinterType count them).</summary>
    Public Class GPrinterType
        ''' <summary>
        ''' GetKnownPrinterType only sets codes 1 to 28, but code set directly takes any integer.
        ''' </summary>
        Public Property Code As Integer

        ''' <summary>The key-card and key-detector models that also write swatch gloves.</summary>
        Private Shared ReadOnly SwatchTypes As Integer() = {17, 27, 28}

        ''' <summary>
        ''' Any number outside 1 to 28, including the 0 written for a printer without a type,
        ''' returns Nothing.
        ''' </summary>
        Public Shared Function GetKnownPrinterType(ByVal t As Integer) As GPrinterType
            Return If(t >= 1 AndAlso t <= 28, New GPrinterType With {.Code = t}, Nothing)
        End Function

        Public Function IsMediaKindSupported(ByVal k As MediaKind) As Boolean
            ' Paper is accepted for every code, and SwatchGlove only for codes listed in
            ' SwatchTypes; code 28 gives True for both kinds, while code 5 gives False for
            ' SwatchGlove.
            Return k = MediaKind.Paper OrElse SwatchTypes.Contains(Code)
        End Function

        Public Overrides Function ToString() As String
            ' For example, code 28 gives "PrinterType28".
            Return "PrinterType" & Code
        End Function
    End Class

    Public Class GPrinter
        Public Property PrinterType As GPrinterType
        Public Property PrinterName As String = ""
        Public Property Connection As String = ""
        Public Property Param As String = ""
        Public Property IsLocal As Boolean

        Public ReadOnly Property PrinterTypeCode As Integer
            Get
                ' Returning 0 for no type matches the default that Load reads, so a printer
                ' without a type still round-trips as Nothing.
                Return If(PrinterType Is Nothing, 0, PrinterType.Code)
            End Get
        End Property

        ''' <summary>Adds the printer to the device configuration (stored by GDev.Save).</summary>
        Public Sub AddNew()
            ' Adding the same printer twice lists it twice, and IndexOf then finds only its first
            ' position.
            Call New GDevGlobal().GDev.Printers.Add(Me)
        End Sub
    End Class

    ''' <summary>A card reader; a key-detector gate reads through its printer.</summary>
    Public Class GReader
        Public Property Printer As GPrinter

        Public Sub SetReaderPrinter(ByVal printer As GPrinter)
            Me.Printer = printer
        End Sub

        Public Sub AddNew()
            ' This only changes the list in memory; the reader is written to file only when
            ' GGDevice.Save runs.
            Call New GDevGlobal().GDev.Readers.Add(Me)
        End Sub
    End Class

    ''' <summary>A paper or key-card source of a printer; Value is the EAutPaperSource code of its stack.</summary>
    Public Class PrinterSource
        ''' <summary>
        ''' This is the number written as the fourth field of a support entry.
        ''' </summary>
        Public ReadOnly Property Value As Integer
        Public ReadOnly Property IsContactless As Boolean

        ''' <summary>
        ''' The constructor is private, so the shared instances below are the only sources, and
        ''' reference comparison works on what FromValue and GetKnownPrinterSource return.
        ''' </summary>
        Private Sub New(ByVal value As Integer, ByVal contactless As Boolean)
            Me.Value = value
            IsContactless = contactless
        End Sub

        Public Shared ReadOnly Paper As New PrinterSource(&H1, False)
        Public Shared ReadOnly OnitContactLess As New PrinterSource(&H8, True)
        ''' <summary>Key cards on stack 1.</summary>
        Public Shared ReadOnly KeyCardStack As New PrinterSource(&H9, True)
        ''' <summary>Key cards on stack 2.</summary>
        Public Shared ReadOnly KeyCardStack1 As New PrinterSource(&HA, True)
        Public Shared ReadOnly KeyCardStack1_2 As New PrinterSource(&H14, True)
        ''' <summary>
        ''' PaperBack has the same value as Paper, and FromValue lists only Paper, so a stored 1
        ''' always comes back as Paper.
        ''' </summary>
        Public Shared ReadOnly PaperBack As New PrinterSource(&H1, False)
        Public Shared ReadOnly PaperStack1 As New PrinterSource(&HC, False)
        Public Shared ReadOnly PaperStack2 As New PrinterSource(&HD, False)
        Public Shared ReadOnly PaperStack1_2 As New PrinterSource(&HF, False)

        ''' <summary>The source of a stored value; Nothing for an unknown one.</summary>
        Public Shared Function FromValue(ByVal value As Integer) As PrinterSource
            ' The first source with a matching value is returned.
            For Each s As PrinterSource In {Paper, OnitContactLess, KeyCardStack, KeyCardStack1, KeyCardStack1_2, PaperStack1, PaperStack2, PaperStack1_2}
                If s.Value = value Then Return s
            Next
            Return Nothing
        End Function

        ''' <summary>The source of an Evolis paper-source setting: its key-card or paper stack, or both.</summary>
        Public Shared Function GetKnownPrinterSource(ByVal source As EPaperSource) As PrinterSource
            Select Case source
                Case EPaperSource.Pap_LEFT
                    Return KeyCardStack
                Case EPaperSource.Pap_RIGHT
                    Return KeyCardStack1
                Case EPaperSource.Pap_DOUBLE_LEFT
                    Return KeyCardStack1_2
                Case EPaperSource.Pap_TopTransaction
                    Return PaperStack1
                Case EPaperSource.Pap_BottomTransaction
                    Return PaperStack2
                Case EPaperSource.Pap_DOUBLE
                    Return PaperStack1_2
                Case EPaperSource.Pap_INVALID
                    Return Nothing
                ' Every declared member is handled above, so Case Else only catches integers cast
                ' to EPaperSource outside 0 to 6; a cast 7 gives Paper, while Pap_INVALID gives
                ' Nothing.
                Case Else
                    Return Paper
            End Select
        End Function
    End Class

    ''' <summary>A support printed by a printer from one of its sources.</summary>
    Public Class GDSupport
        ''' <summary>
        ''' The fields are, in order, company, support code, 1-based printer position and source
        ''' value, all as strings; this is the layout Save joins with commas.
        ''' </summary>
        Private ReadOnly _fields As String()

        Public Sub New(ByVal companyCode As String, ByVal code As String, ByVal p As GPrinter, ByVal src As PrinterSource)
            ' The printer's position is taken at construction, so a printer not in Printers gives
            ' "0", and a Nothing source raises NullReferenceException.
            _fields = {companyCode, code, (New GDevGlobal().GDev.Printers.IndexOf(p) + 1).ToString(), src.Value.ToString()}
        End Sub

        ''' <summary>
        ''' This replaces the whole entry list for the type in memory; the file changes only when
        ''' GGDevice.Save runs.
        ''' </summary>
        Public Shared Sub SaveAll(ByVal items As GDSupport(), ByVal type As SupportTypeEnum)
            Dim dev As GGDevice = New GDevGlobal().GDev
            Dim entries As New List(Of String())
            For Each item As GDSupport In items
                ' The entry array of each item is added by reference.
                entries.Add(item._fields)
            Next
            dev.Supports(type) = entries
        End Sub
    End Class

    ''' <summary>A support read by a reader.</summary>
    Public Class GDSupportView
        Private ReadOnly _fields As String()

        Public Sub New(ByVal companyCode As String, ByVal code As String, ByVal r As GReader, ByVal src As PrinterSource)
            ' The layout is the same as GDSupport, except that the third field is the reader's
            ' 1-based position in Readers.
            _fields = {companyCode, code, (New GDevGlobal().GDev.Readers.IndexOf(r) + 1).ToString(), src.Value.ToString()}
        End Sub

        Public Shared Sub SaveAll(ByVal items As GDSupportView())
            Dim dev As GGDevice = New GDevGlobal().GDev
            Dim entries As New List(Of String())
            For Each item As GDSupportView In items
                entries.Add(item._fields)
            Next
            ' Items are always stored under ViewSupport, replacing any view supports set before.
            dev.Supports(SupportTypeEnum.ViewSupport) = entries
        End Sub
    End Class

End Namespace
