' Stand-in for the ComponentOne C1TrueDBGrid control, which can't be had here: a Windows Forms
' DataGridView with the members that the forms' designers set and the code calls.
Imports System.ComponentModel
Imports System.Drawing.Printing

Namespace C1.Win.C1TrueDBGrid

    Public Enum MarqueeEnum
        DottedCellBorder = 0
        HighlightRow = 3
        FloatingEditor = 6
    End Enum

    Public Enum MultiSelectEnum
        None = 0
        Simple = 1
        Extended = 2
    End Enum

    Public Enum RowSizingEnum
        None = 0
        AllRows = 1
    End Enum

    Public Enum AlignHorzEnum
        General = 0
        Near = 1
        Center = 2
        Far = 3
    End Enum

    Public Class ValueItem
        Public Property Value As Object
        Public Property DisplayValue As Object
    End Class

    ''' <summary>The display texts of a column's values. The forms' lost PropBag turned translation on, so it is on.</summary>
    Public Class ValueItems
        Public Property Translate As Boolean = True
        Public ReadOnly Property Values As New List(Of ValueItem)

        ''' <summary>The display text of a value, or the value itself when none fits.</summary>
        Public Function Lookup(ByVal value As Object) As Object
            For Each vi As ValueItem In Values
                If vi.Value IsNot Nothing AndAlso value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso CStr(vi.Value) = CStr(value) Then Return vi.DisplayValue
            Next
            Return value
        End Function
    End Class

    Public Class GridStyle
        Public Property BackColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property Font As Font
        Public Property HorizontalAlignment As AlignHorzEnum
    End Class

    Public Class C1DataColumn
        Friend Grid As C1TrueDBGrid
        Friend Index As Integer
        Private _caption As String = ""

        ''' <summary>The header text, shown at once when the column is bound.</summary>
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(ByVal value As String)
                _caption = value
                Grid.ApplyColumns()
            End Set
        End Property
        Public Property DataField As String = ""
        Public ReadOnly Property ValueItems As New ValueItems

        ''' <summary>The value of this column in the current row.</summary>
        Public ReadOnly Property Value As Object
            Get
                Dim r As Integer = Grid.Bookmark
                If r < 0 OrElse Index >= Grid.ColumnCount Then Return Nothing
                Return Grid.Rows(r).Cells(Index).Value
            End Get
        End Property

        Public ReadOnly Property Text As String
            Get
                Dim v As Object = Value
                If ValueItems.Translate Then v = ValueItems.Lookup(v)
                Return If(v Is Nothing OrElse IsDBNull(v), "", CStr(v))
            End Get
        End Property
    End Class

    ''' <summary>Columns that grow to any index asked for.</summary>
    Public Class C1DataColumnCollection
        Private ReadOnly _grid As C1TrueDBGrid
        Private ReadOnly _items As New List(Of C1DataColumn)

        Friend Sub New(ByVal grid As C1TrueDBGrid)
            _grid = grid
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As C1DataColumn
            Get
                While _items.Count <= index
                    _items.Add(New C1DataColumn With {.Grid = _grid, .Index = _items.Count})
                End While
                Return _items(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property
    End Class

    Public Class C1DisplayColumn
        Public Property Visible As Boolean = True
        Public Property Width As Integer = 0
        Public Property AllowSizing As Boolean = True
        Public Property FetchStyle As Boolean
        Public ReadOnly Property HeadingStyle As New GridStyle
        Public ReadOnly Property Style As New GridStyle
    End Class

    Public Class C1DisplayColumnCollection
        Private ReadOnly _items As New List(Of C1DisplayColumn)

        Default Public ReadOnly Property Item(ByVal index As Integer) As C1DisplayColumn
            Get
                While _items.Count <= index
                    _items.Add(New C1DisplayColumn)
                End While
                Return _items(index)
            End Get
        End Property
    End Class

    Public Class Split
        Public ReadOnly Property Style As New GridStyle
        Public ReadOnly Property DisplayColumns As New C1DisplayColumnCollection
    End Class

    Public Class SplitCollection
        Private ReadOnly _split As New Split

        Default Public ReadOnly Property Item(ByVal index As Integer) As Split
            Get
                ' The index is ignored and every index gives the same single split, unlike
                ' C1TrueDBGrid, where each index addresses a split of its own.
                Return _split
            End Get
        End Property
    End Class

    Public Class PreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double
    End Class

    Public Class PrintInfo
        Public Property PageSettings As PageSettings
    End Class

    Public Class RowColChangeEventArgs
        Inherits EventArgs
        Public Property LastRow As Integer
        Public Property LastCol As Integer
    End Class

    Public Class ColEventArgs
        Inherits EventArgs
        Public Property ColIndex As Integer
    End Class

    Public Class FetchRowStyleEventArgs
        Inherits EventArgs
        Public Property Row As Integer
        Public Property CellStyle As New GridStyle
    End Class

    Public Class FetchCellStyleEventArgs
        Inherits EventArgs
        Public Property Row As Integer
        Public Property Col As Integer
        Public Property CellStyle As New GridStyle
    End Class

    Public Class C1TrueDBGrid
        Inherits BaseGrid.Frame

        Public Event RowColChange(ByVal sender As Object, ByVal e As RowColChangeEventArgs)
        Public Event FetchRowStyle(ByVal sender As Object, ByVal e As FetchRowStyleEventArgs)
        Public Event FetchCellStyle(ByVal sender As Object, ByVal e As FetchCellStyleEventArgs)
        Public Event HeadClick(ByVal sender As Object, ByVal e As ColEventArgs)

        Private _lastRow As Integer = -1

        Public Shadows ReadOnly Property Columns As C1DataColumnCollection
        Public ReadOnly Property Splits As New SplitCollection
        Public ReadOnly Property SelectedStyle As New GridStyle
        Public ReadOnly Property HighLightRowStyle As New GridStyle

        Public Sub New()
            _Columns = New C1DataColumnCollection(Me)
        End Sub

        ''' <summary>The index of the current row: the first row until one is chosen, -1 when there are none.</summary>
        Public Property Bookmark As Integer
            Get
                Return If(CurrentCell Is Nothing, If(RowCount > 0, 0, -1), CurrentCell.RowIndex)
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= RowCount Then Exit Property
                Dim col As Integer = If(CurrentCell Is Nothing, FirstVisibleColumn(), CurrentCell.ColumnIndex)
                If col >= 0 Then CurrentCell = Rows(value).Cells(col)
            End Set
        End Property

        Public Property FirstRow As Integer
            Get
                Return Math.Max(0, FirstDisplayedScrollingRowIndex)
            End Get
            Set(ByVal value As Integer)
                If value >= 0 AndAlso value < RowCount Then FirstDisplayedScrollingRowIndex = value
            End Set
        End Property

        Private Function FirstVisibleColumn() As Integer
            For i As Integer = 0 To ColumnCount - 1
                If MyBase.Columns(i).Visible Then Return i
            Next
            Return -1
        End Function

        ''' <summary>Applies the captions, widths and visibility of the C1 columns to the bound columns.</summary>
        Friend Sub ApplyColumns()
            Dim split As Split = Splits(0)
            ' The lost PropBag hid the data-only columns at the end: those after the last one the code captions.
            Dim lastCaptioned As Integer = -1
            For i As Integer = 0 To Columns.Count - 1
                If Columns(i).Caption <> "" Then lastCaptioned = i
            Next
            For i As Integer = 0 To ColumnCount - 1
                Dim c As DataGridViewColumn = MyBase.Columns(i)
                c.SortMode = DataGridViewColumnSortMode.Programmatic
                If lastCaptioned >= 0 AndAlso i < Columns.Count Then c.HeaderText = Columns(i).Caption
                Dim dc As C1DisplayColumn = split.DisplayColumns(i)
                c.Visible = dc.Visible AndAlso (lastCaptioned < 0 OrElse i <= lastCaptioned)

                If dc.Width > 0 Then c.Width = dc.Width
                c.Resizable = If(dc.AllowSizing, DataGridViewTriState.True, DataGridViewTriState.False)
            Next
            If split.Style.BackColor <> Color.Empty Then DefaultCellStyle.BackColor = split.Style.BackColor
        End Sub

        Protected Overrides Sub OnDataBindingComplete(ByVal e As DataGridViewBindingCompleteEventArgs)
            MyBase.OnDataBindingComplete(e)
            ApplyColumns()
        End Sub

        Public Overrides Sub Refresh()
            ApplyColumns()
            MyBase.Refresh()
        End Sub

        Private _binding As Boolean

        ''' <summary>The data; binding it raises no RowColChange, the rows may not be filled yet.</summary>
        Public Shadows Property DataSource As Object
            Get
                Return MyBase.DataSource
            End Get
            Set(ByVal value As Object)
                _binding = True
                MyBase.DataSource = value
                _binding = False
            End Set
        End Property

        Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            If Not _binding Then RaiseEvent RowColChange(Me, New RowColChangeEventArgs With {.LastRow = _lastRow})
            _lastRow = Bookmark
        End Sub

        Protected Overrides Sub OnColumnHeaderMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
            MyBase.OnColumnHeaderMouseClick(e)
            RaiseEvent HeadClick(Me, New ColEventArgs With {.ColIndex = e.ColumnIndex})
        End Sub

        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            If e.ColumnIndex < Columns.Count AndAlso Columns(e.ColumnIndex).ValueItems.Translate Then
                Dim shown As Object = Columns(e.ColumnIndex).ValueItems.Lookup(e.Value)
                If shown IsNot e.Value Then
                    e.Value = CStr(shown)
                    e.FormattingApplied = True
                End If
            End If
            If FetchRowStyles Then
                Dim rowArgs As New FetchRowStyleEventArgs With {.Row = e.RowIndex}
                RaiseEvent FetchRowStyle(Me, rowArgs)
                ApplyStyle(rowArgs.CellStyle, e.CellStyle)
            End If
            Dim cellArgs As New FetchCellStyleEventArgs With {.Row = e.RowIndex, .Col = e.ColumnIndex}
            RaiseEvent FetchCellStyle(Me, cellArgs)
            ApplyStyle(cellArgs.CellStyle, e.CellStyle)
            If e.RowIndex = Bookmark AndAlso HighLightRowStyle.ForeColor <> Color.Empty Then e.CellStyle.SelectionForeColor = HighLightRowStyle.ForeColor
        End Sub

        Private Shared Sub ApplyStyle(ByVal source As GridStyle, ByVal target As DataGridViewCellStyle)
            If source.ForeColor <> Color.Empty Then
                target.ForeColor = source.ForeColor
                target.SelectionForeColor = source.ForeColor
            End If
            If source.BackColor <> Color.Empty Then target.BackColor = source.BackColor
            If source.Font IsNot Nothing Then target.Font = source.Font
        End Sub
    End Class

End Namespace

Namespace C1.Win.C1TrueDBGrid.BaseGrid

    ''' <summary>The grid frame: the designer's settings, mapped onto the DataGridView where one fits.</summary>
    Public Class Frame
        Inherits DataGridView

        Public Sub New()
            Me.ReadOnly = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
            RowHeadersWidth = 20
        End Sub

        Public Property AllowColMove As Boolean
        Public Property AllowColSelect As Boolean
        Public Property AllowFilter As Boolean
        Public Property AllowSort As Boolean
        Public Property AllowRowSelect As Boolean
        Public Property AllowRowSizing As RowSizingEnum
        Public Property CaptionHeight As Integer
        Public Property ExtendRightColumn As Boolean
        Public Property FetchRowStyles As Boolean
        Public Property GroupByCaption As String
        Public Property MarqueeStyle As MarqueeEnum
        ''' <summary>
        ''' The layout string is stored but never read, whereas the real grid restores its saved
        ''' columns and styles from the PropBag.
        ''' </summary>
        Public Property PropBag As String
        Public ReadOnly Property Images As New List(Of Image)
        Public ReadOnly Property PreviewInfo As New PreviewInfo
        Public ReadOnly Property PrintInfo As New PrintInfo

        Public Property AllowUpdate As Boolean
            Get
                Return Not Me.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                Me.ReadOnly = Not value
            End Set
        End Property

        Public Property AllowAddNew As Boolean
            Get
                Return AllowUserToAddRows
            End Get
            Set(ByVal value As Boolean)
                AllowUserToAddRows = value
            End Set
        End Property

        Public Property AllowDelete As Boolean
            Get
                Return AllowUserToDeleteRows
            End Get
            Set(ByVal value As Boolean)
                AllowUserToDeleteRows = value
            End Set
        End Property

        Public Property RecordSelectors As Boolean
            Get
                Return RowHeadersVisible
            End Get
            Set(ByVal value As Boolean)
                RowHeadersVisible = value
            End Set
        End Property

        Private _rowHeight As Integer

        ''' <summary>The row height; never lower than the font needs, or the grid draws no text in the row.</summary>
        Public Property RowHeight As Integer
            Get
                Return RowTemplate.Height
            End Get
            Set(ByVal value As Integer)
                _rowHeight = value
                RowTemplate.Height = Math.Max(value, Font.Height + 10)
            End Set
        End Property

        ''' <summary>Commits the row being edited when the focus leaves the grid, as the OK buttons behind it expect.</summary>
        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            MyBase.OnLeave(e)
            If DataSource IsNot Nothing Then BindingContext(DataSource, DataMember).EndCurrentEdit()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            RowHeight = _rowHeight
        End Sub

        Public Shadows Property MultiSelect As MultiSelectEnum
            Get
                ' Extended reads back as Simple here, unlike C1TrueDBGrid, where the value that
                ' was set reads back unchanged.
                Return If(MyBase.MultiSelect, MultiSelectEnum.Simple, MultiSelectEnum.None)
            End Get
            Set(ByVal value As MultiSelectEnum)
                MyBase.MultiSelect = value <> MultiSelectEnum.None
            End Set
        End Property
    End Class

End Namespace
