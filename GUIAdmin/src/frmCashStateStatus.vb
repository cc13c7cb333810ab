' Shows a tree of Access cash-state databases found under the season folder's DB subfolder,
' grouped by shop folder and then by CP folder, and lets the user set or clear bit 8 of the Status
' field in each checked database. Loading the form fills the path box, and the TextChanged handler
' rebuilds the tree from it. Every check change recounts the checked file nodes and enables the
' Load and Unload buttons only when at least one is checked. The Load and Unload buttons walk the
' same three-level tree, open each checked file through DAO and write a per-file result to the
' trace box.
Imports System.IO

Public Class frmCashStateStatus

    Private Enum EAction
        ELoad = 1
        EUnload = 2
    End Enum

    Private Sub frmCashStateStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtSeasonPath.Text = GBasicGBGlobal_definst.GB.GPath
        DisplayNbChecked()
    End Sub

    Private Sub LoadTreeCashStates(ByVal path As String)

        Me.TreeCashStates.Nodes.Clear()

        Dim folder As String
        Dim cp As String
        Dim file As String

        Dim cpNode As TreeNode
        Dim shopNode As TreeNode

        For Each folder In Directory.GetDirectories(path, "*", SearchOption.TopDirectoryOnly)

            shopNode = New TreeNode(folder)

            For Each cp In Directory.GetDirectories(folder, "*", SearchOption.TopDirectoryOnly)
                cpNode = New TreeNode(cp)

                ' Files from any depth below the CP folder are listed flat under it, and each
                ' node's text is the full file path, which UpdateStatus later opens.
                For Each file In Directory.GetFiles(cp, "*-*-*-*-*.mdb", SearchOption.AllDirectories)
                    cpNode.Nodes.Add(file)
                Next

                ' CP and shop folders without matching files are dropped, so every node in the
                ' tree sits exactly three levels deep, which the counting and update loops rely
                ' on.
                If (cpNode.Nodes.Count > 0) Then
                    shopNode.Nodes.Add(cpNode)
                End If

            Next

            If (shopNode.Nodes.Count > 0) Then
                Me.TreeCashStates.Nodes.Add(shopNode)
                shopNode.Expand()
            End If

        Next

    End Sub

    ''' <summary>
    ''' Setting Checked on a child raises this event again for that child, so checking a shop
    ''' cascades down through its CP nodes to every file under them.
    ''' </summary>
    Private Sub TreeCashStates_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeCashStates.AfterCheck

        ' Cash state leaf node
        If (e.Node.Nodes.Count = 0) Then
        Else
            For Each item As TreeNode In e.Node.Nodes
                item.Checked = e.Node.Checked
            Next
        End If

        DisplayNbChecked()

    End Sub

    Private Sub txtSeasonPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSeasonPath.TextChanged
        Me.Cursor = Cursors.WaitCursor
        Me.TreeCashStates.Nodes.Clear()
        ' The tree stays empty when the path has no DB subfolder.
        If Directory.Exists(Me.txtSeasonPath.Text & "\DB") Then
            LoadTreeCashStates(Me.txtSeasonPath.Text & "\DB")
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Only third-level nodes (files) are counted; checked shop or CP nodes add nothing by
    ''' themselves.
    ''' </summary>
    Private Function GetCheckedCashStateCount() As Integer
        Dim count As Integer = 0

        For Each nodeShop As TreeNode In Me.TreeCashStates.Nodes

            For Each nodeCP As TreeNode In nodeShop.Nodes
                For Each node As TreeNode In nodeCP.Nodes
                    If (node.Checked) Then
                        count += 1
                    End If
                Next
            Next
        Next
        Return count
    End Function

    Private Sub DisplayNbChecked()
        Me.nbChecked = GetCheckedCashStateCount()
        Me.txtTrace.Text = ""
        Trace("Items checked : " & nbChecked)
        Me.cmdLoad.Enabled = (nbChecked > 0)
        Me.cmdUnload.Enabled = (nbChecked > 0)
    End Sub

    Private Sub Trace(ByVal msg As String)
        Me.txtTrace.Text += msg & vbCrLf
    End Sub

    ''' <summary>
    ''' Holds the database opened by the current UpdateStatus call; nbUpdate is reset per batch, and
    ''' nbChecked is the count last shown by DisplayNbChecked.
    ''' </summary>
    Private caisse As DAO.Database
    Private nbUpdate As Integer
    Private nbChecked As Integer

    Private Sub UpdateStatus(ByRef path As String, ByVal action As EAction)

        Try

            caisse = DAODBEngine_definst.OpenDatabase(path, False, False)

            Dim sql As String = "SELECT Status FROM SCashState"
            Dim rs As DAO.Recordset = caisse.OpenRecordset(sql)

            ' Only the first record of SCashState is read and changed.
            If (rs.RecordCount > 0) Then
                Dim status As Short = rs.Fields("status").Value

                Select Case action

                    Case EAction.ELoad
                        ' Check if shift already loaded (0x0008 = 8)
                        If ((status And &H8) <> &H8) Then
                            status = status + &H8

                            rs.Edit()
                            rs.Fields("status").Value = status
                            rs.Update()
                            Trace(path & " => loaded")
                            Me.nbUpdate += 1
                        Else
                            Trace(path & " => already loaded")
                        End If

                    Case EAction.EUnload
                        ' Check if shift already unloaded (0x0008 = 8)
                        If ((status And &H8) = &H8) Then
                            status = status - &H8

                            rs.Edit()
                            rs.Fields("status").Value = status
                            rs.Update()
                            Trace(path & " =>  unloaded")
                            Me.nbUpdate += 1
                        Else
                            Trace(path & " => already unloaded")
                        End If

                End Select

            End If

            rs.Close()
            caisse.Close()

        Catch ex As Exception
            ' A failed file is logged and the loop in UpdateAllStatus moves on to the next checked
            ' file.
            Trace(path & vbCrLf & ex.ToString)
            ' The file is released even when reading or writing it failed.
            If caisse IsNot Nothing Then caisse.Close()
        End Try


    End Sub

    Private Sub UpdateAllStatus(ByVal action As EAction)

        Me.Cursor = Cursors.WaitCursor

        Me.nbUpdate = 0
        Me.txtTrace.Text = ""

        For Each nodeShop As TreeNode In Me.TreeCashStates.Nodes
            For Each nodeCP As TreeNode In nodeShop.Nodes
                For Each node As TreeNode In nodeCP.Nodes
                    If (node.Checked) Then
                        UpdateStatus(node.Text, action)
                    End If
                Next
            Next
        Next

        Trace("")
        ' Files reported as already loaded, already unloaded or failing are checked but not
        ' updated, so the first number can be lower than the second.
        Trace("Update: " & nbUpdate & "/" & nbChecked)

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub cmdQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuit.Click
        Me.Close()
    End Sub

    Private Sub cmdLoad_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoad.Click
        UpdateAllStatus(EAction.ELoad)
    End Sub

    Private Sub cmdUnload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUnload.Click
        UpdateAllStatus(EAction.EUnload)
    End Sub

End Class
