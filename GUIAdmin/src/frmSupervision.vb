' Shows, for one accounting date, the cash state files found as .txt files in the Supervision
' folder under GB.GPath, grouped by their Trans/Receiver cash desk code. Load reads the refresh
' interval, then sets captions, loads the files and builds the cash desk tree, in that order.
' loadFiles keeps the files whose AccountingDate matches m_accountingDate, loadXArrays turns each
' kept file whose Receiver reads into one row of that receiver's GXArray, and putElements adds the
' row's status flags and turnover to the form-wide totals. The selected tree node's Tag picks the
' array bound to TDBGrid1, a one-second tick rebuilds the file collections, arrays and totals
' every ml_timer seconds, and the report menu copies the same data into two report tables.
' m_accountingDate must be set through setAccountingDate before the form loads, since loading
' reads it.
Option Explicit On

Imports GData
Imports GReport

Friend Class frmSupervision

    ''' <summary>
    ''' The member values are the message numbers of the supervision's domain. Inserting or
    ''' reordering a member shifts every message after it.
    ''' </summary>
    Private Enum ELabel
        ''' <summary>
        ''' Message numbers 1 to 12 (ETDBGCashDskM to ETDBGTurnover) are the grid column captions,
        ''' which loadMessage reads as column i plus 1, so column 0 takes message 1 and column 11
        ''' takes message 12. The five ETDBGStatus members and the five ELBLPositionStatusName
        ''' members are also reached by adding 0 to 4 to the first member of each run. Each run must
        ''' therefore stay contiguous and keep the order of the status columns.
        ''' </summary>
        Etitle = 0
        ETDBGCashDskM
        ETDBGCashDsk
        ETDBGUser
        ETDBGPosNb
        ETDBGCrDate
        ETDBGAccDate
        ETDBGStatusCurrent
        ETDBGStatusStopped
        ETDBGStatusTransmitted
        ETDBGStatusAccounted
        ETDBGStatusAdjusted
        ETDBGTurnover

        EShortStrPos

        EInboxTitle
        EInboxPrompt

        EMsgBoxTitle
        EMsgBoxPrompt1
        EMsgBoxPrompt2

        EMNUSettings
        EMNURefreshmentInterval
        EMNURefreshmentState
        EMNUOn
        EMNUOff
        EMNUSupervisionReport
        EMNUCalendar
        EMNUQuit

        ELBLTurnover
        ELBLPositionStatusName0
        ELBLPositionStatusName1
        ELBLPositionStatusName2
        ELBLPositionStatusName3
        ELBLPositionStatusName4

        ESBRRefreshmentIsOn
        ESBRRefreshmentIsOff
    End Enum

    ''' <summary>
    ''' Number of grid columns, whose indexes 0 to 11 follow below; loadMessage captions exactly
    ''' this many columns, and the grid arrays are sized from it.
    ''' </summary>
    Const NBOFCOLUMNS As Short = 12

    ''' <summary>
    ''' Status bit flags read from the General/Status value of a cash state file. A status can hold
    ''' several flags: "13" is 1 + 4 + 8, so that position is shown and counted as current,
    ''' transmitted and accounted at once. The value 16 is not tested anywhere in this form.
    ''' </summary>
    Const CURRENT As Short = 1
    Const STOPPED As Short = 2
    Const TRANSMITTED As Short = 4
    Const ACCOUNTED As Short = 8
    Const ADJUSTED As Short = 32

    ''' <summary>
    ''' putElements writes the four General keys into columns 0 to 3 by loop index, in the order
    ''' CashDeskModel, CashDesk, User, PositionNumber, so these four indexes must keep these values.
    ''' </summary>
    Const COLPV As Short = 0
    Const COLCASHDESK As Short = 1
    Const COLUSER As Short = 2
    Const COLPOSITION As Short = 3
    Const COLCREATION As Short = 4
    Const COLACCOUNTING As Short = 5
    Const COLSTATUSC As Short = 6
    Const COLSTATUSS As Short = 7
    Const COLSTATUST As Short = 8
    Const COLSTATUSA As Short = 9
    Const COLSTATUSADJ As Short = 10
    Const COLTURNOVER As Short = 11

    Private m_accountingDate As GBasic.GBDate
    ''' <summary>
    ''' Both collections are keyed by file name: m_cashStatesFiles keeps the order in which the scan
    ''' added the files, and each name looks up its loaded GConfig in m_cashStatesFilesContents.
    ''' loadFiles fills the two together, and Load and the refresh tick replace them together.
    ''' </summary>
    Private m_cashStatesFiles As GBasic.GCollectionString 'Collection of file names of Cash states
    Private m_cashStatesFilesContents As Collection 'collection of file contents of cash states (type: GConfig)
    ''' <summary>
    ''' The keys are Trans/Receiver values from the files, and they are compared with tree node
    ''' Tags, which hold cash desk codes. A desk with no matching file has no entry.
    ''' </summary>
    Private m_XArrays As GUI.GCollectionGXArray 'collection of XArrays with key being CashDeskCode
    ''' <summary>
    ''' Filled by MakeNewNode while the tree is built, and read only by the report, which turns each
    ''' level string into a sort number with Val.
    ''' </summary>
    Private collTreeLevel As GBasic.GCollectionString 'collection of TreeViewLevel with Key being CashdeskCode

    ''' <summary>
    ''' These counters and m_dblTurnover are increased by putElements for every file row, so they
    ''' must be reset to zero before each reload.
    ''' </summary>
    Private m_intCuPos As Short 'Number of current positions
    Private m_intStPos As Short 'Number of stopped positions
    Private m_intTrPos As Short 'Number of transmitted positions
    Private m_intAcPos As Short 'Number of accounted positions
    Private m_intAdPos As Short 'Number of adjusted positions
    Private m_dblTurnover As Double

    ''' <summary>
    ''' At least 1 after Load or after the interval dialog, because tmrRefresh_Tick divides by it
    ''' with Mod.
    ''' </summary>
    Private ml_timer As Integer 'periodicity of the refreshment in seconds
    ''' <summary>
    ''' Seconds counted by tmrRefresh since the last reload. It is kept, not reset, while refresh is
    ''' switched off.
    ''' </summary>
    Private m_secondsNb As Integer 'number of second counter

    ''' <summary>
    ''' Load order matters. loadMessage and loadFiles read m_accountingDate. loadTree must run
    ''' before the grid update, because it sets the SelectedNode whose Tag picks the desk. The
    ''' refresh timer starts last, since its tick reads that same node.
    ''' </summary>
    Private Sub frmSupervision_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim sTimeValue As String = ""

        Cursor = System.Windows.Forms.Cursors.WaitCursor

        Icon = GGPLApplication_definst.GetApplicationIcon(GPLApplication.ApplicationEnum.EAdmin)

        GUI.GTDBGrid.SetStandardStyle(TDBGrid1, False)

        m_cashStatesFiles = New GBasic.GCollectionString()
        m_cashStatesFilesContents = New Collection()
        m_XArrays = New GUI.GCollectionGXArray()

        m_intCuPos = 0
        m_intStPos = 0
        m_intTrPos = 0
        m_intAcPos = 0
        m_intAdPos = 0
        m_dblTurnover = 0

        m_secondsNb = 0

        'Get the refreshment interval in seconds
        On Error Resume Next
        ' Any error while reading leaves sTimeValue empty, and the test below turns an empty value
        ' into the 10-second default.
        GGlobal.Config.ReadString("Parameters", "SupervTimer", "", sTimeValue, False)
        On Error GoTo 0
        ' A missing or non-numeric SupervTimer gives 10 seconds. A numeric value that CInt cannot
        ' convert, such as "99999999999", or one of zero or less, which the tick divides by, jumps
        ' to InvalidTimer and gives 1 second.
        If IsNumeric(sTimeValue) Then
            On Error GoTo InvalidTimer
            ml_timer = CInt(sTimeValue)
            If ml_timer <= 0 Then GoTo InvalidTimer
            GoTo TimerSet
InvalidTimer:
            ml_timer = 1
TimerSet:
            On Error GoTo 0
        Else
            ml_timer = 10
        End If


        ' Sets the menus, status icon and message to the refresh-on state that AllowRefresh(True)
        ' also produces, but tmrRefresh is enabled only once the tree is built.
        mnuON.Checked = True
        mnuON.Enabled = True
        mnuOFF.Checked = False
        mnuOFF.Enabled = True
        StatusBarPanelPic.Icon = System.Drawing.Icon.FromHandle(CType(picChrono.Image, System.Drawing.Bitmap).GetHicon)
        StatusBarPanelMsg.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.ESBRRefreshmentIsOn)

        loadMessage()
        loadFiles()
        loadXArrays()
        loadTree()

        updatePositionsLabels()
        ' The totals from putElements appear at once. The tree labels get their " -> N" counts
        ' only at the first reload, since only tmrRefresh_Tick calls updateTreeLabels.
        updateTDBGrid1AndLblCashDesk(CStr(TreeView1.SelectedNode.Tag))

        'Start the counter once the tree is built
        tmrRefresh.Interval = 1000
        tmrRefresh.Enabled = True

        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>A closed modal form is only hidden: closing the supervision ends its refresh.</summary>
    Private Sub frmSupervision_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        tmrRefresh.Enabled = False
        tmrDateTime.Enabled = False
    End Sub

    ''' <summary>
    ''' Fills the caption and label texts from the supervision message domain and writes zero into
    ''' the five status counters and the turnover label, before any file is read.
    ''' </summary>
    Private Sub loadMessage()

        Dim i As Short
        Dim theCurTime As New GBasic.GBDate

        Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.Etitle)
        mnuSettings.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.EMNUSettings)
        mnuRefreshmentInterval.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.EMNURefreshmentInterval)
        mnuRefreshmentState.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.EMNURefreshmentState)
        mnuON.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.EMNUOn)
        mnuOFF.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.EMNUOff)
        mnuSupervisionReport.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.EMNUSupervisionReport)
        mnuCalendar.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.EMNUCalendar)
        mnuQuit.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.EMNUQuit)

        ' When the accounting date is today, the label shows the current date and time; any other
        ' date is shown as a date only.
        theCurTime.Value = System.DateTime.Today
        If (m_accountingDate.IsEgalTo(theCurTime)) Then
            lblAccountingDate.Text = Now.ToString("G")
        Else
            lblAccountingDate.Text = m_accountingDate.DateFormatString()
        End If

        lblTurnover.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.ELBLTurnover)
        ' Shows zero, formatted in the main currency, until updatePositionsLabels writes the real
        ' total.
        lblT.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr("0")

        ' Each status label joins its name with the matching status column caption. For i = 2 it
        ' reads ELBLPositionStatusName2 and then ETDBGStatusTransmitted, giving "name (caption)
        ' :". The report header later receives these texts as they are.
        For i = 0 To 4
            With lblPositionStatusName.Item(i)
                .Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.ELBLPositionStatusName0 + i)
                .Text = .Text & " ("
                .Text = .Text & GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.ETDBGStatusCurrent + i)
                .Text = .Text & ") :"
            End With
            lblPSN.Item(i).Text = "0"
        Next i

        For i = 0 To (NBOFCOLUMNS - 1)
            TDBGrid1.Columns(i).Caption = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, i + 1)
        Next i

        ' theCurTime still holds today at midnight here. tmrDateTime_Tick rewrites this panel only
        ' when it is not empty.
        StatusBarPanelTime.Text = theCurTime.DateTimeFormatString()


    End Sub

    ''' <summary>
    ''' Scans the Supervision folder and keeps every non-empty .txt file whose
    ''' General/AccountingDate matches m_accountingDate, adding its name and its GConfig to the two
    ''' file collections. A read or check failure shows the error and moves on to the next file; it
    ''' does not stop the scan.
    ''' </summary>
    Private Sub loadFiles()

        Dim theTransmitterID As String = ""
        Dim theCurTime As New GBasic.GBDate()

        Dim fileName As String
        Dim config As GBasic.GConfig
        Dim cashDirectory As String
        Dim resS As Boolean = True
        cashDirectory = GBasicGBGlobal_definst.GB.GPath & "\Supervision\"

        ' Dir with a pattern starts the listing, and each Dir() without arguments returns the next
        ' name, ending with an empty string. The loop must call Dir() on every path, including for
        ' skipped files.
        fileName = Dir(cashDirectory & "*.txt")

        While fileName <> "" 'file name can be filtered 
            ' Zero-length files are skipped without loading, so they never reach the grid, the
            ' counters or the report.
            If (FileLen(cashDirectory & fileName) = 0) Then
                'file is empty. must be skiped
            Else
                config = New GBasic.GConfig
                config.Init(cashDirectory & fileName)

                resS = config.ReadString("Trans", "Receiver", "", theTransmitterID, False)
                If resS Then
                    ' Only files addressed to the current UI cash desk go through CheckSCashState;
                    ' files for other receivers skip that check.
                    If (theTransmitterID = GGlobal.UI.CashDesk.Code.Value) Then
                        'check Acounting date validity
                        resS = GAdminGAdminGlobal_definst.GADM.CheckSCashState(GGlobal.UI.Company.Code, config)
                    End If
                End If

                If Not resS Then
                    GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "", "", Nothing)
                End If

                ' Read for every non-empty file whatever the Receiver result, so a file that
                ' failed the check above is still kept if its date matches.
                resS = config.ReadDate("General", "AccountingDate", theCurTime.Value)

                ' Both dates pass through DateFormatString before they are compared, so the match
                ' is on the formatted text, not on the full stored values.
                If (resS And (theCurTime.DateFormatString = m_accountingDate.DateFormatString())) Then
                    m_cashStatesFiles.Add(fileName, Nothing, Nothing, Nothing)
                    m_cashStatesFilesContents.Add(config, fileName)
                End If
            End If
            fileName = Dir()
        End While

        ' resS here holds the AccountingDate read of the last non-empty file, and it stays True
        ' when the folder has no such file.
        If Not resS Then
            GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "", "", Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Walks the kept files in scan order and gives each one a row in the GXArray of its Receiver
    ''' code, so three files for receiver "X" become rows 0, 1 and 2 of one array. A file whose
    ''' Receiver cannot be read gets no row and adds nothing to the totals.
    ''' </summary>
    Private Sub loadXArrays()

        Dim theCashState As New GBasic.GConfig()
        Dim theXArray As GUI.GXArray
        Dim theTransmitterID As String = ""
        Dim resS As Boolean = True
        Dim i As Short

        For i = 1 To m_cashStatesFiles.Count
            theCashState = CType(m_cashStatesFilesContents.Item(m_cashStatesFiles.Item(i)), GBasic.GConfig)
            resS = theCashState.ReadString("Trans", "Receiver", "", theTransmitterID, False)
            If resS Then
                If (m_XArrays.ExistItem(theTransmitterID)) Then
                    theXArray = m_XArrays.Item(theTransmitterID)
                    ' Extends the existing array by one row and keeps its column bound.
                    ' putElements always writes to UpperBound(1), so it fills this new last row.
                    theXArray.Redim(0, theXArray.UpperBound(1) + 1, 0, theXArray.UpperBound(2))
                Else
                    theXArray = New GUI.GXArray
                    ' A new array starts with the single row 0, which putElements fills straight
                    ' away.
                    theXArray.Redim(0, 0, 0, NBOFCOLUMNS)
                    m_XArrays.Add(theXArray, theTransmitterID, Nothing, Nothing)

                End If

                putElements(theCashState, theXArray)
            Else
                GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "", "", Nothing)
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Fills the last row of p_theXArray from the General section of one cash state file, and adds
    ''' that file's status flags and turnover to the form-wide counters. A key that cannot be read
    ''' leaves its cell untouched and shows the error, and the remaining keys are still read.
    ''' </summary>
    Private Sub putElements(ByRef p_theCashStateFileContent As GBasic.GConfig, ByRef p_theXArray As GUI.GXArray)

        Dim theValue As String = ""
        Dim theKey As String
        Dim theSection As String

        Dim i As Short
        Dim theStatus As Short
        Dim theCreationDate As GBasic.GBDate
        Dim theCreationTime As Date
        Dim theTurnover As Double

        Dim resS As Boolean = True
        Dim keysStr() As String

        theSection = "General"
        keysStr = New String() {"CashDeskModel", "CashDesk", "User", "PositionNumber"}


        ' i is both the index into keysStr and the grid column, which is why COLPV to COLPOSITION
        ' must be 0 to 3.
        For i = 0 To 3
            theKey = keysStr(i)
            resS = p_theCashStateFileContent.ReadString(theSection, theKey, "", theValue, False)

            If resS Then
                p_theXArray.Value(p_theXArray.UpperBound(1), i) = theValue
            Else
                GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "", "", Nothing)
            End If
        Next i

        ' theCreationTime is reused for both dates. Each date is wrapped in a GBDate only to store
        ' its formatted date text in the grid.
        resS = p_theCashStateFileContent.ReadDate(theSection, "CreationDate", theCreationTime)
        If resS Then
            theCreationDate = New GBasic.GBDate
            theCreationDate.Value = theCreationTime

            p_theXArray.Value(p_theXArray.UpperBound(1), COLCREATION) = theCreationDate.DateFormatString
        Else
            GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "", "", Nothing)
        End If

        resS = p_theCashStateFileContent.ReadDate(theSection, "AccountingDate", theCreationTime)
        If resS Then
            theCreationDate = New GBasic.GBDate
            theCreationDate.Value = theCreationTime

            p_theXArray.Value(p_theXArray.UpperBound(1), COLACCOUNTING) = theCreationDate.DateFormatString
        Else
            GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "", "", Nothing)
        End If

        theKey = "Status"
        resS = p_theCashStateFileContent.ReadString(theSection, theKey, "", theValue, False)
        If resS Then
            ' Each flag is tested on its own. A status of "6" sets the stopped and transmitted
            ' cells to True and the other three to False, and adds one only to m_intStPos and
            ' m_intTrPos.
            theStatus = CShort(theValue)
            If ((theStatus And CURRENT) = CURRENT) Then
                p_theXArray.Value(p_theXArray.UpperBound(1), COLSTATUSC) = True

                m_intCuPos = CShort(m_intCuPos + 1)
            Else
                p_theXArray.Value(p_theXArray.UpperBound(1), COLSTATUSC) = False
            End If

            If ((theStatus And STOPPED) = STOPPED) Then
                p_theXArray.Value(p_theXArray.UpperBound(1), COLSTATUSS) = True

                m_intStPos = CShort(m_intStPos + 1)
            Else
                p_theXArray.Value(p_theXArray.UpperBound(1), COLSTATUSS) = False
            End If

            If ((theStatus And TRANSMITTED) = TRANSMITTED) Then
                p_theXArray.Value(p_theXArray.UpperBound(1), COLSTATUST) = True

                m_intTrPos = CShort(m_intTrPos + 1)
            Else
                p_theXArray.Value(p_theXArray.UpperBound(1), COLSTATUST) = False
            End If

            If ((theStatus And ACCOUNTED) = ACCOUNTED) Then
                p_theXArray.Value(p_theXArray.UpperBound(1), COLSTATUSA) = True

                m_intAcPos = CShort(m_intAcPos + 1)
            Else
                p_theXArray.Value(p_theXArray.UpperBound(1), COLSTATUSA) = False
            End If

            If ((theStatus And ADJUSTED) = ADJUSTED) Then
                p_theXArray.Value(p_theXArray.UpperBound(1), COLSTATUSADJ) = True

                m_intAdPos = CShort(m_intAdPos + 1)
            Else
                p_theXArray.Value(p_theXArray.UpperBound(1), COLSTATUSADJ) = False
            End If
        Else
            GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "", "", Nothing)
        End If

        theKey = "Turnover"
        ' The grid cell holds the currency-formatted text, while the unformatted value is added to
        ' m_dblTurnover for the total label and the report header.
        resS = p_theCashStateFileContent.ReadDouble(theSection, theKey, 0, theTurnover)
        If resS Then
            p_theXArray.Value(p_theXArray.UpperBound(1), COLTURNOVER) = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(theTurnover)
            m_dblTurnover += theTurnover
        Else
            GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "", "", Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the cash desk tree from every desk of the company. Desks for which FindMaster in
    ''' the TDIn direction fails become root nodes numbered "1", "2" and so on, and AddNodes hangs
    ''' their slaves below them. Each node added also records its level string in collTreeLevel,
    ''' which is recreated here.
    ''' </summary>
    Private Sub loadTree()

        Dim cashDesks As New GCollectionGCashDesk
        Dim theCashDesk As New GData.GCashDesk
        Dim theCashDesk2 As New GCollectionGCashDesk
        Dim theMasterCashDesk As New GData.GCashDesk
        Dim theCashDeskCode As New GBasic.GBString
        Dim resS As Boolean = True

        resS = GDataGDGlobal_definst.GD.GetAllCashDesks(GGlobal.UI.Company.Code, cashDesks)

        collTreeLevel = New GBasic.GCollectionString
        TreeView1.Nodes.Clear()

        Dim numNode As Integer
        Dim newNode As System.Windows.Forms.TreeNode
        For Each theCashDesk In cashDesks

            resS = theCashDesk.FindMaster(theMasterCashDesk, GData.GDeclaration.ETransmissionDirection.TDIn)

            If Not resS Then
                'it is a main CashDesk
                numNode = numNode + 1
                newNode = MakeNewNode(theCashDesk, numNode.ToString)
                TreeView1.Nodes.Add(newNode)
                Call AddNodes(newNode, theCashDesk, numNode.ToString & ".")
            End If
        Next

        TreeView1.ExpandAll()

        ' The first root stays selected. Load and the refresh tick read SelectedNode.Tag to choose
        ' what the grid shows.
        TreeView1.SelectedNode = TreeView1.Nodes.Item(0)
    End Sub

    'Recursive function to add slaves cashdesks in Tree
    Private Sub AddNodes(ByVal nodeRoot As System.Windows.Forms.TreeNode, ByVal csRoot As GData.GCashDesk, ByVal TreeLevel As String)

        ' Slaves are numbered from 1 in each call and appended to the parent level as three
        ' digits. The second slave of root "1." gets "1.002", and its first slave gets "1.002001".
        ' Read with Val, these levels sort the desks in tree order, with each parent before its
        ' slaves.
        Dim cashDesks As New GCollectionGCashDesk
        Dim theCashDesk As GData.GCashDesk
        Dim newNode As System.Windows.Forms.TreeNode
        Dim numNode As Integer

        Dim resS As Boolean

        ' A desk with no slaves leaves the collection empty, which ends the recursion on that
        ' branch.
        resS = csRoot.FindSlaves(GData.GDeclaration.ETransmissionDirection.TDIn, cashDesks)
        Dim sNewTreeLevel As String

        If cashDesks.Count > 0 Then

            For Each theCashDesk In cashDesks
                numNode = numNode + 1
                sNewTreeLevel = TreeLevel & numNode.ToString("000")
                newNode = MakeNewNode(theCashDesk, sNewTreeLevel)
                nodeRoot.Nodes.Add(newNode)
                Call AddNodes(newNode, theCashDesk, sNewTreeLevel)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds a node shown as "Label (Code)" whose Tag holds the cash desk code. That Tag is the
    ''' key later looked up in m_XArrays and passed to FindCashDesk.
    ''' </summary>
    Private Function MakeNewNode(ByVal cs As GData.GCashDesk, ByVal TreeLevel As String) As System.Windows.Forms.TreeNode

        Dim newNode As New System.Windows.Forms.TreeNode

        newNode.Text = cs.Label.Value & " (" & cs.Code.Value & ")"
        newNode.Tag = cs.Code.Value
        collTreeLevel.Add(TreeLevel, cs.Code.Value, Nothing, Nothing)

        MakeNewNode = newNode

    End Function

    ''' <summary>
    ''' Rewrites only the top-level nodes of the tree; slave nodes keep their texts. A root with
    ''' file rows becomes "Label (Code) -&gt; N" followed by the short position text, and a root
    ''' without rows loses any earlier suffix.
    ''' </summary>
    Private Sub updateTreeLabels()

        Dim theXArray As GUI.GXArray
        Dim subString As New GBasic.GBString
        Dim theCashDeskName As String = ""
        Dim num As String = ""
        Dim i As Short

        For i = 0 To CShort(TreeView1.Nodes.Count - 1)
            If m_XArrays.ExistItem(CStr(TreeView1.Nodes.Item(i).Tag)) Then
                theXArray = m_XArrays.Item(TreeView1.Nodes.Item(i).Tag)

                subString.Value = TreeView1.Nodes.Item(i).Text
                ' Only the trimmed part before "->" is kept, so "Main (01) -> 3 pos" turns back
                ' into "Main (01)" before the new count is appended, and the counts never pile up
                ' across refreshes.
                subString.Separate("->", theCashDeskName, num, CompareMethod.Binary)

                TreeView1.Nodes.Item(i).Text = Trim(theCashDeskName) & " -> " & CStr(theXArray.NumberOfRows) & " " & GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.EShortStrPos)
            Else
                subString.Value = TreeView1.Nodes.Item(i).Text
                subString.Separate("->", theCashDeskName, num, CompareMethod.Binary)

                TreeView1.Nodes.Item(i).Text = Trim(theCashDeskName)
            End If

        Next i

    End Sub

    ''' <summary>
    ''' Label indexes 0 to 4 follow the flag order current, stopped, transmitted, accounted,
    ''' adjusted, which matches the status names set in loadMessage.
    ''' </summary>
    Private Sub updatePositionsLabels()
        'Updating pos stat
        lblPSN.Item(0).Text = CStr(m_intCuPos)
        lblPSN.Item(1).Text = CStr(m_intStPos)
        lblPSN.Item(2).Text = CStr(m_intTrPos)
        lblPSN.Item(3).Text = CStr(m_intAcPos)
        lblPSN.Item(4).Text = CStr(m_intAdPos)

        'Updating CA
        lblT.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(m_dblTurnover)
    End Sub

    ''' <summary>
    ''' Binds the array of desk p_key to the grid, or an empty array when that desk has no file row,
    ''' so a previously selected desk's rows never stay on screen. lblCashDesk is then filled from
    ''' the company's cash desk data; when the code is not found, the error is shown and the label
    ''' is cleared.
    ''' </summary>
    Private Sub updateTDBGrid1AndLblCashDesk(ByVal p_key As String)

        Dim theXArray As GUI.GXArray
        Dim theCashDesk As New GData.GCashDesk
        Dim theCashDeskCode As New GBasic.GBString
        Dim resS As Boolean = True

        If m_XArrays.ExistItem(p_key) Then
            m_XArrays.Item(p_key).BindToGrid(TDBGrid1)
            TDBGrid1.Refresh()
            TDBGrid1.Visible = True
        Else
            theXArray = New GUI.GXArray()

            ' A row upper bound of -1, below the lower bound 0, gives the bound array no rows but
            ' the usual columns.
            theXArray.Redim(0, -1, 0, NBOFCOLUMNS)
            theXArray.BindToGrid(TDBGrid1)
            TDBGrid1.Refresh()
            TDBGrid1.Visible = True
        End If

        theCashDeskCode.Value = p_key

        resS = GDataGDGlobal_definst.GD.FindCashDesk(GGlobal.UI.Company.Code, theCashDeskCode, theCashDesk)

        If resS Then
            lblCashDesk.Text = theCashDesk.Label.Value & " (" & theCashDesk.Code.Value & ")"
        Else
            GUI.GErrorMessage.Display(GDataGDGlobal_definst.GD.Error, True, "", "", Nothing)
            lblCashDesk.Text = ""
        End If

    End Sub

    Public Sub mnuCalendar_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCalendar.Popup
        mnuCalendar_Click(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' The calendar opens modally, and this form closes once the calendar returns, which also stops
    ''' both timers through the Closed handler.
    ''' </summary>
    Public Sub mnuCalendar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCalendar.Click

        Dim MDISupervCalendar As New mdiSupervCalendar
        MDISupervCalendar.ShowDialog()
        Me.Close()

    End Sub

    Public Sub mnuOFF_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOFF.Popup
        mnuOFF_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuOFF_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOFF.Click
        AllowRefresh(False)
    End Sub

    ''' <summary>
    ''' Turns refresh on or off in one place: the menu checks, the status bar icon, the message and
    ''' tmrRefresh. m_secondsNb is kept, so with a 10-second interval, stopping at 7 seconds and
    ''' restarting triggers the reload 3 seconds later.
    ''' </summary>
    Private Sub AllowRefresh(ByVal allow As Boolean)

        mnuOFF.Checked = Not allow
        'we change the StatusBar too
        StatusBarPanelPic.Icon = System.Drawing.Icon.FromHandle(CType(IIf(allow, picChrono, picNoChrono).Image, System.Drawing.Bitmap).GetHicon)
        tmrRefresh.Enabled = allow
        mnuON.Checked = allow
        StatusBarPanelMsg.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, CInt(IIf(allow, ELabel.ESBRRefreshmentIsOn, ELabel.ESBRRefreshmentIsOff)))
    End Sub

    Public Sub mnuON_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuON.Popup
        mnuON_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuON_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuON.Click
        AllowRefresh(True)
    End Sub

    Public Sub mnuQuit_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuQuit.Popup
        mnuQuit_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuQuit.Click
        Me.Close()
    End Sub

    Public Sub mnuRefreshmentInterval_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRefreshmentInterval.Popup
        mnuRefreshmentInterval_Click(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' Stops refresh while the dialog is open and asks again until the entry is empty or a positive
    ''' whole number within Short range. An accepted value becomes ml_timer and is written back to
    ''' SupervTimer. Refresh is switched on again at the end in every case, including Cancel, which
    ''' InputBox returns as an empty string.
    ''' </summary>
    Public Sub mnuRefreshmentInterval_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRefreshmentInterval.Click

        Dim theraw As String
        Dim sTitle, sPrompt As String

        While (True)
            mnuOFF_Click(mnuOFF, New System.EventArgs())

            theraw = InputBox(GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.EInboxPrompt), GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.EInboxTitle), CStr(ml_timer))

            If (theraw <> "") Then
                If (IsNumeric(theraw)) Then
                    ' Any entry longer than five characters is taken as 32767 with its sign, and
                    ' anything above 32767 is capped to it. For example, "123456" becomes 32767 and
                    ' "-123456" becomes -32767, which is refused below.
                    If (Len(theraw) > Len(CStr(Short.MaxValue))) Then
                        theraw = CStr(Math.Sign(CDbl(theraw)) * Short.MaxValue)
                    End If

                    If (CInt(theraw) > Short.MaxValue) Then
                        theraw = CStr(Short.MaxValue)
                    End If

                    ' CShort rounds, so "0.4" becomes 0 and is refused with the second message,
                    ' while "2.5" passes and CInt stores it as 2. Negative entries such as "-5"
                    ' are refused the same way.
                    If (Fix(CShort(theraw)) > 0) Then
                        On Error GoTo InvalidTimer
                        ml_timer = CInt(theraw)
                        GoTo TimerSet
InvalidTimer:
                        ml_timer = 1
TimerSet:
                        On Error Resume Next
                        ' Errors while saving are ignored, and the new interval still applies to
                        ' this session.
                        GGlobal.Config.WriteString("Parameters", "SupervTimer", CStr(ml_timer))
                        On Error GoTo 0
                    Else
                        sPrompt = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.EMsgBoxPrompt2)
                        sTitle = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.EMsgBoxTitle)
                        GUI.GMessageBox.Exclamation(sPrompt, sTitle)
                        ' The jump to ResetChrono ends this pass, and the While loop prompts
                        ' again.
                        GoTo ResetChrono
                    End If

                    Exit While
                Else
                    sPrompt = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.EMsgBoxPrompt1)
                    sTitle = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.EMsgBoxTitle)
                    GUI.GMessageBox.Exclamation(sPrompt, sTitle)
                    GoTo ResetChrono
                End If
            Else
                Exit While
            End If
ResetChrono:
        End While

        mnuON_Click(mnuON, New System.EventArgs())
    End Sub

    Public Sub mnuSupervisionReport_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSupervisionReport.Popup
        mnuSupervisionReport_Click(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' Fills the GRSupervCashDesks table with one row per company cash desk and the GRSupervFiles
    ''' table with one row per kept file. It then passes the totals and status labels to the header,
    ''' runs Edit and empties both tables again. Both tables are also emptied before filling, so
    ''' rows left from an earlier run do not show.
    ''' </summary>
    Public Sub mnuSupervisionReport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSupervisionReport.Click

        Dim theCashDesks As New GCollectionGCashDesk
        Dim reportSupervision As New GReportSupervision
        Dim reportSupervCashDesks As New GRSupervCashDesks
        Dim reportSupervFiles As New GRSupervFiles
        Dim cashState As New GBasic.GConfig
        Dim theCashDesk As New GData.GCashDesk
        Dim theValue As String = ""
        Dim theDate As New GBasic.GBDate
        Dim theCashDeskCode As New GBasic.GBString
        Dim theCBHasResults As New GBasic.GBBoolean
        Dim theStatus As Short
        Dim theTurnover As New GBasic.GBDouble

        Dim i As Short
        Dim theDateTime As Date
        Dim resS As Boolean = True

        Cursor = System.Windows.Forms.Cursors.WaitCursor

        reportSupervFiles.DeleteAll(True)
        reportSupervCashDesks.DeleteAll(True)

        'populate GRSupervCashDesks table
        resS = GDataGDGlobal_definst.GD.GetAllCashDesks(GGlobal.UI.Company.Code, theCashDesks)

        If resS Then
            For i = 1 To theCashDesks.Count
                reportSupervCashDesks.CashDeskCode.Value = theCashDesks.Item(i).Code.Value
                reportSupervCashDesks.CashDeskLabel.Value = theCashDesks.Item(i).Label.Value
                ' A level string such as "1.002" becomes the number 1.002, which orders the desks
                ' as they appear in the tree.
                reportSupervCashDesks.TreeLevel.Value = Val(CStr(collTreeLevel.Item(theCashDesks.Item(i).Code.Value)))

                ' HasFiles is True only for desks that received at least one kept file for the
                ' chosen date.
                theCBHasResults.Value = m_XArrays.ExistItem(theCashDesks.Item(i).Code.Value)

                reportSupervCashDesks.HasFiles.Value = theCBHasResults.Value
                resS = reportSupervCashDesks.AddNew(True)
            Next
        End If


        ' resS here comes from the last AddNew of the cash desk loop, or from GetAllCashDesks when
        ' that returned no desks.
        If resS Then
            'populate GRSupervFiles table
            For i = 1 To m_cashStatesFiles.Count
                cashState = CType(m_cashStatesFilesContents.Item(m_cashStatesFiles.Item(i)), GBasic.GConfig)

                resS = cashState.ReadString("Trans", "Receiver", "", theValue, False)
                theCashDeskCode.Value = theValue

                reportSupervFiles.CashDeskCode.Value = theCashDeskCode.Value
                reportSupervFiles.FileName.Value = CStr(m_cashStatesFiles.Item(i))
                ' And, unlike AndAlso, evaluates every read, so each field is still filled after
                ' an earlier read fails, and resS ends False if any read failed.
                resS = resS And cashState.ReadString("General", "CashDeskModel", "", theValue, False)
                reportSupervFiles.FCashDeskModel.Value = theValue
                resS = resS And cashState.ReadString("General", "CashDesk", "", theValue, False)
                reportSupervFiles.FCashDesk.Value = theValue
                resS = resS And cashState.ReadString("General", "User", "", theValue, False)
                reportSupervFiles.FUser.Value = theValue
                resS = resS And cashState.ReadString("General", "PositionNumber", "", theValue, False)
                reportSupervFiles.FPositionNb = CShort(theValue)
                resS = resS And cashState.ReadDate("General", "CreationDate", theDateTime)
                theDate.Value = theDateTime
                reportSupervFiles.FCreationDate.Value = theDate.Value
                resS = resS And cashState.ReadDate("General", "AccountingDate", theDateTime)
                theDate.Value = theDateTime
                reportSupervFiles.FAccountingDate.Value = theDate.Value
                resS = resS And cashState.ReadString("General", "Status", "", theValue, False)
                theStatus = CShort(theValue)
                theValue = ""
                ' The set flags are joined with "+" in flag order, so status 5 gives the current
                ' caption, then "+", then the transmitted caption.
                If ((theStatus And CURRENT) = CURRENT) Then
                    theValue = theValue & GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.ETDBGStatusCurrent)
                End If

                If ((theStatus And STOPPED) = STOPPED) Then
                    If (theValue <> "") Then
                        theValue &= "+"
                    End If
                    theValue &= GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.ETDBGStatusStopped)
                End If

                If ((theStatus And TRANSMITTED) = TRANSMITTED) Then
                    If (theValue <> "") Then
                        theValue &= "+"
                    End If
                    theValue &= GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.ETDBGStatusTransmitted)
                End If

                If ((theStatus And ACCOUNTED) = ACCOUNTED) Then
                    If (theValue <> "") Then
                        theValue &= "+"
                    End If
                    theValue &= GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.ETDBGStatusAccounted)
                End If

                If ((theStatus And ADJUSTED) = ADJUSTED) Then
                    If (theValue <> "") Then
                        theValue &= "+"
                    End If
                    theValue &= GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSupervision, ELabel.ETDBGStatusAdjusted)
                End If
                reportSupervFiles.FStatus.Value = theValue

                resS = resS And cashState.ReadDouble("General", "Turnover", 0, theTurnover.Value)
                reportSupervFiles.FTurnover.Value = theTurnover.Value

                ' AddNew replaces resS, so the loop's next file and the error test below see only
                ' the result of this insert.
                resS = reportSupervFiles.AddNew(True)

            Next i
        End If

        If Not resS Then
            GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "", "", Nothing)
        End If

        ' The header gets the same totals the form shows, together with the status label texts,
        ' including their "(caption) :" parts.
        reportSupervision.Header(GGlobal.UI.Company, m_accountingDate, GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(m_dblTurnover), lblPositionStatusName.Item(0).Text, CStr(m_intCuPos), lblPositionStatusName.Item(1).Text, CStr(m_intStPos), lblPositionStatusName.Item(2).Text, CStr(m_intTrPos), lblPositionStatusName.Item(3).Text, CStr(m_intAcPos), lblPositionStatusName.Item(4).Text, CStr(m_intAdPos))

        reportSupervision.Edit()

        reportSupervCashDesks.DeleteAll(True)
        reportSupervFiles.DeleteAll(True)

        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Must be called before Load, which reads the date. A later call changes only which files the
    ''' next refresh keeps.
    ''' </summary>
    Public Sub setAccountingDate(ByVal p_chosenDate As GBasic.GBDate)
        m_accountingDate = p_chosenDate
    End Sub

    ''' <summary>
    ''' While the accounting date equals today as a DateTime value, the label follows the clock. The
    ''' status bar time is rewritten only once loadMessage has filled it.
    ''' </summary>
    Private Sub tmrDateTime_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrDateTime.Tick
        Dim theCurTime As String
        theCurTime = (New GBasic.GBDate(Now)).DateTimeFormatString()

        'If system clock date is egal to the accounting date then refresh the lblAccountingDate to be as the actual system clock date
        If (m_accountingDate.Value = System.DateTime.Today) Then
            lblAccountingDate.Text = theCurTime
        Else
            lblAccountingDate.Text = m_accountingDate.DateFormatString()
        End If

        If (StatusBarPanelTime.Text <> "") Then
            StatusBarPanelTime.Text = theCurTime
        End If
    End Sub

    ''' <summary>
    ''' Runs every second, since Load sets the interval to 1000. With ml_timer = 10, ticks 1 to 9
    ''' only count, and tick 10 reloads and resets the counter. The tree itself is not rebuilt; only
    ''' its root labels, the counters and the grid are refreshed.
    ''' </summary>
    Private Sub tmrRefresh_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrRefresh.Tick
        Cursor = System.Windows.Forms.Cursors.WaitCursor

        m_secondsNb = m_secondsNb + 1

        If (m_secondsNb Mod ml_timer = 0) Then
            'Reinit the collections
            m_cashStatesFiles = New GBasic.GCollectionString()
            m_cashStatesFilesContents = New Collection()
            m_XArrays = New GUI.GCollectionGXArray()

            m_intCuPos = 0
            m_intStPos = 0
            m_intTrPos = 0
            m_intAcPos = 0
            m_intAdPos = 0
            m_dblTurnover = 0

            'Reload files
            loadFiles()
            loadXArrays()

            'Reload Labels
            updateTreeLabels()
            updatePositionsLabels()

            'Reload TDBGrid1, retaining the positin the of the grid
            Dim posGrid1 As Integer = TDBGrid1.FirstRow 'first visible row index of TDBGrid1
            updateTDBGrid1AndLblCashDesk(CStr(TreeView1.SelectedNode.Tag))
            TDBGrid1.FirstRow = posGrid1

            m_secondsNb = 0
        End If
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Rebinding on focus as well as on selection keeps the grid and lblCashDesk on the selected
    ''' desk.
    ''' </summary>
    Private Sub TreeView1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TreeView1.Enter
        updateTDBGrid1AndLblCashDesk(CStr(TreeView1.SelectedNode.Tag))
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        updateTDBGrid1AndLblCashDesk(CStr(TreeView1.SelectedNode.Tag))
    End Sub

    ''' <summary>
    ''' mnuON.Checked is the record of the current refresh state, and AllowRefresh keeps it in step
    ''' with tmrRefresh.
    ''' </summary>
    Private Sub StatusBar_PanelClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.StatusBarPanelClickEventArgs) Handles StatusBar.PanelClick
        'If the click is occured on the stauts that indicates the refreshment state
        If e.StatusBarPanel Is StatusBarPanelPic And e.Clicks = 2 Then
            'then we change the refreshment state
            AllowRefresh(Not mnuON.Checked)
        End If
    End Sub

End Class
