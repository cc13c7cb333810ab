''' <summary>
''' Lets an operator wipe selected data: sales, rentals, clients, stock, DTA sales and stale DTA
''' client links, with an optional DTA backup first. On load the form reads the backup folder and
''' the active season, then enables each choice from season status, cash desk type and rights.
''' UpdateContext keeps the sub-panels, the backup option and OK in step with the checkboxes. OK
''' asks for confirmation and opens the DTA and stock connections it needs. It then runs each
''' checked reset in a fixed order, adding each finished one to a summary, and any failure jumps to
''' one shared error block. The sale reset always runs last and ends the application.
''' </summary>
Public Class frmDatabaseReset
	Inherits System.Windows.Forms.Form
	Private Enum ELabel
		Title = 1
		EEndWork = 2
		ConfirmReset = 3
		''' <summary>
		''' There are two sale labels, and LoadMessages picks one by whether the UI runs as central.
		''' </summary>
		chkDBResetSale = 4
		chkDBResetSaleCentral = 5
		chkResetClients = 6
		optResetClientAll = 7
		optResetClientSales = 8
		chkResetRental = 9
		chkResetStock = 10
		optResetStockAll = 11
		optResetStockFlow = 12
		grpResetDta = 13
		chkResetDtaSales = 14
		chkResetDTAClient = 15
		chkBackupDTA = 16
	End Enum
	
	Private Function GetMessage(ByVal code As ELabel) As String
		' Texts come from this form's message domain, keyed by the enum value, so renumbering ELabel
		' changes which text each control shows.
		GetMessage = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADfrmDatabaseReset, code)
	End Function
	
	''' <summary>
	''' Filled from configuration on load. A blank value hides the backup option, and a set value is
	''' the folder for new DTA archives in cmdOK_Click.
	''' </summary>
	Private backupPathRoot As String
	Private Sub frmDatabaseReset_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim season As GAdmin.GSeason
		
		LoadMessages()
		GGlobal.Config.ReadString("Backup", "Path", "", backupPathRoot, False)
		
		season = New GAdmin.GSeason
		Call season.FindActive()
		' Under the French fiscal rule the sale option is both hidden and disabled, so it can
		' never be checked.
		chkResetSale.Visible = Not GD.GDConfig.FrenchFiscalRule
		' Sale reset needs a current or active season. Rentals, clients and stock also need a
		' current season and cash desk type 1.
		chkResetSale.Enabled = Not GD.GDConfig.FrenchFiscalRule And ((season.Status.Value = GAdmin.GDeclaration.GSeasonStatus.SS_CURRENT) Or (season.Status.Value = GAdmin.GDeclaration.GSeasonStatus.SS_ACTIVE))
		' The right test passes for an admin cashier, for a cashier holding the right, or for an
		' admin UI whose company holds it. For example, a non-admin cashier without "SRental"
		' passes only through the last branch.
		chkResetRental.Enabled = (season.Status.Value = GAdmin.GDeclaration.GSeasonStatus.SS_CURRENT) And GGlobal.UI.CashDesk.TypeCodeIs(1) And (GGlobal.UI.Cashier.IsAdmin Or GGlobal.UI.Cashier.Allow("SRental") Or (GGlobal.UI.IsAdmin And GGlobal.UI.Company.Allow("SRental")))
		chkResetClient.Enabled = (season.Status.Value = GAdmin.GDeclaration.GSeasonStatus.SS_CURRENT) And GGlobal.UI.CashDesk.TypeCodeIs(1) And (GGlobal.UI.Cashier.IsAdmin Or GGlobal.UI.Cashier.Allow("SCRMClientManagement") Or (GGlobal.UI.IsAdmin And GGlobal.UI.Company.Allow("SCRMClientManagement")))
		chkResetStock.Enabled = (season.Status.Value = GAdmin.GDeclaration.GSeasonStatus.SS_CURRENT) And GGlobal.UI.CashDesk.TypeCodeIs(1) And (GGlobal.UI.Cashier.IsAdmin Or GGlobal.UI.Cashier.Allow("SSTK") Or (GGlobal.UI.IsAdmin And GGlobal.UI.Company.Allow("SSTK")))
		' Unlike the other options, the DTA group does not depend on the season status.
		grpResetDta.Enabled = GGlobal.UI.CashDesk.TypeCodeIs(1) And (GGlobal.UI.Cashier.IsAdmin Or GGlobal.UI.Cashier.Allow("SIEI") Or (GGlobal.UI.IsAdmin And GGlobal.UI.Company.Allow("SIEI")))
		
		' On a cash desk other than type 1, rentals, clients, stock and DTA are all disabled, so
		' sale is the only possible choice and is preselected.
		If Not GGlobal.UI.CashDesk.TypeCodeIs(1) And chkResetSale.Enabled Then
			chkResetSale.Checked = True
		End If
		
		' Both option groups default to their broadest variant.
		optResetClientAll.Checked = True
		optResetStockAll.Checked = True
		
		chkBackupDta.Visible = Not String.IsNullOrWhiteSpace(backupPathRoot)
		' When a backup path is configured, backup is on by default. Visible reads False until the
		' form is shown, so the path itself is tested.
		If Not String.IsNullOrWhiteSpace(backupPathRoot) Then chkBackupDta.Checked = True
		
		' Runs after the defaults above, so the panels and OK match the preselected boxes.
		UpdateContext()
	End Sub
	
	''' <summary>
	''' Every checkbox handler calls this. OK needs at least one reset checked, and the backup box
	''' alone does not count. Backup is enabled only with DTA sales because only that branch uses
	''' it.
	''' </summary>
	Private Sub UpdateContext()
		panelResetClient.Enabled = chkResetClient.Checked
		panelResetStock.Enabled = chkResetStock.Checked
		chkBackupDta.Enabled = chkResetDtaSales.Checked
		
		cmdOK.Enabled = chkResetSale.Checked Or chkResetRental.Checked Or chkResetStock.Checked Or chkResetClient.Checked Or chkResetDtaClient.Checked Or chkResetDtaSales.Checked
	End Sub
	
	Private Sub LoadMessages()
		
		Text = GetMessage(ELabel.Title)
		
		If GGlobal.UI.IsCentral Then
			chkResetSale.Text = GetMessage(ELabel.chkDBResetSaleCentral)
		Else
			chkResetSale.Text = GetMessage(ELabel.chkDBResetSale)
		End If
		
		chkResetRental.Text = GetMessage(ELabel.chkResetRental)
		chkResetClient.Text = GetMessage(ELabel.chkResetClients)
		optResetClientAll.Text = GetMessage(ELabel.optResetClientAll)
		optResetClientSales.Text = GetMessage(ELabel.optResetClientSales)
		
		' GroupBox
		grpResetDta.Text = GetMessage(ELabel.grpResetDta)
		chkResetDtaSales.Text = GetMessage(ELabel.chkResetDtaSales)
		chkResetDtaClient.Text = GetMessage(ELabel.chkResetDTAClient)
		chkBackupDta.Text = GetMessage(ELabel.chkBackupDTA)
		
		chkResetStock.Text = GetMessage(ELabel.chkResetStock)
		optResetStockAll.Text = GetMessage(ELabel.optResetStockAll)
		optResetStockFlow.Text = GetMessage(ELabel.optResetStockFlow)
	End Sub
	
	''' <summary>
	''' chkBackupDta has no handler because it affects neither the panels nor OK.
	''' </summary>
	Private Sub chkResetClient_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkResetClient.CheckedChanged
		UpdateContext()
	End Sub
	
	Private Sub chkResetStock_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkResetStock.CheckedChanged
		UpdateContext()
	End Sub
	
	Private Sub chkResetSale_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkResetSale.CheckedChanged
		UpdateContext()
	End Sub
	
	Private Sub chkResetRental_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkResetRental.CheckedChanged
		UpdateContext()
	End Sub
	
	Private Sub chkResetDtaSales_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkResetDtaSales.CheckedChanged
		UpdateContext()
	End Sub
	
	Private Sub chkResetDtaClient_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkResetDtaClient.CheckedChanged
		UpdateContext()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim mreset As GAdmin.GMReset
		Dim msg As System.Text.StringBuilder
		
		Dim requireExit As Boolean
		Dim succes As Boolean
		
		mreset = New GAdmin.GMReset
		succes = False
		requireExit = False
		msg = New System.Text.StringBuilder
		
		' DefaultButton2 makes No the default, so pressing Enter does not start the reset.
		If MsgBox(GetMessage(ELabel.ConfirmReset), MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text) <> MsgBoxResult.Yes Then
			Exit Sub
		End If
		
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		' Disabling the form blocks clicks during the long work. The success path and RESET_ERROR
		' both restore the form and the cursor.
		Me.Enabled = False
		
		' The summary starts with the end-of-work text, followed by one line per completed reset.
		msg.Append(GetMessage(ELabel.EEndWork))
		msg.AppendLine()
		
		' Ouverture connexion DTA
		If (chkResetDtaSales.Checked Or chkResetDtaClient.Checked) Then
			' Connections are opened before any reset, so a failed Init stops the run before any
			' data is deleted.
			If Not GDta.GGDta.Init Then
				GoTo RESET_ERROR
			End If
		End If
		' Ouverture connexion stock
		If chkResetStock.Checked Then
			If Not GStock.GGStock.Init Then
				GoTo RESET_ERROR
			End If
		End If
		
		If chkResetRental.Checked Then
			Dim context As String = chkResetRental.Text
			LogFile.LogSection("Reset " & context & ": Start")
			succes = mreset.ResetRentals
			LogFile.LogSection("Reset " & context & ": End")
			If Not succes Then
				GoTo RESET_ERROR
			Else
				' Unchecking a finished step means that after a later failure only the unfinished
				' steps stay checked for a retry. The change also re-runs UpdateContext.
				chkResetRental.Checked = False
				msg.Append(context)
				msg.AppendLine()
			End If
		End If
		
		If chkResetClient.Checked Then
			Dim context As String
			If optResetClientAll.Checked Then
				context = chkResetClient.Text & " - " & optResetClientAll.Text
				LogFile.LogSection("Reset " & context & ": Start")
				succes = mreset.ResetAllClients
				LogFile.LogSection("Reset " & context & ": End")
			Else
				context = chkResetClient.Text & " - " & optResetClientSales.Text
				LogFile.LogSection("Reset " & context & ": Start")
				succes = mreset.ResetSalesClients
				LogFile.LogSection("Reset " & context & ": End")
			End If
			If Not succes Then
				GoTo RESET_ERROR
			Else
				chkResetClient.Checked = False
				msg.Append(context)
				msg.AppendLine()
			End If
		End If
		
		If chkResetStock.Checked Then
			Dim context As String
			If optResetStockAll.Checked Then
				context = chkResetStock.Text & " - " & optResetStockAll.Text
				LogFile.LogSection("Reset " & context & ": Start")
				' "All" clears stock data in one call. The flow variant resets all flows and then,
				' only if that succeeded, the contingents.
				succes = GStock.GGStock.ResetAllData(GGlobal.UI.Company.Code.Value, True)
				LogFile.LogStatus(GBasicCS.TraceLevel.Error, "Reset data", succes)
				LogFile.LogSection("Reset " & context & ": End")
			Else
				context = chkResetStock.Text & " - " & optResetStockFlow.Text
				LogFile.LogSection("Reset " & context & ": Start")
				succes = GStock.GGStock.ResetAllFlows(GGlobal.UI.Company.Code.Value, GStock.GDeclaration.EFlowType.EFAll, True)
				LogFile.LogStatus(GBasicCS.TraceLevel.Error, "Reset stock data", succes)
				If succes Then
					succes = GStock.GGStock.ResetAllContingent(GGlobal.UI.Company.Code, True)
					LogFile.LogStatus(GBasicCS.TraceLevel.Error, "Reset contingent data", succes)
				End If
				LogFile.LogSection("Reset " & context & ": End")
			End If
			If Not succes Then
				GoTo RESET_ERROR
			Else
				chkResetStock.Checked = False
				msg.Append(context)
				msg.AppendLine()
			End If
		End If
		
		If chkResetDtaSales.Checked Then
			Dim context As String
			' The backup runs before the DTA sales reset. A missing active season or a failed
			' archive aborts the run with the DTA data untouched.
			If chkBackupDta.Checked Then
				Dim season As New GAdmin.GSeason
				If Not season.FindActive Then GoTo RESET_ERROR
				
				Dim backup As New GAdmin.GBackup(System.IO.Path.Combine(backupPathRoot, GAdmin.GBackup.GetNewFileName))
				If Not backup.Archive(GGlobal.UI.Company.Code.Value, season, GAdmin.GDeclaration.EBackupContent.Dta) Then GoTo RESET_ERROR
			End If
			context = chkResetDtaSales.Text
			LogFile.LogSection("Reset " & context & ": Start")
			succes = GDta.GGDta.ResetSales(GGlobal.UI.Company.Code, True)
			LogFile.LogStatus(GBasicCS.TraceLevel.Error, "Reset data", succes)
			LogFile.LogSection("Reset " & context & ": End")
			If Not succes Then
				GoTo RESET_ERROR
			Else
				chkResetDtaSales.Checked = False
				msg.Append(context)
				msg.AppendLine()
			End If
		End If
		
		If chkResetDtaClient.Checked Then
			Dim context As String
			context = chkResetDtaClient.Text
			LogFile.LogSection(context & ": Start")
			' Clears the client code on every B2C contact whose client can no longer be found, and
			' skips contacts with an empty code. A failed update is only logged, so this step
			' always counts as done, even when GetAllB2C returns Nothing.
			Dim allB2C As List(Of GDta.GB2CContact) = GDta.GGDta.GetAllB2C(GGlobal.UI.Company.Code)
			If allB2C IsNot Nothing Then
				For Each b2c As GDta.GB2CContact In allB2C
					Dim b2cClientCode As String = b2c.ClientCode.Value
					If String.IsNullOrEmpty(b2cClientCode) Then
					Else
						Dim client As New GGCLient.GClient
						If Not GGC.FindClient(b2c.CompanyCode, b2c.ClientCode, client) Then
							Dim code As String = b2c.ClientCode.Value
							b2c.ClientCode.Value = String.Empty
							Dim succeed As Boolean = b2c.Update(False)
							LogFile.LogStatus(GBasicCS.TraceLevel.Error, "Reset client code: " & code, succeed)
						End If
					End If
				Next
			End If
			LogFile.LogSection(context & ": End")
			chkResetDtaClient.Checked = False
			msg.Append(context)
			msg.AppendLine()
		End If
		
		' requireExit is set before the call, so the application ends even if this reset fails.
		If chkResetSale.Checked Then
			requireExit = True
			Dim context As String
			context = chkResetSale.Text
			LogFile.LogSection("Reset " & context & ": Start")
			succes = mreset.ResetSale(GGlobal.UI.Company.Code.Value, GGlobal.UI.CashDesk.Code.Value)
			LogFile.LogSection("Reset " & context & ": End")
			If Not succes Then
				GoTo RESET_ERROR
			Else
				chkResetSale.Checked = False
				msg.Append(context)
				msg.AppendLine()
			End If
		End If
		
		Cursor = System.Windows.Forms.Cursors.Default
		Me.Enabled = True
		
		' After a sale reset the form closes and the application exits, showing the summary.
		' Otherwise the summary is only displayed.
		If requireExit Then
			Me.Close()
			Call GGlobal.ExitWithMsg(msg.ToString, Me.Text)
		Else
			MsgBox(msg.ToString(), vbOKOnly, Me.Text)
		End If
		
		Exit Sub
' Steps that finished before the failure stay done and unchecked, and only the failed and later
' steps remain checked.
RESET_ERROR: 
		
		Cursor = System.Windows.Forms.Cursors.Default
		Me.Enabled = True
		Call GUI.GErrorMessage.Display(GD.Error, True, "", "", Nothing)
		' Reached with requireExit set only when the sale reset itself failed. The error is shown
		' first, and then the application exits without the summary.
		If requireExit Then
			GGlobal.ExitWitouthMessage()
		End If
		
	End Sub
End Class
