' Dialog that either creates a season or edits the label, dates and storage folder of an existing
' one. A new season can be created empty, copied from a source season, or created on a folder
' whose INI\GSeason.ini supplies its code and label. Init must set the mode flags and season code
' before the form loads, because Load uses them to fill defaults or read the season and to decide
' which controls are enabled. Every field change sets modify and reruns UpdateContext, which
' enables the buttons. Create and Update both pass infoValid first, and closing with unsaved
' changes prompts the user.
Option Strict Off
Option Explicit On

Imports System.IO

Friend Class frmNewSeason
	Inherits System.Windows.Forms.Form

    ''' <summary>Status bar mode of a plain message.</summary>
    Private Enum ToolStrip
        ETSNormal = 1
    End Enum
	'--
	' Possible actions
	'--
	Dim MyDomain As Integer = EUIAdminDomain.EUIADNewSeason
	Dim GCreate As Boolean ' Creation true/false
	Dim GCreateFrom As Boolean ' Creation From source season
	''' <summary>
	''' Selects the Create(False) branch in cmdCreate_Click. In cmdExplore_Click it makes the chosen
	''' folder's INI file fill code and label, and it locks the code, label and dates when the form
	''' loads.
	''' </summary>
	Dim GCreateOn As Boolean
	Dim GSeasonCode As New GBasic.GBString
	''' <summary>
	''' Set by every change handler and cleared after a successful create or update. While it is
	''' true, closing the form shows the Yes/No/Cancel prompt, and Update does real work only when
	''' it is true.
	''' </summary>
	Dim modify As Boolean
	''' <summary>
	''' In edit mode it holds the season read by loadSeason. On create it is filled from the fields
	''' and then created.
	''' </summary>
	Dim season As New GAdmin.GSeason
	Dim MyForm As New GUI.GForm
    ''' <summary>
    ''' Last code text that had no forbidden character; mskCode_Change restores it when a forbidden
    ''' character is typed.
    ''' </summary>
    Dim seasonCode As String

    ''' <summary>
    ''' Message numbers within MyDomain that FindMessage uses for titles, captions and errors; a
    ''' value changed here picks up a different message text.
    ''' </summary>
    Private Enum ELabel
        Etitle = 0
        EexplorePathSeason = 6
        ElblPath = 7
        Eerrdates = 9
        ElblStartDate = 10
        ElblEndDate = 11
        EfraStorage = 12
        EtitleOpen = 14
        EtitleCreateFrom = 15
        EerrGCurrentPath = 16
        EstbCreating = 17
        EmsgChangePath = 18
        EerrPathDisk = 19
        EwarningZipSeason = 20
        EwarningMoveSeason = 21
        ETitlemoveSeason = 22
        ETitleZipSeason = 23
        ElblStatus = 24
        EstbMoving = 29
        EmsgUnZipRemote = 30
        ESeasonPath = 31
        EInvalidSeasonPeriod = 32
    End Enum

	''' <summary>
	''' Only copies the arguments into the fields; nothing is recomputed, so it has to run before
	''' the form loads.
	''' </summary>
	Public Sub Init(ByRef pGCreate As Boolean, ByRef pGCreateFrom As Boolean, ByRef pGCreateOn As Boolean, ByRef pModelCode As String)
		GCreate = pGCreate
		GCreateFrom = pGCreateFrom
        GCreateOn = pGCreateOn
        GSeasonCode.Value = pModelCode
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' Titles depend on the mode: create-from and open append the season code from Init, and plain
	''' create shows the title alone.
	''' </summary>
	Private Sub loadMessage()
		If GCreate Then
			If GCreateFrom Then
				Me.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EtitleCreateFrom) & " " & GSeasonCode.Value
			Else
				Me.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.Etitle)
			End If
		Else
			Me.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EtitleOpen) & " - " & GSeasonCode.Value
		End If
		Me.cmdCancel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGMcancel)
        Me.cmdCreate.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGMcreate)
        Me.lblCode.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGMcode)
		Me.lblLabel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGMlabel)
		Me.lblPath.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.ElblPath)
		Me.lblStartDate.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.ElblStartDate)
		Me.lblEndDate.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.ElblEndDate)
		Me.fraStorage.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.EfraStorage)
		Me.cmdUpdate.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGMupdate)
        Me.lblStatus.Text = GGlobal.MMessage.FindMessage(MyDomain, ELabel.ElblStatus)
    End Sub
	
	''' <summary>
	''' All three create branches share the tail below. The last path is saved to the config, the
	''' status bar is cleared, and the log section is closed; the form closes only when Valid is
	''' true, and the admin error is shown otherwise.
	''' </summary>
	Private Sub cmdCreate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCreate.Click
		Dim Valid As Boolean
		Dim tmpSeason As GAdmin.GSeason
        Dim SModel As New GAdmin.GSeason

        If infoValid() Then
            GAdmin.LogFile.LogSection("Season creation: Start")
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' The end date is widened to the last second of that day. For example, 31/12 typed
            ' becomes 31/12 00:00:00, then 01/01 00:00:00 after AddDays(1), and finally 31/12
            ' 23:59:59.
            season.StartDate.Value = CDate(mskStartDate.Text)
            season.EndDate.Value = CDate(mskEndDate.Text)
            season.EndDate.Value = season.EndDate.Value.AddDays(1)
            season.EndDate.Value = season.EndDate.Value.AddSeconds(-1)
            season.Code.Value = Trim(mskCode.Text)
            season.Label.Value = Trim(txtLabel.Text)
            season.path.Value = txtPath.Text
            season.Status.Value = GDeclaration.ESeasonStatus.ESSOpenned

            If GCreateFrom Then ' Copy Season from
                ' Valid is initialized in the condition
                'Init the source season
                tmpSeason = New GAdmin.GSeason
                ' AndAlso skips FindActive when the source season is not found. A false Valid then
                ' falls through to the error display below without touching connections.
                Valid = tmpSeason.Find(GSeasonCode) AndAlso SModel.FindActive()
                If Valid Then
                    ' All connections are dropped before copying, and IsAllDisconnected must
                    ' confirm it. Otherwise the copy is abandoned and everything is reconnected.
                    GAdminGAdminGlobal_definst.GADM.DisconnectAll()
                    If Not SModel.IsAllDisconnected() Then
                        GUI.GErrorMessage.DisplaySingleMessage(GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADGlobal, EUIAdminGlobal.EUIAGCloseG7))
                        ' No copy: the connections are restored and the log section closed.
                        GAdminGAdminGlobal_definst.GADM.ConnectAll()
                        GAdmin.LogFile.LogSection("Season creation: End")
                        frmAdmin.DefInstance.MyStatusBar.State(ToolStrip.ETSNormal, "")
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    End If
                    GAdmin.LogFile.Log(GBasicCS.TraceLevel.eInfo, String.Format("Create season {0} from {1}", season.Code.Value, tmpSeason.Code.Value))
                    frmAdmin.DefInstance.MyStatusBar.State(ToolStrip.ETSNormal, GGlobal.MMessage.FindMessage(MyDomain, ELabel.EstbCreating) & "...")
                    Valid = season.CreateFrom(tmpSeason)
                    ' The connections are restored whatever CreateFrom returned.
                    GAdminGAdminGlobal_definst.GADM.ConnectAll()
                End If
            ElseIf GCreateOn Then
                GAdmin.LogFile.Log(GBasicCS.TraceLevel.eInfo, String.Format("Create season on path {0}", season.path.Value))
                Valid = season.Create(False)
            Else
                GAdmin.LogFile.Log(GBasicCS.TraceLevel.eInfo, "Create new empty season")
                frmAdmin.DefInstance.MyStatusBar.State(ToolStrip.ETSNormal, GGlobal.MMessage.FindMessage(MyDomain, ELabel.EstbCreating) & "...")
                Valid = season.Create(True)
            End If

            ' Runs even when creation failed, so the typed folder becomes the default for the next
            ' Load and cmdExplore.
            GGlobal.Config.WriteString("Parameters", "SeasonPath", txtPath.Text)

            frmAdmin.DefInstance.MyStatusBar.State(ToolStrip.ETSNormal, "")

            GAdmin.LogFile.LogSection("Season creation: End")
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If Valid Then
                modify = False
                Me.Close()
            Else
                GUI.GErrorMessage.Display(GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
            End If
        End If
    End Sub
	
	''' <summary>
	''' With nothing modified, a valid form just closes. Otherwise a folder change is handled first,
	''' by plain reassignment while the season is copying or by a confirmed MoveTo; dates and label
	''' are saved only if that succeeded.
	''' </summary>
	Private Sub cmdUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpdate.Click
		Dim msgAnswer As Short
		Dim Valid As Boolean
		
		Valid = True
        If infoValid() Then
            If modify Then
                GAdmin.LogFile.LogSection("Season update: Start")
                If Not IsNewSeasonPeriodValid() Then
                    MsgBox(GGlobal.MMessage.FindMessage(MyDomain, ELabel.EInvalidSeasonPeriod), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Text)
                    Exit Sub
                End If

                ' Comparison is by probe file rather than by text, so two spellings of the same
                ' folder count as unchanged.
                If Not IsSamePath(season.path.Value, txtPath.Text) Then
                    If season.Status.Value = GDeclaration.ESeasonStatus.ESSCopying Then
                        season.path.Value = txtPath.Text
                    Else
                        ' DefaultButton2 makes No the default answer.
                        msgAnswer = MsgBox(GGlobal.MMessage.FindMessage(MyDomain, ELabel.EwarningMoveSeason), MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo + MsgBoxStyle.Question, GGlobal.MMessage.FindMessage(MyDomain, ELabel.ETitlemoveSeason))
                        If msgAnswer = MsgBoxResult.Yes Then
                            frmAdmin.DefInstance.MyStatusBar.State(ToolStrip.ETSNormal, GGlobal.MMessage.FindMessage(MyDomain, ELabel.EstbMoving) & "...")
                            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                            GAdmin.LogFile.LogChapter("Move season data")
                            Valid = season.MoveTo((txtPath.Text))
                            If Valid Then
                                season.path.Value = txtPath.Text
                            End If
                        Else
                            ' Declining the move restores the old folder text and leaves without
                            ' saving dates or label; modify stays true.
                            txtPath.Text = season.path.Value
                            GAdmin.LogFile.LogSection("Season update: End")
                            Exit Sub
                        End If
                    End If
                Else
                    season.path.Value = txtPath.Text
                End If

                If Valid Then
                    season.StartDate.Value = CDate(mskStartDate.Text)
                    season.EndDate.Value = CDate(mskEndDate.Text)
                    season.EndDate.Value = season.EndDate.Value.AddDays(1)
                    season.EndDate.Value = season.EndDate.Value.AddSeconds(-1)
                    season.Label.Value = txtLabel.Text
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                    Valid = season.Update()
                    ' Called after every Update attempt so the active season period is refreshed.
                    GAdminGAdminGlobal_definst.GADM.UpdateActiveSeasonPeriod()
                End If

                Me.Cursor = System.Windows.Forms.Cursors.Default
                frmAdmin.DefInstance.MyStatusBar.State(ToolStrip.ETSNormal, "")
                If Valid Then
                    ' The admin title is refreshed only for the active season.
                    If season.isActive() Then
                        frmAdmin.DefInstance.DisplayTitle()
                    End If
                Else
                    ' Unlike create, which shows the admin error, update failures show GB's error
                    ' object.
                    GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "", "", Nothing)
                    GAdmin.LogFile.LogSection("Season update: End")
                    Exit Sub
                End If
                GAdmin.LogFile.LogSection("Season update: End")
            End If
            modify = False
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns true at once when FrenchFiscalRule is off or when both typed dates equal the stored
    ''' ones. Otherwise it returns false when the cash states' start IsInfTo the new start or their
    ''' end IsSupTo the new end.
    ''' </summary>
    Private Function IsNewSeasonPeriodValid() As Boolean
        If GDataGDGlobal_definst.GD.GDConfig.FrenchFiscalRule = False Then Return True

        '--
        ' We must ensure that cash states (encaissed cash flows) still stay into the new seasons period
        Dim newPeriod As New GBasic.GBTimePeriod(New GBasic.GBDate(CDate(Me.mskStartDate.Text)), New GBasic.GBDate(CDate(Me.mskEndDate.Text)))
        ' Both sides are compared as full date values, time part included.
        If newPeriod.StartDate.Value = season.StartDate.Value AndAlso newPeriod.EndDate.Value = season.EndDate.Value Then Return True

        Dim cashstatesPeriod As GBasic.GBTimePeriod = GetCashStatesPeriod(GGlobal.UI.Company.Code)
        ' No cash states for the company means nothing constrains the new period.
        If cashstatesPeriod Is Nothing Then Return True

        If cashstatesPeriod.StartDate.IsInfTo(newPeriod.StartDate) OrElse cashstatesPeriod.EndDate.IsSupTo(newPeriod.EndDate) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns Nothing on query failure or when the company has no cash states. The aggregate row
    ''' then holds a NULL StartDate, which the IsDBNull test catches.
    ''' </summary>
    Private Function GetCashStatesPeriod(ByVal CompanyCode As GBasic.GBString) As GBasic.GBTimePeriod
        Dim sqlQuery As String
        Dim res As Boolean = True
        Dim nbRec As Integer
        Dim rs As GBasic.GMDBResultSet = Nothing

        Try
            ' Get cash states period
            sqlQuery = "SELECT Min(CS.AccountingDate) as StartDate, Max(CS.AccountingDate) as EndDate"
            sqlQuery &= " FROM CashState as CS"
            ' VBtoSQLEgal supplies the rest of the WHERE comparison for the company code.
            sqlQuery &= " WHERE CS.CompanyCode" & CompanyCode.VBtoSQLEgal
            res = GAccountGAGlobal_definst.GA.ExecuteQueryWithResult(sqlQuery, rs, nbRec)

            If res AndAlso nbRec = 1 AndAlso Not IsDBNull(rs.rdoColumns("StartDate").Value) Then
                Return New GBasic.GBTimePeriod(New GBasic.GBDate(CDate(rs.rdoColumns("StartDate").Value)), New GBasic.GBDate(CDate(rs.rdoColumns("EndDate").Value)))
            End If

            Return Nothing
        Finally
            ' The Finally closes the result set on both return paths and when the query throws.
            If Not rs Is Nothing Then
                rs.Close()
            End If
        End Try
    End Function
	
    ''' <summary>
    ''' Writes a random file into path1 and looks for it in path2, so the answer is true only when
    ''' both resolve to the same folder. Any exception, such as an unwritable or missing path1,
    ''' gives false.
    ''' </summary>
    Private Function IsSamePath(ByVal path1 As String, ByVal path2 As String) As Boolean
        Try
            Dim Result As Boolean = False
            Dim Filename As String = Path.GetRandomFileName
            File.Create(Path.Combine(path1, Filename)).Close()
            Result = File.Exists(Path.Combine(path2, Filename))
            ' The probe is deleted after a successful check; when an exception occurs first, the
            ' Catch returns without deleting it.
            File.Delete(Path.Combine(path1, Filename))
            Return Result
        Catch ex As Exception
            Return False
        End Try
    End Function
	
	''' <summary>
	''' The browser opens on the current text only when it differs from the saved SeasonPath.
	''' Cancelling the browser returns an empty path and changes nothing.
	''' </summary>
	Private Sub cmdExplore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExplore.Click
		Dim Doc As New GBasic.GConfig
		Dim GBSeason As New GBasic.GBasicFile
		Dim path As String
		Dim descPath As String
		Dim dataPath As String = String.Empty
		Dim defaultPath As String = GGlobal.MMessage.FindMessage(MyDomain, ELabel.ESeasonPath)
		Dim Found As Boolean
		' The stored SeasonPath, or the default message text, lands in dataPath.
		Found = GGlobal.Config.ReadString("Parameters", "SeasonPath", defaultPath, dataPath, False)
		If Not txtPath.Text = dataPath Then
			path = GUI.GGUI.ShowFolders(GGlobal.MMessage.FindMessage(MyDomain, ELabel.EexplorePathSeason), txtPath.Text)
		Else
			path = GUI.GGUI.ShowFolders(GGlobal.MMessage.FindMessage(MyDomain, ELabel.EexplorePathSeason), Nothing)
		End If
		If Not path = "" Then
			txtPath.Text = path
			If GCreateOn Then
                mskCode.Text = ""
                txtLabel.Text = ""
                ' The chosen folder's INI file, when readable, fills code and label. The path
                ' variable is reused as the read buffer for both values.
                descPath = txtPath.Text & "\INI\GSeason.ini"
                If GBasicGBGlobal_definst.GB.FileIsAccessible(descPath, False) Then
                    Doc.Init(descPath)
                    Doc.ReadString("Season", "Code", "", path, False)
                    mskCode.Text = path
                    Doc.ReadString("Season", "Label", "", path, False)
                    txtLabel.Text = path
                End If
                GBSeason.Path = txtPath.Text
                ' After the INI is read, the field is replaced by the directory GetDirPath derives
                ' from the chosen folder.
                txtPath.Text = GBSeason.GetDirPath
			End If
			' Errors from focusing are ignored.
			On Error Resume Next
			txtPath.Focus()
		End If
	End Sub
	
	''' <summary>
	''' A new season defaults to today through one year later and to the saved folder. Otherwise the
	''' season named in Init is read.
	''' </summary>
	Private Sub frmNewSeason_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim Valid As Boolean
		Dim StartDate As New GBasic.GBDate
        Dim EndDate As New GBasic.GBDate
        Dim descPath As String = ""

        ' Initializes
        If GCreate Then
            StartDate.Value = Now()
            mskStartDate.Text = StartDate.DateFormatString()
            EndDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Year, 1, StartDate.Value)
            mskEndDate.Text = EndDate.DateFormatString()
            Dim defaultPath As String = GGlobal.MMessage.FindMessage(MyDomain, ELabel.ESeasonPath)
            Valid = GGlobal.Config.ReadString("Parameters", "SeasonPath", defaultPath, descPath, False)
            txtPath.Text = descPath
        Else
            loadSeason()
        End If

        MyForm.Frm = Me
        MyForm.CenterScreen()

        loadMessage()

        ' Reset after the fields are filled, because assigning their text fires the change
        ' handlers that set modify.
        modify = False

        ' The code is editable only for a plain create or create-from on an admin-type cash desk.
        mskCode.GEnabled = GCreate And Not GCreateOn And GGlobal.UI.CashDesk.TypeCodeIs(GDeclaration.GGlobalInitType.GITAdmin)
        mskCode.Visible = GCreate
        cmdCreate.Visible = GCreate
        cmdUpdate.Visible = Not GCreate
        ' The folder is editable on admin-type desks when creating, when the season is not active,
        ' or while it is copying. Browsing uses the same rule but requires a central UI instead.
        txtPath.Enabled = (GCreate Or Not season.isActive Or season.Status.Value = GDeclaration.ESeasonStatus.ESSCopying) And GGlobal.UI.CashDesk.TypeCodeIs(GDeclaration.GGlobalInitType.GITAdmin)
        txtPath.BackColor = IIf((GCreate Or Not season.isActive Or season.Status.Value = GDeclaration.ESeasonStatus.ESSCopying) And GGlobal.UI.CashDesk.TypeCodeIs(GDeclaration.GGlobalInitType.GITAdmin) And Not GCreateOn, System.Drawing.Color.White, System.Drawing.SystemColors.Control)
        cmdExplore.Enabled = (GCreate Or Not season.isActive Or season.Status.Value = GDeclaration.ESeasonStatus.ESSCopying) And GGlobal.UI.IsCentral
        ' And binds tighter than Or, so this reads (GCreate And Not GCreateOn) Or isActive before
        ' the admin test.
        txtLabel.Enabled = (GCreate And Not GCreateOn Or season.isActive()) And GGlobal.UI.CashDesk.TypeCodeIs(GDeclaration.GGlobalInitType.GITAdmin)
        txtLabel.BackColor = IIf((GCreate Or season.isActive()) And GGlobal.UI.CashDesk.TypeCodeIs(GDeclaration.GGlobalInitType.GITAdmin), System.Drawing.Color.White, System.Drawing.SystemColors.Control)
        lblStatus.Visible = Not GCreate And GGlobal.UI.CashDesk.TypeCodeIs(GDeclaration.GGlobalInitType.GITAdmin)
        lblStatusCode.Visible = Not GCreate And GGlobal.UI.CashDesk.TypeCodeIs(GDeclaration.GGlobalInitType.GITAdmin)
        lblSeasonCode.Visible = Not GCreate
        mskStartDate.GEnabled = (GCreate And Not GCreateOn Or season.isActive()) And GGlobal.UI.CashDesk.TypeCodeIs(GDeclaration.GGlobalInitType.GITAdmin)
        mskEndDate.GEnabled = (GCreate And Not GCreateOn Or season.isActive()) And GGlobal.UI.CashDesk.TypeCodeIs(GDeclaration.GGlobalInitType.GITAdmin)
    End Sub
	
	Private Sub mskCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskCode.Change
		' A code containing any of these path-unsafe characters, a dot or a space is replaced by
		' the last accepted code. That assignment fires this handler again with acceptable text.
		If InStr(mskCode.Text, "\") Or InStr(mskCode.Text, "/") Or InStr(mskCode.Text, ":") Or InStr(mskCode.Text, "*") Or InStr(mskCode.Text, "?") Or InStr(mskCode.Text, """") Or InStr(mskCode.Text, "<") Or InStr(mskCode.Text, ">") Or InStr(mskCode.Text, ".") Or InStr(mskCode.Text, "|") Or InStr(mskCode.Text, " ") Then
			mskCode.Text = seasonCode
		Else
			modify = True
			UpdateContext()
			seasonCode = Trim(mskCode.Text)
		End If
	End Sub
	
	Private Sub mskEndDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskEndDate.Change
		UpdateContext()
		modify = True
	End Sub
	
	Private Sub mskStartDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskStartDate.Change
		UpdateContext()
		modify = True
	End Sub
	
	Private Sub txtLabel_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLabel.TextChanged
		modify = True
		UpdateContext()
	End Sub
	
	Private Sub txtPath_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPath.TextChanged
		UpdateContext()
		modify = True
	End Sub
	
	''' <summary>
	''' No Handles clause, so it runs only if attached elsewhere.
	''' </summary>
	Private Sub chkZipped_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		modify = True
	End Sub
	
	''' <summary>
	''' VB's And evaluates both sides, so every IsFieldValid and IsPeriodFieldValid call runs even
	''' after an earlier one fails. Each label is checked on every change.
	''' </summary>
	Private Sub UpdateContext()
		Dim Valid As Boolean
		Valid = GGlobal.UI.IsCentral
		Valid = Valid And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskCode.Text) <> "", lblCode)
		Valid = Valid And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(txtLabel.Text) <> "", lblLabel)
		Valid = Valid And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(txtPath.Text) <> "", lblPath)
		Valid = Valid And GUIGUIGlobal_definst.GU.IsPeriodFieldValid(mskStartDate.Text, mskEndDate.Text, lblStartDate, lblEndDate)
		cmdCreate.Enabled = Valid
		' Create and Update enable only on a central UI with a non-blank code, label and folder
		' and a period that IsPeriodFieldValid accepts.
		cmdUpdate.Enabled = GGlobal.UI.IsCentral And Valid
	End Sub
	
	Private Sub loadSeason()
		Dim Valid As Boolean
		
		' A fresh object is used; if Find fails, every field keeps its previous text.
		season = New GAdmin.GSeason
		
		Valid = season.Find(GSeasonCode)
		If Valid Then
			txtLabel.Text = season.Label.Value
			' The status text is the season status message numbered by the status value.
			lblStatusCode.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonStatus, season.Status.Value)
			txtPath.Text = season.path.Value
			lblSeasonCode.Text = season.Code.Value
			mskCode.Text = season.Code.Value
			mskStartDate.Text = season.StartDate.DateFormatString
            mskEndDate.Text = season.EndDate.DateFormatString
        End If
    End Sub

	''' <summary>
	''' Shows the error and focuses the folder field when it fails. The wait cursor covers the
	''' recursive search, which can be long on a large GCurrentPath.
	''' </summary>
	Private Function infoValid() As Boolean
        Dim Valid As Boolean = True

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        With GBasicGBGlobal_definst.GB
            ' Directories must exists
            If GBasicGBGlobal_definst.GB.DirIsAccessible(txtPath.Text, True) Then
                ' The probe file is written into the chosen folder and then searched for under
                ' GCurrentPath. Finding it means the chosen folder is GCurrentPath itself or lies
                ' somewhere below it. It is deleted even when the search fails.
                Dim Filename As String = Path.GetRandomFileName
                Try
                    File.Create(Path.Combine(txtPath.Text, Filename)).Close()

                    ' Do not create season in Root folder
                    If IsExistInPath(Filename, .GCurrentPath) Then
                        .Error.InitWithString(GGlobal.MMessage.FindMessage(MyDomain, ELabel.EerrGCurrentPath), GBasic.GDeclaration.EErrorLevel.ERROR_SEVERE, "", "", "", "", 0, "")
                        Valid = False
                    End If
                Catch ex As Exception
                    ' Exceptions from creating the probe or from walking GCurrentPath also refuse
                    ' the folder, with the exception text as the message.
                    .Error.InitWithString(ex.ToString, GBasic.GDeclaration.EErrorLevel.ERROR_SEVERE, "", "", "", "", 0, "")
                    Valid = False
                Finally
                    File.Delete(Path.Combine(txtPath.Text, Filename))
                End Try

            End If

            If Not Valid Then
                GUI.GErrorMessage.Display(.Error, True, "", "", Nothing)
                txtPath.Focus()
            End If
        End With

        Me.Cursor = System.Windows.Forms.Cursors.Default
        Return Valid
    End Function

    ''' <summary>
    ''' Checks the folder itself first, then searches subfolders depth-first and stops at the first
    ''' match. GetDirectories throws on unreadable folders, which infoValid's Catch handles.
    ''' </summary>
    Private Function IsExistInPath(ByVal FileName As String, ByVal Path As String) As Boolean
        If File.Exists(System.IO.Path.Combine(Path, FileName)) Then Return True

        For Each SubPath As String In System.IO.Directory.GetDirectories(Path)
            If IsExistInPath(FileName, SubPath) Then Return True
        Next

        Return False
    End Function

    Private Sub txtPath_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPath.Leave
        ' Strips one trailing backslash, so C:\Data\ becomes C:\Data; C:\Data\\ keeps one.
        If Microsoft.VisualBasic.Right(txtPath.Text, 1) = "\" Then
            txtPath.Text = Microsoft.VisualBasic.Left(txtPath.Text, Microsoft.VisualBasic.Len(txtPath.Text) - 1)
        End If
    End Sub

    Private Sub frmNewSeason_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If modify Then
            ' Only No cancels the close; Yes and Cancel both let the form close without saving.
            Select Case GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.YESNOCANCEL)
                Case MsgBoxResult.No
                    e.Cancel = True
            End Select
        End If
    End Sub
End Class
