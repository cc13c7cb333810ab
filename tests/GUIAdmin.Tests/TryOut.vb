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
''' with an answer, it clicks the dialog's button of that text (such as "Yes") instead. Steps, when
''' given, come first and in order: a button's text is clicked in the dialog that has it, and
''' "=text" is typed in the first text field of the dialog.
''' </summary>
Public Class DialogCloser
    Implements IDisposable

    Public ReadOnly Property Texts As New List(Of String)
    ''' <summary>The rows of the lists the dialogs showed, their columns joined by ";".</summary>
    Public ReadOnly Property Rows As New List(Of String)
    Private ReadOnly _timer As New Timer With {.Interval = 300}
    Private ReadOnly _answer As String
    Private ReadOnly _steps As New Queue(Of String)

    Public Sub New(Optional ByVal answer As String = Nothing, Optional ByVal steps() As String = Nothing)
        _answer = answer
        If steps IsNot Nothing Then
            For Each s As String In steps
                _steps.Enqueue(s)
            Next
        End If
        AddHandler _timer.Tick, AddressOf Tick
        _timer.Start()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim modal As New List(Of Form)
        For Each f As Form In Application.OpenForms
            If f.Modal Then modal.Add(f)
        Next
        For Each f As Form In modal
            If _steps.Count > 0 Then
                Dim field As Control = Find(f, _steps.Peek())
                If field Is Nothing Then Continue For
                _steps.Dequeue()
                Texts.Add(f.Text)
                ' The click runs after this tick returns: a timer does not tick again while its handler runs.
                If TypeOf field Is Button Then f.BeginInvoke(New MethodInvoker(AddressOf CType(field, Button).PerformClick))
                Exit Sub
            End If
            Texts.Add(f.Text)
            Keep(f)
            Dim button As Control = Find(f, _answer)
            If TypeOf button Is Button Then f.BeginInvoke(New MethodInvoker(AddressOf CType(button, Button).PerformClick)) Else f.Close()
        Next
    End Sub

    ''' <summary>The button of that text, or for "=text" the first text field, filled; Nothing when the dialog has none.</summary>
    Private Shared Function Find(ByVal parent As Control, ByVal target As String) As Control
        If target Is Nothing Then Return Nothing
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = target AndAlso c.Enabled Then Return c
            If target.StartsWith("=") AndAlso (TypeOf c Is TextBox OrElse (TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle <> ComboBoxStyle.DropDownList)) AndAlso c.Visible Then
                c.Text = target.Substring(1)
                Return c
            End If
            Dim inner As Control = Find(c, target)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Private Sub Keep(ByVal parent As Control)
        For Each c As Control In parent.Controls
            If TypeOf c Is ListView Then
                For Each item As ListViewItem In CType(c, ListView).Items
                    Dim cells As New List(Of String)
                    For Each cell As ListViewItem.ListViewSubItem In item.SubItems
                        cells.Add(cell.Text)
                    Next
                    Rows.Add(String.Join(";", cells))
                Next
            End If
            Keep(c)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
    End Sub
End Class
