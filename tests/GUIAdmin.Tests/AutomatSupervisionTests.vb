Imports GBasic
Imports Xunit

''' <summary>Supervision of the self-service machines and their pause reasons.</summary>
Public Class AutomatSupervisionTests

    ''' <summary>
    ''' Logs in through the main window first, so the supervision window opens for a connected
    ''' administrator and fills its grid from the machines' state files. WriteCommand is private, so
    ''' it is reached by reflection and invoked with a machine id, a pause flag and a reason.
    ''' </summary>
    <Fact>
    Public Sub StateFilesAreListedAndPauseCommandsReachTheMachine()
        Using t As New TryOut
            t.ShowMainWindow("1", "ADMIN", "admin")
            Using f As New frmSuperAutomat
                f.Show()
                ' Rows are keyed by the machine id in the first cell, so the checks below do not
                ' depend on the grid's row order; a duplicated id would keep only its last row.
                Dim rows As New Dictionary(Of String, DataGridViewRow)
                For Each row As DataGridViewRow In f.TDBGrid1.Rows
                    rows(CStr(row.Cells(0).Value)) = row
                Next
                Assert.Equal("Machine at the lift", rows("A1").Cells(1).Value)
                Assert.Equal("In service", rows("A1").Cells(3).Value)
                Assert.Equal("Out of order", rows("A2").Cells(3).Value)
                ' Columns 4 and 6 are compared by FormattedValue, the text the grid shows, while
                ' the other columns are compared by their stored Value.
                Assert.Equal("Empty", rows("A3").Cells(4).FormattedValue)
                Assert.Equal("Paper nearly out", rows("A3").Cells(6).FormattedValue)
                Assert.True(CBool(rows("A1").Cells(11).Value))
                Assert.False(CBool(rows("A2").Cells(11).Value))
                Dim writeCommand As Reflection.MethodInfo = GetType(frmSuperAutomat).GetMethod("WriteCommand", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                ' Pausing A1 with a reason must succeed. The loop then reads mode 1 and the same
                ' reason from two files, one under the working path and one in the machine's own
                ' folder, so the command has to be written to both.
                Assert.True(CBool(writeCommand.Invoke(f, {"A1", True, "Snow storm"})))
                Dim command As New GConfig
                For Each file As String In {New GBGlobal().GB.GPath & "/SupervisionAutomat/A1.txt", t.Root & "/Machines/A1/SupervisionAutomat/A1.txt"}
                    command.Init(file)
                    Dim mode As Short, reason As String = Nothing
                    Assert.True(command.ReadInteger("Command", "Mode", 0, mode))
                    Assert.Equal(1S, mode)
                    Assert.True(command.ReadString("Command", "Msg", "", reason, False))
                    Assert.Equal("Snow storm", reason)
                Next
                Assert.True(CBool(writeCommand.Invoke(f, {"A1", False, ""})))
                Dim endMode As Short
                ' The command object still points at the last file of the loop, the machine's own
                ' copy. The default of 1 keeps a missing key from passing as the expected 0.
                Assert.True(command.ReadInteger("Command", "Mode", 1, endMode))
                Assert.Equal(0S, endMode)
                ' A2 is out of order, and a pause for it is refused.
                Assert.False(CBool(writeCommand.Invoke(f, {"A2", True, "Snow storm"})))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SectionIsReplacedWholeAndReadBack()
        Using t As New TryOut
            Dim ini As New GConfig
            ini.Init(t.Root & "/reasons.ini")
            ' An unrelated section is written first, to show that replacing MsgAutomat leaves
            ' other sections alone.
            Assert.True(ini.WriteString("Other", "Key", "kept"))
            Assert.True(ini.WriteSection("MsgAutomat", 3, {"Msg0", "Msg1", "Msg2"}, {"Snow", "Wind", "Repair"}))
            ' The second write has two entries where the first had three. Reading back exactly two
            ' proves that the old Msg2 was removed, not left behind.
            Assert.True(ini.WriteSection("MsgAutomat", 2, {"Msg0", "Msg1"}, {"Snow", "Repair"}))
            Dim count As Short, keys() As String = Nothing, values() As String = Nothing
            Assert.True(ini.ReadSection("MsgAutomat", count, keys, values))
            Assert.Equal(2S, count)
            Assert.Equal({"Msg0", "Msg1"}, keys)
            Assert.Equal({"Snow", "Repair"}, values)
            Dim kept As String = Nothing
            Assert.True(ini.ReadString("Other", "Key", "", kept, False))
            Assert.Equal("kept", kept)
            ' A missing section reads as a failure and resets count to 0, although count held 2
            ' from the read above.
            Assert.False(ini.ReadSection("Missing", count, keys, values))
            Assert.Equal(0S, count)
        End Using
    End Sub

    <Fact>
    Public Sub ClosedReasonDialogGivesNoReasonAfterAValidatedOne()
        Using t As New TryOut
            ' One reason is stored under MsgAutomat, the section the dialog offers its reasons
            ' from.
            Assert.True(GGlobal.Config.WriteSection("MsgAutomat", 1, {"Msg0"}, {"Snow storm"}))
            Using closer As New DialogCloser("Validate")
                Assert.Equal("Snow storm", frmChangeStateAutomat.DefInstance.ShowIt())
            End Using
            ' The first run is validated and returns the only stored reason. This closer names no
            ' button, so the dialog is just closed, and the same DefInstance must then give an
            ' empty reason instead of the earlier one.
            Using closer As New DialogCloser
                Assert.Equal("", frmChangeStateAutomat.DefInstance.ShowIt())
            End Using
        End Using
    End Sub

End Class
