Imports GBasic
Imports Xunit

''' <summary>Supervision of an accounting date, on the try-out supervision files.</summary>
Public Class SupervisionTests

    <Fact>
    Public Sub FilesOfTheDateAreGroupedByReceivingDeskAndCounted()
        Using t As New TryOut
            t.ShowMainWindow("1", "ADMIN", "admin")
            Assert.True(GGlobal.Config.WriteString("Parameters", "SupervTimer", "0"))
            Using f As New frmSupervision
                f.setAccountingDate(New GBDate(#2026-12-14#))
                f.Show()
                Assert.Equal({"Central desk (01)", "Presale (03)"}, f.TreeView1.Nodes.Cast(Of TreeNode)().Take(2).Select(Function(n) n.Text).ToArray())
                ' Ticket office is nested under Central desk rather than shown at the top level.
                Assert.Equal("Ticket office (02)", f.TreeView1.Nodes(0).Nodes(0).Text)
                ' lblPSN is indexed by Short, hence the conversion of each index.
                Assert.Equal({"1", "2", "1", "0", "0"}, Enumerable.Range(0, 5).Select(Function(i) f.lblPSN(CShort(i)).Text).ToArray())
                Assert.Equal("170.00 EUR", f.lblT.Text)
                Assert.Equal(2, f.TDBGrid1.RowCount)
                Assert.Equal("02", f.TDBGrid1.Rows(0).Cells(1).Value)
                ' A stored refresh time of zero refreshes every second.
                GetType(frmSupervision).GetMethod("tmrRefresh_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
                ' Running the tick by hand reloads the screen; the unchanged count shows that a
                ' refresh replaces the rows rather than adding to them.
                Assert.Equal(2, f.TDBGrid1.RowCount)
            End Using
        End Using
    End Sub

End Class
