Imports GBasic
Imports Xunit

''' <summary>The main window's other menu jobs, through their menu items or the library call behind them.</summary>
Public Class MenuJobTests

    Private Shared Function Season(ByVal name As String) As String
        Return New GBGlobal().GB.GPath & "/DB/" & name & ".mdb"
    End Function

    <Fact>
    Public Sub UnlockAccountAndRefreshInventoryClearTheirTables()
        Using t As New TryOut, closer As New DialogCloser()
            t.ShowMainWindow("1", "ADM", "adm123")
            frmAdmin.DefInstance.mnuDBUnlockAccount.PerformClick()
            Assert.Equal(0, DatabaseToolTests.Count("GAccount", "SELECT COUNT(*) FROM AccountLock"))
            Assert.Equal(2, DatabaseToolTests.Count("GAccount", "SELECT COUNT(*) FROM CashState"))
            frmAdmin.DefInstance.mnuDBInitTmpData.PerformClick()
            Assert.Equal(0, DatabaseToolTests.Count("GData", "SELECT COUNT(*) FROM TmpCashDeskOpen"))
        End Using
    End Sub

    <Fact>
    Public Sub CompactShrinksTheSeasonDatabases()
        Using t As New TryOut, closer As New DialogCloser("Yes")
            t.ShowMainWindow("1", "ADM", "adm123")
            Assert.True(GMDBDAO.ExecuteIn("GStock", "CREATE TABLE Filler AS SELECT randomblob(500000) AS Data"))
            Assert.True(GMDBDAO.ExecuteIn("GStock", "DROP TABLE Filler"))
            Dim before As Long = New IO.FileInfo(Season("GStock")).Length
            frmAdmin.DefInstance.mnuDBCompact.PerformClick()
            Assert.True(New IO.FileInfo(Season("GStock")).Length < before - 400000)
        End Using
    End Sub

    <Fact>
    Public Sub ResetLastTicketProducedZeroesTheCounterAndTheDevice()
        Using t As New TryOut, closer As New DialogCloser("Yes")
            t.ShowMainWindow("1", "ADM", "adm123")
            Dim local As String = New GBGlobal().GB.GLocalPath
            IO.File.WriteAllText(local & "/LastTicketProduced.txt", "1523")
            frmAdmin.DefInstance.mnuDBResetLastTicketProduced.PerformClick()
            Assert.Contains(closer.Texts, Function(text) text <> "")
            Assert.Equal("0", IO.File.ReadAllText(local & "/LastTicketProduced.txt"))
            Dim number As Integer = -1
            Dim device As New GConfig
            device.Init(local & "/Device.ini")
            Assert.True(device.ReadLong("LastTicketNumber", "1-01", -1, number))
            Assert.Equal(0, number)
        End Using
    End Sub

    <Fact>
    Public Sub ChangeLockKeysSetsTheCentralDesksKeyInSeasonsInAdminError()
        Using t As New TryOut, closer As New DialogCloser("Yes")
            t.ShowMainWindow("1", "ADM", "adm123")
            Assert.True(GMDBDAO.ExecuteIn("GData", "UPDATE CashDesk SET LockKey='OLD'"))
            Using admin As New GMDBDAO
                Assert.True(admin.Init(New GBGlobal().GB.GLocalPath & "/Admin/GAdmin.mdb", False))
                Assert.True(admin.Execute("UPDATE Season SET Status=@p0", CInt(GData.GData.EConfigStatus.AdminError)))
            End Using
            frmAdmin.DefInstance.mnuToolsChangeLockKeys.PerformClick()
            Using db As New GMDBDAO
                Assert.True(db.Init(Season("GData"), False))
                Assert.Equal({"KEY-01", "OLD"}, db.Read("SELECT DISTINCT LockKey FROM CashDesk WHERE CompanyCode='1' AND Code IN ('01','02') ORDER BY LockKey").Rows())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CreateMakesTheMissingDatabasesAndTransferCopiesRows()
        Using t As New TryOut, closer As New DialogCloser()
            t.ShowMainWindow("1", "ADM", "adm123")
            IO.File.Delete(Season("GInvoicing"))
            Call New GAdmin.GAdminGlobal().GADM.ShowDBCreate()
            Assert.Contains(closer.Texts, Function(text) True)
            Assert.True(IO.File.Exists(Season("GInvoicing")))
            Dim source As String = t.Root & "/GStock.mdb"
            IO.File.Copy(Season("GStock"), source)
            Using db As New GMDBDAO
                Assert.True(db.Init(source, False))
                Assert.True(db.Execute("DELETE FROM Stock WHERE rowid=(SELECT MIN(rowid) FROM Stock)"))
            End Using
            Assert.True(GAdmin.GGAdmin.TransferDatabase(source))
            Assert.Equal(1, DatabaseToolTests.Count("GStock", "SELECT COUNT(*) FROM Stock"))
        End Using
    End Sub

    <Fact>
    Public Sub EncryptedTextDecryptsBack()
        Using t As New TryOut
            Dim secret As String = GAdmin.GGAdmin.Encrypt("cash123")
            Assert.NotEqual("cash123", secret)
            Assert.Equal("cash123", GAdmin.GGAdmin.Decrypt(secret))
        End Using
    End Sub

End Class
