' Shows one table of an Access database in a grid that stays read-only until a password unlocks
' editing, then writes the edits back through an OLE DB adapter. On load the adapter fills a
' DataTable with the whole table and binds it to the grid, then the captions and the locked or
' unlocked state are applied. Unlocking checks the typed password, and OK saves the table and
' closes. The caller must set MDB and TableName before the form loads, and closing disposes both
' MDB and the adapter.
Option Strict Off
Option Explicit On
Friend Class frmDAOConsult
	Inherits System.Windows.Forms.Form
	'--------------------------------------------------------------------------------
	' frmDAOConsult
	' 13.01.2003
	'--------------------------------------------------------------------------------
	'
	' Visualisation d'une table à part de la Database,
	' et possibilité de mettre la table à jour via OLE DB
	' sans fenêtre de paramétrage.
	'
	'--------------------------------------------------------------------------------
	
	Public MDB As GBasic.GMDBDAO
	Public TableName As String
	''' <summary>
	''' Shared, so once one instance is unlocked, every later instance opens unlocked for the rest
	''' of the process.
	''' </summary>
	Private Shared AllowUpd As Boolean
	Private List As New GUI.GTDBGrid
	
	Private req As String
	
	Private strConnection As String
	Private MyDataTable As New DataTable
	Private OleDbAdapt As JetOleDb.OleDbDataAdapter
	
	Private Sub loadMessage()
		Dim BasicFile As New GBasic.GBasicFile
		
		BasicFile.Path = MDB.Base.Name
		Me.Text = BasicFile.GetName() & " - " & TableName
		cmdOK.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGm_Good)
		cmdUnLock.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EGm_Unlock)
	End Sub
	
	Private Sub cmdUnLock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUnLock.Click
        With New GUI.GPassword
            If Not AllowUpd Then
                .Ask(False, "")
                ' A wrong password leaves the flag False, so the button stays enabled for another
                ' try.
                AllowUpd = (.Password = GBasicGBGlobal_definst.GB.Password)
                UpdateContext()
            End If
        End With
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		' The builder derives the insert, update and delete commands from the adapter's select.
		' Its bracket quotes match the quoting of the table name.
		Dim builder As JetOleDb.OleDbCommandBuilder = New JetOleDb.OleDbCommandBuilder(OleDbAdapt)
		builder.QuotePrefix = "["
		builder.QuoteSuffix = "]"
		Try
			OleDbAdapt.Update(MyDataTable)
			MyDataTable.AcceptChanges()
		Catch Err As System.InvalidOperationException
			MsgBox("Cette table ne peut pas être mise à jour par ce programme" & vbNewLine & "car elle ne comporte pas de clé primaire", MsgBoxStyle.Exclamation, "Erreur")
		Catch Excep As Exception
			' A rule of the database (a duplicate key, a required field) or a concurrent change refuses the save.
			MsgBox(Excep.Message, MsgBoxStyle.Exclamation, "Erreur")
		End Try
		
		' Runs after a failed save too, so edits that were refused are dropped when the form
		' closes.
		Me.Close()
	End Sub
	
	Private Sub frmDAOConsult_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
		
		strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MDB.Base.Name & ";User Id=" & GBasicGBGlobal_definst.GB.UserName & ";Password=" & GBasicGBGlobal_definst.GB.Password & ";Jet OLEDB:System database=""" & GBasicGBGlobal_definst.GB.G7Path & "\GBasic.mdw"";"
		
		' Doubling "]" keeps a name such as a]b inside the brackets as [a]]b].
		req = "SELECT * FROM [" & Replace(TableName, "]", "]]") & "]"
		
		' Creation de l'adaptateur
		OleDbAdapt = New JetOleDb.OleDbDataAdapter(req, strConnection)
		
		Try
			OleDbAdapt.Fill(MyDataTable)
			
			TDBGrid.DataSource = MyDataTable
		Catch Excep As Exception
			MsgBox(Excep.ToString)
			OleDbAdapt.Dispose()
			' Leaving here skips the captions and UpdateContext.
			Exit Sub
		End Try
		
		Call loadMessage()
		
		Call UpdateContext()
		
	End Sub
	
	Private Sub frmDAOConsult_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
		MDB.Dispose()
		OleDbAdapt.Dispose()
	End Sub
	
	Private Sub UpdateContext()
		TDBGrid.AllowUpdate = AllowUpd
		TDBGrid.AllowDelete = AllowUpd
		TDBGrid.AllowAddNew = AllowUpd
		' A grey background shows that the grid is locked.
		TDBGrid.Splits(0).Style.BackColor = IIf(AllowUpd, System.Drawing.Color.White, System.Drawing.Color.LightGray)
		TDBGrid.Refresh()
		' Les boutons
		cmdUnLock.Enabled = Not AllowUpd
	End Sub
End Class
