' Windows form that lists the company's shifts recorded in the control-sale database, checks each
' one against its own shift database file, and lets the user print, send, receive, reset,
' resynchronise or unlock them. Load sets captions and grid value items, connects the control-sale
' and sale layers, then calls RefreshList, which List, Receive, Reset, Unlock and Update with
' GSale call again to rebuild the grid. RefreshList writes one row per shift through X.Value by
' the column constants and sets the missing, not conformable and damaged flags with GetShiftName,
' ShiftExisting and ShiftConformable. It also stores the ticked states in tSelect, which cmdPrint
' passes on to the report. Row colour and the Unlock button both follow those flags plus the
' OnAccount status bit, and the connections opened on Load are dropped in the Closed handler.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Friend Class frmControlSale
	Inherits System.Windows.Forms.Form
	
	'Columns
    '0          Cash desk
    '1         Creation date
    '2         Accounting date
    '3         Position
    '4         Turnover
    '5         State
    '6         Ajusted
    Private Const CCASHDESK As Short = 0
    ''' <summary>
    ''' Column indexes into both X and the grid. They must follow the grid's column order.
    ''' </summary>
    Private Const CCREATIONDATE As Short = 1
    ''' <summary>
    ''' Columns 0 to 7 get captions in loadMessage; columns 8 to 13 only carry data that the list,
    ''' colouring and unlocking read back.
    ''' </summary>
    Private Const CACCOUNTDATE As Short = 2
    Private Const CPOSITION As Short = 3
    Private Const CTURNOVER As Short = 4
    Private Const CSTATE As Short = 5
    Private Const CAJUSTED As Short = 6
    Private Const CCOMMENT As Short = 7
    Private Const CINTERNALREF As Short = 8
    ''' <summary>
    ''' Holds the raw Status value; UpdateColor and UpdateUnlockButton test its OnAccount bit.
    ''' </summary>
    Private Const CSTATUS As Short = 9
    ''' <summary>
    ''' The flags in CMISSING, CNOTCONFORMABLE and CDAMAGED are computed per row in RefreshList, not
    ''' read from the database.
    ''' </summary>
    Private Const CMISSING As Short = 10
    Private Const CNOTCONFORMABLE As Short = 11
    Private Const CDAMAGED As Short = 12
    ''' <summary>
    ''' Must stay the highest column index, because RefreshList sizes X with CCOMPANY as the last
    ''' column.
    ''' </summary>
    Private Const CCOMPANY As Short = 13

    Private X As GUI.GXArray = New GUI.GXArray
    ''' <summary>
    ''' Four state codes for the query and the report: index 0 to 3 holds 1 to 4 when that state is
    ''' selected, or 0 otherwise. Only RefreshList fills it, so cmdPrint uses the selection of the
    ''' last refresh.
    ''' </summary>
    Private tSelect(3) As Short
	
    ''' <summary>
    ''' Members have no explicit values, so each one's position is the message number looked up in
    ''' emsgAdmin. Inserting a member anywhere but the end shifts every later text.
    ''' </summary>
    Private Enum ELabel
        ' For LBss
        Etitle
        ELClose
        ELSend
        ELReceive
        ELPrint
        ELReset
        ELColCashDesk
        ELColCreationDate
        ELColAccountDate
        ELColPosition
        ELColTurnOver
        ELColState
        ELColAjusted

        ELChkSelAll
        ELChkSelAcc
        ELChkSelTrans
        ELChkSelStop

        ELSendingControlSale
        ELReceivingControlSale
        ELResettingControlSale
        ELSendControlSaleOK
        ELReceiveControlSaleOK
        ELResetControlSaleOK
        ELConfirmResetControlSale
        ELList
        ELDelete
        ELNoDeletePosition

        ELColComment

        ELUnlock

        ELUnlocking
        ELConfirmUnlocking
        EmsgUnlockingSuccess

        ECommentMissing
        ECommentNotConformable
        ECommentDamaged

        cmdUpdateWithGSale
        cmdUpdateWithGSaleTooltip
    End Enum
	
    ''' <summary>
    ''' Message numbers in emsgControlSaleReport; the values are explicit, and 2 is not used here.
    ''' </summary>
    Private Enum EReport
        ' For report
        ERTitle = 0
        EREdit = 1
        ERYes = 3
        ERNo = 4
    End Enum

#Region "Upgrade Support "
	''' <summary>
	''' Default instance handed out by DefInstance. The flag below tells the constructor that
	''' DefInstance itself is building the instance.
	''' </summary>
	Private Shared m_vb6FormDefInstance As frmControlSale
	Private Shared m_InitializingDefInstance As Boolean

	Public Sub New()
		MyBase.New()
		' Only the first instance can become the default; later instances leave it unchanged.
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				' EntryPoint is Nothing when the executing assembly has no entry point, so the
				' resulting exception is swallowed and no default is set.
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

	''' <summary>
	''' Returns the shared instance, creating a new one when none exists or the previous one was
	''' disposed, for example after the form was closed.
	''' </summary>
	Public Shared Property DefInstance() As frmControlSale
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				' Raised around the constructor call so that New registers this instance as the
				' default.
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmControlSale()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmControlSale)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region
	
    ''' <summary>
    ''' Must run after the grid exists, since it fills the value items of column CSTATE.
    ''' </summary>
    Private Sub InitList()
        ' Flat appeareance
        GUI.GTDBGrid.SetFlatStyle(List)

        ' Enum CControlSale.CashStateStatus
        Dim vlItem As C1.Win.C1TrueDBGrid.ValueItem
        ' Each item maps a stored string "1" to "4" to its localized text. RefreshList stores
        ' ControlState with CStr so the values match these strings.
        With List.Columns(CSTATE).ValueItems
            vlItem = New C1.Win.C1TrueDBGrid.ValueItem
            vlItem.Value = CStr(1)
            vlItem.DisplayValue = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgControlSaleState, 1)
            .Values.Add(vlItem)
            vlItem = New C1.Win.C1TrueDBGrid.ValueItem
            vlItem.Value = CStr(2)
            vlItem.DisplayValue = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgControlSaleState, 2)
            .Values.Add(vlItem)
            vlItem = New C1.Win.C1TrueDBGrid.ValueItem
            vlItem.Value = CStr(3)
            vlItem.DisplayValue = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgControlSaleState, 3)
            .Values.Add(vlItem)
            vlItem = New C1.Win.C1TrueDBGrid.ValueItem
            vlItem.Value = CStr(4)
            vlItem.DisplayValue = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgControlSaleState, 4)
            .Values.Add(vlItem)
            ' With Translate on, the grid shows DisplayValue in place of the stored code.
            .Translate = True
        End With
    End Sub

    ''' <summary>
    ''' Sets every visible text from emsgAdmin using the ELabel positions, so the texts follow the
    ''' enum order.
    ''' </summary>
    Private Sub loadMessage()
        ' Form Caption
        Text = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.Etitle)

        ' Label
        ' Close button
        cmdClose.Text = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELClose)
        ' Send Button
        cmdSend.Text = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELSend)
        ' Receive Button
        cmdReceive.Text = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELReceive)
        ' Print button
        cmdPrint.Text = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELPrint)
        ' Reset button
        cmdReset.Text = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELReset)
        ' Unlock button
        cmdUnlock.Text = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELUnlock)
        ' List button
        cmdList.Text = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELList)
        ' The update button and its tooltip use two consecutive ELabel members.
        cmdUpdateWithGSale.Text = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.cmdUpdateWithGSale)

        ToolTip1.SetToolTip(cmdUpdateWithGSale, GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.cmdUpdateWithGSaleTooltip))

        ' Selected All/Not accounted/Not transmitted/Not stopped check box
        chkSelAll.Text = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.ELChkSelAll)
        chkSelAcc.Text = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.ELChkSelAcc)
        chkSelTrans.Text = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.ELChkSelTrans)
        chkSelStop.Text = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.ELChkSelStop)

        ' List column captions
        List.Columns(CCASHDESK).Caption = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELColCashDesk)
        List.Columns(CCREATIONDATE).Caption = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELColCreationDate)
        List.Columns(CACCOUNTDATE).Caption = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELColAccountDate)
        List.Columns(CPOSITION).Caption = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELColPosition)
        List.Columns(CTURNOVER).Caption = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELColTurnOver)
        List.Columns(CSTATE).Caption = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELColState)
        List.Columns(CAJUSTED).Caption = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELColAjusted)
        List.Columns(CCOMMENT).Caption = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELColComment)
    End Sub
	
	''' <summary>
	''' Splits a reference of the form user-model-desk-position into CCashState. For example,
	''' "U1-M2-123-7": Pos 3 gives "U1" and leaves "M2-123-7", then "M2" leaves "123-7", then Pos 4
	''' gives desk "123" and position 7. It needs at least three hyphens and a numeric tail; the
	''' result is always True.
	''' </summary>
	Private Function DecodePosition(ByRef FileName As String, ByRef CCashState As GAdmin.GCCashState) As Boolean
		
		' Decode format = Code User-Model of cash desk-serial number of cash desk-PositionNumber
        Dim TmpStr As String
        Dim Pos As Integer
        Dim sts As Boolean
		
		sts = True
		TmpStr = FileName
		
		With CCashState
			
			' Trim the code user
			Pos = InStr(TmpStr, "-")
            .UserCode.Value = VB.Left(TmpStr, Pos - 1)
			' Drops the field just read and its hyphen, so the next InStr finds the following
			' separator.
			TmpStr = VB.Right(TmpStr, Len(TmpStr) - Pos)
			
			' Trim the model not used
			Pos = InStr(TmpStr, "-")
            .CashDeskModelCode.Value = VB.Left(TmpStr, Pos - 1)
			TmpStr = VB.Right(TmpStr, Len(TmpStr) - Pos)
			
			' Trim the serial number of cash desk
			Pos = InStr(TmpStr, "-")
            ' TmpStr is not cut here; the position is taken from what follows this last hyphen.
            .CashDeskCode.Value = VB.Left(TmpStr, Pos - 1)
			
			' Position number not used
            .PositionNumber = CInt(VB.Right(TmpStr, Len(TmpStr) - Pos))
			
		End With
		DecodePosition = sts
		
	End Function
	
	''' <summary>
	''' Rebuilds the list with the current filter boxes and shows the wait cursor meanwhile.
	''' </summary>
	Private Sub cmdList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdList.Click
		
		' Waiting Cursor
		Me.Cursor = Cursors.WaitCursor
		' List
		Call RefreshList()
		' Default Cursor
		Me.Cursor = Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Prints the control-sale report from the control-sale database through a temporary ODBC data
	''' source. The formulas carry the localized captions and currency layout, and the parameters
	''' carry the central flag, the states in tSelect and the company code.
	''' </summary>
	Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
		
        Dim TmpStr As String = ""

		Dim i As Short
		
		Dim ReportTitle As String
		Dim Report As GUI.GReportDoc = New GUI.GReportDoc
		
        Dim DSN As GBasic.GDsn
		Dim asRecReq As Boolean = False
		
		
		'Tout avoir lors de la création de l'odbc
		' True= Récupération maxi
		Call GGlobal.Config.ReadString("ControlSale", "Report", "", TmpStr, asRecReq)
		
		
		' The report file name is read from the ControlSale section, key Report, of the
		' configuration and joined to G7Path.
		Report.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & TmpStr
		
		' Report formula
        ReportTitle = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgControlSaleReport, EReport.ERTitle)
        Report.WindowTitle = ReportTitle
        Report.ReportTitle = ReportTitle
        ' Each text passes through VBtoCR before it goes inside the single quotes of a report
        ' formula.
        Report.Formulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgControlSaleReport, EReport.EREdit)) & " " & VB.Now & "'"
        Report.Formulas(1) = "FPFCopyRight='" & GBasicGBGlobal_definst.GB.VBtoCR(GGPLApplication_definst.GetCopyright()) & "'"
        Report.Formulas(2) = "CashDeskCode='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELColCashDesk)) & "'"
        Report.Formulas(3) = "CreationDate='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELColCreationDate)) & "'"
        Report.Formulas(4) = "AccountingDate='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELColAccountDate)) & "'"
        Report.Formulas(5) = "Position='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELColPosition)) & "'"
        Report.Formulas(6) = "TurnOver='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELColTurnOver)) & "'"
        Report.Formulas(7) = "State='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELColState)) & "'"
        ' The adjusted caption is blank unless central, matching the column Load hides on other
        ' desks.
        Report.Formulas(8) = "Ajusted='" & GBasicGBGlobal_definst.GB.VBtoCR(CStr(VB.IIf(GGlobal.UI.IsCentral, GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELColAjusted), ""))) & "'"
        ' Formulas 9 to 12 pair state codes 1 to 4 with the state texts InitList shows in the
        ' grid.
        Report.Formulas(9) = "NonStopped='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgControlSaleState, 1)) & "'"
        Report.Formulas(10) = "NonTransmitted='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgControlSaleState, 2)) & "'"
        Report.Formulas(11) = "NonAccounted='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgControlSaleState, 3)) & "'"
        Report.Formulas(12) = "StateOK='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgControlSaleState, 4)) & "'"

        Dim currencyCode As String

        currencyCode = GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR()

        ' With WithBlank set, the space goes on the side that faces the amount. For example, code
        ' "EUR" with symbol first gives "EUR ", and with symbol after gives " EUR".
        If GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
            If GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then
                currencyCode = currencyCode & " "
            Else
                currencyCode = " " & currencyCode
            End If
        End If

        Report.Formulas(13) = "FCodeAlpha='" & currencyCode & "'"

        Report.Formulas(14) = "FFormat='" & GBasicGBGlobal_definst.GB.VBtoCR(GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value) & "'"
        Report.Formulas(15) = "Yes='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgControlSaleReport, EReport.ERYes)) & "'"
        Report.Formulas(16) = "No='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgControlSaleReport, EReport.ERNo)) & "'"
        Report.Formulas(17) = "FGH1Company='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.UI.Company.Name.Value) & " (" & GGlobal.UI.Company.Code.Value & ")" & "'"
        Report.Formulas(18) = "FSymbolPlace='" & VB.IIf(GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"
        Report.Formulas(19) = "Comment='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ELColComment)) & "'"

        Report.ParameterFields(0) = "bCentral;" & VB.IIf(GGlobal.UI.IsCentral, 1, 0) & ";TRUE"

        ' PState1 to PState4 receive tSelect(0) to tSelect(3), so the report shows the states the
        ' list showed at its last refresh.
        For i = 1 To 4
            Report.ParameterFields(i) = "PState" & CStr(i) & ";" & tSelect(i - 1) & ";TRUE"
        Next

        Report.ParameterFields(5) = "PCompanyCode;" & GGlobal.UI.Company.Code.Value & ";TRUE"

        ' When MakeDSN returns Nothing, nothing is printed and no message is shown.
        DSN = MakeDSN(GAdminGAdminGlobal_definst.GADM.ControlSale.strPathControlSale)
		If Not DSN Is Nothing Then
            Report.Connect = "DSN=CONSALE;UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
            ' Action 1 starts the report before the data source is removed below.
            Report.Action = 1
            ' The CONSALE entry is deleted after printing, even when MakeDSN found an existing
            ' one.
            DSN.Delete(False)
        End If
		 	
	End Sub
	
    ''' <summary>
    ''' Returns the CONSALE data source: an existing one as found, otherwise a new Access one on the
    ''' given path. Returns Nothing when adding fails.
    ''' </summary>
    Private Function MakeDSN(ByVal path As String) As GBasic.GDsn

        Dim thisDsn As GBasic.GDsn = New GBasic.GDsn

        If thisDsn.Find("CONSALE") Then
            MakeDSN = thisDsn
        Else
            thisDsn.InitAccess("CONSALE", path)
            If thisDsn.AddNew(False) Then
                MakeDSN = thisDsn
            Else
                MakeDSN = Nothing
            End If
        End If
    End Function
	
	''' <summary>
	''' Order matters: captions and value items first, then the connection chain, where each step
	''' runs only if the previous succeeded. On any failure the error is shown and the form stays
	''' with an empty grid and all buttons as designed.
	''' </summary>
	Private Sub frmControlSale_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim sts As Boolean
		
        loadMessage()
        InitList()

		sts = GAdminGAdminGlobal_definst.GADM.ControlSale.ConnectGControlSale
		If sts Then
            sts = MyGGUISale.Init
		End If
		If sts Then
			' False asks for a plain initialisation; cmdReset passes True.
			sts = GAdminGAdminGlobal_definst.GADM.ControlSale.InitControlSale(GGlobal.UI.Company.Code, GGlobal.UI.CashDesk.Code, False)
		End If
		If Not sts Then
			Call GUI.GErrorMessage.Display(GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
            Exit Sub
        End If
        ' On central, Send is hidden; on other desks, Reset, Receive, the not accounted filter and
        ' the adjusted column are hidden.
        If GGlobal.UI.IsCentral Then
            cmdSend.Visible = False
        Else
            cmdReset.Visible = False
            cmdReceive.Visible = False
            chkSelAcc.Visible = False
            List.Splits(0).DisplayColumns(CAJUSTED).Visible = False
        End If

        ' Shown only on a desk of type CentralServer while IsSeasonCurrent is true.
        cmdUpdateWithGSale.Visible = GGlobal.UI.CashDesk.TypeCodeIs(GData.GDeclaration.ECashDeskType.CentralServer) AndAlso GBasicGBGlobal_definst.GB.IsSeasonCurrent
        ' Default filter: only state 1, as also restored by cmdReset.
        chkSelStop.Checked = True

        Call RefreshList()

    End Sub
	
    ''' <summary>
    ''' Releases both connections opened in Load.
    ''' </summary>
    Private Sub frmControlSale_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

        GAdminGAdminGlobal_definst.GADM.ControlSale.DisconnectGControlSale()
        MyGGUISale.Disconnect()
    End Sub

    ''' <summary>
    ''' A shift counts as missing when its database file, built by GetShiftName, is absent.
    ''' </summary>
    Private Function ShiftExisting(ByVal pathFileName As String) As Boolean
        ' Vérifie si la caisse existe dans la DB (pour Cash desk position)
        ShiftExisting = IO.File.Exists(pathFileName)
    End Function

    ''' <summary>
    ''' Returns False only when a control record exists for the reference and
    ''' VerifySCashStateFromSCashStateControl fails, with the error text in notConformableCause. An
    ''' absent file, an unreadable file (damaged set to True) or no control record all return True.
    ''' </summary>
    Private Function ShiftConformable(ByVal companyCode As String, ByVal internalRef As String, ByVal pathFileName As String, ByRef damaged As Boolean, ByRef notConformableCause As String) As Boolean
        ' Vérifie que la caisse est conforme à CControl
        Dim sts As Boolean
        Dim CashStateControl As GGGUISale.GSCashStateControl


        sts = True
        ' Reset on every call because RefreshList reuses one variable for all rows.
        damaged = False


        If ShiftExisting(pathFileName) Then
            If (GSaleGSLGlobal_definst.GSL.GetSCashStateFromFile(pathFileName)) Then
                CashStateControl = New GGGUISale.GSCashStateControl
                If GGGUISale.GSCashStateControl.FindSCashStateControlFromInternalRef(New GBasic.GBString(companyCode), New GBasic.GBString(internalRef), CashStateControl) Then
                    sts = CashStateControl.VerifySCashStateFromSCashStateControl

                    If Not sts Then
                        notConformableCause = GBasicGBGlobal_definst.GB.Error.message.Message
                    End If
                End If
            Else
                ' The file exists but GetSCashStateFromFile failed on it.
                damaged = True
            End If
        End If

        ShiftConformable = sts

    End Function

    ''' <summary>
    ''' Copies the current record into CCashState without moving; the caller advances with MoveNext.
    ''' </summary>
    Private Sub InitCCashState(ByRef CCashState As GAdmin.GCCashState, ByVal rs As DAO.Recordset)
        With CCashState
            .CompanyCode.SQLToVB(rs.Fields("CompanyCode").Value)
            .InternalRef.SQLToVB(rs.Fields("InternalRef").Value)
            .UserCode.SQLToVB(rs.Fields("UserCode").Value)
            .CashDeskCode.SQLToVB(rs.Fields("CashDeskCode").Value)
            .CashDeskModelCode.SQLToVB(rs.Fields("CashDeskModelCode").Value)
            .CreationDate = rs.Fields("CreationDate").Value
            .PositionNumber = rs.Fields("PositionNumber").Value
            .AccountingDate = rs.Fields("AccountingDate").Value
            .NumFirstTicket = rs.Fields("NumFirstTicket").Value
            .NumLastTicket = rs.Fields("NumLastTicket").Value
            .Status = rs.Fields("Status").Value
            .TurnOver = rs.Fields("TurnOver").Value
            .ControlState = rs.Fields("ControlState").Value
            .IsAjusted = rs.Fields("IsAjusted").Value

            .Comment = GBasic.GBString.ConvertFromSQL(rs.Fields("Comment").Value)
        End With
    End Sub

    ''' <summary>
    ''' Builds the shift file path from the row already written, so the accounting date, state and
    ''' position columns must be set first. For desk "123", position 7 (column "12307") and company
    ''' C: a Conformable row gives GPath\DB\C\C-123.mdb, which drops the last two characters. Any
    ''' other state gives GPath\DB\C\&lt;date folder&gt;\C-12307.mdb.
    ''' </summary>
    Private Sub GetShiftName(ByVal row As Integer, ByRef shiftPathFileName As String)
        Dim sDate As New GBasic.GBDate

        ' The date folder name comes from DateFormatStringRevDB, the same form
        ' IsShiftExistInClosedState uses for today's folder.
        sDate.Value = X.Value(row, CACCOUNTDATE)
        If X.Value(row, CSTATE) = GAdmin.GDeclaration.EControlCashStateStatus.Conformable Then
            shiftPathFileName = GBasicGBGlobal_definst.GB.GPath _
                            & "\DB\" _
                            & GGlobal.UI.Company.Code.Value _
                            & "\" _
                            & GGlobal.UI.Company.Code.Value _
                            & "-" & VB.Left(X.Value(row, CPOSITION), VB.Len(X.Value(row, CPOSITION)) - 2) _
                            & ".mdb"
        Else
            shiftPathFileName = GBasicGBGlobal_definst.GB.GPath _
                            & "\DB\" _
                            & GGlobal.UI.Company.Code.Value _
                            & "\" _
                            & sDate.DateFormatStringRevDB _
                            & "\" _
                            & GGlobal.UI.Company.Code.Value _
                            & "-" _
                            & X.Value(row, CPOSITION) _
                            & ".mdb"
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        ' Close sheet
        Close()

    End Sub
	
	''' <summary>
	''' Receive runs only after ShowAndSaveRemovableDiskDrive succeeds; the list is refreshed only
	''' when ReceiveControlSale succeeds.
	''' </summary>
	Private Sub cmdReceive_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReceive.Click
		Dim sts As Boolean
		
		sts = GUI.GGUI.ShowAndSaveRemovableDiskDrive
		If Not sts Then
			Exit Sub
		End If
		
		' Waiting Cursor
		Me.Cursor = Cursors.WaitCursor
        Call frmAdmin.DefInstance.MyStatusBar.State(1, GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.ELReceivingControlSale))
        sts = GAdminGAdminGlobal_definst.GADM.ControlSale.ReceiveControlSale(GGlobal.UI.Company.Code)
		If sts Then
			Call RefreshList()
		End If
		
		' Reset Cursor
		Me.Cursor = Cursors.Default
		' Cursor and status bar are restored before the result box is shown.
		Call frmAdmin.DefInstance.MyStatusBar.State(1, "")
		
		If Not sts Then
			Call GUI.GErrorMessage.Display(GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
		Else
            MsgBox(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.ELReceiveControlSaleOK), MsgBoxStyle.OkOnly, GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.Etitle))
		End If
		
	End Sub
	
	''' <summary>
	''' Re-initialises the control sale with True after confirmation. On success it restores the
	''' default filters and refreshes the list.
	''' </summary>
	Private Sub cmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click
		Dim sts As Boolean
		
		If MsgBox(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.ELConfirmResetControlSale), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.Etitle)) <> MsgBoxResult.Ok Then
			Exit Sub
		End If
		
		' Waiting Cursor
		Me.Cursor = Cursors.WaitCursor
        Call frmAdmin.DefInstance.MyStatusBar.State(1, GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.ELResettingControlSale))
        sts = GAdminGAdminGlobal_definst.GADM.ControlSale.InitControlSale(GGlobal.UI.Company.Code, GGlobal.UI.CashDesk.Code, True)

		If sts Then
			chkSelStop.CheckState = System.Windows.Forms.CheckState.Checked
			chkSelTrans.CheckState = System.Windows.Forms.CheckState.Unchecked
            ' chkSelAcc is only visible on central, so it is left alone elsewhere.
            If GGlobal.UI.IsCentral Then
                chkSelAcc.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
            chkSelAll.CheckState = System.Windows.Forms.CheckState.Unchecked
            Call RefreshList()
        End If

        ' Reset Cursor
        Me.Cursor = Cursors.Default
        Call frmAdmin.DefInstance.MyStatusBar.State(1, "")

        If Not sts Then
            Call GUI.GErrorMessage.Display(GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
        Else
            MsgBox(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.ELResetControlSaleOK), MsgBoxStyle.OkOnly, GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.Etitle))
        End If

    End Sub
	
	''' <summary>
	''' The control-sale connection is dropped around SendControlSale and opened again whatever the
	''' result.
	''' </summary>
	Private Sub cmdSend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSend.Click
		Dim sts As Boolean
		
		sts = GUI.GGUI.ShowAndSaveRemovableDiskDrive
		If Not sts Then
			Exit Sub
		End If
		
		' Waiting Cursor
		Me.Cursor = Cursors.WaitCursor
        Call frmAdmin.DefInstance.MyStatusBar.State(1, GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.ELSendingControlSale))

        ' Disconnect
        GAdminGAdminGlobal_definst.GADM.ControlSale.DisconnectGControlSale()

        sts = GAdminGAdminGlobal_definst.GADM.ControlSale.SendControlSale(GGlobal.UI.Company.Code, GGlobal.UI.CashDesk.Code)
		
		' Reset Cursor
		Me.Cursor = Cursors.Default
		Call frmAdmin.DefInstance.MyStatusBar.State(1, "")
		
		If Not sts Then
			Call GUI.GErrorMessage.Display(GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
		Else
            MsgBox(GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.ELSendControlSaleOK), MsgBoxStyle.Information, GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.Etitle))
        End If

        'ReConnect
        If Not GAdminGAdminGlobal_definst.GADM.ControlSale.ConnectGControlSale Then
            ' If reconnecting fails, the form closes, which runs the Closed handler.
            Call GUI.GErrorMessage.Display(GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Unlocks the selected shift after a password check and confirmation. A readable, not
    ''' conformable shift file is either deleted, when a copy with the same reference already sits
    ''' in today's folder, or stopped and marked OnAccount. Then the control record is marked
    ''' OnAccount and the control sale for that row's company and desk is re-initialised.
    ''' </summary>
    Private Sub cmdUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUnlock.Click

        Dim MsgTitle As String
        Dim MsgText As String

        Dim sts As Boolean
        Dim row As Integer
        Dim CashStateControl As GGGUISale.GSCashStateControl

        If GGlobal.UI.AskPasswordOK Then

            MsgTitle = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.ELUnlocking)
            MsgText = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.ELConfirmUnlocking)

            If Not GUI.GMessageBox.Question(MsgText, MsgTitle, MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then Exit Sub

            ' Waiting Cursor
            Me.Cursor = Cursors.WaitCursor

            ' Stays False unless one of the updates below succeeds; only then is the success
            ' message shown.
            sts = False

            ' The row is the grid bookmark, used as an index into X.Value.
            row = List.Bookmark

            If Not X.Value(row, CMISSING) Then
                Dim filename As String

                filename = String.Empty

                Call GetShiftName(row, filename)

                ' Only a not conformable row whose file can be read is handled here. A damaged row
                ' never gets here, because Unlock is disabled for it.
                If X.Value(row, CNOTCONFORMABLE) Then
                    If GSaleGSLGlobal_definst.GSL.GetSCashStateFromFile(filename) Then
                        If IsShiftExistInClosedState(filename) Then
                            ' The state loaded from this file is disconnected before Kill deletes
                            ' the file.
                            GSaleGSLGlobal_definst.GSL.DisconnectSCashState()
                            Kill(filename)
                        Else
                            ' With an empty signature the stop falls back to the badge code.
                            GSaleGSLGlobal_definst.GSL.SCashState.Signature = String.Empty ' Empty Signature (badge code will be used)

                            sts = GSaleGSLGlobal_definst.GSL.StopCashDesk(GSaleGSLGlobal_definst.GSL.SCashState.CreationDate, False)
                            ' The status is set even if the stop failed, but it is saved only when
                            ' the stop succeeded.
                            GSaleGSLGlobal_definst.GSL.SCashState.Status = GSale.GDeclaration.ECashStateStatus.OnAccount
                            If sts Then
                                sts = GSaleGSLGlobal_definst.GSL.SCashState.Update(True, False)
                            End If
                            If Not sts Then
                                GUI.GErrorMessage.Display(GSaleGSLGlobal_definst.GSL.Error, True, "", "", Nothing)
                                ' On failure the cursor is restored here because the routine
                                ' leaves before the common reset below.
                                Me.Cursor = Cursors.Default
                                Exit Sub
                            End If
                        End If


                    End If

                End If


            End If

            CashStateControl = New GGGUISale.GSCashStateControl


            'UPGRADE_WARNING: Couldn't resolve default property of object X.Value(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

            If GGGUISale.GSCashStateControl.FindSCashStateControlFromInternalRef(New GBasic.GBString(X.Value(row, CCOMPANY)), New GBasic.GBString(X.Value(row, CINTERNALREF)), CashStateControl) Then

                ' Runs for missing rows too, so a shift without a file is still marked OnAccount
                ' in its control record.
                CashStateControl.Status = GSale.GDeclaration.ECashStateStatus.OnAccount

                sts = CashStateControl.UpdateStatus(True)

                If sts Then

                    ' Uses the row's own company and desk, not those of the current desk.
                    sts = GAdminGAdminGlobal_definst.GADM.ControlSale.InitControlSale(New GBasic.GBString(X.Value(row, CCOMPANY)), New GBasic.GBString(X.Value(row, CCASHDESK)), False)

                End If

            End If

            If sts Then
                MsgText = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.EmsgUnlockingSuccess)
                GUI.GMessageBox.Information(MsgText, MsgTitle)
            End If


            ' Refreshed whether or not the unlock succeeded, so the flags and the button reflect
            ' the new state.
            Call RefreshList()

            Me.Cursor = Cursors.Default


        End If

    End Sub

    ''' <summary>
    ''' Reads the single InternalRef from the given shift file. Then it searches today's folder for
    ''' another *-*.mdb file holding exactly one SCashState row with that ref. Returns False when the
    ''' given file cannot be opened or today's folder does not exist.
    ''' </summary>
    Private Function IsShiftExistInClosedState(ByVal pathFileName As String) As Boolean

        Dim rs As DAO.Recordset = Nothing
        Dim reccnt As Integer
        Dim MDB As GBasic.GMDBDAO = New GBasic.GMDBDAO
        Dim sts As Boolean


        ' The given file is opened only to read its reference, and it is closed before the folder
        ' scan.
        sts = MDB.Init(pathFileName, False)

        If Not sts Then

            Return False

        End If

        Dim strQuery As String
        Dim internalRefClosed As GBasic.GBString = New GBasic.GBString

        strQuery = "SELECT InternalRef FROM SCashState"
        If MDB.ExecuteQueryWithResult(strQuery, rs, reccnt) Then
            ' The reference is taken only when the file holds exactly one SCashState row.
            If reccnt = 1 Then
                internalRefClosed.SQLToVB(rs.Fields("InternalRef"))
            End If
            rs.Close()
        End If
        MDB.Dispose()

        Dim sDate As New GBasic.GBDate
        sDate.Value = Date.Today

        ' Today's folder, named the same way as the dated folder in GetShiftName.
        If System.IO.Directory.Exists(GBasicGBGlobal_definst.GB.GPath & "\DB\" & GGlobal.UI.Company.Code.Value & "\" & sDate.DateFormatStringRevDB()) Then

            Dim filename As String = String.Empty

            For Each filename In System.IO.Directory.GetFiles(GBasicGBGlobal_definst.GB.GPath & "\DB\" & GGlobal.UI.Company.Code.Value & "\" & sDate.DateFormatStringRevDB(), "*-*.mdb")
                ' The given file itself is not another copy. Mono gives the files with "/" before
                ' their name, so both paths are compared with one separator.
                If String.Compare(filename.Replace("/", "\"), pathFileName.Replace("/", "\"), True) = 0 Then Continue For

                ' Using closes each opened file, also when Return True leaves from inside the
                ' block.
                Using MDB2 As GBasic.GMDBDAO = New GBasic.GMDBDAO
                    Dim sts2 As Boolean

                    sts2 = MDB2.Init(filename, False)
                    If sts2 Then
                        strQuery = "SELECT InternalRef FROM SCashState" & " WHERE InternalRef" & internalRefClosed.VBtoSQLEgal
                        sts2 = MDB2.ExecuteQueryWithResult(strQuery, rs, reccnt)
                        If sts2 Then
                            ' Found when exactly one row in another file has the same reference;
                            ' zero or several rows go on to the next file.
                            If reccnt = 1 Then
                                Return True
                            End If
                        End If
                    End If

                End Using

            Next filename
        End If
        Return False

    End Function


    '----------------------------------------
    '  Event List
    '----------------------------------------
    '----------------------------------------
    ' Red: Has received its missing
    '----------------------------------------
    Private Sub List_FetchRowStyle(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles List.FetchRowStyle
        'Do the row coloring
        If X.NumberOfRows = 0 OrElse IsDBNull(X.Value(e.Row, CSTATUS)) Then Exit Sub

        ' Colours the whole row red when UpdateColor is true.
        If UpdateColor(e.Row) Then
            e.CellStyle.ForeColor = Color.Red
        End If

    End Sub


    Private Sub List_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles List.RowColChange

        ' Nothing to read in an empty list; RefreshList clears the Unlock button itself in that
        ' case.
        If X.NumberOfRows = 0 Then Exit Sub

        UpdateUnlockButton(List.Bookmark)

    End Sub

    Private Sub UpdateUnlockButton(ByVal row As Integer)

        ' Enabled when the OnAccount bit of the status is clear, the row is not damaged, and it is
        ' missing or not conformable. For example, a missing row without that bit is enabled,
        ' while a damaged one stays disabled but still shows red.
        cmdUnlock.Enabled = Not (X.Value(row, CSTATUS) And GSale.GDeclaration.ECashStateStatus.OnAccount) = GSale.GDeclaration.ECashStateStatus.OnAccount AndAlso Not X.Value(row, CDAMAGED) AndAlso (X.Value(row, CMISSING) OrElse X.Value(row, CNOTCONFORMABLE))

        ' Keeps the highlighted row red or black like its FetchRowStyle colour.
        If UpdateColor(row) Then
            List.HighLightRowStyle.ForeColor = Color.Red
        Else
            List.HighLightRowStyle.ForeColor = Color.Black
        End If

    End Sub

    ''' <summary>
    ''' True when the OnAccount bit of the status is clear and the row is missing, not conformable
    ''' or damaged. Not applies to the comparison, so the test reads as bit not set.
    ''' </summary>
    Private Function UpdateColor(ByVal row As Integer) As Boolean

        UpdateColor = Not (X.Value(row, CSTATUS) And GSale.GDeclaration.ECashStateStatus.OnAccount) = GSale.GDeclaration.ECashStateStatus.OnAccount AndAlso ((X.Value(row, CMISSING) OrElse X.Value(row, CNOTCONFORMABLE)) OrElse X.Value(row, CDAMAGED))

    End Function


    ''' <summary>
    ''' Runs UpdateWithSharedDb for the current company and desk, refreshes on success, then reports
    ''' the result after restoring the cursor.
    ''' </summary>
    Private Sub cmdUpdateWithGSale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateWithGSale.Click

        Dim result As Boolean

        ' Waiting Cursor
        Me.Cursor = Cursors.WaitCursor
        Call frmAdmin.DefInstance.MyStatusBar.State(1, GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.cmdUpdateWithGSaleTooltip))

        result = GAdminGAdminGlobal_definst.GADM.ControlSale.UpdateWithSharedDb(GGlobal.UI.Company.Code, GGlobal.UI.CashDesk.Code)

        If result Then

            Call RefreshList()

        End If

        Me.Cursor = Cursors.Default
        Call frmAdmin.DefInstance.MyStatusBar.State(1, "")

        If result Then
            MsgBox(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.Update_Success), MsgBoxStyle.OkOnly, GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, frmControlSale.ELabel.Etitle))
        Else
            GUI.GErrorMessage.Display(GAdminGAdminGlobal_definst.GADM.Error, True, "", "", Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Fills the grid with the company's shifts (CCashState rows of the control-sale database) in
    ''' the states ticked in the filters, each with its missing, not conformable and damaged flags
    ''' and a comment that says why. The ticked states also go to the report through tSelect.
    ''' </summary>
    Private Sub RefreshList()
        Dim MDB As New GBasic.GMDBDAO
        Dim rs As DAO.Recordset = Nothing
        Dim count As Integer
        Dim row As Integer
        Dim CCashState As GAdmin.GCCashState
        Dim shiftPathFileName As String = ""
        Dim damaged As Boolean
        Dim cause As String
        Dim comment As String
        ' 0 selects nothing, so an unticked state is left out of the list and the report.
        tSelect(0) = IIf(chkSelStop.Checked Or chkSelAll.Checked, 1, 0)
        tSelect(1) = IIf(chkSelTrans.Checked Or chkSelAll.Checked, 2, 0)
        tSelect(2) = IIf((chkSelAcc.Checked And GGlobal.UI.IsCentral) Or chkSelAll.Checked, 3, 0)
        tSelect(3) = IIf(chkSelAll.Checked, 4, 0)
        ' Empties X first, so a failed open or query leaves an empty list.
        X.Redim(0, -1, 0, CCOMPANY)
        If MDB.Init(GAdminGAdminGlobal_definst.GADM.ControlSale.strPathControlSale, False) Then
            ' Parameters p0 to p4 bind the company code and the four tSelect values; the order
            ' groups rows by desk, then date, then position.
            rs = MDB.Read("SELECT * FROM CCashState WHERE CompanyCode=@p0 AND ControlState IN (@p1,@p2,@p3,@p4) ORDER BY CashDeskCode, AccountingDate, PositionNumber", _
                    GGlobal.UI.Company.Code.Value, tSelect(0), tSelect(1), tSelect(2), tSelect(3))
            If rs IsNot Nothing Then
                count = rs.RecordCount
                ' Resized to the record count, with CCOMPANY as the last column.
                X.Redim(0, count - 1, 0, CCOMPANY)
                For row = 0 To count - 1
                    CCashState = New GAdmin.GCCashState
                    InitCCashState(CCashState, rs)
                    ' A row known only by its reference takes user, model, desk and position from it.
                    If CCashState.CashDeskCode.Value = "" Then DecodePosition(CCashState.InternalRef.Value, CCashState)
                    X.Value(row, CCASHDESK) = CCashState.CashDeskCode.Value
                    X.Value(row, CCREATIONDATE) = CCashState.CreationDate
                    X.Value(row, CACCOUNTDATE) = CCashState.AccountingDate
                    ' Desk code plus a two-digit position, for example desk "123" and position 7
                    ' give "12307". GetShiftName depends on this layout.
                    X.Value(row, CPOSITION) = CCashState.CashDeskCode.Value & Format(CCashState.PositionNumber, "00")
                    X.Value(row, CTURNOVER) = CCashState.TurnOver
                    ' Stored as a string to match the InitList value items.
                    X.Value(row, CSTATE) = CStr(CCashState.ControlState)
                    X.Value(row, CAJUSTED) = CCashState.IsAjusted
                    X.Value(row, CINTERNALREF) = CCashState.InternalRef.Value
                    X.Value(row, CSTATUS) = CCashState.Status
                    X.Value(row, CCOMPANY) = CCashState.CompanyCode.Value
                    ' Called only after the date, state and position columns are set for this row.
                    Call GetShiftName(row, shiftPathFileName)
                    cause = ""
                    X.Value(row, CMISSING) = Not ShiftExisting(shiftPathFileName)
                    ' cause is filled only when verification fails; damaged is set on every call.
                    X.Value(row, CNOTCONFORMABLE) = Not ShiftConformable(CCashState.CompanyCode.Value, CCashState.InternalRef.Value, shiftPathFileName, damaged, cause)
                    X.Value(row, CDAMAGED) = damaged
                    comment = CCashState.Comment
                    ' Prefixes nest: missing first, then not conformable with its cause, then
                    ' damaged outermost. For example, a not conformable row with cause "C" and
                    ' stored comment "S" gives the not conformable text, then "C S".
                    If X.Value(row, CMISSING) Then comment = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ECommentMissing) & " " & comment
                    If X.Value(row, CNOTCONFORMABLE) Then comment = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ECommentNotConformable) & " " & cause & " " & comment
                    If damaged Then comment = GGlobal.MMessage.FindMessage(GGlobal.ELanguageMessage.emsgAdmin, ELabel.ECommentDamaged) & " " & comment
                    ' Trim removes the trailing space left when the stored comment is empty.
                    X.Value(row, CCOMMENT) = Trim(comment)
                    rs.MoveNext()
                Next
                rs.Close()
            End If
            MDB.Dispose()
        End If
        ' Disconnected once after all rows, since ShiftConformable loads a sale cash state per
        ' checked file.
        GSaleGSLGlobal_definst.GSL.DisconnectSCashState()
        X.BindToGrid(List)
        List.Refresh()
        ' RowColChange skips an empty list, so the button is cleared here.
        If X.NumberOfRows = 0 Then
            cmdUnlock.Enabled = False
        Else
            ' Sets the button and highlight colour for the row selected after rebinding.
            UpdateUnlockButton(List.Bookmark)
        End If
    End Sub

End Class
