Imports GBasic
Imports Xunit

''' <summary>The database tool, the table consult and the database resets, on the try-out databases.</summary>
Public Class DatabaseToolTests

    <Fact>
    Public Sub DescribeShowsTablesWithCountsFieldsAndKeys()
        ' Describe fills the tree from the database named in txtDBPath, so the path is set before
        ' the click. The root text starts with "GDATA - v". Each table node ends with its row
        ' count in parentheses. Each field node ends with its type and nullability.
        Using t As New TryOut
            t.ShowMainWindow("1", "ADM", "adm123")
            Using f As New frmDAO
                f.Show()
                f.txtDBPath.Text = New GBGlobal().GB.GPath & "/DB/GData.mdb"
                f.cmdDescribe.PerformClick()
                Dim root As TreeNode = f.TreeView.Nodes(0)
                Assert.StartsWith("GDATA - v", root.Text)
                ' Single fails when no node, or more than one node, has this exact text, so the
                ' Company count of 2 is checked exactly.
                Dim company As TreeNode = root.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Company (2)")
                Dim code As TreeNode = company.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text.StartsWith("Code "))
                Assert.EndsWith("Varchar(10) not null", code.Text)
                ' Pins the icon index the tree gives the Code field of Company, as well as its
                ' text.
                Assert.Equal(5, code.ImageIndex)
                ' Only the "CashDesk (" prefix is matched, so any row count passes; the check is
                ' on its foreign key node.
                Dim cashDesk As TreeNode = root.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text.StartsWith("CashDesk ("))
                Assert.Contains(cashDesk.Nodes.Cast(Of TreeNode)(), Function(n) n.Text.EndsWith("Foreign key (CompanyCode)"))
                ' Selecting a table node enables Consult. A second Describe rebuilds the tree, the
                ' table is no longer selected, and Consult goes back to disabled.
                f.TreeView.SelectedNode = company
                Assert.True(f.cmdConsult.Enabled)
                f.cmdDescribe.PerformClick()
                Assert.False(f.cmdConsult.Enabled)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CompactRefusedForAnotherUsersLockConnectsTheDatabasesAgain()
        Using t As New TryOut, closer As New DialogCloser
            t.ShowMainWindow("1", "ADM", "adm123")
            ' An empty GData.ldb lock file is written next to GData.mdb, so Compact meets a lock
            ' it did not take and refuses.
            IO.File.WriteAllText(New GBGlobal().GB.GPath & "/DB/GData.ldb", "")
            Using f As New frmDAO
                f.Show()
                f.txtDBPath.Text = New GBGlobal().GB.GPath & "/DB/GData.mdb"
                f.cmdCompact.PerformClick()
            End Using
            ' The refusal is expected to raise exactly one dialog. GD.Database must be connected
            ' again afterwards, so a refused compact may not leave the program without its data
            ' connection.
            Assert.Single(closer.Texts)
            Assert.NotNull(New GData.GDGlobal().GD.Database)
        End Using
    End Sub

    <Fact>
    Public Sub ConsultedTableIsEditedAfterUnlockAndSaved()
        Using t As New TryOut, closer As New DialogCloser
            t.ShowMainWindow("1", "ADM", "adm123")
            Dim mdb As New GMDBDAO
            Assert.True(mdb.Init(New GBGlobal().GB.GPath & "/DB/GData.mdb", False))
            Using f As New frmDAOConsult With {.MDB = mdb, .TableName = "Company"}
                f.Show()
                ' The consult form opens with the grid read-only.
                Assert.False(f.TDBGrid.AllowUpdate)
                ' AllowUpd is a private shared field and UpdateContext a private instance method,
                ' so both are reached by reflection. The flag must be set first, because
                ' UpdateContext is what carries it to the grid.
                GetType(frmDAOConsult).GetField("AllowUpd", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, True)
                GetType(frmDAOConsult).GetMethod("UpdateContext", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
                Assert.True(f.TDBGrid.AllowUpdate)
                f.TDBGrid.Rows(0).Cells("Name").Value = "Renamed lifts"
                ' EndEdit commits the cell to the grid, and EndCurrentEdit pushes it into the
                ' bound source; without both, OK would save the old value.
                f.TDBGrid.EndEdit()
                f.BindingContext(f.TDBGrid.DataSource).EndCurrentEdit()
                f.cmdOK.PerformClick()
            End Using
            ' A duplicate code, which the table refuses, is reported.
            mdb = New GMDBDAO
            Assert.True(mdb.Init(New GBGlobal().GB.GPath & "/DB/GData.mdb", False))
            Using f As New frmDAOConsult With {.MDB = mdb, .TableName = "Company"}
                f.Show()
                ' Row 0 holds code '1'; the final read confirms this. Giving it "2", a code
                ' another row already uses, makes the save fail.
                f.TDBGrid.Rows(0).Cells("Code").Value = "2"
                f.TDBGrid.EndEdit()
                f.BindingContext(f.TDBGrid.DataSource).EndCurrentEdit()
                f.cmdOK.PerformClick()
            End Using
            ' Exactly one "Erreur" text is expected across both saves, so the first save (the
            ' rename) must go through without any dialog.
            Assert.Equal({"Erreur"}, closer.Texts.ToArray())
            Using check As New GMDBDAO
                ' A separate connection reads back the rename, which proves the first save reached
                ' the file and was kept after the failed second save.
                Assert.True(check.Init(New GBGlobal().GB.GPath & "/DB/GData.mdb", False))
                Assert.Equal("Renamed lifts", check.Read("SELECT Name FROM Company WHERE Code='1'").Fields("Name").Value)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Count opens the season's file for a logical database name through SeasonFile and returns the
    ''' first field of the first row as an Integer, which suits COUNT(*) queries. It is Friend and
    ''' Shared so MenuJobTests can call it too. The Using closes the connection before the value is
    ''' returned to the caller.
    ''' </summary>
    Friend Shared Function Count(ByVal database As String, ByVal sql As String) As Integer
        Using db As New GMDBDAO
            Assert.True(db.Init(GMDBDAO.SeasonFile(database), False))
            Return CInt(db.Read(sql).Fields(0).Value)
        End Using
    End Function

    <Fact>
    Public Sub SaleResetDeletesTheDesksSalesAndShifts()
        Using t As New TryOut
            ' ResetSale works for company "1" and desk "02". Afterwards one Sale row is expected
            ' to remain, and the desk's shift file in the 20261214 folder must be gone.
            Assert.True(New GAdmin.GMReset().ResetSale("1", "02"))
            Assert.Equal(1, Count("GSale", "SELECT COUNT(*) FROM Sale"))
            Assert.False(IO.File.Exists(New GBGlobal().GB.GPath & "/DB/1/20261214/1-0201.mdb"))
        End Using
    End Sub

    <Fact>
    Public Sub DatabaseListRegistersTheClientDatabaseAtItsLocation()
        ' The closer is given the button captions that the dialogs opened by Open are answered
        ' with, in this order.
        Using t As New TryOut, closer As New DialogCloser(Nothing, {"Change location...", "OK", "Close"})
            t.ShowMainWindow("1", "ADM", "adm123")
            Using f As New frmDatabaseList
                f.Show()
                ' Bookmark 2 picks the list row that Open then registers; the assertions show it
                ' is the client database.
                f.TDBGrid.Bookmark = 2
                f.cmdOpen.PerformClick()
            End Using
            Dim dsn As New GDsn
            Assert.True(dsn.Find(GGCLient.GGGCLient.DsnName("1")))
            ' Both paths go through GetFullPath, so differences in separators or relative parts do
            ' not fail the comparison.
            Assert.Equal(IO.Path.GetFullPath(GMDBDAO.SeasonFile("GGClient")), IO.Path.GetFullPath(dsn.AccessDBQ))
            Dim backup As String = Nothing
            ' Opening also has to leave a GGCLIENT_DB entry in the Backup section of the
            ' configuration.
            Assert.True(GGlobal.Config.ReadString("Backup", "GGCLIENT_DB", "", backup, False))
        End Using
    End Sub

    <Fact>
    Public Sub DtaClientResetClearsCodesOfUnknownClients()
        ' "Yes" answers the reset's confirmation.
        Using t As New TryOut, closer As New DialogCloser("Yes")
            t.ShowMainWindow("1", "ADM", "adm123")
            Using f As New frmDatabaseReset
                f.Show()
                ' Only the client data reset is ticked, so the sale data stays as it is.
                f.chkResetSale.Checked = False
                f.chkResetDtaClient.Checked = True
                f.cmdOK.PerformClick()
            End Using
            Using db As New GMDBDAO
                Assert.True(db.Init(GMDBDAO.SeasonFile("GDta"), False))
                ' Contacts come back in ContactId order. The first keeps its ClientCode CL1, and
                ' the second, whose client is unknown, has its code cleared to "".
                Assert.Equal({"CL1", ""}, db.Read("SELECT ClientCode FROM B2CContact ORDER BY ContactId").Rows())
            End Using
        End Using
    End Sub

End Class
