' Stand-in for the calendar ActiveX control (AxCalObjXLib / CalObjXLib), which can't be had here:
' a month grid of Windows Forms labels (Mono's MonthCalendar draws no day numbers here) with the
' members and events that mdiSupervCalendar uses.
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
    ''' A month calendar drawn as a grid of day cells, each with its number, its text and its colour;
    ''' a click selects a day, the arrows change the month.
    ''' </summary>
    Public Class AxfpCalendar
        Inherits UserControl
        Implements ISupportInitialize

        Public Event Change(ByVal sender As Object, ByVal e As _DfpCalendarEvents_ChangeEvent)
        Public Event DblClick(ByVal sender As Object, ByVal e As _DfpCalendarEvents_DblClickEvent)

        Private ReadOnly _title As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font(FontFamily.GenericSansSerif, 10, FontStyle.Bold)}
        Private ReadOnly _grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 7, .RowCount = 7, .CellBorderStyle = TableLayoutPanelCellBorderStyle.Single, .BackColor = Color.White}
        Private ReadOnly _cells(41) As Label
        Private ReadOnly _texts As New Dictionary(Of Date, String)
        Private ReadOnly _colors As New Dictionary(Of Date, Color)
        Private ReadOnly _monthNames As New Dictionary(Of Short, String)
        Private ReadOnly _dayNames As New Dictionary(Of Short, String)
        Private _selected As Date = Today
        Private _min As Date = Date.MinValue
        Private _max As Date = Date.MaxValue

        ''' <summary>
        ''' The state is only stored and nothing reads it, whereas a real AxHost wrapper loads this
        ''' saved state into its ActiveX control.
        ''' </summary>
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
            Dim header As New TableLayoutPanel With {.Dock = DockStyle.Top, .Height = 30, .ColumnCount = 3}
            header.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 40))
            header.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            header.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 40))
            Dim previous As New Button With {.Text = "<", .Dock = DockStyle.Fill}
            Dim [next] As New Button With {.Text = ">", .Dock = DockStyle.Fill}
            AddHandler previous.Click, AddressOf PreviousClick
            AddHandler [next].Click, AddressOf NextClick
            header.Controls.Add(previous, 0, 0)
            header.Controls.Add(_title, 1, 0)
            header.Controls.Add([next], 2, 0)
            For c As Integer = 0 To 6
                _grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100 / 7))
                _grid.Controls.Add(New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}, c, 0)
            Next
            _grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 20))
            For r As Integer = 1 To 6
                _grid.RowStyles.Add(New RowStyle(SizeType.Percent, 100 / 6))
            Next
            For i As Integer = 0 To 41
                Dim cell As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.TopLeft, .Margin = New Padding(0)}
                AddHandler cell.Click, AddressOf CellClick
                AddHandler cell.DoubleClick, AddressOf CellDoubleClick
                _cells(i) = cell
                _grid.Controls.Add(cell, i Mod 7, 1 + i \ 7)
            Next
            Controls.Add(_grid)
            Controls.Add(header)
            ShowMonth()
        End Sub

        Private Sub CellClick(ByVal sender As Object, ByVal e As EventArgs)
            If TypeOf CType(sender, Label).Tag Is Date Then Selected = CDate(CType(sender, Label).Tag)
        End Sub

        Private Sub CellDoubleClick(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent DblClick(Me, New _DfpCalendarEvents_DblClickEvent)
        End Sub

        Private Sub PreviousClick(ByVal sender As Object, ByVal e As EventArgs)
            Selected = _selected.AddMonths(-1)
        End Sub

        Private Sub NextClick(ByVal sender As Object, ByVal e As EventArgs)
            Selected = _selected.AddMonths(1)
        End Sub

        ''' <summary>The chosen day, kept between the first and the last day that can be chosen.</summary>
        Private Property Selected As Date
            Get
                Return _selected
            End Get
            Set(ByVal value As Date)
                If value < _min Then value = _min
                If value > _max Then value = _max
                Dim previous As Date = _selected
                _selected = value.Date
                ShowMonth()
                RaiseEvent Change(Me, New _DfpCalendarEvents_ChangeEvent With {.oldMonth = CShort(previous.Month), .oldYear = CShort(previous.Year), .newMonth = CShort(_selected.Month), .newYear = CShort(_selected.Year), .newDay = CShort(_selected.Day)})
            End Set
        End Property

        Public Property Year As Short
            Get
                Return CShort(_selected.Year)
            End Get
            Set(ByVal value As Short)
                Selected = New Date(value, _selected.Month, Math.Min(_selected.Day, Date.DaysInMonth(value, _selected.Month)))
            End Set
        End Property

        Public Property Month As Short
            Get
                Return CShort(_selected.Month)
            End Get
            Set(ByVal value As Short)
                Selected = New Date(_selected.Year, value, Math.Min(_selected.Day, Date.DaysInMonth(_selected.Year, value)))
            End Set
        End Property

        Public Property Day As Short
            Get
                Return CShort(_selected.Day)
            End Get
            Set(ByVal value As Short)
                Selected = New Date(_selected.Year, _selected.Month, value)
            End Set
        End Property

        Private Shared Function ParseDay(ByVal yyyymmdd As String) As Date
            Return Date.ParseExact(yyyymmdd, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>The first day that can be chosen, as yyyymmdd.</summary>
        Public Property DateMin As String
            Get
                Return _min.ToString("yyyyMMdd")
            End Get
            Set(ByVal value As String)
                _min = ParseDay(value)
                ShowMonth()
            End Set
        End Property

        Public Property DateMax As String
            Get
                Return _max.ToString("yyyyMMdd")
            End Get
            Set(ByVal value As String)
                _max = ParseDay(value)
                ShowMonth()
            End Set
        End Property

        Public Property CurrentDate As String
            Get
                Return _selected.ToString("yyyyMMdd")
            End Get
            Set(ByVal value As String)
                Selected = ParseDay(value)
            End Set
        End Property

        ''' <summary>The day that the Element* properties address: a day of the shown month, or the selected day.</summary>
        Private Function ElementDay(ByRef day As Date) As Boolean
            If Element = CalObjXLib.ElementConstants.ElementSelDate Then
                day = _selected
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
                ShowMonth()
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
                    ShowMonth()
                End If
            End Set
        End Property

        Public Sub set_LongMonthName(ByVal index As Short, ByVal name As String)
            _monthNames(index) = name
            ShowMonth()
        End Sub

        Public Sub set_LongDayName(ByVal index As Short, ByVal name As String)
            _dayNames(index) = name
            ShowMonth()
        End Sub

        ''' <summary>Lays the shown month out in the grid, weeks from Sunday.</summary>
        Private Sub ShowMonth()
            _title.Text = If(_monthNames.ContainsKey(CShort(_selected.Month)), _monthNames(CShort(_selected.Month)), _selected.ToString("MMMM")) & " " & _selected.Year
            For c As Short = 0 To 6
                _grid.GetControlFromPosition(c, 0).Text = If(_dayNames.ContainsKey(CShort(c + 1)), _dayNames(CShort(c + 1)), CType(c, DayOfWeek).ToString())
            Next
            Dim first As New Date(_selected.Year, _selected.Month, 1)
            Dim start As Integer = first.DayOfWeek
            For i As Integer = 0 To 41
                Dim cell As Label = _cells(i)
                Dim d As Date = first.AddDays(i - start)
                If d.Month <> _selected.Month Then
                    cell.Text = ""
                    cell.Tag = Nothing
                    cell.BackColor = Color.White
                    Continue For
                End If
                cell.Tag = d
                cell.Text = d.Day & If(_texts.ContainsKey(d), " " & _texts(d), "")
                cell.Enabled = d >= _min AndAlso d <= _max
                cell.ForeColor = If(_colors.ContainsKey(d), _colors(d), Color.Black)
                cell.BackColor = If(d = _selected, Color.LightSteelBlue, Color.White)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
