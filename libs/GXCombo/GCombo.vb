Imports System.ComponentModel
Imports Mono.Data.Sqlite

Namespace GXCombo

    ''' <summary>
    ''' A drop-down list filled from a database (DSN, the database file) and a query (SQL): it shows
    ''' ListField and answers BoundColumn, the code, as its Text.
    ''' </summary>
    Public Class GCombo
        Inherits ComboBox
        Implements ISupportInitialize

        Public Property DSN As String = ""
        Public Property SQL As String = ""
        Public Property BoundColumn As String = ""
        Public Property ListField As String = ""
        Public Property FontSize As Short
        Public Property Mask As String
        Public Shadows Property MaxLength As Short
        Public Property Tabul As Boolean
        Public Property TextProportion As Double
        Public Property UpperLower As Boolean
        Public Property VisibleText As Boolean

        Public Property GEnabled As Boolean
            Get
                Return Enabled
            End Get
            Set(ByVal value As Boolean)
                Enabled = value
            End Set
        End Property

        Private _loaded As Boolean

        ''' <summary>Reads the rows of SQL from the database DSN, once, when first needed.</summary>
        Private Sub EnsureLoaded()
            If _loaded OrElse DSN = "" OrElse SQL = "" OrElse BoundColumn = "" OrElse ListField = "" Then Exit Sub
            _loaded = True
            Dim table As New DataTable
            Using c As New SqliteConnection("Data Source=" & DSN & ";Version=3;Read Only=True;Pooling=False")
                c.Open()
                Using a As New SqliteDataAdapter(SQL, c)
                    a.Fill(table)
                End Using
            End Using
            DisplayMember = ListField
            ValueMember = BoundColumn
            DataSource = table
            SelectedIndex = -1
        End Sub

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            EnsureLoaded()
            MyBase.OnEnter(e)
        End Sub

        Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
            EnsureLoaded()
            MyBase.OnDropDown(e)
        End Sub

        ''' <summary>Selects the row whose bound column has this value; reads the bound value of the selection.</summary>
        Public Property BoundText As String
            Get
                EnsureLoaded()
                Return If(SelectedIndex < 0, "", CStr(SelectedValue))
            End Get
            Set(ByVal value As String)
                EnsureLoaded()
                SelectedValue = value
            End Set
        End Property

        ''' <summary>The bound code of the selected row, or the typed text when none is selected.</summary>
        Public Overrides Property Text As String
            Get
                Return If(_loaded AndAlso SelectedIndex >= 0, CStr(SelectedValue), MyBase.Text)
            End Get
            Set(ByVal value As String)
                MyBase.Text = value
            End Set
        End Property

        ''' <summary>The rows are read at once and the connection closed, so nothing is left open.</summary>
        Public Sub GConnectClose()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
