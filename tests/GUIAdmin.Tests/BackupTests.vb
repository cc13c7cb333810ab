Imports GAdmin
Imports GBasic
Imports Xunit

''' <summary>Saving and restoring a season, and the batch backup.</summary>
Public Class BackupTests

    <Fact>
    Public Sub ArchiveThenRestoreBringsBackTheChosenContentOnly()
        Using t As New TryOut
            Dim season As New GSeason
            Assert.True(season.FindActive())
            Dim backup As New GBackup(t.Root & "/Backup/" & GBackup.GetNewFileName())
            ' The archive holds data only plus the GACCOUNT database, and GetBackupContent reads
            ' the same flags back from the file.
            Dim content As GAdmin.GDeclaration.EBackupContent = GAdmin.GDeclaration.EBackupContent.EDBDataOnly Or GAdmin.GDeclaration.EBackupContent.GACCOUNT_DB
            Assert.True(backup.Archive("1", season, content))
            Assert.Equal(content, backup.GetBackupContent(Nothing))
            Dim gd As GData.GGData = New GData.GDGlobal().GD
            ' After archiving, one data row is changed and one account row added, so each restore
            ' can be told apart by which change it undoes.
            Assert.True(gd.Database.Execute("UPDATE Company SET Name='Changed' WHERE Code='1'"))
            Dim account As GMDBDAO = New GAccount.GAGlobal().GA.Database
            Assert.True(account.Execute("INSERT INTO CashState (CompanyCode, InternalRef, AccountingDate) VALUES ('1','R1','2026-12-01')"))
            ' A data-only restore brings back the company name but keeps the new cash state row.
            ' Restoring with both flags then removes that row as well.
            Assert.True(backup.Restore("1", season, GAdmin.GDeclaration.EBackupContent.EDBDataOnly))
            Assert.Equal("Mountain Lifts", gd.Database.Read("SELECT Name FROM Company WHERE Code='1'").Fields("Name").Value)
            Assert.Equal(1, New GAccount.GAGlobal().GA.Database.Read("SELECT * FROM CashState WHERE InternalRef='R1'").RecordCount)
            Assert.True(backup.Restore("1", season, content))
            Assert.Equal(0, New GAccount.GAGlobal().GA.Database.Read("SELECT * FROM CashState WHERE InternalRef='R1'").RecordCount)
        End Using
    End Sub

    <Fact>
    Public Sub DtaBackupHoldsTheDtaDatabaseThatTheResetEmpties()
        Using t As New TryOut
            Dim season As New GSeason
            Assert.True(season.FindActive())
            Dim backup As New GBackup(t.Root & "/Backup/" & GBackup.GetNewFileName())
            ' Archives only the Dta content and counts DTASale rows before ResetSales empties
            ' them. The restore must bring back the same count, and the non-zero check keeps an
            ' empty table from passing.
            Assert.True(backup.Archive("1", season, GAdmin.GDeclaration.EBackupContent.Dta))
            Dim sales As Integer = DatabaseToolTests.Count("GDta", "SELECT COUNT(*) FROM DTASale")
            Assert.True(GDta.GGDta.ResetSales(New GBString("1"), True))
            Assert.True(backup.Restore("1", season, GAdmin.GDeclaration.EBackupContent.Dta))
            Assert.NotEqual(0, sales)
            Assert.Equal(sales, DatabaseToolTests.Count("GDta", "SELECT COUNT(*) FROM DTASale"))
        End Using
    End Sub

    <Fact>
    Public Sub BackupsAreListedBySeasonAndDeleted()
        Using t As New TryOut
            Dim folder As String = t.Root & "/Backup"
            IO.Directory.CreateDirectory(folder)
            ' Of three files, only the zip with the S2026 prefix is listed; the S2025 zip and a
            ' text file sharing the prefix are left out. A missing folder gives an empty list
            ' instead of an error.
            IO.File.WriteAllText(folder & "/S2026_20261201_100000.zip", "")
            IO.File.WriteAllText(folder & "/S2025_20251201_100000.zip", "")
            IO.File.WriteAllText(folder & "/S2026_notes.txt", "")
            Dim found As List(Of GBackup) = GBackup.GetBackups(folder, "S2026")
            Assert.Equal({"S2026_20261201_100000.zip"}, found.Select(Function(b) b.ToString()).ToArray())
            Assert.Empty(GBackup.GetBackups(folder & "/Missing", "S2026"))
            ' Delete removes the archive file, so a second listing of the season is empty.
            Assert.True(found(0).Delete())
            Assert.Empty(GBackup.GetBackups(folder, "S2026"))
        End Using
    End Sub

    <Fact>
    Public Sub BatchBackupArchivesTheActiveSeasonIntoTheConfiguredFolder()
        Using t As New TryOut
            ' The admin connects first. RunBackupBatch is private and shared, so it is invoked by
            ' reflection with no instance and no arguments.
            Assert.True(GGlobal.Connect("1", "ADMIN", "admin"))
            Dim run As Reflection.MethodInfo = GetType(GGlobal).GetMethod("RunBackupBatch", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
            run.Invoke(Nothing, Nothing)
            Dim archives As List(Of GBackup) = GBackup.GetBackups(t.Root & "/Backup", "S2026")
            Assert.Single(archives)
            ' Exactly one archive for the active season S2026 is made, with data-only content, and
            ' the log file records the end of the run.
            Assert.Equal(GAdmin.GDeclaration.EBackupContent.EDBDataOnly, archives(0).GetBackupContent(Nothing))
            Assert.Contains("AutoBackup season data: End", IO.File.ReadAllText(LogFile.FileName))
        End Using
    End Sub

End Class
