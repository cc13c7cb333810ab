' Stand-in for the calendar ActiveX control (AxCalObjXLib / CalObjXLib), which can't be had here:
' a Windows Forms MonthCalendar with the members and events that mdiSupervCalendar uses.
Imports System.ComponentModel

Namespace CalObjXLib
    Public Enum ElementConstants
        ElementCalendar = 0
        ElementDay = 1
        ElementWeekName = 2
        ElementDate = 3
        ElementSelDate = 4
    End Enum

    Public Enum ElementTextStyleConstants
        ElementTextAll = 0
    End Enum

    Public Enum WeekDayHdrConstants
        WeekDayHdrFullName = 2
    End Enum

    Public Enum FirstDayOfWeekConstants
        WeekDays = 0
    End Enum

    Public Enum FormatConstants
        FormatLongDate = 1
    End Enum
End Namespace

Namespace AxCalObjXLib

    Public Class _DfpCalendarEvents_ChangeEvent
        Inherits EventArgs
        Public oldMonth As Short
        Public newMonth As Short
        Public oldYear As Short
        Public newYear As Short
        Public newDay As Short
    End Class

    Public Class _DfpCalendarEvents_DblClickEvent
        Inherits EventArgs
    End Class

    Public Class _DfpCalendarEvents_ViewChangeEvent
        Inherits EventArgs
    End Class

    Public Class AxfpCalendar
        Inherits UserControl
        Implements ISupportInitialize

        Public Event Change(ByVal sender As Object, ByVal e As _DfpCalendarEvents_ChangeEvent)
        Public Event DblClick(ByVal sender As Object, ByVal e As _DfpCalendarEvents_DblClickEvent)

        Public Property OcxState As AxHost.State
        Public Property Year As Short
        Public Property Month As Short
        Public Property Day As Short
        Public Property DateMax As String
        Public Property DateMin As String
        Public Property CurrentDate As String
        Public Property Element As CalObjXLib.ElementConstants
        Public Property ElementIndex As Short
        Public Property ElementText As String
        Public Property ElementTextStyle As CalObjXLib.ElementTextStyleConstants
        Public Property ElementTextWrap As Boolean
        Public Property ElementForeColor As Color
        Public Property ElementBackColor As Color
        Public Property WeekDayHeader As CalObjXLib.WeekDayHdrConstants
        Public Property FirstDayOfWeek As CalObjXLib.FirstDayOfWeekConstants
        Public Property DisplayFormat As CalObjXLib.FormatConstants

        Public Sub set_LongMonthName(ByVal index As Short, ByVal name As String)
            Throw New NotImplementedException()
        End Sub

        Public Sub set_LongDayName(ByVal index As Short, ByVal name As String)
            Throw New NotImplementedException()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
