' Dialog that unlocks the cash state of the session's company for one date. Load fills the
' captions from the unlock-sale message domain and prefills today's date. OK validates the typed
' date and calls the admin layer's unlock. It then reports either success or the admin layer's
' error, with the work bracketed by start and end log sections.
Option Strict Off
Option Explicit On

Friend Class frmUnLockSale
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' The values are message numbers in the unlock sale's domain; renumbering them shows
	''' different text.
	''' </summary>
	Private Enum eLabel
		ETitle = 0
		EcmdCancel = 1
		EmsgUnLockSaleTitle = 2
		EmsgUnLockSale = 3
		EcmdOK = 4
		ELBLDate = 5
	End Enum
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub

    ''' <summary>
    ''' Only the caption, date label and two buttons are loaded here; the success texts are fetched
    ''' when the unlock succeeds.
    ''' </summary>
    Private Sub loadMessage()
        Me.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADUnLockSale, eLabel.ETitle)
        lblDate.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADUnLockSale, eLabel.ELBLDate)
        cmdOK.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADUnLockSale, eLabel.EcmdOK)
        cmdCancel.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADUnLockSale, eLabel.EcmdCancel)
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim MyReturn As Boolean
        Dim buf As String
        Dim Title As String
        Dim MyDate As GBasic.GBDate
        MyDate = New GBasic.GBDate
        ' CDate parses with the current culture; a blank or invalid date marks the date's label and
        ' nothing is logged or unlocked.
        If Not UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(IsDate(mskDate.Text), lblDate) Then
            mskDate.Focus()
            Exit Sub
        End If
        MyDate.Value = CDate(mskDate.Text)
        GAdmin.LogFile.LogSection(Me.Text & ": Start")
        ' The form stays open after either outcome, so another date can be unlocked without
        ' reopening it.
        MyReturn = UpgradeSupport.GAdminGAdminGlobal_definst.GADM.UnLockCashState(GGlobal.UI.Company.Code, MyDate)
        If MyReturn Then
            buf = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADUnLockSale, eLabel.EmsgUnLockSale)
            Title = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADUnLockSale, eLabel.EmsgUnLockSaleTitle)
            MsgBox(buf, MsgBoxStyle.Information, Title)
        Else
            GUI.GErrorMessage.Display(UpgradeSupport.GAdminGAdminGlobal_definst.GADM.Error, True)
        End If
        GAdmin.LogFile.LogSection(Me.Text & ": End")
    End Sub

    Private Sub frmUnLockSale_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim CurrentDate As GBasic.GBDate
        CurrentDate = New GBasic.GBDate
        loadMessage()
        CurrentDate.Value = Now()
        ' Prefilled with today, so OK can be pressed without typing a date.
        mskDate.Text = CurrentDate.DateFormatString
    End Sub
End Class
