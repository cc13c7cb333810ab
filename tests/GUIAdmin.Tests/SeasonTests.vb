Imports GAdmin
Imports GBasic
Imports Xunit

''' <summary>Seasons: GSeason's rules and the new-season dialog's checks, on the try-out data.</summary>
Public Class SeasonTests

    ''' <summary>
    ''' NewSeason builds an unsaved GSeason whose label is "Season " plus the code, with fixed start
    ''' and end dates, its path under the try-out's Seasons folder and the status ESSOpenned.
    ''' Create, CreateFrom and Activate then act on it.
    ''' </summary>
    Private Shared Function NewSeason(ByVal t As TryOut, ByVal code As String) As GSeason
        Dim s As New GSeason
        s.Code.Value = code
        s.Label.Value = "Season " & code
        s.StartDate.Value = #2027-11-01#
        s.EndDate.Value = #2028-04-30#
        s.path.Value = t.Root & "/Seasons"
        s.Status.Value = GDeclaration.ESeasonStatus.ESSOpenned
        Return s
    End Function

    <Fact>
    Public Sub CreateMakesTheFolderAndRowAndRefusesADuplicate()
        Using t As New TryOut
            Dim s As GSeason = NewSeason(t, "S2027")
            Assert.True(s.Create(True))
            ' Create(True) makes the season's data folder with DB/GData.mdb inside GetDataPath and
            ' adds the season row.
            Assert.True(IO.File.Exists(s.GetDataPath() & "/DB/GData.mdb"))
            Dim found As New GSeason
            Assert.True(found.Find(New GBString("S2027")))
            Assert.Equal("Season S2027", found.Label.Value)
            ' Although it was built with ESSOpenned, the stored status reads back as SS_ACTIVE.
            Assert.Equal(CInt(GAdmin.GDeclaration.GSeasonStatus.SS_ACTIVE), found.Status.Value)
            ' A second season with the same code is refused.
            Assert.False(NewSeason(t, "S2027").Create(False))
            Dim fromActive As GSeason = NewSeason(t, "S2028")
            Dim active As New GSeason
            Assert.True(active.FindActive())
            ' CreateFrom copies the active season's data: the new GData holds the same 2
            ' companies.
            Assert.True(fromActive.CreateFrom(active))
            Dim copied As New GMDBDAO
            Assert.True(copied.Init(fromActive.GetDataPath() & "/DB/GData.mdb", False))
            Assert.Equal(2, copied.Read("SELECT Code FROM Company").RecordCount)
            ' This connection is outside a Using, so it is closed by hand before the try-out is
            ' disposed.
            copied.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub CurrentCloseAndDeleteFollowTheStatus()
        Using t As New TryOut
            Dim current As New GSeason
            Assert.True(current.FindCurrent())
            Assert.Equal("S2026", current.Code.Value)
            ' The current season S2026 cannot be deleted.
            Assert.False(current.Delete(True))
            Dim s As GSeason = NewSeason(t, "S2027")
            Assert.True(s.Create(True))
            ' While another season, S2027, now exists, SetCurrent on S2026 is refused.
            Assert.False(current.SetCurrent())
            ' CloseCurrent marks S2026 SS_CLOSED, and after it no season is current any more.
            Assert.True(current.CloseCurrent(True))
            Assert.True(current.Find(New GBString("S2026")))
            Assert.Equal(CInt(GAdmin.GDeclaration.GSeasonStatus.SS_CLOSED), current.Status.Value)
            Assert.False(current.FindCurrent())
            Assert.True(s.SetCurrent())
            ' Once S2027 is current, it cannot be deleted either.
            Assert.False(s.Delete(True))
            Dim other As GSeason = NewSeason(t, "S2028")
            Assert.True(other.Create(True))
            ' A season that is neither current nor active deletes fully: its data folder and its
            ' row both go.
            Assert.True(other.Delete(True))
            Assert.False(IO.Directory.Exists(other.GetDataPath()))
            Assert.False(New GSeason().Find(New GBString("S2028")))
        End Using
    End Sub

    <Fact>
    Public Sub ClosingOntoAnotherFolderMovesTheActiveSeasonThere()
        Using t As New TryOut
            Dim current As New GSeason
            Assert.True(current.FindCurrent())
            current.path.Value = t.Root & "/Archive"
            Assert.True(current.Update())
            ' The databases are disconnected before closing, because the active season's data is
            ' then moved to the new path.
            Call New GAdminGlobal().GADM.DisconnectAll()
            Assert.True(current.CloseCurrent(True))
            ' Closing moves the data to the season's new path under its code, here Archive/S2026.
            ' GB.GPath follows it, and the stored path keeps the new folder.
            Assert.True(IO.File.Exists(t.Root & "/Archive/S2026/DB/GData.mdb"))
            Assert.Equal(current.GetDataPath(), New GBGlobal().GB.GPath)
            Assert.True(current.Find(New GBString("S2026")))
            Assert.Equal(t.Root & "/Archive", current.path.Value)
        End Using
    End Sub

    <Fact>
    Public Sub ActivateSwitchesTheDataTheProgramUses()
        Using t As New TryOut
            Dim s As GSeason = NewSeason(t, "S2027")
            Assert.True(s.Create(True))
            Assert.True(s.Activate())
            Dim gb As GGBasic = New GBGlobal().GB
            ' Activate switches both the season code and the data path the program uses to the new
            ' season's.
            Assert.Equal("S2027", gb.ActiveSeasonCode)
            Assert.Equal(s.GetDataPath(), gb.GPath)
            Assert.True(s.isActive())
            ' The active season cannot be deleted.
            Assert.False(s.Delete(True))
            ' A season whose data was never created cannot be activated.
            Assert.False(NewSeason(t, "NODATA").Activate())
        End Using
    End Sub

    <Fact>
    Public Sub SeasonDialogsThatStopConnectTheDatabasesAgain()
        Using t As New TryOut, closer As New DialogCloser("Yes")
            t.ShowMainWindow("1", "ADMIN", "admin")
            Dim gd As GData.GGData = New GData.GDGlobal().GD
            Dim lockFile As String = New GBGlobal().GB.GPath & "/DB/GData.ldb"
            ' The lock file makes both season dialogs stop part way. Each time, gd.Database must
            ' be connected again afterwards.
            IO.File.WriteAllText(lockFile, "")
            Dim current As New GSeason
            Assert.True(current.FindCurrent())
            Using f As New frmCloseSeason With {.season = current}
                f.Show()
                f.cmdClose.PerformClick()
            End Using
            Assert.NotNull(gd.Database)
            Using f As New frmNewSeason
                f.Init(True, True, False, "S2026")
                f.Show()
                f.mskCode.Text = "S27"
                f.txtLabel.Text = "Copy"
                f.txtPath.Text = t.Root & "/Seasons"
                f.cmdCreate.PerformClick()
            End Using
            ' The copy into "S27" did not happen, because the lock stopped it.
            Assert.False(New GSeason().Find(New GBString("S27")))
            Assert.NotNull(gd.Database)
            IO.File.Delete(lockFile)
            Dim noData As GSeason = NewSeason(t, "S2027")
            Assert.True(noData.Create(True))
            ' After the lock is removed, a season whose GData.mdb is deleted is used to make
            ' activation fail a third way.
            IO.File.Delete(noData.GetDataPath() & "/DB/GData.mdb")
            Using f As New frmSeasonList
                f.Show()
                ' The row whose first cell is "S2027" is bookmarked. If none matched, the bookmark
                ' would stay where the list put it.
                For row As Integer = 0 To f.TDBGrid.RowCount - 1
                    If CStr(f.TDBGrid.Rows(row).Cells(0).Value) = "S2027" Then f.TDBGrid.Bookmark = row
                Next
                f.cmdActivate.PerformClick()
            End Using
            ' The failed activation leaves S2026 as the active season, with the data connected
            ' again.
            Assert.Equal("S2026", New GBGlobal().GB.ActiveSeasonCode)
            Assert.NotNull(gd.Database)
        End Using
    End Sub

    <Fact>
    Public Sub NewSeasonDialogRefusesBadCodesAndAFolderInsideTheCurrentData()
        Using t As New TryOut, closer As New DialogCloser
            t.ShowMainWindow("1", "ADMIN", "admin")
            Using f As New frmNewSeason
                f.Init(True, False, False, "")
                f.Show()
                f.mskCode.Text = "S30"
                ' The code mask drops the "/" typed between "S3" and "0", so the text stays "S30".
                f.mskCode.Text = "S3/0"
                Assert.Equal("S30", f.mskCode.Text)
                f.txtLabel.Text = "Inside"
                f.txtPath.Text = New GBGlobal().GB.GCurrentPath & "/DB"
                ' Create is enabled even for a folder inside the current data, so the folder is
                ' checked only on the click, with one dialog.
                Assert.True(f.cmdCreate.Enabled)
                f.cmdCreate.PerformClick()
                Assert.Single(closer.Texts)
                Assert.False(New GSeason().Find(New GBString("S30")))
                ' Once a folder outside the current data is given, the same dialog creates S30.
                f.txtPath.Text = t.Root & "/Seasons"
                f.cmdCreate.PerformClick()
                Assert.True(New GSeason().Find(New GBString("S30")))
            End Using
        End Using
    End Sub

End Class
