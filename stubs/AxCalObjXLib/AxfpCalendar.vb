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

    ''' <summary>
    ''' A month calendar with a text and a colour per day: the days that have a text are shown in
    ''' bold and listed under the calendar with their text, in their colour.
    ''' </summary>
    Public Class AxfpCalendar
        Inherits UserControl
        Implements ISupportInitialize

        Public Event Change(ByVal sender As Object, ByVal e As _DfpCalendarEvents_ChangeEvent)
        Public Event DblClick(ByVal sender As Object, ByVal e As _DfpCalendarEvents_DblClickEvent)

        Private ReadOnly _calendar As New MonthCalendar With {.MaxSelectionCount = 1, .Dock = DockStyle.Top, .ShowToday = False}
        Private ReadOnly _days As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .HeaderStyle = ColumnHeaderStyle.Nonclickable}
        Private ReadOnly _texts As New Dictionary(Of Date, String)
        Private ReadOnly _colors As New Dictionary(Of Date, Color)
        Private ReadOnly _monthNames As New Dictionary(Of Short, String)
        Private ReadOnly _dayNames As New Dictionary(Of Short, String)
        Private _shown As Date

        Public Property OcxState As AxHost.State
        Public Property Element As CalObjXLib.ElementConstants
        Public Property ElementIndex As Short
        Public Property ElementTextStyle As CalObjXLib.ElementTextStyleConstants
        Public Property ElementTextWrap As Boolean
        Public Property ElementBackColor As Color
        Public Property WeekDayHeader As CalObjXLib.WeekDayHdrConstants
        Public Property FirstDayOfWeek As CalObjXLib.FirstDayOfWeekConstants
        Public Property DisplayFormat As CalObjXLib.FormatConstants

        Public Sub New()
            _days.Columns.Add("", 400)
            Controls.Add(_days)
            Controls.Add(_calendar)
            _shown = _calendar.SelectionStart
            AddHandler _calendar.DateChanged, AddressOf OnDateChanged
            AddHandler _calendar.DoubleClick, Sub(s, e) RaiseEvent DblClick(Me, New _DfpCalendarEvents_DblClickEvent)
            AddHandler _days.DoubleClick, Sub(s, e) RaiseEvent DblClick(Me, New _DfpCalendarEvents_DblClickEvent)
        End Sub

        Private Sub OnDateChanged(ByVal sender As Object, ByVal e As DateRangeEventArgs)
            Dim previous As Date = _shown
            _shown = e.Start
            RaiseEvent Change(Me, New _DfpCalendarEvents_ChangeEvent With {.oldMonth = CShort(previous.Month), .oldYear = CShort(previous.Year), .newMonth = CShort(_shown.Month), .newYear = CShort(_shown.Year), .newDay = CShort(_shown.Day)})
            ShowDays()
        End Sub

        Private Property Selected As Date
            Get
                Return _calendar.SelectionStart.Date
            End Get
            Set(ByVal value As Date)
                If value < _calendar.MinDate Then value = _calendar.MinDate
                If value > _calendar.MaxDate Then value = _calendar.MaxDate
                _calendar.SetDate(value)
            End Set
        End Property

        Public Property Year As Short
            Get
                Return CShort(Selected.Year)
            End Get
            Set(ByVal value As Short)
                Selected = New Date(value, Selected.Month, Math.Min(Selected.Day, Date.DaysInMonth(value, Selected.Month)))
            End Set
        End Property

        Public Property Month As Short
            Get
                Return CShort(Selected.Month)
            End Get
            Set(ByVal value As Short)
                Selected = New Date(Selected.Year, value, Math.Min(Selected.Day, Date.DaysInMonth(Selected.Year, value)))
            End Set
        End Property

        Public Property Day As Short
            Get
                Return CShort(Selected.Day)
            End Get
            Set(ByVal value As Short)
                Selected = New Date(Selected.Year, Selected.Month, value)
            End Set
        End Property

        Private Shared Function ParseDay(ByVal yyyymmdd As String) As Date
            Return Date.ParseExact(yyyymmdd, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>The first day that can be chosen, as yyyymmdd.</summary>
        Public Property DateMin As String
            Get
                Return _calendar.MinDate.ToString("yyyyMMdd")
            End Get
            Set(ByVal value As String)
                _calendar.MinDate = ParseDay(value)
            End Set
        End Property

        Public Property DateMax As String
            Get
                Return _calendar.MaxDate.ToString("yyyyMMdd")
            End Get
            Set(ByVal value As String)
                _calendar.MaxDate = ParseDay(value)
            End Set
        End Property

        Public Property CurrentDate As String
            Get
                Return Selected.ToString("yyyyMMdd")
            End Get
            Set(ByVal value As String)
                Selected = ParseDay(value)
            End Set
        End Property

        ''' <summary>The day that the Element* properties address: a day of the shown month, or the selected day.</summary>
        Private Function ElementDay(ByRef day As Date) As Boolean
            If Element = CalObjXLib.ElementConstants.ElementSelDate Then
                day = Selected
                Return True
            End If
            If Element <> CalObjXLib.ElementConstants.ElementDate OrElse ElementIndex < 1 OrElse ElementIndex > Date.DaysInMonth(Year, Month) Then Return False
            day = New Date(Year, Month, ElementIndex)
            Return True
        End Function

        Public Property ElementText As String
            Get
                Dim day As Date
                Return If(ElementDay(day) AndAlso _texts.ContainsKey(day), _texts(day), "")
            End Get
            Set(ByVal value As String)
                Dim day As Date
                If Not ElementDay(day) Then Exit Property
                _texts(day) = value
                ShowDays()
            End Set
        End Property

        Public Property ElementForeColor As Color
            Get
                Dim day As Date
                Return If(ElementDay(day) AndAlso _colors.ContainsKey(day), _colors(day), ForeColor)
            End Get
            Set(ByVal value As Color)
                Dim day As Date
                If ElementDay(day) Then
                    _colors(day) = value
                    ShowDays()
                End If
            End Set
        End Property

        Public Sub set_LongMonthName(ByVal index As Short, ByVal name As String)
            _monthNames(index) = name
        End Sub

        Public Sub set_LongDayName(ByVal index As Short, ByVal name As String)
            _dayNames(index) = name
        End Sub

        ''' <summary>Bolds the days of the shown month that have a text and lists them with it.</summary>
        Private Sub ShowDays()
            Dim days As Date() = _texts.Where(Function(p) p.Key.Year = Year AndAlso p.Key.Month = Month AndAlso p.Value.Trim() <> "").Select(Function(p) p.Key).OrderBy(Function(d) d).ToArray()
            _calendar.BoldedDates = days
            _days.Columns(0).Text = If(_monthNames.ContainsKey(Month), _monthNames(Month), "") & " " & Year
            _days.Items.Clear()
            For Each d As Date In days
                Dim dayName As String = If(_dayNames.ContainsKey(CShort(d.DayOfWeek + 1)), _dayNames(CShort(d.DayOfWeek + 1)) & " ", "")
                _days.Items.Add(New ListViewItem(dayName & d.Day & ": " & _texts(d).Replace(vbCrLf, " ").Replace(vbLf, " ").Trim()) With {.ForeColor = If(_colors.ContainsKey(d), _colors(d), ForeColor)})
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
