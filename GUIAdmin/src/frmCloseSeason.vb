' A dialog that closes the season held in the public season field, which the caller must set
' before the form loads because the load code reads its code and path. On load it fills the
' captions from the message file and copies the season's path into the path box. Clicking Close
' asks for confirmation, saves a changed path, disconnects every database through GADM and aborts
' (reconnecting) if the season reports any still connected. Otherwise it calls CloseCurrent with
' the cash-state checkbox and then reconnects. DefInstance keeps one shared default instance and
' recreates it once disposed.
Option Strict Off
Option Explicit On

Imports GAdmin
Imports GSale
Imports GGlobal
Imports GUI
Friend Class frmCloseSeason
	Inherits System.Windows.Forms.Form

	'Main form
	Private MyForm As New GForm
	'The season to be closed
	Public season As GSeason

	''' <summary>
	''' Members take implicit values from 0 upwards and are passed to MMessage.FindMessage with
	''' FrmId.FrmcloseSeason, so inserting a member shifts the value of every later one.
	''' </summary>
	Private Enum ELabel
        Etitle
        EcmdClose
        EcmdCancel
        EchkKeepCS
        ElblWarning
        EmsgClose
        ESeasonClosed
        EmsgCloseCS
        EstbClosing
        EmsgSuccess
        ElblPath
        EcmdExplore
        EexplorePathSeason
        EmsgCloseRemote
	End Enum

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		' The new form becomes the default instance only when DefInstance is building it (flag
		' set) or when this form's type declares the assembly entry point; any exception from that
		' check is swallowed, leaving no default instance.
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmCloseSeason
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As frmCloseSeason
		Get
			' A disposed default instance is replaced, so reopening the form after it was closed
			' gets a fresh one; the flag set around New lets the constructor register itself.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmCloseSeason()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal value As frmCloseSeason)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	#End Region 

	Private Sub LoadMessage()
		Me.Text = MMessage.FindMessage(FrmId.FrmcloseSeason, ELabel.Etitle) & " " & season.Code.Value
		Me.cmdClose.Text = MMessage.FindMessage(FrmId.FrmcloseSeason, ELabel.EcmdClose)
		Me.cmdCancel.Text = MMessage.FindMessage(FrmId.FrmcloseSeason, ELabel.EcmdCancel)
		Me.chkCashState.Text = MMessage.FindMessage(FrmId.FrmcloseSeason, ELabel.EchkKeepCS)
		Me.lblWarning.Text = MMessage.FindMessage(FrmId.FrmcloseSeason, ELabel.ElblWarning)
		Me.lblPath.Text = MMessage.FindMessage(FrmId.FrmcloseSeason, ELabel.ElblPath)
		Me.cmdExplore.Text = MMessage.FindMessage(FrmId.FrmcloseSeason, ELabel.EcmdExplore) & "..."
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub

	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Dim iRep As Short
		Dim Message As String = ""
		Dim Title As String
		Dim Result As Boolean
		Dim Reset As New GMReset

		Dim bGoOn As Boolean = True
		Result = True

		'Gets the confirmation
		If GBasicGBGlobal_definst.GB.PathIsRemote(txtPath.Text) Or GBasicGBGlobal_definst.GB.PathIsRemote(GBasicGBGlobal_definst.GB.GCurrentPath) Then
			Message = MMessage.FindMessage(FrmId.FrmcloseSeason, ELabel.EmsgCloseRemote) & vbCr
		End If
		If chkCashState.CheckState = System.Windows.Forms.CheckState.Checked Then
			' DefaultButton2 makes No the default answer, so pressing Enter does not close the
			' season.
			iRep = MsgBox(Message & MMessage.FindMessage(FrmId.FrmcloseSeason, ELabel.EmsgCloseCS), MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo, MMessage.FindMessage(FrmId.FrmcloseSeason, ELabel.Etitle))
		Else
			iRep = MsgBox(Message & MMessage.FindMessage(FrmId.FrmcloseSeason, ELabel.EmsgClose), MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo, MMessage.FindMessage(FrmId.FrmcloseSeason, ELabel.Etitle))
		End If

		'Function main code
		If iRep = MsgBoxResult.Yes Then
			Logfile.LogSection("Close current season: Start")
			'Update the path data field
			If UCase(txtPath.Text) <> UCase(season.path.Value) Then
				season.path.Value = txtPath.Text
				Result = season.Update()
			End If

			'Disconnect all databases from modifications
			'Before closing the season we should disconnect all other
			If Result Then
                GAdminGAdminGlobal_definst.GADM.DisconnectAll()
                If Not season.IsAllDisconnected() Then
					'Message
					MsgBox(MMessage.FindMessage(FrmId.FrmAdminGlobal, FrmAdminGlobal.ELabel.ErrNotDisconnected), MsgBoxStyle.Exclamation, MMessage.FindMessage(FrmId.FrmAdminGlobal, FrmAdminGlobal.ELabel.ErrCloseSeason))
					'Trace
					Logfile.Log(GBasicCS.TraceLevel.TraceError, "Operation aborted (databases are not all disconnected)")
					' Clearing bGoOn stops the generic GADM error display at the end, since a
					' specific message has already been shown.
					bGoOn = False
					'Update the result
					Result = False
					' The close does not go ahead, so the databases disconnected above are connected again.
					GAdminGAdminGlobal_definst.GADM.ConnectAll()
				End If
			End If

			'Close current season
			If Result Then
				frmAdmin.DefInstance.MyStatusBar.State((MsgBarId.EstbInProgress Or MsgBarId.Estb1Pannel), MMessage.FindMessage(FrmId.FrmcloseSeason, ELabel.EstbClosing) & "...")
				Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
				Result = season.CloseCurrent(chkCashState.Checked)
                ' Databases are reconnected whatever CloseCurrent returned.
                GAdminGAdminGlobal_definst.GADM.ConnectAll()
                Me.Cursor = System.Windows.Forms.Cursors.Default
				frmAdmin.DefInstance.MyStatusBar.State((MsgBarId.EstbInProgress Or MsgBarId.Estb1Pannel), "")
			End If

			'Log	
			Logfile.LogSection("Close current season: End")

			If Result Then
				'Message
				Message = MMessage.FindMessage(FrmId.FrmcloseSeason, ELabel.ESeasonClosed)
				Title = MMessage.FindMessage(FrmId.FrmcloseSeason, ELabel.EmsgSuccess)
				MsgBox(Message, MsgBoxStyle.Information, Title)
				Me.Close()
			ElseIf bGoOn = True Then
                ' Reached only when the path update or CloseCurrent failed; the form stays open.
                GErrorMessage.Display(GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
			End If

		End If
	End Sub

	Private Sub frmCloseSeason_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		'Load the  message from messages file.
		LoadMessage()
		Myform.Frm = Me
		Myform.CenterScreen()

		txtPath.Text = season.path.Value
	End Sub

	Private Sub cmdExplore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExplore.Click
		Dim MyPath As String

		MyPath = GGUI.ShowFolders(MMessage.FindMessage(FrmId.FrmcloseSeason, ELabel.EexplorePathSeason), Nothing)
		' An empty result leaves the path box unchanged.
		If MyPath <> "" Then
			txtPath.Text = MyPath
			txtPath.Focus()
		End If
	End Sub

	Private Sub txtPath_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPath.Leave
		' One trailing backslash is removed when focus leaves, so "D:\Seasons\" becomes
		' "D:\Seasons" and "C:\" becomes "C:".
		If Microsoft.VisualBasic.Right(txtPath.Text, 1) = "\" Then
			txtPath.Text = Microsoft.VisualBasic.Left(txtPath.Text, Len(txtPath.Text) - 1)
		End If
	End Sub
End Class
