' Lists every season in a grid and runs the season actions from it: activate, set current, close,
' create, create from a model, open and delete. RefreshList queries the Season table in the order
' held by colOrder and descOrder and fills the array X, which is bound to the grid; initRow writes
' one season into one row of X. Each action reads the code from the selected row, finds the
' season, acts on it, then rewrites that row or reloads the list and calls UpdateContext.
' UpdateContext then enables the buttons from the row's status, code and hidden path and from the
' cash-desk type. Load must set the sort order before loadGrid, because RefreshList reads it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports GData.GDataDictionary.GDataDictionary
Imports GData.GDataDictionary


Friend Class frmSeasonList
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Helper that Load gives this form to and then uses to centre the form on screen.
    ''' </summary>
    Private MyForm As New GUI.GForm

	''' <summary>
	''' Each value is a message number in the season list's domain. The numbers are lookup keys, so
	''' renumbering one changes which text appears.
	''' </summary>
	Private Enum ELabel
        Etitle = 0

		EcolCode = 2
		EcolLabel = 3
		EcolStartDate = 4
		EcolEndDate = 5

		EcolPath = 7
		EcolStatus = 8

		EModelNotOK = 9

		EcmdActivate = 13
		EcmdClose = 14

        EmsgSeason = 15
		EmsgActivated = 16
		EmsgActivatedTitle = 17
		EstbActivating = 18
		EcmdCurrent = 19

		EmsgCurrentBeforeBegin = 20
		EmsgCloseBeforeEnd = 21
		EmsgCurrentTitle = 22
		EmsgCloseTitle = 23
		EmsgCurrent = 24
		EmsgSeasonIsCurrent = 25
		EstbSettingCurrent = 26
		EmsgSuccess = 27

		ECurrentSeason = 28
		EcmdCreateOn = 29

		EmsgSeasonNotValidated = 30
		EmsgPleaseValidateSeason = 31
	End Enum
	
	''' <summary>
	''' Index of the grid column whose field RefreshList sorts on. Load sets it, and a click on a
	''' column header changes it.
	''' </summary>
	Private colOrder As Short
	''' <summary>
	''' When true, RefreshList sorts descending; otherwise it sorts ascending.
	''' </summary>
	Private descOrder As Boolean
	
    ''' <summary>
    ''' Backing array for the grid, bound in loadGrid. Rows match grid bookmarks, and columns are
    ''' addressed by the C* constants below.
    ''' </summary>
    Private X As New GUI.GXArray
	
    ''' <summary>
    ''' Assigned only in Load, from FindCurrent. UpdateContext uses it to show either the Close
    ''' button or the Set-current button.
    ''' </summary>
    Private _existCurrentSeason As Boolean
	
	'Indices des colonnes
	Private Const CCODE As Short = 0
	''' <summary>
	''' Column positions in X and in the grid. CPATHSEASON is the last column, so RefreshList sizes
	''' X with it as the upper column bound. CPATHSEASON holds the stored path and is hidden in
	''' InitGrid.
	''' </summary>
	Private Const CSTARTDATE As Short = 1
	Private Const CENDDATE As Short = 2
	Private Const CLABEL As Short = 3
	Private Const CPATH As Short = 4
	Private Const CSTATUS As Short = 5
	Private Const CPATHSEASON As Short = 6

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	
	''' <summary>
	''' Sets the form, button and column captions. Form-specific texts come from the season-list
	''' message domain, keyed by ELabel; shared texts come from the global translator.
	''' </summary>
	Private Sub loadMessage()

        Me.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.Etitle)
        Me.cmdCancel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGCancelSimple)
        Me.cmdOpen.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGOpen)
        Me.cmdActivate.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EcmdActivate)
        Me.cmdCreate.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGcreate)

        ' On an office cash desk this button reads as "create from"; on any other desk it gets the
        ' plain create text.
        Me.cmdCreateFrom.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(IIf(GGlobal.UI.CashDesk.TypeCodeIs(GData.GCashDesk.ETypeCode.EOffice) = True, GUI.GDeclaration.EGGUIDglobalMessages.EGCreateFrom, GUI.GDeclaration.EGGUIDglobalMessages.EGcreate))

        Me.cmdDelete.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGDelete)
        Me.cmdClose.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EcmdClose)
        Me.cmdCurrent.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EcmdCurrent)

        Me.cmdHelp.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGHelp)

        Me.cmdCreateOn.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EcmdCreateOn)

        ' Captions are set by column index, so they stay correct only while the C* constants match
        ' the grid's column order.
        Me.TDBGrid.Columns.Item(CCODE).Caption = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EcolCode)
        Me.TDBGrid.Columns.Item(CLABEL).Caption = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EcolLabel)
        Me.TDBGrid.Columns.Item(CSTARTDATE).Caption = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EcolStartDate)
        Me.TDBGrid.Columns.Item(CENDDATE).Caption = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EcolEndDate)

        Me.TDBGrid.Columns.Item(CPATH).Caption = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EcolPath)
        Me.TDBGrid.Columns.Item(CSTATUS).Caption = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EcolStatus)
    End Sub

	''' <summary>
	''' Activates the selected season. All databases are disconnected first. On success the form
	''' hides and hands the result message to GGlobal.ExitWithMsg; on failure the stored admin error
	''' is shown.
	''' </summary>
	Private Sub cmdActivate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdActivate.Click
        Dim Season As New GAdmin.GSeason
        Dim ActivateOK As Boolean
        Dim SeasonCode As New GBasic.GBString

        SeasonCode.Value = Trim(Me.TDBGrid.Columns(CCODE).Text)

        Me.Cursor = Cursors.WaitCursor

        ' If the code is not found, nothing is disconnected or logged, and the error display below
        ' runs.
        ActivateOK = Season.Find(SeasonCode)
        If ActivateOK Then

            GAdminGAdminGlobal_definst.GADM.DisconnectAll()
            ' When some databases are still open, only Cancel reconnects and stops. Any other
            ' answer goes on to the activation with no second check.
            If GAdmin.GSeason.IsActiveSeasonAllDisconnected() = False Then
                If MsgBox(GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADGlobal, EUIAdminGlobal.EUIAGG7Opened), MsgBoxStyle.Exclamation + MsgBoxStyle.RetryCancel, GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADGlobal, EUIAdminGlobal.EUIAGWarning)) = MsgBoxResult.Cancel Then
                    GAdminGAdminGlobal_definst.GADM.ConnectAll()
                    frmAdmin.DefInstance.MyStatusBar.State(1, "")
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            End If

            GAdmin.LogFile.LogSection(String.Format("Activate season {0}: Start", Season.Code.Value))
            frmAdmin.DefInstance.MyStatusBar.State(1, GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EstbActivating) & " " & SeasonCode.Value & "...")
            ActivateOK = Season.Activate()
            ' A failed activation keeps the season the program works on: its databases are connected again.
            If Not ActivateOK Then GAdminGAdminGlobal_definst.GADM.ConnectAll()
            GAdmin.LogFile.LogSection(String.Format("Activate season {0}: End", Season.Code.Value))
        End If

        ' The status bar is cleared on every path that reaches this line, successful or not.
        frmAdmin.DefInstance.MyStatusBar.State(1, "")

        Me.Cursor = Cursors.Default

        If ActivateOK Then
            Dim strMessage As String

            strMessage = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EmsgSeason) & " " & SeasonCode.Value & " " & GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EmsgActivated)
            Dim MessageTitle As String

            MessageTitle = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EmsgActivatedTitle)

            ' The form is hidden before GGlobal.ExitWithMsg is called with the message and title.
            Me.Hide()

            GGlobal.ExitWithMsg(strMessage, MessageTitle)
        Else
            GUI.GErrorMessage.Display(GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
        End If

	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' Makes the selected season current after the user confirms. No is the default button on both
	''' prompts. All databases are disconnected around SetCurrent and always reconnected afterwards.
	''' </summary>
	Private Sub cmdCurrent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCurrent.Click
        Dim Season As New GAdmin.GSeason
        Dim UpdateStatus As Boolean
        Dim SeasonCode As New GBasic.GBString
        Dim StrDate As New GBasic.GBDate
        Dim ConfirmationBox As Short

        Dim Message As String
        Dim MessageTitle As String

        ' bError is cleared when the disconnect check has already shown its own warning, so the
        ' stored admin error is not also displayed for that case.
        Dim bError As Boolean

        bError = True
        SeasonCode.Value = Trim(Me.TDBGrid.Columns(CCODE).Text)

        UpdateStatus = Season.Find(SeasonCode)

        If UpdateStatus = True Then
            StrDate.Value = Now
            ' For a season starting tomorrow, IsInfTo is true and the "before it begins" warning
            ' is shown. For a season that has already started, the plain confirmation is shown.
            If StrDate.IsInfTo(Season.StartDate) Then
                ConfirmationBox = MsgBox(GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EmsgCurrentBeforeBegin), MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EmsgCurrentTitle))
                If ConfirmationBox = VB.MsgBoxResult.No Then
                    Exit Sub
                End If
            Else
                ConfirmationBox = MsgBox(GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EmsgCurrent), MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EmsgCurrentTitle))
                If ConfirmationBox = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            GAdmin.LogFile.LogSection("Set current season: Start")

            GAdminGAdminGlobal_definst.GADM.DisconnectAll()

            ' Uses the instance check on this season, while activation uses the shared check on
            ' the active season.
            If Not Season.IsAllDisconnected() Then
                MsgBox(GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADGlobal, EUIAdminGlobal.EUIAGCloseG7), MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADGlobal, EUIAdminGlobal.EUIAGWarning))
                GAdmin.LogFile.Log(GBasicCS.TraceLevel.ERR_, "Operation aborted (databases are not all disconnected)")
                bError = False
                UpdateStatus = False
            End If

            If UpdateStatus Then
                frmAdmin.DefInstance.MyStatusBar.State(1, GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EstbSettingCurrent) & "...")
                Me.Cursor = Cursors.WaitCursor

                UpdateStatus = Season.SetCurrent()

                Cursor = Cursors.Default

                frmAdmin.DefInstance.MyStatusBar.State(1, "")
            End If

            ' Reconnects whether SetCurrent ran, failed or was skipped by the disconnect check.
            GAdminGAdminGlobal_definst.GADM.ConnectAll()

            GAdmin.LogFile.LogSection("Set current season: End")

            If UpdateStatus = True Then
                Message = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EmsgSeason) & " " & SeasonCode.Value & " " & GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EmsgSeasonIsCurrent)
                MessageTitle = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EmsgSuccess)
                MsgBox(Message, MsgBoxStyle.Information, MessageTitle)

                ' Rewrites the selected row from the Season object, then recomputes the buttons
                ' for that row.
                initRow(Season, Me.TDBGrid.Bookmark)

                UpdateContext()
            Else
                If bError Then
                    GUI.GErrorMessage.Display(GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
                End If
            End If
        End If
	End Sub
	
	''' <summary>
	''' Closes the selected season through frmCloseSeason. When the French fiscal rule is on, the
	''' validation check runs before any date prompt and blocks the close when no validation is
	''' recorded.
	''' </summary>
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Dim Season As New GAdmin.GSeason
        Dim SeasonCode As New GBasic.GBString
        Dim StrDate As New GBasic.GBDate
        Dim ConfirmationBox As Short
        Dim FindOK As Boolean
        SeasonCode.Value = Trim(Me.TDBGrid.Columns(CCODE).Text)
        FindOK = Season.Find(SeasonCode)

        If FindOK AndAlso GDataGDGlobal_definst.GD.GDConfig.FrenchFiscalRule AndAlso Not IsSeasonValidated() Then
            Dim Message As String = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EmsgSeasonNotValidated) & vbCrLf & GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EmsgPleaseValidateSeason)
            MsgBox(Message, MsgBoxStyle.Exclamation, GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EmsgCloseTitle))
        Else

            If FindOK = True Then
                StrDate.Value = Now
                ' Because the test is "inferior or equal", a season whose end date is not yet past
                ' still gets the early-close warning, with No as the default.
                If StrDate.IsInfOrEgalTo(Season.EndDate) Then
                    ConfirmationBox = MsgBox(GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EmsgCloseBeforeEnd), MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2, GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EmsgCloseTitle))
                    If ConfirmationBox = VB.MsgBoxResult.No Then
                        Exit Sub
                    End If
                End If
                ' The found season is given to the dialog's default instance before it is shown
                ' modally. The row and buttons are refreshed whatever the dialog's outcome.
                frmCloseSeason.DefInstance.season = Season
                frmCloseSeason.DefInstance.ShowDialog()
                initRow(Season, Me.TDBGrid.Bookmark)

                UpdateContext()
            End If
        End If


    End Sub

    ''' <summary>
    ''' True only when the query succeeds and returns at least one daily-season-validation row for
    ''' the current company. The query has no date filter, so any such row counts.
    ''' </summary>
    Private Function IsSeasonValidated() As Boolean
        Dim SQL As String
        Dim OK As Boolean = True
        Dim rs As GBasic.GMDBResultSet = Nothing
        SQL = "SELECT ValidationType, StartDate, EndDate, RowType"
        SQL = SQL & " FROM ValidationJournal"
        ' VBtoSQLEgal is appended directly after the column name, so the comparison operator as
        ' well as the value come from it.
        SQL = SQL & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
        SQL = SQL & " AND RowType=" & GData.GValidationJournal.ERowType.EValidationJournal
        SQL = SQL & " AND ValidationType=" & GData.GValidationJournal.ETypeValidation.EDailySeasonValidation
        Dim lines As Integer
        OK = GAccountGAGlobal_definst.GA.ExecuteQueryWithResult(SQL, rs, lines)
        ' The result set is closed whether or not the query succeeded; only the row count is used.
        If Not rs Is Nothing Then rs.Close()
        Return OK AndAlso lines > 0
    End Function

    ''' <summary>
    ''' Opens the season wizard in create mode with no source code, then reloads the list so a new
    ''' season appears.
    ''' </summary>
    Private Sub cmdCreate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCreate.Click
        Dim Wizard As New frmNewSeason

        Wizard.Init(True, False, False, "")

        Wizard.ShowDialog()

        RefreshList()

        UpdateContext()

    End Sub

	Private Sub cmdCreateOn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCreateOn.Click
        Dim Wizard As New frmNewSeason

        ' Same as plain create except the third Init flag is true.
        Wizard.Init(True, False, True, "")

        Wizard.ShowDialog()

        RefreshList()
        UpdateContext()
    End Sub
	
	''' <summary>
	''' Checks that a season can serve as a model. Only office desks are checked, and every other
	''' desk passes. The check passes unless a database exists under the season's DB folder and the
	''' version recorded in its INI differs from the running program's version.
	''' </summary>
	Private Function IsModelOK(ByRef Model As GAdmin.GSeason) As Boolean
		
		Dim SeasonPath As String
		Dim bRep As Boolean
        Dim config As New GBasic.GConfig
        Dim sStoreConfig As String = ""
		Dim Version As String = ""
		Dim Directory As New GBasic.GDirectory
        Dim DBExist As Boolean

        IsModelOK = True
        If GGlobal.UI.CashDesk.TypeCodeIs(GData.GCashDesk.ETypeCode.EOffice) = True Then
            SeasonPath = Model.GetDataPath
            DBExist = False

            ' Scans the subfolders of <season path>\DB and stops at the first one whose
            ' GInvoicing.mdb is accessible. With no such folder the version is never read and the
            ' model passes.
            Directory.Root = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(SeasonPath, "DB")
            bRep = Directory.FindFirstSubDirectory(sStoreConfig)
            While bRep
                If GBasicGBGlobal_definst.GB.FileIsAccessible(GBasicGBGlobal_definst.GB.ConcatDirectoryFile(sStoreConfig, "GInvoicing.mdb"), False) Then
                    DBExist = True
                    Exit While
                End If
                bRep = Directory.FindNextSubDirectory(sStoreConfig)
            End While
            If DBExist Then
                config.Init(GBasicGBGlobal_definst.GB.ConcatDirectoryFile(SeasonPath, "INI\GBasic.ini"))
                config.ReadString("Geski", "Version", "", Version, False)

                ' The comparison ignores case, so "5.2a" in the INI matches a program version of
                ' "5.2A". An empty or missing entry fails against any non-empty version.
                IsModelOK = (UCase(Version) = UCase(GBasicGBGlobal_definst.GB.GetVersionNumber()))
                If Not IsModelOK Then
                    ' The box title joins the create-from caption without its accelerator marker,
                    ' the model code and the version read from the INI.
                    MsgBox(GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonList, ELabel.EModelNotOK), MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Exclamation, GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(cmdCreateFrom.Text) & " " & Model.Code.Value & " [" & Version & "]")
                End If

            End If
           
        End If
    End Function

    ''' <summary>
    ''' Creates a season copied from the selected one. The wizard opens only if the model is found
    ''' and passes IsModelOK.
    ''' </summary>
    Private Sub cmdCreateFrom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCreateFrom.Click
        Dim Model As New GAdmin.GSeason
        Dim ModelOK As Boolean


        Model.Code.Value = Trim(Me.TDBGrid.Columns(CCODE).Text)
        ModelOK = Model.Find(Model.Code)
        If ModelOK Then
            If IsModelOK(Model) Then
                Dim Wizard As New frmNewSeason

                ' On office desks the second flag is true; on other desks the third is true. The
                ' selected code is passed as the model.
                Wizard.Init(True, GGlobal.UI.CashDesk.TypeCodeIs(GData.GCashDesk.ETypeCode.EOffice), Not GGlobal.UI.CashDesk.TypeCodeIs(GData.GCashDesk.ETypeCode.EOffice), Trim(Me.TDBGrid.Columns(CCODE).Text))

                Wizard.ShowDialog()

                RefreshList()
                UpdateContext()
            End If
        End If

    End Sub

	''' <summary>
	''' Opens the selected season in the wizard with the first flag false. It then reloads that
	''' season by code so the row shows any changes. UpdateContext is not called here.
	''' </summary>
	Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
        Dim Wizard As New frmNewSeason
        Dim Season As GAdmin.GSeason
        Wizard.Init(False, False, False, Trim(Me.TDBGrid.Columns(CCODE).Text))

        Wizard.ShowDialog()
        Season = New GAdmin.GSeason
        Season.Find(New GBasic.GBString(Me.TDBGrid.Columns(CCODE).Text))

        initRow(Season, Me.TDBGrid.Bookmark)

    End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        GGlobal.MHelp.DisplayTopic(Me.Handle.ToInt32, "GUIAdmin1_Season.htm")
	End Sub
	
	''' <summary>
	''' Deletes the selected season after the standard delete confirmation. The delete call is told
	''' whether this is an office desk.
	''' </summary>
	Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
		Dim Season As New GAdmin.GSeason
        Dim PrimaryKey As New GBasic.GBString
        Dim RetCode As Boolean
        Dim Bookmark As Short


        If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EmsgSupp) = MsgBoxResult.Yes Then

            GAdmin.LogFile.LogSection("Season deletion: Start")

            Me.Cursor = Cursors.WaitCursor

            PrimaryKey.Value = Trim(Me.TDBGrid.Columns(CCODE).Text)
            RetCode = Season.Find(PrimaryKey)

            If RetCode Then
                RetCode = Season.Delete(GGlobal.UI.CashDesk.TypeCodeIs(GData.GCashDesk.ETypeCode.EOffice))
            End If

            If RetCode = True Then

                Bookmark = Me.TDBGrid.Bookmark
                ' Removes the row from X directly instead of reloading. Deleting row 3 moves the
                ' selection to row 2; deleting row 0 keeps it on row 0, which is now the former
                ' row 1.
                Me.X.Delete(1, Bookmark)
                If Me.X.NumberOfRows > 0 Then
                    If Bookmark > 0 Then
                        Me.TDBGrid.Bookmark = Bookmark - 1
                    Else
                        Me.TDBGrid.Bookmark = 0
                    End If
                End If
                Me.TDBGrid.Refresh()
            Else
                GUI.GErrorMessage.Display(GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
            End If

            GAdmin.LogFile.LogSection("Season deletion: End")

            Me.Cursor = Cursors.Default

        End If

	End Sub
	
	Private Sub frmSeasonList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		' Errors raised while refreshing are ignored, so the cursor is always put back at the end.
		On Error Resume Next
		
		Me.Cursor = Cursors.WaitCursor
		
        Me.Refresh()

        UpdateContext()

        Me.Cursor = Cursors.Default

	End Sub
	
	Private Sub frmSeasonList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' Non-office desks list seasons by status, descending; office desks list them by start
		' date, descending. This must be set before loadGrid, which sorts through RefreshList.
		If GGlobal.UI.CashDesk.TypeCodeIs(GData.GCashDesk.ETypeCode.EOffice) = False Then
			colOrder = CSTATUS
			descOrder = True
		Else
			colOrder = CSTARTDATE
			descOrder = True
		End If
		
		MyForm.Frm = Me

		MyForm.CenterScreen()

        Dim MySeason As New GAdmin.GSeason
        _existCurrentSeason = MySeason.FindCurrent()


        ' Plain create and create-on are shown only to admin cashiers. UpdateContext later changes
        ' only whether they are enabled, never whether they are visible.
        cmdCreate.Visible = GGlobal.UI.Cashier.IsAdmin
        cmdCreateOn.Visible = GGlobal.UI.Cashier.IsAdmin

        ' InitGrid styles the columns, loadGrid fills and binds X, and loadMessage then sets the
        ' captions.
        InitGrid()
        loadGrid()
        loadMessage()
        frmAdmin.DefInstance.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Recomputes button visibility and enabled state from the selected row. All editing buttons
    ''' are disabled on a desk that is not an office desk.
    ''' </summary>
    Private Sub UpdateContext()

        Dim bStatusClosed As Boolean
        Dim bStatusActive As Boolean
        Dim bStatusCurrent As Boolean
        Dim bCurrentSeason As Boolean
        Dim bStore As Boolean

        ' Status is compared both as trimmed text against the numeric code and directly against
        ' the enum values. All the status tests read the same cell.
        bStatusCurrent = Trim(CStr(Me.TDBGrid.Columns(CSTATUS).Value)) = CStr(CInt(GAdmin.GDeclaration.GSeasonStatus.SS_CURRENT))
        bStatusActive = Me.TDBGrid.Columns(CSTATUS).Value = GAdmin.GDeclaration.GSeasonStatus.SS_ACTIVE
        ' True when the selected row is the season the program is running on now; FetchRowStyle
        ' paints the same row blue.
        bCurrentSeason = Trim(Me.TDBGrid.Columns(CCODE).Text) = GBasicGBGlobal_definst.GB.ActiveSeasonCode
        bStatusClosed = Me.TDBGrid.Columns(CSTATUS).Value = GAdmin.GDeclaration.GSeasonStatus.SS_CLOSED

        cmdClose.Visible = Me._existCurrentSeason
        cmdCurrent.Visible = Not Me._existCurrentSeason

        bStore = GGlobal.UI.CashDesk.TypeCodeIs(GData.GCashDesk.ETypeCode.EOffice)
        cmdClose.Enabled = bStore And bStatusCurrent
        cmdCurrent.Enabled = bStore And bStatusActive
        ' Delete needs a season that is neither the current season nor the one being run.
        cmdDelete.Enabled = bStore And (Not bStatusCurrent) And (Not bCurrentSeason)
        cmdCreate.Enabled = bStore
        cmdOpen.Enabled = bStore
        cmdCreateFrom.Enabled = bStore


        Dim PathSeason As String
        Dim States As Boolean

        ' Uses the hidden stored path, not the displayed one, which initRow may have replaced for
        ' the current season.
        PathSeason = Trim(CStr(Me.TDBGrid.Columns(CPATHSEASON).Value))

        ' A stored path such as \\host\S1 starts with a backslash and allows activation; C:\S1
        ' does not.
        States = PathSeason.StartsWith("\")

        ' Activation is never offered for the running season. Otherwise the season needs a path
        ' starting with a backslash, the current status, or a remote-tester desk.
        cmdActivate.Enabled = (Not bCurrentSeason) And _
                                (States Or bStatusCurrent Or GGlobal.UI.CashDesk.TypeCodeIs(GData.GCashDesk.ETypeCode.ERemoteTester))

    End Sub
	
    ''' <summary>
    ''' Fills X before binding it. It then maps the three status codes to translated labels, so the
    ''' status column shows text while X holds the code.
    ''' </summary>
    Private Sub loadGrid()

        Dim ComboItem As C1.Win.C1TrueDBGrid.ValueItem

        RefreshList()
        X.BindToGrid(Me.TDBGrid)

        ComboItem = New C1.Win.C1TrueDBGrid.ValueItem
        ComboItem.Value = CStr(GAdmin.GDeclaration.GSeasonStatus.SS_CURRENT)
        ComboItem.DisplayValue = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonStatus, GAdmin.GDeclaration.GSeasonStatus.SS_CURRENT)
        Me.TDBGrid.Columns.Item(CSTATUS).ValueItems.Values.Add(ComboItem)

        ComboItem = New C1.Win.C1TrueDBGrid.ValueItem
        ComboItem.Value = CStr(GAdmin.GDeclaration.GSeasonStatus.SS_CLOSED)
        ComboItem.DisplayValue = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonStatus, GAdmin.GDeclaration.GSeasonStatus.SS_CLOSED)
        Me.TDBGrid.Columns.Item(CSTATUS).ValueItems.Values.Add(ComboItem)


        ComboItem = New C1.Win.C1TrueDBGrid.ValueItem
        ComboItem.Value = CStr(GAdmin.GDeclaration.GSeasonStatus.SS_ACTIVE)
        ComboItem.DisplayValue = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADSeasonStatus, GAdmin.GDeclaration.GSeasonStatus.SS_ACTIVE)
        Me.TDBGrid.Columns.Item(CSTATUS).ValueItems.Values.Add(ComboItem)

    End Sub
	
	''' <summary>
	''' Reloads all seasons into X in the chosen order. If the query fails, X is left as it was.
	''' </summary>
	Public Sub RefreshList()
        Dim i As Short
        Dim SQL As String
        Dim bRep As Boolean
        Dim RowCount As Integer
        Dim objrs As GBasic.GMDBResultSet = Nothing

        Dim Season As New GAdmin.GSeason

        SQL = "SELECT Code, trim(Label) as SLabel, StartDate, EndDate, Path, Status"

        SQL = SQL & " FROM Season"

        ' Sorting on the label uses the trimmed alias, not the raw column.
        SQL = SQL & " ORDER BY "
        Select Case colOrder
            Case CCODE
                SQL = SQL & " Code"
            Case CSTARTDATE
                SQL = SQL & " StartDate"
            Case CENDDATE
                SQL = SQL & " EndDate"
            Case CLABEL
                SQL = SQL & " SLabel"
            Case CPATH
                SQL = SQL & " Path"
            Case CSTATUS
                SQL = SQL & " Status"
            ' Covers CPATHSEASON, the hidden path, which has no sort of its own.
            Case Else
                SQL = SQL & " StartDate"

        End Select
        SQL = SQL & IIf(descOrder, " DESC", " ASC")


        bRep = GAdminGAdminGlobal_definst.GADM.ExecuteQueryWithResult(SQL, objrs, RowCount)

        If bRep Then


            ' One row per result row and one column per C* constant, from 0 to CPATHSEASON.
            X.Redim(0, RowCount - 1, 0, CPATHSEASON)

            ' A single Season object is reused for every row; initRow copies its values into X
            ' before the next row overwrites them.
            For i = 0 To RowCount - 1
                Season.Code.SQLToVB(objrs.rdoColumns("Code").Value)
                Season.Label.SQLToVB(objrs.rdoColumns("SLabel").Value)
                Season.StartDate.Value = CDate(objrs.rdoColumns("StartDate").Value)
                Season.EndDate.Value = CDate(objrs.rdoColumns("EndDate").Value)
                Season.Path.SQLToVB(objrs.rdoColumns("Path").Value)
                Season.Status.SQLToVB(objrs.rdoColumns("Status").Value)

                initRow(Season, i)

                objrs.MoveNext()
            Next i
            objrs.Close()

        End If

    End Sub

    ''' <summary>
    ''' Writes one season into row "row" of X, with dates as formatted text. For the current season
    ''' the visible path shows the program's current path, while the hidden column always keeps the
    ''' stored path.
    ''' </summary>
    Private Sub initRow(ByVal season As GAdmin.GSeason, ByVal row As Integer)
        X.Value(row, CCODE) = season.Code.Value
        X.Value(row, CLABEL) = season.Label.Value
        X.Value(row, CSTARTDATE) = season.StartDate.DateFormatString()
        X.Value(row, CENDDATE) = season.EndDate.DateFormatString()
        X.Value(row, CPATH) = IIf(season.Status.Value = GAdmin.GDeclaration.GSeasonStatus.SS_CURRENT, GBasicGBGlobal_definst.GB.GCurrentPath, season.Path.Value)
        X.Value(row, CSTATUS) = season.Status.Value
        X.Value(row, CPATHSEASON) = season.Path.Value

    End Sub

	''' <summary>
	''' A double-click opens the selected season only when the Open button is enabled.
	''' </summary>
	Private Sub TDBGrid_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TDBGrid.DoubleClick
        If cmdOpen.Enabled Then
            cmdOpen_Click(cmdOpen, New System.EventArgs())
        End If
	End Sub
	
	''' <summary>
	''' Clicking the column already sorted on flips the direction; clicking another column sorts it
	''' ascending. Sorted by start date descending, a second start-date click gives ascending, and a
	''' code click gives code ascending. Selection returns to the first row.
	''' </summary>
	Private Sub TDBGrid_HeadClick(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.ColEventArgs) Handles TDBGrid.HeadClick
		If eventArgs.ColIndex = colOrder Then
			descOrder = Not descOrder
		Else
			descOrder = False
		End If
		colOrder = eventArgs.ColIndex
		
		RefreshList()
		TDBGrid.Bookmark = 0
		
	End Sub
	
	''' <summary>
	''' Every change of selected row or column recomputes the buttons for the new selection.
	''' </summary>
	Private Sub TDBGrid_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TDBGrid.RowColChange
		
		
		UpdateContext()
	End Sub
	
	
	''' <summary>
	''' Paints the running season's row blue and all other rows black, matching on the code stored
	''' in X.
	''' </summary>
	Private Sub TDBGrid_FetchRowStyleEvent(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles TDBGrid.FetchRowStyle
        Dim Row As Short

        Row = eventArgs.Row
        If X.Value(Row, CCODE) = GBasicGBGlobal_definst.GB.ActiveSeasonCode Then
            eventArgs.CellStyle.ForeColor = System.Drawing.Color.Blue
        Else
            eventArgs.CellStyle.ForeColor = System.Drawing.Color.Black
        End If

    End Sub

    Private Sub InitGrid()

        GUI.GTDBGrid.SetFlatStyle(Me.TDBGrid)
        ' Uses a fixed-width font, copied to the selected and highlighted row styles so the row
        ' height stays the same.
        TDBGrid.Font = New Font("Courier New", 10, FontStyle.Regular)
        TDBGrid.SelectedStyle.Font = TDBGrid.Font
        TDBGrid.HighLightRowStyle.Font = TDBGrid.Font
        TDBGrid.RowHeight = 18
        TDBGrid.Splits.Item(0).DisplayColumns.Item(CSTATUS).Visible = True
        TDBGrid.Splits.Item(0).DisplayColumns.Item(CSTARTDATE).Visible = True
        TDBGrid.Splits.Item(0).DisplayColumns.Item(CENDDATE).Visible = True
        ' Hides the stored-path column, which UpdateContext still reads.
        TDBGrid.Splits.Item(0).DisplayColumns.Item(CPATHSEASON).Visible = False
        TDBGrid.Splits.Item(0).DisplayColumns.Item(CCODE).Width = 53
        TDBGrid.Splits.Item(0).DisplayColumns.Item(CSTARTDATE).Width = 96
        TDBGrid.Splits.Item(0).DisplayColumns.Item(CENDDATE).Width = 96
        TDBGrid.Splits.Item(0).DisplayColumns.Item(CLABEL).Width = 166

    End Sub

End Class
