' Lets the user pick an Access database file, show its tables, fields and keys as a tree, open one
' table for viewing, and repair, compact or zip the file. The path in txtDBPath drives everything
' else. Changing it, loading the form or running Describe clears the tree and the AllowConsult
' flag. UpdateContext then turns the buttons on or off from that path and flag. Consult works only
' after Describe has filled the tree and a table node has been selected, because it reads the
' table name from the selected node's Tag.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports DAO ' reference to Microsoft DAO 3.6 Object Library

Friend Class frmDAO
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' True only while an admin has selected a table node directly under the root. UpdateContext
    ''' copies it into cmdConsult.Enabled.
    ''' </summary>
    Private AllowConsult As Boolean
    ''' <summary>
    ''' These values are message numbers in the database tool's domain.
    ''' </summary>
    Private Enum EfrmDAO
        Etitle = 0
        EDBAccess = 1
        EcmdRepair = 2
        EcmdConsult = 3
        ElblDBPath = 4
        ElblDescription = 5
        EDBRepaired = 6
        EDBRepaiTitle = 7
        EDBCompacted = 8
        EDBCompactedTitle = 9
        EcmdCompact = 10
        EcmdDescribe = 11
        EcmdZipAs = 12
    End Enum
    'Tree Objects
    Private Enum ETreeIcon
        ''' <summary>
        ''' Members take 0 through 7 in declaration order and are used directly as ImageIndex values
        ''' into ImageList1. Reordering them changes which picture each node shows.
        ''' </summary>
        ETIDataBase
        ETIWarningError
        ETICriticalError
        ETITable
        ETIField
        ETIPrimaryKey
        ETIForeignKey
        ETINone
    End Enum
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Call Close()
	End Sub
    ''' <summary>
    ''' Compacts the selected file after this application's connections are dropped, then
    ''' reconnects. Success or failure is reported to the user.
    ''' </summary>
    Private Sub cmdCompact_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCompact.Click
        Dim MDB As New GBasic.GMDBDAO
        Dim S As Boolean
        Dim FileObject As New GBasic.GBasicFile
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        FileObject.Path = txtDBPath.Text
        ' If the file is not accessible, S stays False, nothing is disconnected, and the error
        ' branch below reports whatever GB.Error holds.
        S = FileObject.IsAccessible(False)
        If S Then
            GAdminGAdminGlobal_definst.GADM.DisconnectAll()
            ' DisconnectAll has already released this application's connections. A lock file still
            ' beside the database means another user has it open, so compacting is refused and the
            ' connections are opened again.
            If Dir(FileObject.GetDirPath & "\" & FileObject.GetPrefix & ".ldb") <> "" Then
                GAdminGAdminGlobal_definst.GADM.ConnectAll()
                Me.Cursor = System.Windows.Forms.Cursors.Default
                MsgBox(MMessage.FindMessage(EUIAdminDomain.EUIADGlobal, EUIAdminGlobal.EUIAGCloseG7), MsgBoxStyle.Exclamation, MMessage.FindMessage(EUIAdminDomain.EUIADGlobal, EUIAdminGlobal.EUIAGWarning))
                Exit Sub
            End If
            ' The compact result replaces S. ConnectAll runs whether compacting succeeded or not,
            ' so the application gets its connections back either way.
            S = GBasicGBGlobal_definst.GB.CompactDatabase(txtDBPath.Text, True)
            GAdminGAdminGlobal_definst.GADM.ConnectAll()
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
        If S Then
            MsgBox(MMessage.FindMessage(EUIAdminDomain.EUIADfrmDAO, EfrmDAO.EDBCompacted), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, MMessage.FindMessage(EUIAdminDomain.EUIADfrmDAO, EfrmDAO.EDBCompactedTitle))
        Else
            Call GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "", "", Nothing)
        End If
    End Sub
    ''' <summary>
    ''' If Init fails, nothing is shown and no error message appears.
    ''' </summary>
    Private Sub cmdConsult_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdConsult.Click
        Dim MDB As New GBasic.GMDBDAO
        Dim S As Boolean
        Dim Consult As New frmDAOConsult
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        S = MDB.Init(txtDBPath.Text, False)
        If S Then
            Consult.MDB = MDB
            ' The Tag of a table node holds the bare table name, set in cmdDescribe_Click.
            ' AfterSelect enables this button only when such a node is selected.
            Consult.TableName = TreeView.SelectedNode.Tag
            Call Consult.ShowDialog()
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub cmdRepair_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRepair.Click
        Dim S As Boolean
        Dim MDB As New GBasic.GMDBDAO
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Repair takes the path directly. No disconnect or lock-file check is done here, unlike in
        ' compacting.
        S = MDB.Repair(txtDBPath.Text)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        If S Then
            MsgBox(MMessage.FindMessage(EUIAdminDomain.EUIADfrmDAO, EfrmDAO.EDBRepaired), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, MMessage.FindMessage(EUIAdminDomain.EUIADfrmDAO, EfrmDAO.EDBRepaiTitle))
        Else
            Call GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "", "", Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the tree from scratch. On success it shows a root node and, for admins, one node
    ''' per table with field and foreign-key children. On failure it shows one error node with its
    ''' details.
    ''' </summary>
    Private Sub cmdDescribe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDescribe.Click
        Dim FileObject As New GBasic.GBasicFile
        Dim MDB As New GBasic.GMDBDAO
        Dim S As Boolean
        Dim N As String
        'Tree Object
        Dim TNparent As System.Windows.Forms.TreeNode
        Dim TNTableParent As System.Windows.Forms.TreeNode
        Dim TNChild As System.Windows.Forms.TreeNode
        'Database Object
        Dim Field As DAO.Field
        Dim FieldIndex As DAO.Index
        Dim ForeignKey As String
        Dim TableDef As DAO.TableDef
        Dim RS As DAO.Recordset
        Dim nCount As Integer

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Clearing first keeps repeated Describe clicks from stacking duplicate trees. The table
        ' chosen goes with it, so Consult stays off until one is chosen again.
        Call TreeView.Nodes.Clear()
        AllowConsult = False
        Call UpdateContext()
        'fill the database object
        FileObject.Path = txtDBPath.Text
        S = MDB.Init(txtDBPath.Text, False)
        If S Then
            If MDB.ExecuteQueryWithResult("SELECT VersionNumber FROM Geski", RS, nCount) Then
                N = CStr(RS.Fields("VersionNumber").Value)
            End If

            'fill the Tree object
            TNparent = New System.Windows.Forms.TreeNode
            TreeView.ImageList = Me.ImageList1
            ' For a file prefix of "sales" and a DAO database Version of "4.0", the root reads
            ' "SALES - v4.0".
            TNparent.Text = UCase(FileObject.GetPrefix) & " - v" & MDB.Base.Version
            TNparent.ImageIndex = ETreeIcon.ETIDataBase
            TNparent.Tag = "ROOT" ' to check that the root as been clicked
            Call TreeView.Nodes.Add(TNparent)
            ' Non-admins see only the root node. They can never select a table, so Consult stays
            ' disabled for them.
            If UI.Cashier.IsAdmin Then
                For Each TableDef In MDB.Base.TableDefs
                    ' Any nonzero Attributes value, such as the flags DAO sets on system or linked
                    ' tables, leaves the table out of the tree.
                    If TableDef.Attributes = 0 Then
                        TNTableParent = New System.Windows.Forms.TreeNode
                        TNTableParent.Text = TableDef.Name & " (" & TableDef.RecordCount & ")"
                        TNTableParent.ImageIndex = ETreeIcon.ETITable
                        TNTableParent.SelectedImageIndex = ETreeIcon.ETITable
                        ' cmdConsult_Click passes this Tag on as the table to open.
                        TNTableParent.Tag = TableDef.Name
                        TNparent.Nodes.Add(TNTableParent)
                        For Each Field In TableDef.Fields
                            TNChild = New System.Windows.Forms.TreeNode
                            TNChild.Text = GBasicGBGlobal_definst.GB.Tabul(Field.Name, 30) & " " & GetTypeName(Field)
                            TNChild.SelectedImageIndex = ETreeIcon.ETIField
                            TNChild.ImageIndex = ETreeIcon.ETIField
                            ' The primary-key pass below finds field nodes by matching this
                            ' "Table.Field" tag.
                            TNChild.Tag = TableDef.Name & "." & Field.Name
                            TNTableParent.Nodes.Add(TNChild)
                        Next Field
                        ' For each index, primary-key fields get the primary-key icon on their
                        ' existing field node. The fields of a foreign index are gathered into one
                        ' extra node per index.
                        For Each FieldIndex In TableDef.Indexes
                            ForeignKey = ""
                            For Each Field In FieldIndex.Fields
                                If FieldIndex.Primary Then
                                    ' This is a linear scan of the table's child nodes.
                                    ' Foreign-key nodes added for earlier indexes have no Tag, so
                                    ' they never match.
                                    For Each TNChild In TNTableParent.Nodes
                                        If TNChild.Tag = (TableDef.Name & "." & Field.Name) Then
                                            TNChild.ImageIndex = ETreeIcon.ETIPrimaryKey
                                            TNChild.SelectedImageIndex = ETreeIcon.ETIPrimaryKey
                                        End If
                                    Next
                                End If
                                If FieldIndex.Foreign Then
                                    ' The comma is added only before the second and later names.
                                    ' Fields CustID and ShopID give "CustID,ShopID".
                                    ForeignKey = ForeignKey & IIf(ForeignKey = "", "", ",") & Field.Name
                                End If
                            Next
                            ' The node text for index FK1 over those fields is "FK1 Foreign key
                            ' (CustID,ShopID)".
                            If FieldIndex.Foreign Then
                                TNChild = New System.Windows.Forms.TreeNode
                                TNChild.Text = FieldIndex.Name & " Foreign key" & " (" & ForeignKey & ")"
                                TNChild.ImageIndex = ETreeIcon.ETIForeignKey
                                TNChild.SelectedImageIndex = ETreeIcon.ETIForeignKey
                                TNTableParent.Nodes.Add(TNChild)
                            End If
                        Next FieldIndex
                    End If
                Next TableDef
            End If
            TNparent.Expand()
        End If
        ' S is False here only when Init failed. A failed version query does not change S.
        If Not S Then
            TNTableParent = New System.Windows.Forms.TreeNode
            TNTableParent.Text = GBasicGBGlobal_definst.GB.Error.message.Message
            ' An error Level of 0 gets the critical icon, and any other level gets the warning
            ' icon.
            TNTableParent.ImageIndex = IIf(GBasicGBGlobal_definst.GB.Error.Level = 0, ETreeIcon.ETICriticalError, ETreeIcon.ETIWarningError)
            TNTableParent.SelectedImageIndex = IIf(GBasicGBGlobal_definst.GB.Error.Level = 0, ETreeIcon.ETICriticalError, ETreeIcon.ETIWarningError)
            TreeView.Nodes.Add(TNTableParent)
            ' Each detail line is added only when that part of the error is filled in, so the
            ' error node may have no children at all.
            If GBasicGBGlobal_definst.GB.Error.System <> "" Then
                TNChild = New System.Windows.Forms.TreeNode
                TNChild.Text = "Description:  " & GBasicGBGlobal_definst.GB.Error.System
                TNChild.ImageIndex = ETreeIcon.ETINone
                TNChild.SelectedImageIndex = ETreeIcon.ETINone
                TNTableParent.Nodes.Add(TNChild)
            End If
            If GBasicGBGlobal_definst.GB.Error.ErrNumber <> 0 Then
                TNChild = New System.Windows.Forms.TreeNode
                TNChild.Text = "ErrNumber:  " & GBasicGBGlobal_definst.GB.Error.ErrNumber
                TNChild.ImageIndex = ETreeIcon.ETINone
                TNChild.SelectedImageIndex = ETreeIcon.ETINone
                TNTableParent.Nodes.Add(TNChild)
            End If
            If GBasicGBGlobal_definst.GB.Error.Method <> "" Then
                TNChild = New System.Windows.Forms.TreeNode
                TNChild.Text = "Méthode:  " & GBasicGBGlobal_definst.GB.Error.Method
                TNChild.ImageIndex = ETreeIcon.ETINone
                TNChild.SelectedImageIndex = ETreeIcon.ETINone
                TNTableParent.Nodes.Add(TNChild)
            End If
            If GBasicGBGlobal_definst.GB.Error.[Class] <> "" Then
                TNChild = New System.Windows.Forms.TreeNode
                TNChild.Text = "Classe:  " & GBasicGBGlobal_definst.GB.Error.[Class]
                TNChild.ImageIndex = ETreeIcon.ETINone
                TNChild.SelectedImageIndex = ETreeIcon.ETINone
                TNTableParent.Nodes.Add(TNChild)
            End If
            TNTableParent.Expand()
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Only checks that the path text is non-empty, not that the file exists. A typed path enables
    ''' the file actions just as a browsed one does.
    ''' </summary>
    Private Sub UpdateContext()
        cmdConsult.Enabled = AllowConsult
        ' Describe, Repair, Compact and Zip all follow this same rule.
        cmdDescribe.Enabled = Me.txtDBPath.Text <> ""
        cmdRepair.Enabled = Me.txtDBPath.Text <> ""
        cmdCompact.Enabled = Me.txtDBPath.Text <> ""
        cmdZipAs.Enabled = Me.txtDBPath.Text <> ""
    End Sub
    ''' <summary>
    ''' Cancelling the dialog leaves the path, and so the tree, unchanged.
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
        Dim CommonDialog As System.Windows.Forms.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        With CommonDialog
            .Filter = MMessage.FindMessage(EUIAdminDomain.EUIADfrmDAO, EfrmDAO.EDBAccess) & " (*.mdb)|*.mdb;"
            .FilterIndex = 1
            .ShowReadOnly = False
            .CheckFileExists = True
            .CheckPathExists = True
            ' Browsing starts in the DB folder under GB.GPath.
            .InitialDirectory = GBasicGBGlobal_definst.GB.GPath & "\DB"
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                txtDBPath.Text = .FileName
            Else
                Exit Sub
            End If
        End With
    End Sub
    ''' <summary>
    ''' Captions are loaded before UpdateContext runs. With an empty path and the flag off, every
    ''' action button except Cancel starts disabled.
    ''' </summary>
    Private Sub frmDAO_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        AllowConsult = False
        Call loadMessage()
        Call UpdateContext()
    End Sub
    ''' <summary>
    ''' Captions come from this form's message domain. The exception is Close, which comes from the
    ''' shared GUI translator.
    ''' </summary>
    Private Sub loadMessage()
        Me.Text = MMessage.FindMessage(EUIAdminDomain.EUIADfrmDAO, EfrmDAO.Etitle)
        cmdRepair.Text = MMessage.FindMessage(EUIAdminDomain.EUIADfrmDAO, EfrmDAO.EcmdRepair)
        cmdConsult.Text = MMessage.FindMessage(EUIAdminDomain.EUIADfrmDAO, EfrmDAO.EcmdConsult)
        cmdCancel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGMClose)
        lblDBPath.Text = MMessage.FindMessage(EUIAdminDomain.EUIADfrmDAO, EfrmDAO.ElblDBPath)
        lblDescription.Text = MMessage.FindMessage(EUIAdminDomain.EUIADfrmDAO, EfrmDAO.ElblDescription)
        cmdCompact.Text = MMessage.FindMessage(EUIAdminDomain.EUIADfrmDAO, EfrmDAO.EcmdCompact)
        cmdDescribe.Text = MMessage.FindMessage(EUIAdminDomain.EUIADfrmDAO, EfrmDAO.EcmdDescribe)
        ' The ellipsis marks that Zip opens a further dialog before acting.
        cmdZipAs.Text = MMessage.FindMessage(EUIAdminDomain.EUIADfrmDAO, EfrmDAO.EcmdZipAs) & "..."
    End Sub
    ''' <summary>
    ''' Any edit to the path makes the shown tree and table choice stale, so both are discarded.
    ''' </summary>
    Private Sub txtDBPath_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDBPath.TextChanged
        TreeView.Nodes.Clear()
        AllowConsult = False
        Call UpdateContext()
    End Sub
    ''' <summary>
    ''' Writes the database file into a zip archive at a location the user chooses. Failures are
    ''' reported through GErrorMessage.
    ''' </summary>
    Private Sub cmdZipAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZipAs.Click
        Dim SourceFile As String = txtDBPath.Text
        Dim DialogSave As New SaveFileDialog()
        Dim collFileSelected As GBasic.GCollectionString
        Dim E As Boolean
        With DialogSave
            ' For source C:\DB\sales.mdb, the proposed name is "sales.zip".
            .FileName = System.IO.Path.GetFileNameWithoutExtension(SourceFile) & ".zip"
            .Filter = "(*.zip)|*.zip"
            .FilterIndex = 1
            .OverwritePrompt = True
            .CheckPathExists = True
            If .ShowDialog() <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
        End With
        ' Refuses to write the archive over the database itself. The comparison ignores case
        ' because Windows paths are not case-sensitive.
        If SourceFile.Equals(DialogSave.FileName, System.StringComparison.OrdinalIgnoreCase) Then
            Exit Sub
        End If
        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        collFileSelected = New GBasic.GCollectionString
        ' The collection holds only the database path, so the archive gets exactly one file.
        collFileSelected.Add(SourceFile, Nothing, Nothing, Nothing)
        E = GBasicGBGlobal_definst.GB.ZIPFiles("", collFileSelected, DialogSave.FileName, False, True, False, "", "", GBasic.GDeclaration.EZipFactor.EZipBestCompression, False)
        Me.Cursor = Windows.Forms.Cursors.Default
        If Not E Then
            Call GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "", "", Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Builds the type text shown after each field name in the tree, followed by its nullability.
    ''' </summary>
    Private Function GetTypeName(ByRef Field As DAO.Field) As String
        Select Case Field.Type
            Case DAO.DataTypeEnum.dbBoolean
                GetTypeName = "Bit"
            Case DAO.DataTypeEnum.dbBinary
                GetTypeName = "Binary"
            Case DAO.DataTypeEnum.dbByte
                GetTypeName = "Byte"
            Case DAO.DataTypeEnum.dbDate
                GetTypeName = "Datetime"
            Case DAO.DataTypeEnum.dbDouble
                GetTypeName = "Float"
            Case DAO.DataTypeEnum.dbText
                ' Under Option Strict Off, a nonzero result of And counts as True. A
                ' variable-length text field of Size 50 gives "Varchar(50)", and a fixed one gives
                ' "Char(50)".
                GetTypeName = IIf(Field.Attributes And DAO.FieldAttributeEnum.dbVariableField, "Varchar", "Char") & "(" & Field.Size & ")"
            Case DAO.DataTypeEnum.dbLong
                GetTypeName = "Integer"
            Case DAO.DataTypeEnum.dbInteger
                GetTypeName = "Smallint"
            ' An unlisted type prints its numeric Type code. A code of 5 on an optional field
            ' gives "5 null".
            Case Else
                GetTypeName = Field.Type
        End Select
        ' A required Varchar(50) field ends up as "Varchar(50) not null".
        GetTypeName = GetTypeName & IIf(Field.Required, " not null", " null")
    End Function
    ''' <summary>
    ''' Allows Consult only for table nodes, which are the direct children of the root.
    ''' </summary>
    Private Sub TreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView.AfterSelect
        ' And evaluates both sides, so IsAdmin is checked even when the node has no parent. The
        ' root node itself fails the test here.
        AllowConsult = e.Node.Parent IsNot Nothing And UI.Cashier.IsAdmin
        If AllowConsult Then
            ' Field nodes fail because their parent is a table node. In the failure tree, the
            ' error node is Nodes(0), but its Tag is not "ROOT", so its detail children fail as
            ' well.
            AllowConsult = e.Node.Parent Is TreeView.Nodes.Item(0) AndAlso e.Node.Parent.Tag = "ROOT"
        End If
        Call UpdateContext()
    End Sub
End Class
