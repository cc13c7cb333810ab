Imports GBasic
Imports Xunit

''' <summary>The configuration screen: moving the working data and the refresh-time checks.</summary>
Public Class ConfigTests

    <Fact>
    Public Sub ChangeTargetMovesTheWorkingDataAndRefusesABadTarget()
        Using t As New TryOut
            Dim gb As GGBasic = New GBGlobal().GB
            Dim oldPath As String = gb.GPath
            Dim inside As String = oldPath & "/DB/Moved"
            ' A target inside the current DB folder is refused, and GPath stays unchanged.
            Assert.False(New GAdmin.GAdminGlobal().GADM.ChangeTarget(inside, False))
            Assert.Equal(oldPath, gb.GPath)
            Dim target As String = t.Root & "/Moved/S2026"
            ' Moving to a folder outside the current one updates GPath and brings GData.mdb along.
            ' The old folder is removed, both companies are still read, and the active season's
            ' data path leads to the moved database.
            Assert.True(New GAdmin.GAdminGlobal().GADM.ChangeTarget(target, True))
            Assert.Equal(target, gb.GPath)
            Assert.True(IO.File.Exists(target & "/DB/GData.mdb"))
            Assert.False(IO.Directory.Exists(oldPath))
            Assert.Equal(2, New GData.GDGlobal().GD.NumberOfCompany)
            Dim season As New GAdmin.GSeason
            Assert.True(season.FindActive())
            Assert.True(IO.File.Exists(season.GetDataPath() & "/DB/GData.mdb"))
        End Using
    End Sub

    <Fact>
    Public Sub RefreshTimeOfZeroOrLettersIsRefused()
        Using t As New TryOut, closer As New DialogCloser
            t.ShowMainWindow("1", "ADMIN", "admin")
            Using f As New frmConfig
                f.Show()
                Dim leave As Reflection.MethodInfo = GetType(frmConfig).GetMethod("mskSupervTimer_Leave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                ' Each value is typed and the private Leave handler is invoked by reflection. 0
                ' and letters each raise one message titled Supervision refresh and 30 raises
                ' none, hence two captured texts.
                For Each value As String In {"0", "abc", "30"}
                    f.mskSupervTimer.Text = value
                    leave.Invoke(f, {f, EventArgs.Empty})
                Next
                Assert.Equal({"Supervision refresh", "Supervision refresh"}, closer.Texts.ToArray())
                ' A valid 45 is stored under Parameters, SupervTimer, when OK is clicked.
                f.mskSupervTimer.Text = "45"
                f.cmdOK.PerformClick()
                Dim saved As String = ""
                Assert.True(GGlobal.Config.ReadString("Parameters", "SupervTimer", "", saved, False))
                Assert.Equal("45", saved)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CashierSavesWithABlankAdministratorAndNoRefreshTime()
        Using t As New TryOut, closer As New DialogCloser
            t.ShowMainWindow("1", "CASH", "cash123")
            Dim admin As GAdmin.GGAdmin = New GAdmin.GAdminGlobal().GADM
            ' Signs in as a cashier, clears the administrator and stores an empty refresh time. OK
            ' must still be enabled, and saving stores the logo path under Parameters, Picture.
            admin.ADMConfig.Administrator.Value = ""
            Assert.True(GGlobal.Config.WriteString("Parameters", "SupervTimer", ""))
            Using f As New frmConfig
                f.Show()
                Assert.True(f.cmdOK.Enabled)
                f.mskLogo.Text = t.Root & "/logo.bmp"
                f.cmdOK.PerformClick()
            End Using
            Dim saved As String = ""
            Assert.True(GGlobal.Config.ReadString("Parameters", "Picture", "", saved, False))
            Assert.Equal(t.Root & "/logo.bmp", saved)
        End Using
    End Sub

End Class
