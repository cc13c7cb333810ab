Imports System.IO
Imports GBasic
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A try-out folder in the system's temp folder, laid out as start.sh lays it out (shipped schema,
''' settings and seed data), with the program's globals initialised on it as GGlobal.main does.
''' </summary>
Public Class TryOut
    Implements IDisposable

    Public ReadOnly Property Root As String = Path.Combine(Path.GetTempPath(), "gtryout_" & Guid.NewGuid().ToString("N"))

    Private Shared ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory

    Public Sub New()
        Directory.CreateDirectory(Root)
        For Each f As String In Directory.GetFiles(Path.Combine(Bin, "data"), "*", SearchOption.AllDirectories)
            Dim target As String = Path.Combine(Root, f.Substring(Path.Combine(Bin, "data").Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.WriteAllText(target, File.ReadAllText(f).Replace("@TRYOUT@", Root))
        Next
        File.Copy(Path.Combine(Root, "GBasic.ini"), GGBasic.SettingsFile, True)
        CreateDatabase("G7/GMessage.mdb", "GMessage")
        CreateDatabase("Local/Admin/GAdmin.mdb", "GAdmin", "GAdmin")
        For Each schema As String In Directory.GetFiles(Path.Combine(Bin, "Schema", "Season"), "*.sql")
            Dim name As String = Path.GetFileNameWithoutExtension(schema)
            CreateDatabase("Seasons/S2026/DB/" & name & ".mdb", "Season/" & name, If(File.Exists(Path.Combine(Bin, "seed", name & ".sql")), name, Nothing))
        Next
        Dim shifts As String = Path.Combine(Bin, "seed", "shifts")
        For Each seed As String In Directory.GetFiles(shifts, "*.sql", SearchOption.AllDirectories)
            Dim name As String = seed.Substring(shifts.Length + 1, seed.Length - shifts.Length - 5)
            CreateDatabase("Seasons/S2026/DB/" & name & ".mdb", "Shift", "shifts/" & name)
        Next
        Dim gb As GGBasic = New GBGlobal().GB
        gb.Init(False)
        UpgradeSupport.InitUpgradeSupport()
        GGlobal.UI = New GGUIAdmin
        Assert.True(GGlobal.UI.Init(False))
    End Sub

    ''' <summary>Makes the self-service machine's folders (Kiosk/) the settings, with its model databases, as start.sh lays them out.</summary>
    Public Sub UseKiosk()
        For Each name As String In {"GData", "GSafe", "GSDControl", "GACDTA"}
            CreateDatabase("Kiosk/G7/ModelDB/" & name & ".mdb", "Season/" & name)
        Next
        Directory.CreateDirectory(Path.Combine(Root, "Kiosk/Seasons/S2026/DB"))
        File.Copy(Path.Combine(Root, "Kiosk/GBasic.ini"), GGBasic.SettingsFile, True)
        Call New GBGlobal().GB.Init(False)
    End Sub

    ''' <summary>Builds a database from its shipped schema and, when named, its seed data.</summary>
    Public Sub CreateDatabase(ByVal file As String, ByVal schema As String, Optional ByVal seed As String = Nothing)
        Dim script As String = IO.File.ReadAllText(Path.Combine(Bin, "Schema", schema & ".sql"))
        If seed IsNot Nothing Then script &= vbLf & IO.File.ReadAllText(Path.Combine(Bin, "seed", seed & ".sql"))
        Assert.True(GMDBDAO.CreateDatabase(Path.Combine(Root, file), script.Replace("@TRYOUT@", Root)))
    End Sub

    Private _mainWindow As frmAdmin

    ''' <summary>Logs in and shows the main window, which the screens report to; closed at the end.</summary>
    Public Sub ShowMainWindow(ByVal company As String, ByVal user As String, ByVal password As String)
        Assert.True(GGlobal.Connect(company, user, password))
        _mainWindow = frmAdmin.DefInstance
        _mainWindow.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _mainWindow IsNot Nothing Then
            _mainWindow.ExitWithoutMsg = True
            _mainWindow.Close()
        End If
        Call New GAdmin.GAdminGlobal().GADM.DisconnectAll()
        Dim admin As GMDBDAO = New GAdmin.GAdminGlobal().GADM.Database
        If admin IsNot Nothing Then admin.Dispose()
        Directory.Delete(Root, True)
    End Sub
End Class

''' <summary>
''' Closes, on the UI thread, the dialogs that the code under test opens, and keeps their captions;
''' with an answer, it clicks the dialog's button of that text (such as "Yes") instead.
''' </summary>
Public Class DialogCloser
    Implements IDisposable

    Public ReadOnly Property Texts As New List(Of String)
    Private ReadOnly _timer As New Timer With {.Interval = 300}

    Public Sub New(Optional ByVal answer As String = Nothing)
        AddHandler _timer.Tick, Sub(s, e)
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        If f.Modal Then
                                            Texts.Add(f.Text)
                                            Dim button As Button = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = answer)
                                            If button IsNot Nothing Then button.PerformClick() Else f.Close()
                                        End If
                                    Next
                                End Sub
        _timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
    End Sub
End Class
