' A login dialog that asks for a company, a user code and a password, and tries to connect through
' GGlobal.Connect. On load it sets the title and icon, sets the captions from message keys, and
' fills the company combo from the Company table. When there is only one company, the combo is
' preset to that company and locked, and focus starts on the user code. mContinue records whether
' the connection succeeded. The Closed handler turns it into DialogResult OK or Cancel and closes
' the combo's connection.
Option Strict Off
Option Explicit On

Imports GUI.GMessageBox
Imports System.Windows.Forms
Friend Class frmConnect
    Inherits System.Windows.Forms.Form


    '-----------------------
    'Class Name :
    'frmConnect
    'Functional description :
    'Ask User Code + Password + Company code and connect the user
    '-----------------------

    'LABEL CONSTANT
    Private Enum ELabel
        ''' <summary>
        ''' Each value is a message key that FindMessage looks up under eResearch to get a caption
        ''' or the connection error text.
        ''' </summary>
        ELOK = 1
        ELCancel = 2
        ELlblPassword = 3
        ELlblUserCode = 4
        ELfraUser = 5
        ElblCompany = 6
        EerrorConnect = 7
    End Enum


    ''' <summary>
    ''' Load resets this to False and only a successful OK sets it to True, so Cancel or closing the
    ''' window gives DialogResult.Cancel.
    ''' </summary>
    Private mContinue As Boolean

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub


    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' If the connection fails, the form stays open with mContinue False so the user can
        ' correct the entries and try again.
        mContinue = GGlobal.Connect(GcmbCompany.Text, mskUserCode.Text, mskPassword.Text)
        If mContinue Then
            Me.Cursor = Cursors.WaitCursor
            Me.Close()
        Else
            GUI.GMessageBox.Exclamation(GGlobal.MMessage.FindMessage(GUIAdmin.EMessagingErrors.eResearch, ELabel.EerrorConnect), GGPLApplication_definst.GetApplicationTitle(GPLApplication.ApplicationEnum.ApplicationASALEE))
        End If

    End Sub


    Private Sub frmConnect_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error Resume Next
        ' Any error raised by Focus is ignored because of the On Error Resume Next above.
        If GDataGDGlobal_definst.GD.NumberOfCompany = 1 Then
            mskUserCode.Focus()
        Else
            GcmbCompany.Focus()
        End If

    End Sub


    Private Sub frmConnect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        '*** Load the form (Title + Icon + Message + list in the Company Combo)***

        mContinue = False
        Me.Text = GGPLApplication_definst.GetApplicationTitle(GPLApplication.ApplicationEnum.ApplicationASALEE)
        Me.Icon = GGPLApplication_definst.GetApplicationIcon(GPLApplication.ApplicationEnum.ApplicationASALEE)
        LoadMessage()
        loadGcmbCompany()
    End Sub


    Private Sub frmConnect_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        If mContinue Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If

        ' Errors while closing the combo's connection are ignored so the dialog still closes, and
        ' On Error GoTo 0 then restores normal error handling.
        On Error Resume Next
        GcmbCompany.GConnectClose()
        On Error GoTo 0
    End Sub


    Private Sub LoadMessage()
        '*** Load the label content using messaging  ***

        cmdOK.Text = GGlobal.MMessage.FindMessage(GUIAdmin.EMessagingErrors.eResearch, ELabel.ELOK)
        cmdCancel.Text = GGlobal.MMessage.FindMessage(GUIAdmin.EMessagingErrors.eResearch, ELabel.ELCancel)

        fraUser.Text = GGlobal.MMessage.FindMessage(GUIAdmin.EMessagingErrors.eResearch, ELabel.ELfraUser)
        lblUserCode.Text = GGlobal.MMessage.FindMessage(GUIAdmin.EMessagingErrors.eResearch, ELabel.ELlblUserCode)
        lblPassword.Text = GGlobal.MMessage.FindMessage(GUIAdmin.EMessagingErrors.eResearch, ELabel.ELlblPassword)
        lblCompany.Text = GGlobal.MMessage.FindMessage(GUIAdmin.EMessagingErrors.eResearch, ELabel.ElblCompany)

    End Sub


    Private Sub loadGcmbCompany()
        '*** Load the company combo ***

        Dim U_SQL As String

        ' CCode is the trimmed code that is bound as the selected value. CodeLabel is the
        ' displayed text, which is the code and the name joined by a space.
        U_SQL = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Name As CodeLabel"
        U_SQL = U_SQL & " FROM Company "
        U_SQL = U_SQL & " ORDER BY Code,Name"

        GcmbCompany.DSN = GDataGDGlobal_definst.GD.DSN
        GcmbCompany.SQL = U_SQL
        GcmbCompany.BoundColumn = "CCode"
        GcmbCompany.ListField = "CodeLabel"

        ' With a single company the combo is preset to its code and disabled, which matches the
        ' focus choice made in Activated.
        If GDataGDGlobal_definst.GD.NumberOfCompany = 1 Then
            GcmbCompany.BoundText = GDataGDGlobal_definst.GD.CompanyCode.Value
            GcmbCompany.GEnabled = False
        End If
    End Sub
End Class
