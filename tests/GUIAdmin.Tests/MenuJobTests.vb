Imports GBasic
Imports Xunit

''' <summary>The main window's other menu jobs, through their menu items or the library call behind them.</summary>
Public Class MenuJobTests

    <Fact>
    Public Sub UnlockAccountAndRefreshInventoryClearTheirTables()
        Using t As New TryOut, closer As New DialogCloser()
            t.ShowMainWindow("1", "ADM", "adm123")
            frmAdmin.DefInstance.mnuDBUnlockAccount.PerformClick()
            ' After unlocking, AccountLock is empty while CashState keeps its 2 rows, so only the
            ' lock table is cleared.
            Assert.Equal(0, DatabaseToolTests.Count("GAccount", "SELECT COUNT(*) FROM AccountLock"))
            Assert.Equal(2, DatabaseToolTests.Count("GAccount", "SELECT COUNT(*) FROM CashState"))
            frmAdmin.DefInstance.mnuDBInitTmpData.PerformClick()
            ' Refreshing the temporary data empties TmpCashDeskOpen in GData.
            Assert.Equal(0, DatabaseToolTests.Count("GData", "SELECT COUNT(*) FROM TmpCashDeskOpen"))
        End Using
    End Sub

    <Fact>
    Public Sub CompactShrinksTheSeasonDatabases()
        Using t As New TryOut, closer As New DialogCloser("Yes")
            t.ShowMainWindow("1", "ADM", "adm123")
            ' randomblob is an SQLite function. Creating and then dropping a table of about
            ' 500,000 bytes leaves the GStock file large but mostly free pages.
            Assert.True(GMDBDAO.ExecuteIn("GStock", "CREATE TABLE Filler AS SELECT randomblob(500000) AS Data"))
            Assert.True(GMDBDAO.ExecuteIn("GStock", "DROP TABLE Filler"))
            Dim before As Long = New IO.FileInfo(GMDBDAO.SeasonFile("GStock")).Length
            frmAdmin.DefInstance.mnuDBCompact.PerformClick()
            ' Compact has to reclaim most of that space. Example: a file of 1,200,000 bytes before
            ' must end under 800,000.
            Assert.True(New IO.FileInfo(GMDBDAO.SeasonFile("GStock")).Length < before - 400000)
        End Using
    End Sub

    <Fact>
    Public Sub ResetLastTicketProducedZeroesTheCounterAndTheDevice()
        Using t As New TryOut, closer As New DialogCloser("Yes")
            t.ShowMainWindow("1", "ADM", "adm123")
            Dim local As String = New GBGlobal().GB.GLocalPath
            ' Starting the counter at 1523, not zero, makes the reset visible.
            IO.File.WriteAllText(local & "/LastTicketProduced.txt", "1523")
            frmAdmin.DefInstance.mnuDBResetLastTicketProduced.PerformClick()
            ' At least one non-empty dialog text, the report, is expected after the confirmation
            ' is answered "Yes".
            Assert.Contains(closer.Texts, Function(text) text <> "")
            Assert.Equal("0", IO.File.ReadAllText(local & "/LastTicketProduced.txt"))
            ' number starts at -1 and the default passed is -1 as well, so a missing key would
            ' fail the check against 0.
            Dim number As Integer = -1
            Dim device As New GConfig
            device.Init(local & "/Device.ini")
            ' The device counter is read from key "1-01" of section LastTicketNumber in Device.ini
            ' under the local path.
            Assert.True(device.ReadLong("LastTicketNumber", "1-01", -1, number))
            Assert.Equal(0, number)
        End Using
    End Sub

    <Fact>
    Public Sub ChangeLockKeysSetsTheCentralDesksKeyInSeasonsInAdminError()
        Using t As New TryOut, closer As New DialogCloser("Yes")
            t.ShowMainWindow("1", "ADM", "adm123")
            ' Every desk starts with key 'OLD', and every season with status AdminError.
            Assert.True(GMDBDAO.ExecuteIn("GData", "UPDATE CashDesk SET LockKey='OLD'"))
            Using admin As New GMDBDAO
                Assert.True(admin.Init(New GBGlobal().GB.GLocalPath & "/Admin/GAdmin.mdb", False))
                Assert.True(admin.Execute("UPDATE Season SET Status=@p0", CInt(GData.GData.EConfigStatus.AdminError)))
            End Using
            frmAdmin.DefInstance.mnuToolsChangeLockKeys.PerformClick()
            Using db As New GMDBDAO
                Assert.True(db.Init(GMDBDAO.SeasonFile("GData"), False))
                ' DISTINCT over desks 01 and 02, ordered, gives one entry per key. "KEY-01" and
                ' "OLD" therefore mean only one of the two desks received a new key, and the other
                ' kept 'OLD'.
                Assert.Equal({"KEY-01", "OLD"}, db.Read("SELECT DISTINCT LockKey FROM CashDesk WHERE CompanyCode='1' AND Code IN ('01','02') ORDER BY LockKey").Rows())
            End Using
            ' A season query that fails is reported.
            Using admin As New GMDBDAO
                Assert.True(admin.Init(New GBGlobal().GB.GLocalPath & "/Admin/GAdmin.mdb", False))
                ' Renaming Season to SeasonGone makes the menu's season query fail.
                Assert.True(admin.Execute("ALTER TABLE Season RENAME TO SeasonGone"))
            End Using
            ' The texts are cleared so the count covers the second click only: two dialog texts
            ' are expected.
            closer.Texts.Clear()
            frmAdmin.DefInstance.mnuToolsChangeLockKeys.PerformClick()
            Assert.Equal(2, closer.Texts.Count)
        End Using
    End Sub

    <Fact>
    Public Sub CreateMakesTheMissingDatabasesAndTransferCopiesRows()
        Using t As New TryOut, closer As New DialogCloser()
            t.ShowMainWindow("1", "ADM", "adm123")
            ' Deleting GInvoicing leaves one season database missing, which ShowDBCreate must
            ' create again.
            IO.File.Delete(GMDBDAO.SeasonFile("GInvoicing"))
            Call New GAdmin.GAdminGlobal().GADM.ShowDBCreate()
            Assert.True(IO.File.Exists(GMDBDAO.SeasonFile("GInvoicing")))
            Dim source As String = t.Root & "/GStock.mdb"
            ' The copy is made under the try-out root, and a row is removed from it rather than
            ' from the season file.
            IO.File.Copy(GMDBDAO.SeasonFile("GStock"), source)
            Using db As New GMDBDAO
                Assert.True(db.Init(source, False))
                Assert.True(db.Execute("DELETE FROM Stock WHERE rowid=(SELECT MIN(rowid) FROM Stock)"))
            End Using
            ' After the transfer from the edited copy, the season's Stock table is asserted to
            ' hold 1 row.
            Assert.True(GAdmin.GGAdmin.TransferDatabase(source))
            Assert.Equal(1, DatabaseToolTests.Count("GStock", "SELECT COUNT(*) FROM Stock"))
        End Using
    End Sub

    <Fact>
    Public Sub EncryptionIsKeyedByTheDatabasePassword()
        Using t As New TryOut
            Dim secret As String = GAdmin.GGAdmin.Encrypt("cash123")
            ' Encrypt must change the text, and Decrypt with the same password must give it back.
            Assert.NotEqual("cash123", secret)
            Assert.Equal("cash123", GAdmin.GGAdmin.Decrypt(secret))
            Dim gb As GGBasic = New GBGlobal().GB
            ' Changing GB.Password changes the ciphertext of the same input, so the password keys
            ' the cipher.
            gb.Password = "other"
            Assert.NotEqual(secret, GAdmin.GGAdmin.Encrypt("cash123"))
            Dim decrypted As String
            ' The old ciphertext under the new password may throw CryptographicException or give
            ' other text. Both are accepted, as long as the result is not the original.
            Try
                decrypted = GAdmin.GGAdmin.Decrypt(secret)
            Catch ex As Security.Cryptography.CryptographicException
                decrypted = ""
            End Try
            Assert.NotEqual("cash123", decrypted)
        End Using
    End Sub

    <Fact>
    Public Sub AnalysersListTheShiftsWithTheirTotal()
        Using t As New TryOut, closer As New DialogCloser()
            t.ShowMainWindow("1", "ADM", "adm123")
            frmAdmin.DefInstance.mnuDoctorAccountAnalyser.PerformClick()
            ' Each row is date;desk;internal ref;amount, separated by semicolons. The closing
            ' Total row sums the amounts, 100 + 50 = 150.00, with two decimals.
            Assert.Equal({"14/12/2026;02;CASH-00000-02-1;100", "14/12/2026;02;CASH-00000-02-2;50", "Total;;;150.00"}, closer.Rows.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ClientDatabaseSwitchMakesTheResetsWorkOnTheChosenDatabase()
        ' A Guid in the name keeps the temporary copy's path unique between runs.
        Dim copy As String = IO.Path.Combine(IO.Path.GetTempPath(), "gclients_" & Guid.NewGuid().ToString("N") & ".mdb")
        ' The closer is given "=" followed by the copy's path, then "Open", which answer the file
        ' dialog that mnuCommuteDBClient shows.
        Using t As New TryOut, closer As New DialogCloser(Nothing, {"=" & copy, "Open"})
            t.ShowMainWindow("1", "ADM", "adm123")
            IO.File.Copy(GMDBDAO.SeasonFile("GGClient"), copy)
            frmAdmin.DefInstance.mnuCommuteDBClient.PerformClick()
            ' The company's DSN must now point at the copy.
            Assert.Equal(copy, New GGCLient.GGCGlobal().GGC.GetDSN("1").AccessDBQ)
            Assert.True(New GAdmin.GMReset().ResetAllClients())
            ' The reset emptied the copy, while the season's own GGClient database still holds its
            ' 2 clients.
            Assert.Equal(2, DatabaseToolTests.Count("GGClient", "SELECT COUNT(*) FROM Client"))
            Using db As New GMDBDAO
                Assert.True(db.Init(copy, False))
                Assert.Equal(0, CInt(db.Read("SELECT COUNT(*) FROM Client").Fields(0).Value))
            End Using
        End Using
        ' The copy is deleted outside the Using, after the try-out has been disposed.
        IO.File.Delete(copy)
    End Sub

    <Fact>
    Public Sub InitSaleIsRefusedWhileShiftsArePending()
        Using t As New TryOut, closer As New DialogCloser()
            t.ShowMainWindow("1", "ADM", "adm123")
            Dim gd As GData.GGData = New GData.GDGlobal().GD
            ' The French fiscal rule is switched on before Init sale is tried.
            gd.GDConfig.FrenchFiscalRule = True
            frmAdmin.DefInstance.mnuToolsInitSale.PerformClick()
            ' The refusal shows exactly one dialog, titled "Init sale". The pending shift file in
            ' the 20261215 folder is still there afterwards.
            Assert.Equal({"Init sale"}, closer.Texts.ToArray())
            Assert.True(IO.File.Exists(New GBGlobal().GB.GPath & "/DB/1/20261215/1-0203.mdb"))
        End Using
    End Sub

End Class
