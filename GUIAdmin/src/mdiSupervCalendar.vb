Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class mdiSupervCalendar
	'--------------------------------------------------------------------------------
	' Objet : Calendrier pour supervision des caisses.
	'--------------------------------------------------------------------------------
	
	Private Enum EDuration
		''' <summary>
		''' The members are passed as message numbers in the EUIADSupervDuration domain, so their
		''' order must match that message list: months take 0 to 11 and weekdays Sunday to Saturday
		''' take 12 to 18. Inserting or moving a member shifts every later number.
		''' </summary>
		EDLJanuary = 0
		EDLFebruary
		EDLMarch
		EDLApril
		EDLMay
		EDLJune
		EDLJuly
		EDLAugust
		EDLSeptember
		EDLOctober
		EDLNovember
		EDLDecember
		''' <summary>
		''' Weekdays start at Sunday (12) and follow the months without a gap.
		''' </summary>
		EDLSunday
		EDLMonday
		EDLTuesday
		EDLWednesday
		EDLThursday
		EDLFriday
		EDLSaturday
	End Enum
	
	Private Enum ELabel
		''' <summary>
		''' Message numbers in the EUIADSupervCalendar domain. They are used for the title, the two
		''' buttons and the caption after each day's count.
		''' </summary>
		Etitle = 0
		EcmdOK
		EcmdCancel
		EcashStateLabel
	End Enum

    ''' <summary>
    ''' Applied to the whole calendar, the day cells and the weekday header in the Load handler.
    ''' </summary>
    Private CELL_FORECOLOR As System.Drawing.Color = Drawing.Color.FromArgb(252, 195, 0)
    Private CAL_BACKCOLOR As System.Drawing.Color = Drawing.Color.FromArgb(56, 63, 70)

	''' <summary>
	''' Number of register-state files per accounting date, keyed by DateFormatString.
	''' CountCashStates rebuilds it and loadCalendar reads it.
	''' </summary>
	Private m_counters As New Collection

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the chosen date from the calendar's year, month and day and hands it to a new
    ''' supervision form.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        Dim supervisionDate As GBasic.GBDate
        Dim newFrmSupervision As frmSupervision

        supervisionDate = New GBasic.GBDate

        newFrmSupervision = New frmSupervision

        'recupere la date choisie
        supervisionDate.Value = DateSerial(fpCalendar1.Year, fpCalendar1.Month, fpCalendar1.Day)

        'sauve la date saisi dans la frmSupervision
        newFrmSupervision.setAccountingDate(supervisionDate)

        ' The calendar is closed before the supervision form opens, so it does not stay open
        ' behind it. ShowDialog then blocks this handler until the supervision form is closed.
        Me.Close()

        newFrmSupervision.ShowDialog()
    End Sub

    ''' <summary>
    ''' The order matters. Captions and counts are loaded before the calendar is set up, and
    ''' loadCalendar runs last because it needs m_counters already filled.
    ''' </summary>
    Private Sub mdiSupervCalendar_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        frmAdmin.DefInstance.CenterMDI(Me)

        Me.Icon = GGPLApplication_definst.GetApplicationIcon(GPLApplication.ApplicationEnum.EAGAdmin)

        loadMessage()

        CountCashStates()

        With fpCalendar1
            .DateMax = GDataGDGlobal_definst.GD.GDConfig.EndDate.DateFormatStringRevDB
            .DateMin = GDataGDGlobal_definst.GD.GDConfig.StartDate.DateFormatStringRevDB

            ' The stored supervision date is clamped to the season. Inside StartDate..EndDate it
            ' is used as is, before the start it becomes StartDate, and after the end it becomes
            ' EndDate.
            If ((GGlobal.UI.m_supervDate.IsInfOrEgalTo(GDataGDGlobal_definst.GD.GDConfig.EndDate)) And (GGlobal.UI.m_supervDate.IsSupOrEgalTo(GDataGDGlobal_definst.GD.GDConfig.StartDate))) Then
                .CurrentDate = GGlobal.UI.m_supervDate.DateFormatStringRevDB
            Else
                If (GGlobal.UI.m_supervDate.IsInfTo(GDataGDGlobal_definst.GD.GDConfig.StartDate)) Then
                    .CurrentDate = GDataGDGlobal_definst.GD.GDConfig.StartDate.DateFormatStringRevDB
                Else
                    If (GGlobal.UI.m_supervDate.IsSupTo(GDataGDGlobal_definst.GD.GDConfig.EndDate)) Then
                        .CurrentDate = GDataGDGlobal_definst.GD.GDConfig.EndDate.DateFormatStringRevDB
                    End If
                End If
            End If

            ' Element chooses which part of the calendar the following Element* properties change,
            ' so each Element line must come before its colours.
            .Element = CalObjXLib.ElementConstants.ElementCalendar
            .ElementForeColor = CELL_FORECOLOR
            .ElementBackColor = CAL_BACKCOLOR

            .Element = CalObjXLib.ElementConstants.ElementDay
            .ElementForeColor = CELL_FORECOLOR
            .ElementBackColor = CAL_BACKCOLOR

            .Element = CalObjXLib.ElementConstants.ElementWeekName
            .ElementForeColor = CELL_FORECOLOR
            .ElementBackColor = CAL_BACKCOLOR

            .WeekDayHeader = CalObjXLib.WeekDayHdrConstants.WeekDayHdrFullName
            .FirstDayOfWeek = CalObjXLib.FirstDayOfWeekConstants.WeekDays
            .DisplayFormat = CalObjXLib.FormatConstants.FormatLongDate
        End With

        loadCalendar()
    End Sub

    Private Sub loadMessage()
        'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervCalendar, ELabel.Etitle)
        ' The control's month index is one-based, while the message number is zero-based (month 1
        ' uses EDLJanuary = 0). Day index 1 is paired with Sunday and 7 with Saturday.
        With Me.fpCalendar1
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongMonthName(01, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLJanuary))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongMonthName(02, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLFebruary))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongMonthName(03, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLMarch))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongMonthName(04, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLApril))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongMonthName(05, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLMay))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongMonthName(06, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLJune))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongMonthName(07, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLJuly))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongMonthName(08, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLAugust))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongMonthName(09, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLSeptember))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongMonthName(10, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLOctober))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongMonthName(11, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLNovember))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongMonthName(12, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLDecember))

            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongDayName(03, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLTuesday))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongDayName(04, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLWednesday))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongDayName(05, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLThursday))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongDayName(06, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLFriday))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongDayName(07, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLSaturday))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongDayName(01, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLSunday))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .set_LongDayName(02, GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervDuration, EDuration.EDLMonday))

        End With

        'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        cmdOk.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervCalendar, ELabel.EcmdOK)
        'UPGRADE_WARNING: Couldn't resolve default property of object MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        cmdCancel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervCalendar, ELabel.EcmdCancel)
    End Sub

    Private Sub fpCalendar1_ViewChange(ByVal eventSender As System.Object, ByVal eventArgs As AxCalObjXLib._DfpCalendarEvents_ViewChangeEvent)
        loadCalendar()
    End Sub

    ''' <summary>
    ''' A double-click on a day acts like OK, but only while OK is enabled.
    ''' </summary>
    Private Sub fpCalendar1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As AxCalObjXLib._DfpCalendarEvents_DblClickEvent) Handles fpCalendar1.DblClick
        If cmdOk.Enabled Then
            cmdOk.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Scans the Supervision folder for *.txt files and counts them per accounting date. With no
    ''' matching file, m_counters stays empty and no day shows a count.
    ''' </summary>
    Private Sub CountCashStates()
        Dim fileName As String
        Dim config As New GBasic.GConfig
        Dim path As String
        Dim date_Renamed As New GBasic.GBDate
        Dim counter As GBasic.GBInteger
        Dim test As Boolean = True

        m_counters = New Collection()

        path = GBasicGBGlobal_definst.GB.GPath & "\Supervision\"
        ' Dir with a pattern starts the listing, and each later Dir() call returns the next name.
        ' An empty string ends the loop.
        fileName = Dir(path & "*.txt")

        Do Until fileName = ""
            config.Init(path & fileName)
            ' A file whose General/AccountingDate cannot be read is skipped and not counted.
            test = config.ReadDate("General", "AccountingDate", date_Renamed.Value)

            If (test = True) Then
                ' Collection.Add throws on a duplicate key, so an existing counter is incremented
                ' instead. For example, three files dated the same day give one entry with value
                ' 3.
                If (GBasicGBGlobal_definst.GB.ExistColItem(m_counters, date_Renamed.DateFormatString) = True) Then
                    counter = m_counters(date_Renamed.DateFormatString)
                    counter.Value = counter.Value + 1
                Else
                    counter = New GBasic.GBInteger()
                    counter.Value = 1
                    m_counters.Add(counter, date_Renamed.DateFormatString)
                End If
            End If
            fileName = Dir()
        Loop

    End Sub

    ''' <summary>
    ''' Paints the count of each day in the month now displayed. It must run again whenever the
    ''' month or year changes.
    ''' </summary>
    Private Sub loadCalendar()
        Dim month As Short
        Dim year As Short
        Dim date_Renamed As New GBasic.GBDate
        Dim dayCounter As Short

        month = fpCalendar1.Month
        year = fpCalendar1.Year

        ' Days 1 to 31 are tried for every month. Day numbers past the month's end, such as 30 or
        ' 31 in February, are skipped.
        For dayCounter = 1 To 31
            If dayCounter <= Date.DaysInMonth(year, month) Then
                date_Renamed.Value = New Date(year, month, dayCounter)
                fpCalendar1.Element = CalObjXLib.ElementConstants.ElementDate
                ' ElementIndex is the day of the month. For example, "05" gives 5.
                fpCalendar1.ElementIndex = CShort(Microsoft.VisualBasic.Compatibility.VB6.Format(date_Renamed.Value, "dd"))
                fpCalendar1.ElementTextStyle = CalObjXLib.ElementTextStyleConstants.ElementTextAll
                fpCalendar1.ElementTextWrap = True

                If (GBasicGBGlobal_definst.GB.ExistColItem(m_counters, date_Renamed.DateFormatString) = True) Then
                    fpCalendar1.ElementForeColor = Drawing.Color.Red

                    ' The leading line break puts the count under the day number, for example a
                    ' blank line followed by "3" and the caption.
                    fpCalendar1.ElementText = ControlChars.NewLine & CType(m_counters(date_Renamed.DateFormatString), GBasic.GBInteger).Value & " " & GGlobal.MMessage.FindMessage(GDeclaration.EUIAdminDomain.EUIADSupervCalendar, ELabel.EcashStateLabel)
                Else
                    ' Day cells are addressed only by day number, so a day without files is reset
                    ' to black and empty text. Otherwise a count from the previously shown month
                    ' would stay on that day.
                    fpCalendar1.ElementForeColor = Drawing.Color.Black
                    fpCalendar1.ElementText = ""
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Also keeps the selected cell showing the same count and colour as the plain day cell.
    ''' </summary>
    Private Sub fpCalendar_Change(ByVal sender As System.Object, ByVal e As AxCalObjXLib._DfpCalendarEvents_ChangeEvent) Handles fpCalendar1.Change
        ' The days are repainted only when the month or year changes, and before the copy below,
        ' so the copied text belongs to the new month.
        If e.oldMonth <> e.newMonth Or e.oldYear <> e.newYear Then
            loadCalendar()
        End If

        Dim label As String
        Dim color As Integer

        ' Reads the text and colour of the plain cell for the newly selected day.
        fpCalendar1.Element = CalObjXLib.ElementConstants.ElementDate
        fpCalendar1.ElementIndex = e.newDay

        label = fpCalendar1.ElementText
        ' The colour is kept as an OLE integer and converted back when it is applied to the
        ' selected-date element.
        color = System.Drawing.ColorTranslator.ToOle(fpCalendar1.ElementForeColor)

        ' The selected-date element is styled separately, so the count is copied onto it to stay
        ' visible on the selected day.
        fpCalendar1.Element = CalObjXLib.ElementConstants.ElementSelDate
        fpCalendar1.ElementTextStyle = CalObjXLib.ElementTextStyleConstants.ElementTextAll
        fpCalendar1.ElementTextWrap = True

        fpCalendar1.ElementForeColor = System.Drawing.ColorTranslator.FromOle(color)
        fpCalendar1.ElementText = label
    End Sub
End Class
