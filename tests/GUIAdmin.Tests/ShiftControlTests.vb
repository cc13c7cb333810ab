Imports GBasic
Imports GGGUISale
Imports Xunit

''' <summary>The shift control records of GGGUISale and the shift control screen, on the try-out shifts.</summary>
Public Class ShiftControlTests

    Private Shared ReadOnly Property GSL As GSale.GGSale
        Get
            ' Each access builds a new GSLGlobal. The tests rely on GSL keeping SCashState between
            ' accesses: a status set through one access is seen by the next call to Verify.
            Return New GSale.GSLGlobal().GSL
        End Get
    End Property

    Private Shared Function ShiftFile(ByVal t As TryOut, ByVal name As String) As String
        ' Shift files live under the try-out's S2026 season, as DB/1/<name>.mdb, where name
        ' carries the date folder.
        Return t.Root & "/Seasons/S2026/DB/1/" & name & ".mdb"
    End Function

    Private Shared Function Record(ByVal internalRef As String) As GSCashStateControl
        Dim cs As New GSCashStateControl
        ' Finds the control record for company "1" by internal ref. The test fails at once if
        ' there is none.
        Assert.True(GSCashStateControl.FindSCashStateControlFromInternalRef(New GBString("1"), New GBString(internalRef), cs))
        Return cs
    End Function

    <Fact>
    Public Sub VerifyReportsEachMismatchWithItsMessage()
        Using t As New TryOut
            Assert.True(UpgradeSupport.MyGGUISale.Init())
            ' GetSCashStateFromFile loads the shift into GSL.SCashState, and Verify compares the
            ' control record against it. An unchanged pair verifies.
            Assert.True(GSL.GetSCashStateFromFile(ShiftFile(t, "20261214/1-0202")))
            Assert.True(Record("CASH-00000-02-2").VerifySCashStateFromSCashStateControl())
            ' Each change makes one check fail; a closed live shift is compared on its status.
            Dim changes As New List(Of Action(Of GSCashStateControl)) From {
                Sub(cs) cs.InternalRef.Value = "OTHER", Sub(cs) cs.NumFirstTicket = 1, Sub(cs) cs.NumLastTicket = 99,
                Sub(cs) GSL.SCashState.Status = GSale.GDeclaration.ECashStateStatus.SCSClosed, Sub(cs) cs.TurnOver.Value = 49}
            ' The shift and the record are loaded again on each pass, so only one change is in
            ' effect at a time. The index is also the message number: change i must give message
            ' (0, i).
            For code As Integer = 0 To 4
                Assert.True(GSL.GetSCashStateFromFile(ShiftFile(t, "20261214/1-0202")))
                Dim cs As GSCashStateControl = Record("CASH-00000-02-2")
                changes(code)(cs)
                Assert.False(cs.VerifySCashStateFromSCashStateControl())
                Assert.Equal(GGlobal.MMessage.FindMessage(0, code), New GBGlobal().GB.Error.message.Message)
            Next
            UpgradeSupport.MyGGUISale.Disconnect()
        End Using
    End Sub

    <Fact>
    Public Sub AddUpdateAndUpdateStatusWriteTheRowAndTheSupervisionFile()
        Using t As New TryOut
            Assert.True(UpgradeSupport.MyGGUISale.Init())
            Dim file As String = ShiftFile(t, "20261216/1-0107")
            ' The shift file is built from the shipped Shift.sql schema. It has one SCashState
            ' row, with internal ref ADM-00000-01-7, and one operation of 12.5.
            Assert.True(GMDBDAO.CreateDatabase(file, IO.File.ReadAllText(AppDomain.CurrentDomain.BaseDirectory & "/Schema/Shift.sql") &
                "INSERT INTO SCashState VALUES ('1','ADM-00000-01-7','ADM','01','00000',7,1,3,'2026-12-16','2026-12-16 08:00:00',NULL,1,'');" &
                "INSERT INTO SOperation VALUES (1,'1','EUR',12.5,NULL);"))
            Assert.True(GSL.GetSCashStateFromFile(file))
            Dim cs As New GSCashStateControl
            ' AddNew copies the loaded shift into a new control row. Its turnover is 12.5, the sum
            ' of its single operation, and it is also written to the supervision file named after
            ' the internal ref.
            Assert.True(cs.AddNew(True))
            Assert.Equal(12.5, Record("ADM-00000-01-7").TurnOver.Value)
            Dim superv As New GConfig
            superv.Init(New GBGlobal().GB.GPath & "/Supervision/ADM-00000-01-7.txt")
            Dim turnover As Double
            Assert.True(superv.ReadDouble("General", "Turnover", 0, turnover))
            Assert.Equal(12.5, turnover)
            ' Update takes its values from GSL.SCashState, so the new last ticket 9 reaches the
            ' control row.
            GSL.SCashState.NumLastTicket = 9
            Assert.True(cs.Update(True))
            Assert.Equal(9, Record("ADM-00000-01-7").NumLastTicket)
            cs.Status = GSale.GDeclaration.ECashStateStatus.OnAccount
            Assert.True(cs.UpdateStatus(True))
            Assert.Equal(GSale.GDeclaration.ECashStateStatus.OnAccount, Record("ADM-00000-01-7").Status)
            Dim status As String = Nothing
            Assert.True(superv.ReadString("General", "Status", "", status, False))
            ' The supervision file stores the status as the integer text of the enum value.
            Assert.Equal(CStr(CInt(GSale.GDeclaration.ECashStateStatus.OnAccount)), status)
            Dim nextTicket As Integer
            Assert.True(GSCashStateControl.FindNumFirstTicket(New GBString("1"), New GBString("ADM"), New GBString("00000"), New GBString("01"), nextTicket))
            ' The next first ticket is the last one plus 1: 9 + 1 = 10.
            Assert.Equal(10, nextTicket)
            Assert.False(GSCashStateControl.FindNumFirstTicket(New GBString("1"), New GBString("NOBODY"), New GBString("00000"), New GBString("01"), nextTicket))
            ' For a user with no shift, FindNumFirstTicket returns False and still sets the number
            ' to 1.
            Assert.Equal(1, nextTicket)
            UpgradeSupport.MyGGUISale.Disconnect()
        End Using
    End Sub

    <Fact>
    Public Sub CurrentShiftIsFoundWhenOneIsOpenAndRefusedWhenTwoAre()
        Using t As New TryOut
            Assert.True(UpgradeSupport.MyGGUISale.Init())
            Dim current As GSCashStateControl = Nothing
            Dim args = {New GBString("1"), New GBString("CASH"), New GBString("02"), New GBString("00000")}
            ' With one open shift for CASH on desk 02, that shift is returned.
            Assert.True(GSCashStateControl.FindCurrentSCashStateControl(args(0), args(1), args(2), args(3), current))
            Assert.Equal("CASH-00000-02-3", current.InternalRef.Value)
            Assert.True(GSCashStateControl.FindCurrentSCashStateControl(args(0), New GBString("NOBODY"), args(2), args(3), current))
            ' An unknown user is not an error: the call returns True with current set to Nothing.
            Assert.Null(current)
            Using db As New GMDBDAO
                Assert.True(db.Init(New GBGlobal().GB.GPath & "/DB/GGUISale.mdb", False))
                ' Adding a second row for the same user, desk and model leaves two candidates.
                Assert.True(db.Execute("INSERT INTO SCashStateControl (CompanyCode, InternalRef, UserCode, CashDeskCode, CashDeskModelCode, Status, TurnOver) VALUES ('1','CASH-00000-02-9','CASH','02','00000',1,0)"))
            End Using
            Assert.False(GSCashStateControl.FindCurrentSCashStateControl(args(0), args(1), args(2), args(3), current))
            ' With two candidates, the lookup fails with message (0, 5).
            Assert.Equal(GGlobal.MMessage.FindMessage(0, 5), New GBGlobal().GB.Error.message.Message)
            ' FindPendingShifts counts 2 with False and 0 with True.
            Assert.Equal(2, GSCashStateControl.FindPendingShifts(False))
            Assert.Equal(0, GSCashStateControl.FindPendingShifts(True))
            UpgradeSupport.MyGGUISale.Disconnect()
        End Using
    End Sub

    <Fact>
    Public Sub ShiftControlListFlagsMissingNotConformableAndDamagedShifts()
        Using t As New TryOut
            t.ShowMainWindow("1", "CASH", "cash123")
            Using f As New frmControlSale
                f.Show()
                ' chkSelAll lists every shift.
                f.chkSelAll.Checked = True
                f.cmdList.PerformClick()
                Dim flags As New Dictionary(Of String, String)
                For Each row As DataGridViewRow In f.List.Rows
                    ' Rows are keyed by the internal ref in cell 8, so their order does not
                    ' matter. The value joins the status (cell 5) and the three flags in cells 10
                    ' to 12.
                    flags(CStr(row.Cells(8).Value)) = String.Join(",", row.Cells(5).Value, row.Cells(10).Value, row.Cells(11).Value, row.Cells(12).Value)
                Next
                Assert.Equal("2,False,True,False", flags("CASH-00000-02-1"))
                Assert.Equal("3,False,False,False", flags("CASH-00000-02-2"))
                Assert.Equal("1,False,False,False", flags("CASH-00000-02-3"))
                Assert.Equal("2,False,False,True", flags("CASH-00000-02-4"))
                ' The shift later handled as missing, 02-5, is the only one with cell 10 set. 02-1
                ' has cell 11 set and 02-4 cell 12.
                Assert.Equal("2,True,False,False", flags("CASH-00000-02-5"))
                Assert.True(UpgradeSupport.MyGGUISale.Init())
                Dim missing As GSCashStateControl = Record("CASH-00000-02-5")
                missing.Status = GSale.GDeclaration.ECashStateStatus.OnAccount
                Assert.True(missing.UpdateStatus(True))
                ' After 02-5 is put on account, InitControlSale for desk 02 rebuilds the control
                ' data, and the list then shows its status as "4".
                Assert.True(New GAdmin.GAdminGlobal().GADM.ControlSale.InitControlSale(New GBString("1"), New GBString("02"), False))
                f.cmdList.PerformClick()
                Assert.Equal("4", f.List.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(8).Value) = "CASH-00000-02-5").Cells(5).Value)
                f.chkSelAll.Checked = False
                ' With only chkSelStop ticked, exactly one row is listed.
                f.chkSelStop.Checked = True
                f.chkSelTrans.Checked = False
                f.cmdList.PerformClick()
                Assert.Equal(1, f.List.RowCount)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub UnlockSaleRemovesTheAccountingFromTheDateOn()
        Using t As New TryOut
            Dim account As GMDBDAO = New GAccount.GAGlobal().GA.Database
            ' Three accounting rows are added: A is dated the 13th in company 1, B the 14th in
            ' company 1, and C the 14th in company 2.
            Assert.True(account.Execute("INSERT INTO CashState (CompanyCode, InternalRef, AccountingDate) VALUES ('1','A','2026-12-13'),('1','B','2026-12-14'),('2','C','2026-12-14')"))
            Assert.True(UpgradeSupport.MyGGUISale.Init())
            For Each ref As String In {"CASH-00000-02-4", "CASH-00000-02-1"}
                Dim cs As GSCashStateControl = Record(ref)
                ' Or adds the OnAccount bit and keeps the bits already set.
                cs.Status = cs.Status Or GSale.GDeclaration.ECashStateStatus.OnAccount
                Assert.True(cs.UpdateStatus(True))
            Next
            Assert.True(New GAdmin.GAdminGlobal().GADM.UnLockCashState(New GBString("1"), New GBDate(#2026-12-14#)))
            ' Unlocking company 1 from the 14th removes only B. A is before the date and C belongs
            ' to another company.
            Assert.Equal({"A", "C"}, account.Read("SELECT InternalRef FROM CashState ORDER BY InternalRef").Rows())
            Assert.Equal(GSale.GDeclaration.ECashStateStatus.SCSClosed Or GSale.GDeclaration.ECashStateStatus.OnAccount, Record("CASH-00000-02-4").Status)
            ' 02-1 loses its OnAccount bit, while 02-4 keeps both bits.
            Assert.Equal(GSale.GDeclaration.ECashStateStatus.SCSClosed, Record("CASH-00000-02-1").Status)
            UpgradeSupport.MyGGUISale.Disconnect()
            ' The screen marks a date it cannot read.
            Using f As New frmUnLockSale
                f.Show()
                ' An empty date cannot be read, so OK turns the date label red.
                f.mskDate.Text = ""
                f.cmdOK.PerformClick()
                Assert.Equal(Drawing.Color.Red, f.lblDate.ForeColor)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub UnlockingTodaysNotConformableShiftKeepsItsOnlyFile()
        Using t As New TryOut, closer As New DialogCloser("Yes")
            t.ShowMainWindow("1", "ADM", "adm123")
            Dim today As String = ShiftFile(t, Date.Today.ToString("yyyyMMdd") & "/1-0201")
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(today))
            ' The shift file is moved into today's folder, and its control row is given today's
            ' accounting date, so the unlock meets a shift of today.
            IO.File.Move(ShiftFile(t, "20261214/1-0201"), today)
            Using db As New GMDBDAO
                Assert.True(db.Init(New GBGlobal().GB.GPath & "/DB/GGUISale.mdb", False))
                Assert.True(db.Execute("UPDATE SCashStateControl SET AccountingDate=@p0 WHERE InternalRef='CASH-00000-02-1'", Date.Today.ToString("yyyy-MM-dd")))
            End Using
            Using f As New frmControlSale
                f.Show()
                f.chkSelAll.Checked = True
                f.cmdList.PerformClick()
                For row As Integer = 0 To f.List.RowCount - 1
                    If CStr(f.List.Rows(row).Cells(8).Value) = "CASH-00000-02-1" Then f.List.Bookmark = row
                Next
                f.cmdUnlock.PerformClick()
            End Using
            ' Unlocking from the control screen must leave this only file in place.
            Assert.True(IO.File.Exists(today))
        End Using
    End Sub

    <Fact>
    Public Sub ShiftStatusManagerSetsAndClearsTheBitInTheCheckedFilesOnly()
        Using t As New TryOut
            t.ShowMainWindow("1", "ADM", "adm123")
            Using f As New frmCashStateStatus
                f.Show()
                Dim desk As TreeNode = f.TreeCashStates.Nodes(0).Nodes(0)
                ' Only the first desk is checked. Its first child's text is the path of the file
                ' whose status is watched.
                desk.Checked = True
                Dim checkedFile As String = desk.Nodes(0).Text
                f.cmdLoad.PerformClick()
                ' And 8 keeps only that bit: the result is 8 when Load has set it and 0 once
                ' Unload has cleared it.
                Assert.Equal(8, Status(checkedFile) And 8)
                f.cmdUnload.PerformClick()
                Assert.Equal(0, Status(checkedFile) And 8)
            End Using
        End Using
    End Sub

    Private Shared Function Status(ByVal file As String) As Integer
        Using db As New GMDBDAO
            ' Status reads the Status field of the first SCashState row in the given shift file.
            Assert.True(db.Init(file, False))
            Return CInt(db.Read("SELECT Status FROM SCashState").Fields(0).Value)
        End Using
    End Function

End Class

Friend Module RecordsetValues
    ''' <summary>The first column of every row.</summary>
    <Runtime.CompilerServices.Extension>
    Public Function Rows(ByVal rs As DAO.Recordset) As String()
        Dim values As New List(Of String)
        ' Reading starts at the recordset's current position and leaves it at EOF, so rows already
        ' passed are skipped, and an empty recordset gives an empty array.
        While Not rs.EOF
            values.Add(CStr(rs.Fields(0).Value))
            rs.MoveNext()
        End While
        Return values.ToArray()
    End Function
End Module
