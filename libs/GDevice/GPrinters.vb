Imports GBasic

Namespace GDevice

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

        Public Enum EPrinterType
            EPTKDGateExt = 27
        End Enum

        Public Enum MediaKindEnum
            Paper = 0
            Logical_Swatch = 1
            ComChip = 2
            Both = 3
        End Enum

        Public Enum SupportTypeEnum
            PrintSupport = 0
            ViewSupport = 1
        End Enum
    End Module

    Public Enum MediaKind
        Paper = 0
        SwatchGlove = 1
    End Enum

    Public Class GPrinterType
        Public Property Code As Integer

        Public Shared Function GetKnownPrinterType(ByVal t As Integer) As GPrinterType
            Throw New NotImplementedException()
        End Function

        Public Function IsMediaKindSupported(ByVal k As MediaKind) As Boolean
            Throw New NotImplementedException()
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
                Return If(PrinterType Is Nothing, 0, PrinterType.Code)
            End Get
        End Property

        Public Sub AddNew()
            Throw New NotImplementedException()
        End Sub
    End Class

    Public Class GReader
        Public Sub SetReaderPrinter(ByVal printer As GPrinter)
            Throw New NotImplementedException()
        End Sub

        Public Sub AddNew()
            Throw New NotImplementedException()
        End Sub
    End Class

    ''' <summary>A paper or key-card source of a printer; Value is the EAutPaperSource code.</summary>
    Public Class PrinterSource
        Public ReadOnly Property Value As Integer
        Public ReadOnly Property IsContactless As Boolean

        Private Sub New(ByVal value As Integer, ByVal contactless As Boolean)
            Me.Value = value
            IsContactless = contactless
        End Sub

        Public Shared ReadOnly Paper As New PrinterSource(&H1, False)
        Public Shared ReadOnly OnitContactLess As New PrinterSource(&H8, True)
        Public Shared ReadOnly KeyCardStack As New PrinterSource(&H2, True)
        Public Shared ReadOnly KeyCardStack1 As New PrinterSource(&H9, True)
        Public Shared ReadOnly PaperBack As New PrinterSource(&H4, False)
        Public Shared ReadOnly PaperStack1 As New PrinterSource(&HC, False)

        Public Shared Function GetKnownPrinterSource(ByVal source As EPaperSource) As PrinterSource
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GDSupport
        Public Sub New(ByVal companyCode As String, ByVal code As String, ByVal p As GPrinter, ByVal src As PrinterSource)
        End Sub

        Public Shared Sub SaveAll(ByVal items As GDSupport(), ByVal type As SupportTypeEnum)
            Throw New NotImplementedException()
        End Sub
    End Class

    Public Class GDSupportView
        Public Sub New(ByVal companyCode As String, ByVal code As String, ByVal r As GReader, ByVal src As PrinterSource)
        End Sub

        Public Shared Sub SaveAll(ByVal items As GDSupportView())
            Throw New NotImplementedException()
        End Sub
    End Class

End Namespace
