' Supervises cash-desk automats by polling a folder of per-desk status files and showing one grid
' row per desk. RefreshList runs on load and on every timer tick. It rebuilds a GXArray from files
' written in the last day, reading the command, state, feeder, receipt and collection keys of each
' file, then binds the array to the grid. It beeps when any desk reports a fault and the checkbox
' is ticked. UpdateContext reads the selected row's hidden columns to enable the log and state
' buttons and to set bEnterPause, which cmdChangeState_Click then passes to WriteCommand. collTCs,
' rebuilt on each refresh, supplies the transmission configuration for both the log download and
' the command write.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmSuperAutomat
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Column indexes shared by the grid and the GXArray. The D columns hold the file time,
	''' collection flag, adjusted state and network flag read by FetchCellStyle and UpdateContext.
	''' NB_COLUMNS must equal the twelve values here.
	''' </summary>
	Private Enum ECOLUMNS
		CCASHDESK = 0
		CLABEL
		CTIME
		CSTATE
		CFEEDER1
		CFEEDER2
		CRECEIPT
		CCOLLECTDATE
		DFILEDATETIME
        DCOLLECT
        DSTATE
		DNETWORK
		
	End Enum
	
	''' <summary>
	''' Feeder codes as read from the status file. -1 means the desk reports no feeder, 0 is fine,
	''' and any other code makes RefreshList beep and FetchCellStyle paint red.
	''' </summary>
	Private Enum EFeederState
		EFS_UNKNOWN = -1
		EFS_OK
		EFS_EMPTY
		EFS_NEAR_EMPTY
	End Enum
	''' <summary>
	''' Message numbers within the EUIADSuperAutomat domain, counted from 0 in declaration order.
	''' </summary>
	Private Enum ELabel
		Etitle
		EcolLabel
		EColTime
		EColState
		EColFeeder
		EColReceipt
		EColCollect
		EForcePause
		EEndPause
		EConfirmEndPause
		EReceiptOK
		EReceiptHS
		EChkBeep
		EAutomatNotAccessible
		EcmdReadLog
		ETitleLog
		EReceiptNearEmpty
	End Enum
	
	''' <summary>
	''' Receipt codes stored unchanged in CRECEIPT; any nonzero code beeps and shows red.
	''' </summary>
	Private Enum EReceiptState
		ERS_OK
		ERS_EMPTY
		ERS_NEAR_EMPTY
	End Enum
	
	''' <summary>
	''' The first six values come from "State/Automat" in the status file. SST_ENTER_PAUSE and
	''' SST_QUIT_PAUSE are only set here, from the pending command, and also index the automat
	''' states' message domain.
	''' </summary>
	Private Enum EStateSuper
		SST_START
		SST_OK
		SST_PAUSE
		SST_OUT_OF_ORDER
		SST_STOP
		SST_PAUSE_FORCED
		SST_ENTER_PAUSE
		SST_QUIT_PAUSE
	End Enum
	
	''' <summary>
	''' Seconds between refreshes; Load multiplies by 1000 to get 5000 ms for the timer.
	''' </summary>
	Const REFRESH_PERIOD As Short = 5
	
	''' <summary>
	''' Captions for cmdChangeState, chosen by UpdateContext from bEnterPause.
	''' </summary>
	Dim strMsgForcePause As String
	Dim strMsgEndPause As String
    ''' <summary>
    ''' True when the selected row can be forced into pause, False when its forced pause can be
    ''' ended. It is written by UpdateContext and read by cmdChangeState_Click; a stale value is
    ''' harmless because the button is disabled whenever UpdateContext does not set it.
    ''' </summary>
    Dim bEnterPause As Boolean
	''' <summary>
	''' Keeps RowColChange from reaching UpdateContext before Load has filled the grid and messages.
	''' </summary>
	Dim bComponentsLoaded As Boolean
	
	''' <summary>
	''' Transmission configurations keyed by desk code, holding only desks configured as multisite
	''' cash desks.
	''' </summary>
	Dim collTCs As Collection
	
	Const NB_COLUMNS As Integer = 12
	
    ''' <summary>
    ''' Data currently bound to the grid. RefreshList replaces it wholesale, and the style, context
    ''' and FindLastDate code index it by grid row.
    ''' </summary>
    Dim X As New GUI.GXArray

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The grid shows raw codes from X, so each coded column gets value items that map a code to
    ''' its display text.
    ''' </summary>
    Private Sub LoadMessage()

        Me.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.Etitle)
        cmdQuit.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.MC_QUIT)

        chkBeep.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.EChkBeep)
        cmdReadLog.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.EcmdReadLog)

        strMsgForcePause = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.EForcePause)
        strMsgEndPause = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.EEndPause)


        TDBGrid1.Columns(EColumns.CLABEL).Caption = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.EcolLabel)
        TDBGrid1.Columns(EColumns.CTIME).Caption = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.EColTime)
        TDBGrid1.Columns(EColumns.CSTATE).Caption = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.EColState)
        TDBGrid1.Columns(EColumns.CFEEDER1).Caption = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.EColFeeder) & " 1"
        TDBGrid1.Columns(EColumns.CFEEDER2).Caption = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.EColFeeder) & " 2"
        TDBGrid1.Columns(EColumns.CRECEIPT).Caption = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.EColReceipt)
        TDBGrid1.Columns(EColumns.CCOLLECTDATE).Caption = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.EColCollect)


        ' An unknown feeder shows blank. Codes 0 to EFS_NEAR_EMPTY take their text from the feeder
        ' states' message domain.
        AddValueItemString(EColumns.CFEEDER1, EFeederState.EFS_UNKNOWN, "")
        Dim state As Short
        For state = 0 To EFeederState.EFS_NEAR_EMPTY
            AddValueItemMsg(EColumns.CFEEDER1, EUIAdminDomain.EUIADStateFeeder, state)
        Next

        AddValueItemString(EColumns.CFEEDER2, EFeederState.EFS_UNKNOWN, "")
        For state = 0 To EFeederState.EFS_NEAR_EMPTY
            AddValueItemMsg(EColumns.CFEEDER2, EUIAdminDomain.EUIADStateFeeder, state)
        Next

        ' Receipt codes map to labels from the supervision domain rather than a states domain.
        AddValueItemString(EColumns.CRECEIPT, EReceiptState.ERS_OK, GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.EReceiptOK))
        AddValueItemString(EColumns.CRECEIPT, EReceiptState.ERS_EMPTY, GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.EReceiptHS))
        AddValueItemString(EColumns.CRECEIPT, EReceiptState.ERS_NEAR_EMPTY, GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.EReceiptNearEmpty))
    End Sub


    ''' <summary>
    ''' The code doubles as the message number inside the given domain, so feeder code 2 shows
    ''' message 2 of EUIADStateFeeder.
    ''' </summary>
    Private Sub AddValueItemMsg(ByVal nCol As Short, ByVal domain As Short, ByVal code As Short)
        Dim vi As C1.Win.C1TrueDBGrid.ValueItem
        vi = New C1.Win.C1TrueDBGrid.ValueItem
        vi.Value = code
        vi.DisplayValue = GGlobal.MMessage.FindMessage(domain, code)
        TDBGrid1.Columns(nCol).ValueItems.Values.Add(vi)
    End Sub

    ''' <summary>
    ''' The code parameter is a String, so numeric arguments arrive converted, e.g. EFS_UNKNOWN as
    ''' "-1".
    ''' </summary>
    Private Sub AddValueItemString(ByVal nCol As Short, ByVal code As String, ByVal st As String)
        Dim v As C1.Win.C1TrueDBGrid.ValueItem
        v = New C1.Win.C1TrueDBGrid.ValueItem
        v.Value = code
        v.DisplayValue = st

        TDBGrid1.Columns(nCol).ValueItems.Values.Add(v)
    End Sub


	Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' Downloads the selected desk's LastOpe.txt into the temp folder through the transmission
	''' layer, shows it in a log viewer, and then deletes the local copy.
	''' </summary>
	Private Sub cmdReadLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReadLog.Click
		Dim tconf As GTransmission.GTransmissionConfig
		Dim LogFile As String
		Dim LocalFile As String
		Dim bOK As Boolean
		Dim LogViewer As GUIAdmin.frmLog

		LogViewer = New GUIAdmin.frmLog
		
		LogFile = "LogSkiBadge\LastOpe.txt"
		LocalFile = GBasicGBGlobal_definst.GB.FSystem.GetTempDir() & "\LastOpe.txt"
		
		' A desk without a network configuration has no key in collTCs, so Item raises. Resume
		' Next leaves tconf Nothing and the click does nothing.
		On Error Resume Next
        tconf = collTCs.Item(X.Value(TDBGrid1.Bookmark, EColumns.CCASHDESK))
		On Error GoTo 0
		
		If tconf Is Nothing Then
			Exit Sub
		End If
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		' If no destination can be selected, control falls through to LError and the transmission
		' error is displayed.
		If Not GTransmissionGTGlobal_definst.GT.TransNet.SelectDestination(tconf, GGlobal.UI.CashDesk) Then
		Else
			bOK = GTransmissionGTGlobal_definst.GT.TransNet.ReceiveFile(GTransmission.GDeclaration.EPathType.PATH_CASHDESK, LocalFile, LogFile, GTransmission.GTransNet.ECheckCopy.CHECK_NONE)
			' The session is closed before the result is checked, so a failed receive does not
			' leave it open.
			GTransmissionGTGlobal_definst.GT.TransNet.CloseSession()
			
			If Not bOK Then : GoTo LError
			End If
			
			LogViewer.ShowLog(GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.ETitleLog), LocalFile, True)
			' A failure to delete the temporary copy is ignored.
			On Error Resume Next
			Kill(LocalFile)
			On Error GoTo 0
			Me.Cursor = System.Windows.Forms.Cursors.Default
			Exit Sub
		End If
		
LError: 
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
        GUI.GErrorMessage.Display(GTransmissionGTGlobal_definst.GT.Error, True, "", "", Nothing)
		
	End Sub
	
    Private Sub frmSuperAutomat_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Set before the grid is filled so that row changes raised by the first bind reach
        ' UpdateContext.
        bComponentsLoaded = True

        GUI.GTDBGrid.SetStandardStyle(TDBGrid1, False)
        Me.chkBeep.CheckState = System.Windows.Forms.CheckState.Checked

        LoadMessage()

        tmrRefresh.Interval = REFRESH_PERIOD * 1000
        tmrRefresh.Enabled = True
        ' Fills the grid at once instead of waiting for the first tick.
        RefreshList()
    End Sub

    ''' <summary>A closed modal form is only hidden: closing the supervision ends its refresh and beep.</summary>
    Private Sub frmSuperAutomat_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        tmrRefresh.Enabled = False
    End Sub

    Private Sub RefreshList()
		Dim LAutomatPath As String
		Dim objConfig As New GBasic.GConfig
		Dim c As New GData.GCashDesk
		Dim t As New GBasic.GBString
		Dim state, mode As Short
		Dim bCollect, bBeep, bFeeder1, bFeeder2 As Boolean
		
		Dim i As Short
		Dim f As String
		Dim msg As String = ""
		Dim bOk As Boolean
		Dim file_info As System.IO.FileInfo
		Dim bRemoteControl As Boolean
		Dim Ext As Integer
		
		Dim superState As EStateSuper
		Dim X_tmp As GUI.GXArray
		Dim bUseRemoteControl As Boolean
		Dim tconf As GTransmission.GTransmissionConfig
		Dim strComment As String
		
		bBeep = False
		bCollect = True
		
		' Each desk writes <code>.<ext> into this folder under the global path; WriteCommand
		' writes to the same file name.
		LAutomatPath = GBasicGBGlobal_definst.GB.GPath & "\SupervisionAutomat"
		
		' Rebuilt on every pass, so only desks with a current status file can be commanded.
		collTCs = New Collection
		
		X_tmp = New GUI.GXArray
		X_tmp.AddColumn(GetType(Object), NB_COLUMNS)
		
		X_tmp.NumberOfRows = 0
		
		Dim file_list() As String
		' If the folder cannot be listed, the grid keeps its previous contents.
		Try
			file_list = System.IO.Directory.GetFiles(LAutomatPath)
		Catch
			Exit Sub
		End Try
		

		' Sorting the full paths orders the rows by file name.
		Array.Sort(file_list)
		
		For Each f In file_list
			Try
				file_info = New System.IO.FileInfo(f)
			Catch
				Exit Sub
			End Try
			' Empty files and files not written in the last 24 hours are skipped.
			If file_info.Length = 0 Then : GoTo Continue_for
			End If
			If file_info.LastWriteTime < Now.AddDays(-1) Then : GoTo Continue_for
			End If
			
			' The desk code is the file name up to the first dot, e.g. "CD01.txt" gives "CD01"; a
			' name without a dot is used whole.
			t.Value = file_info.Name
			Ext = file_info.Name.IndexOf("."c)
			If Ext >= 0 Then
				t.Value = file_info.Name.Substring(0, Ext)
			End If
			objConfig.bUseOpenFile = True
			objConfig.Init(f)
			
			If Not GDataGDGlobal_definst.GD.FindCashDesk(GGlobal.UI.Company.Code, t, c) Then
				' c is reused across files, so an unknown desk must clear the label or it would
				' show the previous desk's.
				c.Label.Value = ""
			End If
			
			' The old row count is the index of the row being added.
			i = X_tmp.NumberOfRows
			X_tmp.NumberOfRows = X_tmp.NumberOfRows + 1
			
			bUseRemoteControl = False
			tconf = New GTransmission.GTransmissionConfig
			If GTransmission.GTransmissionConfig.FindByCashDeskCode(GGlobal.UI.Company.Code, t, tconf) Then
				If tconf.Current = GTransmission.GDeclaration.ECurrentTransmission.COMMTYPE_MULTISITE_CASHDESK Then
					bUseRemoteControl = True
				End If
			End If
			
			X_tmp.Value(i, EColumns.DNETWORK) = bUseRemoteControl
			If bUseRemoteControl Then
				collTCs.Add(tconf, t.Value)
			End If
			
			' FindLastDate returns a 2000 date for a desk not yet in X, so new desks also count as
			' changed.
			If FindLastDate(t.Value) <> file_info.LastWriteTime Then
				bCollect = True
			End If
			
			X_tmp.Value(i, EColumns.CCASHDESK) = t.Value
			X_tmp.Value(i, EColumns.CLABEL) = c.Label.Value
			' VB6 format in which "nn" means minutes.
			X_tmp.Value(i, EColumns.CTIME) = VB6.Format(file_info.LastWriteTime, "hh:nn:ss")
			
			X_tmp.Value(i, EColumns.DFILEDATETIME) = file_info.LastWriteTime
			
			' A nonzero Command/Mode means a pause command is waiting for the automat; its message
			' is only read in that case.
			objConfig.ReadInteger("Command", "Mode", 0, mode)
			bRemoteControl = (mode <> 0)
			If bRemoteControl Then
				objConfig.ReadString("Command", "Msg", "", msg, False)
			Else
				msg = ""
			End If
			
			objConfig.ReadInteger("State", "Automat", 0, state)
			' A pending command adjusts the reported state. OK or PAUSE with a command shows
			' SST_ENTER_PAUSE, e.g. state 1 and mode 1 gives 6. A forced pause whose command was
			' cleared shows SST_QUIT_PAUSE until the automat reports its new state.
			superState = state
			If (superState = EStateSuper.SST_OK Or superState = EStateSuper.SST_PAUSE) And bRemoteControl Then
				superState = EStateSuper.SST_ENTER_PAUSE
			End If
			If superState = EStateSuper.SST_PAUSE_FORCED And Not bRemoteControl Then
				superState = EStateSuper.SST_QUIT_PAUSE
			End If
			If superState = EStateSuper.SST_OUT_OF_ORDER Then
				bBeep = True
			End If
			
			X_tmp.Value(i, EColumns.DSTATE) = superState
			strComment = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADStateAutomat, superState)
			' The operator's reason is appended for a requested or active forced pause, e.g. "...
			' (maintenance)".
			If superState = EStateSuper.SST_ENTER_PAUSE Or superState = EStateSuper.SST_PAUSE_FORCED Then
				strComment = strComment & " (" & msg & ")"
			End If
			X_tmp.Value(i, EColumns.CSTATE) = strComment
			
			' A missing key reads as 0, so a desk without the entry counts as a working feeder.
			objConfig.ReadInteger("Feeder", "State1", 0, state)
			If state <> -1 Then
				' Never reset between rows: one desk reporting this feeder keeps the column
				' visible for all.
				bFeeder1 = True
				If state <> 0 Then
					bBeep = True
				End If
			End If
			
			X_tmp.Value(i, EColumns.CFEEDER1) = state
			
			objConfig.ReadInteger("Feeder", "State2", 0, state)
			If state <> -1 Then
				bFeeder2 = True
				If state <> 0 Then
					bBeep = True
				End If
			End If
			
			X_tmp.Value(i, EColumns.CFEEDER2) = state
			
			objConfig.ReadInteger("State", "Receipt", 0, state)
			
			X_tmp.Value(i, EColumns.CRECEIPT) = state
			If state <> 0 Then
				bBeep = True
			End If
			
			Dim tDate As Date
			' This default is used when the desk has never recorded a send date.
			objConfig.ReadDate("State", "SendTransactionDate", #1/1/2001#, tDate)
			X_tmp.Value(i, EColumns.CCOLLECTDATE) = tDate
			
			' Defaults to True, so a desk without the flag shows its collection date in green.
			objConfig.ReadBoolean("State", "SendTransaction", True, bOk)
			X_tmp.Value(i, EColumns.DCOLLECT) = bOk
			
Continue_for: 
		Next 
		
		' A changed row count, e.g. a desk whose file passed the one-day limit, also forces a
		' rebind.
		If X_tmp.NumberOfRows <> X.NumberOfRows Then
			bCollect = True
		End If
		
		
		' One beep per pass, however many desks are in fault.
		If bBeep And chkBeep.CheckState = System.Windows.Forms.CheckState.Checked Then
			Beep()
		End If

        If bCollect Then

            Dim bm As Integer
            ' The selection is restored by row index after rebinding. If the list shrank below
            ' that index, the assignment may throw, and the exception is discarded.
            bm = TDBGrid1.Bookmark
            X = X_tmp
            X.BindToGrid(TDBGrid1)
            If bm >= 0 Then
                Try
                    TDBGrid1.Bookmark = bm
                Catch e As Exception
                End Try
            End If
            ' The feeder columns are hidden when no listed desk reports that feeder.
            TDBGrid1.Splits(0).DisplayColumns(EColumns.CFEEDER1).Visible = bFeeder1
            TDBGrid1.Splits(0).DisplayColumns(EColumns.CFEEDER2).Visible = bFeeder2
            TDBGrid1.Refresh()


            ' Rebinding can change the selected row's state, so the buttons are recomputed.
            UpdateContext()
        End If
    End Sub


    ''' <summary>
    ''' The time cell turns red when the file is more than 60 minutes old, and the state cell only
    ''' for out-of-order. Receipt and feeder cells are green only for code 0, so an unknown feeder
    ''' (-1) is red behind its blank text. The collection date follows DCOLLECT.
    ''' </summary>
    Private Sub TDBGrid1_FetchCellStyle(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.FetchCellStyleEventArgs) Handles TDBGrid1.FetchCellStyle
        Dim colorOK As System.Drawing.Color
        colorOK = System.Drawing.Color.FromArgb(0, 150, 0)

        Select Case eventArgs.Col
            Case EColumns.CTIME
                eventArgs.CellStyle.ForeColor = IIf(X.Value(eventArgs.Row, EColumns.DFILEDATETIME) < DateAdd(DateInterval.Minute, -60, Now), Color.Red, colorOK)
            Case EColumns.CSTATE
                eventArgs.CellStyle.ForeColor = IIf(X.Value(eventArgs.Row, EColumns.DSTATE) <> EStateSuper.SST_OUT_OF_ORDER, colorOK, Color.Red)
            Case EColumns.CRECEIPT
                eventArgs.CellStyle.ForeColor = IIf(X.Value(eventArgs.Row, EColumns.CRECEIPT) = EReceiptState.ERS_OK, colorOK, Color.Red)
            Case EColumns.CFEEDER1
                eventArgs.CellStyle.ForeColor = IIf(X.Value(eventArgs.Row, EColumns.CFEEDER1) = EFeederState.EFS_OK, colorOK, Color.Red)
            Case EColumns.CFEEDER2
                eventArgs.CellStyle.ForeColor = IIf(X.Value(eventArgs.Row, EColumns.CFEEDER2) = EFeederState.EFS_OK, colorOK, Color.Red)
            Case EColumns.CCOLLECTDATE
                eventArgs.CellStyle.ForeColor = IIf(X.Value(eventArgs.Row, EColumns.DCOLLECT), colorOK, Color.Red)
        End Select
    End Sub

    Private Sub TDBGrid1_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TDBGrid1.RowColChange
        If Not bComponentsLoaded Then
            Exit Sub
        End If
        UpdateContext()
    End Sub

	''' <summary>
	''' Only network desks can have their log read or their state changed. For those, OK and PAUSE
	''' allow forcing a pause and PAUSE_FORCED allows ending it. Other states, including a pending
	''' ENTER_PAUSE or QUIT_PAUSE, leave bOK False and disable the button until the automat acts.
	''' </summary>
	Private Sub UpdateContext()
		Dim bOK As Boolean
		Dim current As Integer
		
		If TDBGrid1.Bookmark < 0 Then : Exit Sub
		End If
		
		current = TDBGrid1.Bookmark
		
		' Checked for DBNull before being used as a Boolean.
		If Not IsDBNull(X.Value(current, EColumns.DNETWORK)) AndAlso X.Value(current, EColumns.DNETWORK) Then
			Select Case X.Value(current, EColumns.DSTATE)
				Case EStateSuper.SST_OK, EStateSuper.SST_PAUSE
					bOK = True
					bEnterPause = True
				Case EStateSuper.SST_PAUSE_FORCED
					bOK = True
					bEnterPause = False
			End Select
			cmdReadLog.Enabled = True
		Else
			cmdReadLog.Enabled = False
		End If
		
		If bOK Then
			cmdChangeState.Text = IIf(bEnterPause, strMsgForcePause, strMsgEndPause)
			cmdChangeState.Enabled = True
		Else
			cmdChangeState.Enabled = False
		End If
	End Sub
	
    Private Sub tmrRefresh_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrRefresh.Tick
        RefreshList()
	End Sub
	
    ''' <summary>
    ''' Searches X row by row for the desk's last seen file time. When the desk is absent it returns
    ''' 1 Jan 2000, which cannot equal the time of a file written in the last day.
    ''' </summary>
    Private Function FindLastDate(ByVal CashDeskCode As String) As Date
        Dim j As Short

        For j = 0 To X.NumberOfRows - 1
            If X.Value(j, EColumns.CCASHDESK) = CashDeskCode Then
                FindLastDate = X.Value(j, EColumns.DFILEDATETIME)
                Exit Function
            End If
        Next
        FindLastDate = DateSerial(2000, 1, 1)
    End Function


	''' <summary>
	''' Pausing requires a reason from the dialog, and an empty reason cancels. Ending a pause
	''' requires Yes on a confirmation box.
	''' </summary>
	Private Sub cmdChangeState_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChangeState.Click
        Dim cur As Integer
        Dim reason As String
        reason = ""

        If bEnterPause Then
            reason = frmChangeStateAutomat.DefInstance.ShowIt()
            If reason = "" Then
                Exit Sub
            End If
        Else
            If MsgBox(GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.EConfirmEndPause), MsgBoxStyle.YesNo, GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.Etitle)) <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If

        ' The row is read after the dialog closes, and the command targets the desk in that row.
        cur = TDBGrid1.Bookmark
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        
		' Repaints so that the wait cursor shows before the blocking transfer.
		Me.Refresh()
		
        If Not WriteCommand(X.Value(cur, EColumns.CCASHDESK), bEnterPause, reason) Then
			Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSuperAutomat, ELabel.EAutomatNotAccessible))
		Else
			' Refreshes at once so that the row shows the pending command's state.
			RefreshList()
			Me.Cursor = System.Windows.Forms.Cursors.Default
		End If
	End Sub


    ''' <summary>
    ''' Writes the command into SupervisionAutomat\&lt;code&gt;.txt both locally and at the desk.
    ''' For FTP desks the local copy is sent; other desks get a direct write to their network path.
    ''' The function returns False by default when the desk has no configuration or any step fails.
    ''' </summary>
    Private Function WriteCommand(ByVal CashDeskCode As String, ByVal bPause As Boolean, ByVal msg As String) As Boolean


        Dim t As GTransmission.GTransmissionConfig
        Dim LocalFile As String
        Dim Remotefile As String


        Remotefile = "SupervisionAutomat\" & CashDeskCode & ".txt"
        LocalFile = GBasicGBGlobal_definst.GB.GPath & "\" & Remotefile

        On Error Resume Next
        t = collTCs.Item(CashDeskCode)
        On Error GoTo 0
        If t Is Nothing Then
            Exit Function
        End If

        If t.UseFTP.Value Then
            If Not GTransmissionGTGlobal_definst.GT.TransNet.SelectDestination(t, GGlobal.UI.CashDesk) Then
                Exit Function
            End If
            WriteCommandFile(LocalFile, bPause, msg)
            If Not GTransmissionGTGlobal_definst.GT.TransNet.SendFile(GTransmission.GDeclaration.EPathType.PATH_CASHDESK, LocalFile, Remotefile, GTransmission.GTransNet.ECheckCopy.CHECK_NONE, False) Then
                GoTo OnError
            End If
            GTransmissionGTGlobal_definst.GT.TransNet.CloseSession()
        Else
            ' The local write's result is ignored; only the write to the desk decides success.
            WriteCommandFile(LocalFile, bPause, msg)
            If Not WriteCommandFile(t.NetworkPath.Value & "\" & Remotefile, bPause, msg) Then
                Exit Function
            End If
        End If

        WriteCommand = True
        Exit Function

OnError:
        ' Reached only after a failed send, so the open session is still closed.
        GTransmissionGTGlobal_definst.GT.TransNet.CloseSession()
    End Function

    ''' <summary>
    ''' Msg is written only when pausing; Mode becomes 1 for a pause and 0 to end one, matching the
    ''' nonzero test in RefreshList. Returns False if either write fails, leaving Mode unwritten
    ''' when Msg fails.
    ''' </summary>
    Private Function WriteCommandFile(ByVal File As String, ByVal bPause As Boolean, ByVal msg As String) As Boolean
        Dim config As GBasic.GConfig
        config = New GBasic.GConfig

        config.bUseOpenFile = True
        config.Init(File)

        If bPause Then
            If Not config.WriteString("Command", "Msg", msg) Then
                Exit Function
            End If
        End If

        If Not config.WriteInteger("Command", "Mode", IIf(bPause, 1, 0)) Then
            Exit Function
        Else
            WriteCommandFile = True
        End If
    End Function

End Class
