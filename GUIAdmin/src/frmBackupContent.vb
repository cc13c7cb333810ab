''' <summary>
''' Shows a checklist of backup content flags and returns the user's choice as a combined flag
''' value. The caller sets visibleContent and checkedContent before the form loads. On load, the
''' form translates its texts and replaces both groups, then lists each enum value whose bits are
''' all visible, pre-checked from checkedContent and placed in the season or multi-season group. OK
''' rebuilds checkedContent from the checked items, while Cancel closes without changing it.
''' </summary>
Public Class frmBackupContent
    'General settings ================================================================
    Public checkedContent As GAdmin.GDeclaration.EBackupContent
    ''' <summary>
    ''' Flag mask limiting which values are listed; it is read only in LoadContent, so it must be
    ''' set before the form loads.
    ''' </summary>
    Public visibleContent As GAdmin.GDeclaration.EBackupContent

    'Contant Label
    '============================================================================
    Private Enum ELabel
        ETitle
        EGroupSeasonData
        EGroupMultiSeasonData
    End Enum

    'Contant ==================================================================
    Private _seasonGroup As New ListViewGroup("Season data")
    Private _globalGroup As New ListViewGroup("Multi season data")

    '==================================================================================
    ' Event happens at load of the form
    '
    Private Sub frmBackupContent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Load Messages
        '==============
        LoadMessage()

        'Show content
        '=============
        LoadContent()

        'Set minimum size to current size
        '=================================
        Minimumsize = Size
    End Sub

    '=============================================================================
    ' Get translations for messages
    '
    Private Sub LoadMessage()
        'Labels --------------------------------------------------------------------------------
        Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADfrmBackupContent, ELabel.ETitle)

        With GUIGUIGlobal_definst.GU.Translator
            cmdOK.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECDOK)
            cmdCancel.Text = .GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECDCancel)
        End With

        'group
        '-------
        _seasonGroup = New ListViewGroup(GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADfrmBackupContent, ELabel.EGroupSeasonData))
        ' The groups are recreated with translated headers here, so LoadMessage must run before
        ' LoadContent adds them to the list.
        _globalGroup = New ListViewGroup(GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADfrmBackupContent, ELabel.EGroupMultiSeasonData))

    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Starting from ENothing drops unchecked items; for example, checked items tagged with
        ' flags 1 and 4 give 5.
        checkedContent = GAdmin.GDeclaration.EBackupContent.ENothing
        For Each lvi As ListViewItem In lstContent.CheckedItems
            checkedContent = checkedContent Or CType(lvi.Tag, GAdmin.GDeclaration.EBackupContent)
        Next
    End Sub

    '=================================================================================
    ' For each item of EBackupContain, add a line if the content is activ
    '
    Private Sub LoadContent()
        lstContent.CheckBoxes = True
        lstContent.ShowGroups = True
        lstContent.View = View.Details

        'Add one column
        lstContent.Columns.Add("")
        ' The single unnamed column is made 20 pixels narrower than the list control.
        lstContent.Columns(0).Width = lstContent.Width - 20

        'Add group
        '==========
        lstContent.Groups.Add(_seasonGroup)
        lstContent.Groups.Add(_globalGroup)

        ' GetValues also returns ENothing and any combined members, which the test below filters.
        For Each content As GAdmin.GDeclaration.EBackupContent In [Enum].GetValues(GetType(GAdmin.GDeclaration.EBackupContent))
            ' A combined value is listed only if all of its bits are visible; ENothing has none.
            If content <> GAdmin.GDeclaration.EBackupContent.ENothing And (visibleContent And content) = content Then
                AddContent(content)
            End If
        Next
    End Sub

    Private Sub AddContent(ByVal content As GAdmin.GDeclaration.EBackupContent)
        Dim lvi As New ListViewItem

        With lvi
            .Text = GAdmin.GBackup.GetContentLabel(content)
            .ImageIndex = 0
            .Tag = content

            ' An item is checked only if every one of its bits is set, so a combined value with
            ' only some bits set starts unchecked.
            .Checked = ((checkedContent And content) = content)
            .Group = GetGroup(content)
        End With

        lstContent.Items.Add(lvi)
    End Sub

    Private Function GetGroup(ByVal content As GAdmin.GDeclaration.EBackupContent) As ListViewGroup
        ' GBackup.IsSeasonData decides the group, and every other value goes to the multi-season
        ' group.
        If GAdmin.GBackup.IsSeasonData(content) Then
            Return _seasonGroup
        Else
            Return _globalGroup
        End If
    End Function
End Class
