Imports C1.Win.C1TrueDBGrid
Imports GPLApplication

Namespace GUI

    Public Class GDeclaration
        ''' <summary>
        ''' The members take 0 to 4 in order. GMessageBox.Display has its own question for the first
        ''' four and shows its Case Else text for TWarningQuestion.
        ''' </summary>
        Public Enum ETypeMessageBox
            ConfirmExitApplication
            EWanting
            YESNOCANCEL
            EmsgSupp
            TWarningQuestion
        End Enum

        Public Enum FieldIndex
            EMESSAGE = 1
        End Enum

        ''' <summary>
        ''' Every member has a text in GTranslator._texts; a member added here without one makes
        ''' GetGlobalMessage throw KeyNotFoundException.
        ''' </summary>
        Public Enum EGGUIDglobalMessages
            EgcmdExit
            EgcmdEndWork
            EGGCancel
            EGGOK
            EGGSearch
            EGMcancel
            EGMcreate
            EGMcode
            EGMlabel
            EGMupdate
            EGMClose
            EGm_Good
            EGm_Unlock
            EGCancelSimple
            EGOpen
            EGcreate
            EGCreateFrom
            EGDelete
            EGHelp
            Update_Success
            TimeProcessing
            TimeInformation
            TitleCancel
            TimeDelete
            ECDOK
            ECDCancel
            MC_QUIT
            GMessageButtonCloseCancel
            GMessageButtonValidate
            GMessageButtonCreate
            GMessageButtonEraze
            EBTNCancel
            EBTNOpen
            ETitleDatabaseName
            EColumnTitleDatabase
        End Enum
    End Class

    ''' <summary>Hands out the one GGUI of the process.</summary>
    Public Class GUIGlobal
        ''' <summary>
        ''' The field is Shared, so every GUIGlobal hands out the same GGUI, which is created on the
        ''' first read of GU.
        ''' </summary>
        Private Shared _gu As GGUI

        Public ReadOnly Property GU As GGUI
            Get
                If _gu Is Nothing Then _gu = New GGUI
                Return _gu
            End Get
        End Property
    End Class

    ''' <summary>The shared user-interface services: splash, about box, texts and pickers.</summary>
    Public Class GGUI
        Public ReadOnly Property Translator As New GTranslator

        ''' <summary>
        ''' Holds the open splash window, or Nothing when none is shown. ShowSplash sets it, and
        ''' UnloadSplash closes it and clears it.
        ''' </summary>
        Private _splash As Form

        Public Function Init() As Boolean
            Return True
        End Function

        ''' <summary>Shows the program's title in a borderless window until UnloadSplash.</summary>
        Public Sub ShowSplash(ByVal app As ApplicationEnum)
            Dim appInfo As New GGPLApplication
            _splash = New Form With {.FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.CenterScreen, .Size = New Size(360, 140), .BackColor = Color.White, .ShowInTaskbar = False}
            _splash.Controls.Add(New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font(FontFamily.GenericSansSerif, 14, FontStyle.Bold), .Text = appInfo.GetApplicationTitle(app) & vbCrLf & appInfo.GetCopyright()})
            ' Show returns at once. Refresh paints the label immediately, so the text appears even
            ' while the caller keeps the UI thread busy with its start-up work.
            _splash.Show()
            _splash.Refresh()
        End Sub

        Public Sub UnloadSplash()
            ' When no splash is open, nothing is closed and the field is just set to Nothing
            ' again.
            If _splash IsNot Nothing Then _splash.Close()
            _splash = Nothing
        End Sub

        Public Sub ShowAbout(ByVal app As ApplicationEnum)
            Dim appInfo As New GGPLApplication
            ' The version shown is the entry program's assembly version, not this library's.
            MsgBox(appInfo.GetApplicationTitle(app) & vbCrLf & "Version " & Reflection.Assembly.GetEntryAssembly().GetName().Version.ToString() & vbCrLf & appInfo.GetCopyright(), MsgBoxStyle.Information, appInfo.GetApplicationTitle(app))
        End Sub

        ''' <summary>Returns the condition and shows the field's label in red when it fails.</summary>
        Public Function IsFieldValid(ByVal condition As Boolean, ByVal lbl As Control) As Boolean
            ' The label turns red on failure and goes back to the normal text colour on success,
            ' so a field the user has fixed loses its mark on the next check.
            lbl.ForeColor = If(condition, SystemColors.ControlText, Color.Red)
            Return condition
        End Function

        ''' <summary>Both texts are dates and the start is not after the end.</summary>
        Public Function IsPeriodFieldValid(ByVal startText As String, ByVal endText As String, ByVal lblStart As Control, ByVal lblEnd As Control) As Boolean
            ' The two dates are checked on separate lines, not in one AndAlso, so each bad label
            ' turns red even when the other one is bad too.
            Dim startOK As Boolean = IsFieldValid(IsDate(startText), lblStart)
            Dim endOK As Boolean = IsFieldValid(IsDate(endText), lblEnd)
            ' AndAlso reaches CDate only when both texts parse. A start later than the end then
            ' marks only lblEnd red and returns False, while lblStart keeps the colour set above.
            Return startOK AndAlso endOK AndAlso IsFieldValid(CDate(startText) <= CDate(endText), lblEnd)
        End Function

        ''' <summary>The folder picker; "" when cancelled.</summary>
        Public Shared Function ShowFolders(ByVal title As String, ByVal startPath As String) As String
            ' A Nothing start path is replaced by an empty string before it reaches the dialog.
            Using d As New FolderBrowserDialog With {.Description = title, .SelectedPath = If(startPath, "")}
                Return If(d.ShowDialog() = DialogResult.OK, d.SelectedPath, "")
            End Using
        End Function

        ''' <summary>The picture picker; the name is kept when cancelled.</summary>
        Public Shared Sub PicBrowser(ByRef fileName As String)
            Using d As New OpenFileDialog With {.Filter = "Pictures|*.bmp;*.jpg;*.jpeg;*.gif;*.png|All files|*.*", .FileName = fileName}
                ' fileName is ByRef and is written only on OK, so a cancel leaves the caller's
                ' name as it was. The old name also pre-fills the dialog.
                If d.ShowDialog() = DialogResult.OK Then fileName = d.FileName
            End Using
        End Sub

        ''' <summary>The removable drive chosen last: a folder.</summary>
        Public Shared Property RemovableDrive As String = ""

        ''' <summary>The user picks the removable drive (a folder) for a transfer; False when cancelled.</summary>
        Public Shared Function ShowAndSaveRemovableDiskDrive() As Boolean
            ' The last chosen folder is the starting point. The shared property is updated only
            ' when the user confirms, so a cancel keeps the previous choice.
            Dim folder As String = ShowFolders("Removable drive", RemovableDrive)
            If folder = "" Then Return False
            RemovableDrive = folder
            Return True
        End Function
    End Class

    Public Class GTranslator
        ''' <summary>
        ''' The table is filled once, when the class is first used; a key listed twice would make
        ''' that first use throw.
        ''' </summary>
        Private Shared ReadOnly _texts As New Dictionary(Of GDeclaration.EGGUIDglobalMessages, String) From {
            {GDeclaration.EGGUIDglobalMessages.EgcmdExit, "E&xit"}, {GDeclaration.EGGUIDglobalMessages.EgcmdEndWork, "The work is finished."},
            {GDeclaration.EGGUIDglobalMessages.EGGCancel, "Cancel"}, {GDeclaration.EGGUIDglobalMessages.EGGOK, "OK"},
            {GDeclaration.EGGUIDglobalMessages.EGGSearch, "Browse..."}, {GDeclaration.EGGUIDglobalMessages.EGMcancel, "Cancel"},
            {GDeclaration.EGGUIDglobalMessages.EGMcreate, "Create"}, {GDeclaration.EGGUIDglobalMessages.EGMcode, "Code"},
            {GDeclaration.EGGUIDglobalMessages.EGMlabel, "Label"}, {GDeclaration.EGGUIDglobalMessages.EGMupdate, "Update"},
            {GDeclaration.EGGUIDglobalMessages.EGMClose, "Close"}, {GDeclaration.EGGUIDglobalMessages.EGm_Good, "OK"},
            {GDeclaration.EGGUIDglobalMessages.EGm_Unlock, "Unlock"}, {GDeclaration.EGGUIDglobalMessages.EGCancelSimple, "Cancel"},
            {GDeclaration.EGGUIDglobalMessages.EGOpen, "Open"}, {GDeclaration.EGGUIDglobalMessages.EGcreate, "Create"},
            {GDeclaration.EGGUIDglobalMessages.EGCreateFrom, "Create from"}, {GDeclaration.EGGUIDglobalMessages.EGDelete, "Delete"},
            {GDeclaration.EGGUIDglobalMessages.EGHelp, "Help"}, {GDeclaration.EGGUIDglobalMessages.Update_Success, "The update is finished."},
            {GDeclaration.EGGUIDglobalMessages.TimeProcessing, "Processing..."}, {GDeclaration.EGGUIDglobalMessages.TimeInformation, "Information"},
            {GDeclaration.EGGUIDglobalMessages.TitleCancel, "Cancel"}, {GDeclaration.EGGUIDglobalMessages.TimeDelete, "Delete"},
            {GDeclaration.EGGUIDglobalMessages.ECDOK, "OK"}, {GDeclaration.EGGUIDglobalMessages.ECDCancel, "Cancel"},
            {GDeclaration.EGGUIDglobalMessages.MC_QUIT, "Quit"}, {GDeclaration.EGGUIDglobalMessages.GMessageButtonCloseCancel, "Close"},
            {GDeclaration.EGGUIDglobalMessages.GMessageButtonValidate, "Validate"}, {GDeclaration.EGGUIDglobalMessages.GMessageButtonCreate, "Add"},
            {GDeclaration.EGGUIDglobalMessages.GMessageButtonEraze, "Delete"}, {GDeclaration.EGGUIDglobalMessages.EBTNCancel, "Cancel"},
            {GDeclaration.EGGUIDglobalMessages.EBTNOpen, "Open"}, {GDeclaration.EGGUIDglobalMessages.ETitleDatabaseName, "Databases"},
            {GDeclaration.EGGUIDglobalMessages.EColumnTitleDatabase, "Database"}}

        ''' <summary>A text shared by every program of the suite.</summary>
        Public Function GetGlobalMessage(ByVal id As GDeclaration.EGGUIDglobalMessages) As String
            ' The indexer throws KeyNotFoundException for an id that has no entry in _texts.
            Return _texts(id)
        End Function

        ''' <summary>The text without its "&amp;" accelerator marks.</summary>
        Public Function GetCleanMessage(ByVal text As String) As String
            ' A doubled && stands for a literal ampersand. It is parked as Chr(0) while the single
            ' marks are removed, then restored, so Save && E&xit becomes Save & Exit. Any Chr(0)
            ' already in the text would come out as &.
            Return Replace(Replace(Replace(text, "&&", Chr(0)), "&", ""), Chr(0), "&")
        End Function
    End Class

    Public Class GMessageBox
        ''' <summary>The suite's standard questions.</summary>
        Public Shared Function Display(ByVal kind As GDeclaration.ETypeMessageBox) As MsgBoxResult
            ' Every question carries the Admin program's title, whichever program asks.
            Dim title As String = New GGPLApplication().GetApplicationTitle(ApplicationEnum.Admin)
            Select Case kind
                Case GDeclaration.ETypeMessageBox.ConfirmExitApplication
                    Return MsgBox("Do you want to quit the application?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, title)
                Case GDeclaration.ETypeMessageBox.EWanting
                    ' DefaultButton2 makes No the default here and in the delete and Case Else
                    ' questions, so pressing Enter does not confirm a destructive step.
                    Return MsgBox("Leave without saving the changes?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton2, title)
                Case GDeclaration.ETypeMessageBox.YESNOCANCEL
                    Return MsgBox("Save the changes?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, title)
                Case GDeclaration.ETypeMessageBox.EmsgSupp
                    Return MsgBox("Delete the selected item?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, title)
                ' This branch covers TWarningQuestion and any value outside the enum.
                Case Else
                    Return MsgBox("This cannot be undone. Continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton2, title)
            End Select
        End Function

        Public Shared Function Question(ByVal msg As String, ByVal title As String, ByVal style As MsgBoxStyle) As MsgBoxResult
            ' YesNo and Question are always added, so style should carry only bits outside the
            ' button and icon groups, such as a default button or the modality.
            Return MsgBox(msg, style Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, title)
        End Function

        Public Shared Sub Information(ByVal msg As String, ByVal title As String)
            MsgBox(msg, MsgBoxStyle.Information, title)
        End Sub

        Public Shared Sub Exclamation(ByVal msg As String, ByVal title As String)
            MsgBox(msg, MsgBoxStyle.Exclamation, title)
        End Sub
    End Class

    Public Class GErrorMessage
        ''' <summary>Shows a library's error object in a message box.</summary>
        Public Shared Sub Display(ByVal err As Object, ByVal flag As Boolean, Optional ByVal header As String = "", Optional ByVal title As String = "", Optional ByVal owner As Object = Nothing)
            ' err may be a GError or anything CStr can turn into text. Only a GError at
            ' ERROR_SEVERE gets the Critical icon; everything else gets Exclamation.
            Dim e As GBasic.GError = TryCast(err, GBasic.GError)
            Dim text As String = If(e Is Nothing, CStr(err), e.ToString())
            ' The header goes on its own line above the error text, and an empty title falls back
            ' to Error.
            If header <> "" Then text = header & vbCrLf & text
            MsgBox(text, If(e IsNot Nothing AndAlso e.Level = GBasic.GDeclaration.EErrorLevel.ERROR_SEVERE, MsgBoxStyle.Critical, MsgBoxStyle.Exclamation), If(title = "", "Error", title))
        End Sub

        Public Shared Sub DisplaySingleMessage(ByVal message As String)
            ' No title is passed, so MsgBox shows its default caption.
            MsgBox(message, MsgBoxStyle.Exclamation)
        End Sub
    End Class

    Public Class GForm
        ''' <summary>
        ''' Frm must be set before CenterScreen or Title is called.
        ''' </summary>
        Public Property Frm As Form

        Public Sub CenterScreen()
            Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
            ' Integer division centres the form in the primary screen's working area. An area at
            ' 0,0 of 1920 by 1040 with a form of 400 by 300 gives 760,370.
            Frm.Location = New Point(area.Left + (area.Width - Frm.Width) \ 2, area.Top + (area.Height - Frm.Height) \ 2)
        End Sub

        ''' <summary>The caption: the program's title, then the company and the user.</summary>
        Public Sub Title(ByVal app As ApplicationEnum, ByVal companyName As String, ByVal userText As String, ByVal extra As String)
            Dim parts As New List(Of String) From {New GGPLApplication().GetApplicationTitle(app)}
            ' Empty or Nothing parts are skipped, because VB compares Nothing as equal to an empty
            ' string. Title T with company C, no user and extra X gives T - C - X.
            For Each p As String In {companyName, userText, extra}
                If p <> "" Then parts.Add(p)
            Next
            Frm.Text = String.Join(" - ", parts)
        End Sub
    End Class

    Public Class GStatusBar
        Public Enum EIcon
            Normal = 1
            ProgressBar = 2
        End Enum

        ''' <summary>
        ''' This is the status bar the object writes to; it is fixed at construction.
        ''' </summary>
        Private ReadOnly _bar As StatusBar

        ''' <summary>Takes the bar and puts it in its normal state, with no text.</summary>
        Public Sub New(ByVal bar As StatusBar)
            _bar = bar
            State(EIcon.Normal, "")
        End Sub

        Public Sub State(ByVal mode As Integer, ByVal text As String)
            ' The text goes to the first panel when the bar shows panels, and otherwise to the bar
            ' itself. Refresh repaints at once, so the text shows even during long work.
            If _bar.ShowPanels AndAlso _bar.Panels.Count > 0 Then _bar.Panels(0).Text = text Else _bar.Text = text
            _bar.Refresh()
        End Sub
    End Class

    ''' <summary>The password dialog.</summary>
    Public Class GPassword
        Public Property Login As String = ""
        Public Property Password As String = ""
        Public Property Newpassword As String = ""
        Public Property Changed As Boolean
        Public Property canceled As Boolean

        Public Sub Ask(ByVal allowChange As Boolean, ByVal title As String)
            Show(False, allowChange, title)
        End Sub

        Public Sub AskWithLogin(ByVal allowChange As Boolean, ByVal title As String)
            Show(True, allowChange, title)
        End Sub

        Private _form As Form
        ''' <summary>
        ''' Holds the top of the next row: AddField moves it down by 30 and the check box by 28.
        ''' </summary>
        Private _y As Integer
        Private _chkChange As CheckBox
        Private _txtNew As TextBox
        Private _txtConfirm As TextBox

        ''' <summary>The dialog: login (optional), password, and when allowed a new password typed twice.</summary>
        Private Sub Show(ByVal withLogin As Boolean, ByVal allowChange As Boolean, ByVal title As String)
            ' The form lives only for this call; the typed values are copied out below, inside the
            ' Using, before the form is disposed.
            Using f As New Form With {.Text = If(title = "", "Password", title), .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterScreen, .MinimizeBox = False, .MaximizeBox = False, .ClientSize = New Size(320, 190)}
                _form = f
                _y = 12
                ' With a login the rows fall at 12 (login), 42 (password), 72 (check box), 100 and
                ' 130. Without a login each row sits 30 higher, starting from 12.
                Dim txtLogin As TextBox = If(withLogin, AddField("Login", False), Nothing)
                If txtLogin IsNot Nothing Then txtLogin.Text = Login
                Dim txtPassword As TextBox = AddField("Password", True)
                ' When allowChange is False the check box is hidden and stays unchecked, so
                ' Changed ends False and the new-password boxes stay disabled.
                _chkChange = New CheckBox With {.Text = "Change the password", .Location = New Point(12, _y), .AutoSize = True, .Visible = allowChange}
                f.Controls.Add(_chkChange)
                _y += 28
                _txtNew = AddField("New password", True)
                _txtConfirm = AddField("Confirm", True)
                _txtNew.Enabled = False
                _txtConfirm.Enabled = False
                ' The two new-password boxes are built in every case and are enabled only while
                ' the box is checked.
                AddHandler _chkChange.CheckedChanged, AddressOf ChangeChecked
                Dim cmdOK As New Button With {.Text = "OK", .Location = New Point(150, f.ClientSize.Height - 32), .DialogResult = DialogResult.OK}
                Dim cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(232, f.ClientSize.Height - 32), .DialogResult = DialogResult.Cancel}
                f.Controls.AddRange({cmdOK, cmdCancel})
                f.AcceptButton = cmdOK
                f.CancelButton = cmdCancel
                ' The handler is added before ShowDialog, so an OK with mismatching new passwords
                ' is refused while the dialog is still open.
                AddHandler f.FormClosing, AddressOf DialogClosing
                ' Any close other than OK, including the window's close box, counts as canceled.
                canceled = f.ShowDialog() <> DialogResult.OK
                ' Login and Password are copied back even after a cancel; only Changed and
                ' Newpassword depend on the OK.
                If txtLogin IsNot Nothing Then Login = txtLogin.Text
                Password = txtPassword.Text
                Changed = Not canceled AndAlso _chkChange.Checked
                Newpassword = If(Changed, _txtNew.Text, "")
            End Using
        End Sub

        ''' <summary>A caption and its text box, one under the other.</summary>
        Private Function AddField(ByVal caption As String, ByVal secret As Boolean) As TextBox
            _form.Controls.Add(New Label With {.Text = caption, .Location = New Point(12, _y + 3), .AutoSize = True})
            Dim box As New TextBox With {.Location = New Point(150, _y), .Width = 155, .UseSystemPasswordChar = secret}
            _form.Controls.Add(box)
            _y += 30
            Return box
        End Function

        ''' <summary>
        ''' Keeps the new-password boxes enabled exactly while the check box is ticked.
        ''' </summary>
        Private Sub ChangeChecked(ByVal sender As Object, ByVal e As EventArgs)
            _txtNew.Enabled = _chkChange.Checked
            _txtConfirm.Enabled = _chkChange.Checked
        End Sub

        ''' <summary>A new password must be typed the same twice.</summary>
        Private Sub DialogClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
            ' The check runs only for an OK close when a change is asked, so Cancel or the close
            ' box always closes. Setting e.Cancel keeps the dialog open for another try.
            If _form.DialogResult = DialogResult.OK AndAlso _chkChange.Checked AndAlso _txtNew.Text <> _txtConfirm.Text Then
                MsgBox("The new password and its confirmation differ.", MsgBoxStyle.Exclamation, _form.Text)
                e.Cancel = True
            End If
        End Sub
    End Class

    ''' <summary>The house grid styles.</summary>
    Public Class GTDBGrid
        ''' <summary>Plain white cells, a light header and whole-row selection.</summary>
        Public Shared Sub SetStandardStyle(ByVal grid As C1TrueDBGrid, ByVal flag As Boolean)
            grid.BackgroundColor = SystemColors.Window
            grid.BorderStyle = BorderStyle.FixedSingle
            grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            grid.ColumnHeadersDefaultCellStyle.BackColor = SystemColors.Control
            grid.EnableHeadersVisualStyles = False
        End Sub

        Public Shared Sub SetFlatStyle(ByVal grid As C1TrueDBGrid)
            ' The standard style is applied first and then the header and cell borders are
            ' overridden, so the two setups stay in step.
            SetStandardStyle(grid, False)
            grid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            grid.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        End Sub
    End Class

    ''' <summary>
    ''' A 2-D table, 0-based, kept in a DataTable that a grid binds to: a grid row (its Bookmark) is
    ''' a row here. Unset cells read as DBNull; resizing keeps the data.
    ''' </summary>
    Public Class GXArray
        ''' <summary>
        ''' Columns are untyped Object columns named C0, C1 and so on, unless AddColumn gives them a
        ''' type. Each DataRow is one row of the array.
        ''' </summary>
        Private ReadOnly _table As New DataTable

        ''' <summary>Sizes the table to rows row0..rowN and columns col0..colN (rowN = -1: no row).</summary>
        Public Sub [ReDim](ByVal row0 As Integer, ByVal rowN As Integer, ByVal col0 As Integer, ByVal colN As Integer)
            ' ReDim only ever adds columns, never removes them. ReDim(0, 4, 0, 2) on an empty
            ' array gives columns C0 to C2 and five rows; a later ReDim(0, 1, 0, 0) keeps the
            ' three columns and the first two rows.
            While _table.Columns.Count <= colN
                _table.Columns.Add("C" & _table.Columns.Count, GetType(Object))
            End While
            NumberOfRows = rowN + 1
        End Sub

        Public Property Value(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return _table.Rows(row)(col)
            End Get
            Set(ByVal v As Object)
                ' Nothing is stored as DBNull, so a cleared cell reads the same as an unset one.
                _table.Rows(row)(col) = If(v, DBNull.Value)
            End Set
        End Property

        ''' <summary>The last index of the rows (1) or of the columns (2).</summary>
        Public Function UpperBound(ByVal dimension As Integer) As Integer
            ' Any dimension other than 1 means columns, and an empty table gives -1.
            Return If(dimension = 1, _table.Rows.Count, _table.Columns.Count) - 1
        End Function

        Public Property NumberOfRows As Integer
            Get
                Return _table.Rows.Count
            End Get
            Set(ByVal v As Integer)
                ' Shrinking removes rows from the end and growing appends blank rows, so lower row
                ' indexes keep pointing at the same data.
                While _table.Rows.Count > v
                    _table.Rows.RemoveAt(_table.Rows.Count - 1)
                End While
                While _table.Rows.Count < v
                    _table.Rows.Add(_table.NewRow())
                End While
            End Set
        End Property

        Public Sub AddColumn(ByVal type As System.Type, ByVal count As Integer)
            For i As Integer = 1 To count
                ' Names follow the current column count, so columns added here continue the
                ' C-numbering that ReDim uses.
                _table.Columns.Add("C" & _table.Columns.Count, type)
            Next
        End Sub

        ''' <summary>Deletes a row (dimension 1) or a column (dimension 2).</summary>
        Public Sub Delete(ByVal dimension As Integer, ByVal index As Integer)
            If dimension = 1 Then
                ' After a delete, the later rows or columns move up by one index.
                _table.Rows.RemoveAt(index)
            Else
                _table.Columns.RemoveAt(index)
            End If
        End Sub

        Public Sub BindToGrid(ByVal grid As C1TrueDBGrid)
            ' The grid shows the table itself, so later changes to cells or rows appear in it.
            grid.DataSource = _table
        End Sub
    End Class

    Public Class GCollectionGXArray
        Private ReadOnly _items As New Dictionary(Of String, GXArray)

        ''' <summary>
        ''' A key that is already present makes Dictionary.Add throw ArgumentException.
        ''' </summary>
        Public Sub Add(ByVal item As GXArray, ByVal key As String, Optional ByVal before As Object = Nothing, Optional ByVal after As Object = Nothing)
            _items.Add(key, item)
        End Sub

        Public Function ExistItem(ByVal key As String) As Boolean
            Return _items.ContainsKey(key)
        End Function

        Default Public ReadOnly Property Item(ByVal key As Object) As GXArray
            Get
                ' The key is turned into a string with CStr. A key never added throws
                ' KeyNotFoundException, so ExistItem can be checked first.
                Return _items(CStr(key))
            End Get
        End Property
    End Class

    ''' <summary>A report: its file, formulas and parameters; Action = 1 shows it.</summary>
    Public Class GReportDoc
        Public Property ReportFileName As String = ""
        Public Property WindowTitle As String = ""
        Public Property ReportTitle As String = ""
        Public Property Connect As String = ""
        ''' <summary>
        ''' Both stores are sparse and sorted by index, so Action lists formulas and parameters in
        ''' ascending index order, whatever order they were set in. An index never set reads as an
        ''' empty string.
        ''' </summary>
        Private ReadOnly _formulas As New SortedDictionary(Of Integer, String)
        Private ReadOnly _parameters As New SortedDictionary(Of Integer, String)

        Public Property Formulas(ByVal index As Integer) As String
            Get
                Return If(_formulas.ContainsKey(index), _formulas(index), "")
            End Get
            Set(ByVal v As String)
                _formulas(index) = v
            End Set
        End Property

        Public Property ParameterFields(ByVal index As Integer) As String
            Get
                Return If(_parameters.ContainsKey(index), _parameters(index), "")
            End Get
            Set(ByVal v As String)
                _parameters(index) = v
            End Set
        End Property

        ''' <summary>Setting 1 shows the report: its query runs on the database of the DSN named in Connect.</summary>
        Public Property Action As Integer
            Get
                ' Reading always gives 0; only the setter acts.
                Return 0
            End Get
            Set(ByVal v As Integer)
                If v <> 1 Then Exit Property
                Dim dsn As New GBasic.GDsn
                ' The DSN name is the text after DSN= up to the next semicolon, so Connect
                ' DSN=Sales;UID=u gives Sales.
                Dim name As String = Text.RegularExpressions.Regex.Match(Connect, "DSN=([^;]*)").Groups(1).Value
                ' A missing report file or an unknown DSN shows one message and stops without
                ' opening the preview.
                If Not IO.File.Exists(ReportFileName) OrElse Not dsn.Find(name) Then
                    GErrorMessage.DisplaySingleMessage("The report " & ReportFileName & " cannot be shown.")
                    Exit Property
                End If
                Dim parameters As New Dictionary(Of String, String)
                ' The preview texts are the report title, then each formula, then one name = value
                ' line for each parameter.
                Dim texts As New List(Of String) From {ReportTitle}
                For Each formula As String In _formulas.Values
                    texts.Add(formula)
                Next
                For Each field As String In _parameters.Values
                    ' Each parameter must be stored as name;value. Year;5 gives the query
                    ' parameter Year with value 5 and the text Year = 5; a later parameter with
                    ' the same name replaces the earlier value.
                    Dim parts As String() = field.Split(";"c)
                    parameters(parts(0)) = parts(1)
                    texts.Add(parts(0) & " = " & parts(1))
                Next
                ' ReportPreview.Rows receives the whole text of the report file, the DSN's
                ' AccessDBQ and the collected parameters. Its result is shown under the window
                ' title together with the texts.
                ReportEngine.ReportPreview.Show(WindowTitle, texts, ReportEngine.ReportPreview.Rows(IO.File.ReadAllText(ReportFileName), dsn.AccessDBQ, parameters))
            End Set
        End Property
    End Class

End Namespace
