' A modal picker that lets the user choose a message from a list stored in the "MsgAutomat"
' section of GGlobal.Config, and add or remove entries along the way. On load the captions are
' translated, then LoadList fills the list box from that section. Each delete, and each non-blank
' add, rewrites the whole section through SaveList. ShowIt opens the dialog and returns the
' selected text only when OK was clicked, directly or by double-click; bOK and strMessage carry
' that result from the handlers back to ShowIt.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility

Friend Class frmChangeStateAutomat
	Inherits System.Windows.Forms.Form
	
	Private Enum ELabel
		Etitle = 0
		ENewMessage
		
	End Enum
	
	
	Private Const SECT_MSG As String = "MsgAutomat"
	
	
	Private bOK As Boolean
	Private strMessage As String
	
	Private Sub LoadList()
		
		
		
		Dim i As Short
		Dim idx As Short
		Dim strKeys() As String
		Dim strArray() As String
		
		' ReadSection supplies the entry count in i; if it fails, i is forced to 0 so the loop
		' adds nothing and the list stays empty.
		If GGlobal.Config.ReadSection(SECT_MSG, i, strKeys, strArray) = False Then
			i = 0
		End If
		List1.Items.Clear()
		For idx = 0 To i - 1
			List1.Items.Add(strArray(idx))
		Next 
		' Selects the first entry, if any, so OK and Delete start enabled.
		UpdateContext()
	End Sub
	Sub SaveList()
		
		
		
		Dim idx As Short
		Dim strKeys() As String
		Dim strArray() As String
		Dim i As Short
		
		i = List1.Items.Count
		' With an empty list the bound is -1, which gives zero-length arrays, so a count of 0 is
		' written.
		ReDim strKeys(i - 1)
		ReDim strArray(i - 1)
		For idx = 0 To i - 1
			' Keys are rebuilt from list positions, so deleting the middle of three entries leaves
			' Msg0 and Msg1, and later entries move down one key.
			strKeys(idx) = "Msg" & idx
			strArray(idx) = VB6.GetItemString(List1, idx)
		Next 
		GGlobal.Config.WriteSection(SECT_MSG, i, strKeys, strArray)
	End Sub
	
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        bOK = False
        Me.Close()
    End Sub
	
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        ' Delete is only enabled while SelectedIndex is at least 0, as set by UpdateContext.
        List1.Items.RemoveAt(List1.SelectedIndex)
        SaveList()
        UpdateContext()
    End Sub
	
    Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
		
		
		
		Dim strNewMsg As String
		
        strNewMsg = InputBox("", GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADChangeStateAutomat, MsgType.LBL))
		
		strNewMsg = Trim(strNewMsg)
		
        ' A cancelled or blank InputBox gives an empty string after Trim, so nothing is added or
        ' saved.
        If strNewMsg = "" Then
            Exit Sub
        End If
        List1.Items.Add((strNewMsg))
        SaveList()
        UpdateContext()
    End Sub
	
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        bOK = True
        ' The text is captured before closing because ShowIt reads strMessage after ShowDialog
        ' returns.
        strMessage = VB6.GetItemString(List1, List1.SelectedIndex)
        Me.Close()
    End Sub
	
	Sub loadMessage()
		
		
		Me.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADChangeStateAutomat, MsgType.TTL)
		
		cmdCancel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.GMessageButtonCloseCancel)
		cmdOK.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.GMessageButtonValidate)
		cmdNew.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.GMessageButtonCreate)
		cmdDelete.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.GMessageButtonEraze)
		
	End Sub
	
    Private Sub frmChangeStateAutomat_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        loadMessage()
        LoadList()
    End Sub
	
	Private Sub UpdateContext()
		' After a delete the selection can be -1; this moves it to item 0 while any items remain.
		If List1.SelectedIndex < 0 And List1.Items.Count >= 1 Then
			List1.SelectedIndex = 0
		End If
		cmdDelete.Enabled = (List1.SelectedIndex >= 0)
		cmdOK.Enabled = (List1.SelectedIndex >= 0)
	End Sub
	
	Function ShowIt() As String
		
		' Reset first so that closing by any path other than OK makes ShowIt return an empty
		' string.
		bOK = False
		ShowDialog()
		If bOK = True Then
			ShowIt = strMessage
		Else
			ShowIt = ""
		End If
		
	End Function
	
    Private Sub List1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.SelectedIndexChanged
        UpdateContext()
    End Sub
	
    Private Sub List1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.DoubleClick
        If cmdOK.Enabled Then
            ' Reuses the OK path only when a selection exists.
            cmdOK_Click(cmdOK, New System.EventArgs())
        End If
    End Sub
	
	
#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As frmChangeStateAutomat
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As frmChangeStateAutomat
        Get
            ' A default instance is created again when none exists or the previous one was
            ' disposed.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmChangeStateAutomat()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmChangeStateAutomat)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' The new form becomes the default instance when the DefInstance getter is creating it, or
        ' when this form's type declares the assembly entry point.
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

#End Region
End Class
