Imports Xunit

''' <summary>Start and login: GGlobal.Connect on the try-out data, and the main window's rules.</summary>
Public Class LoginTests

    <Fact>
    Public Sub StartInitialisesTheLibrariesAndOpensTheLoginDialog()
        Using t As New TryOut, closer As New DialogCloser()
            ' UI is cleared first, so main starts with no session object left over from an earlier
            ' test.
            GGlobal.UI = Nothing
            GGlobal.main()
            Assert.NotNull(GGlobal.MMessage)
            ' This is the same message that MessagesAndSettingsAreReadFromTheShippedFiles reads,
            ' so main must load the message file before it shows the login dialog.
            Assert.Equal("The user code or the password is wrong.", GGlobal.MMessage.FindMessage(EMessagingErrors.eResearch, 7))
            ' The login dialog is recognised by the application title among the texts the closer
            ' recorded.
            Assert.Contains(New GPLApplication.GGPLApplication().GetApplicationTitle(GPLApplication.ApplicationEnum.ApplicationASALEE), closer.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub ConfiguredAdministratorLogsInOnTheCentralDesk()
        Using t As New TryOut
            ' ADMIN/admin is accepted for company "1". The session is then both admin and central,
            ' on desk "01" of the company named "Mountain Lifts".
            Assert.True(GGlobal.Connect("1", "ADMIN", "admin"))
            Assert.True(GGlobal.UI.IsAdmin)
            Assert.True(GGlobal.UI.IsCentral)
            Assert.Equal("01", GGlobal.UI.CashDesk.Code.Value)
            Assert.Equal("Mountain Lifts", GGlobal.UI.Company.Name.Value)
        End Using
    End Sub

    <Fact>
    Public Sub CashiersLogInWithTheirPasswordAndAWrongOneIsRefused()
        Using t As New TryOut
            Assert.True(GGlobal.Connect("1", "ADM", "adm123"))
            Assert.True(GGlobal.UI.Cashier.IsAdmin)
            ' Each further Connect gets a fresh GGUIAdmin, so one login's cashier, desk or admin
            ' flags cannot carry over into the next.
            GGlobal.UI = New GGUIAdmin
            Assert.True(GGlobal.Connect("1", "CASH", "cash123"))
            Assert.False(GGlobal.UI.Cashier.IsAdmin)
            Assert.True(GGlobal.UI.IsCDIdentified)
            GGlobal.UI = New GGUIAdmin
            ' Wrong passwords are refused for a cashier and for the administrator alike.
            Assert.False(GGlobal.Connect("1", "CASH", "wrong"))
            GGlobal.UI = New GGUIAdmin
            Assert.False(GGlobal.Connect("1", "ADMIN", "wrong"))
            GGlobal.UI = New GGUIAdmin
            Assert.False(GGlobal.Connect("1", "ADM", "nope"))
            ' This Connect reuses the UI left by the failed attempt, so a refusal must not spoil
            ' the session object for a later correct login.
            Assert.True(GGlobal.Connect("1", "ADM", "adm123"))
        End Using
    End Sub

    <Fact>
    Public Sub DongleCompanyIsRefusedWithTheLicenceMessage()
        Using t As New TryOut, closer As New DialogCloser
            ' Company "2" is refused. The single dialog and the error text mentioning "dongle"
            ' show that the licence check is what stops it.
            Assert.False(GGlobal.Connect("2", "CASH2", "pw2"))
            Assert.Single(closer.Texts)
            Assert.Contains("dongle", New GBasic.GBGlobal().GB.Error.message.Message)
        End Using
    End Sub

    <Fact>
    Public Sub MessagesAndSettingsAreReadFromTheShippedFiles()
        Using t As New TryOut
            Assert.Equal("The user code or the password is wrong.", GGlobal.MMessage.FindMessage(EMessagingErrors.eResearch, 7))
            ' An unknown message id gives "" instead of an error.
            Assert.Equal("", GGlobal.MMessage.FindMessage(99, 99))
            Dim help As String = Nothing
            Assert.True(GGlobal.Config.ReadString("Help", "HelpCashDesk", "", help, False))
            Assert.Equal("cashdesk.html", help)
            Dim missing As Integer
            ' A missing key makes ReadLong return False and still write the default, 42, into the
            ' output argument.
            Assert.False(GGlobal.Config.ReadLong("Backup", "NoSuchKey", 42, missing))
            Assert.Equal(42, missing)
            ' Once written as the text "7", the key reads back as the number 7 and ReadLong
            ' returns True.
            Assert.True(GGlobal.Config.WriteString("Backup", "NoSuchKey", "7"))
            Assert.True(GGlobal.Config.ReadLong("Backup", "NoSuchKey", 42, missing))
            Assert.Equal(7, missing)
        End Using
    End Sub

    <Fact>
    Public Sub MainWindowShowsDatabaseCreationToAdminCashiersOnly()
        Using t As New TryOut
            Assert.True(GGlobal.Connect("1", "CASH", "cash123"))
            Using f As New frmAdmin
                f.Show()
                ' A non-admin cashier gets no database creation menu, and the help file ends in
                ' user.html.
                Assert.False(f.mnuDBCreate.Visible)
                Assert.True(f.mnuToolsSupervisionAutomat.Enabled)
                Assert.Equal("&Season", f.mnuSeason.Text)
                Assert.EndsWith("user.html", GGlobal.MHelp.FileName)
                ' ExitWithoutMsg is set before the Using ends, so closing the window raises no
                ' exit message.
                f.ExitWithoutMsg = True
            End Using
            ' Before the admin login, the session is replaced and initialised with Init(False), so
            ' the second window sees only the admin cashier.
            GGlobal.UI = New GGUIAdmin
            Assert.True(GGlobal.UI.Init(False))
            Assert.True(GGlobal.Connect("1", "ADM", "adm123"))
            Using f As New frmAdmin
                f.Show()
                Assert.True(f.mnuDBCreate.Visible)
                ' For an admin cashier, the help file switches to admin.html.
                Assert.EndsWith("admin.html", GGlobal.MHelp.FileName)
                f.ExitWithoutMsg = True
            End Using
        End Using
    End Sub

End Class
