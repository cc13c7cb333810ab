Imports C1.Win.C1TrueDBGrid
Imports Xunit

''' <summary>The grid stand-in with GUI's GXArray, as the list screens use them.</summary>
Public Class GridTests

    <Fact>
    Public Sub BoundArrayShowsItsRowsCaptionsAndTranslatedValues()
        Using f As New Form, grid As New C1TrueDBGrid
            f.Controls.Add(grid)
            grid.Columns(0).Caption = "Code"
            grid.Columns(1).Caption = "State"
            grid.Columns(1).ValueItems.Values.Add(New ValueItem With {.Value = "1", .DisplayValue = "Open"})
            grid.Splits(0).DisplayColumns(2).Visible = False
            Dim x As New GUI.GXArray
            x.ReDim(0, 1, 0, 2)
            x.Value(0, 0) = "S1" : x.Value(0, 1) = "1"
            x.Value(1, 0) = "S2" : x.Value(1, 1) = "2"
            x.BindToGrid(grid)
            f.Show()
            Assert.Equal(2, grid.RowCount)
            Assert.Equal("Code", grid.Columns(0).Caption)
            Assert.Equal("Code", CType(grid, DataGridView).Columns(0).HeaderText)
            Assert.False(CType(grid, DataGridView).Columns(2).Visible)
            Assert.Equal("Open", grid.Rows(0).Cells(1).FormattedValue)
            Assert.Equal("2", grid.Rows(1).Cells(1).FormattedValue)
            Assert.True(IsDBNull(x.Value(1, 2)))
            x.Value(1, 0) = "S3"
            grid.Refresh()
            Assert.Equal("S3", grid.Rows(1).Cells(0).Value)
            x.NumberOfRows = 3
            Assert.Equal(3, grid.RowCount)
            Assert.Equal("S1", x.Value(0, 0))
        End Using
    End Sub

    <Fact>
    Public Sub BookmarkFollowsTheSelectedRowAndRaisesRowColChange()
        Using f As New Form, grid As New C1TrueDBGrid
            f.Controls.Add(grid)
            Dim changes As Integer
            grid.Columns(0).Caption = "Name"
            AddHandler grid.RowColChange, Sub(s, e) changes += 1
            Dim x As New GUI.GXArray
            x.ReDim(0, 2, 0, 1)
            For i As Integer = 0 To 2
                x.Value(i, 0) = "Row" & i
            Next
            x.BindToGrid(grid)
            f.Show()
            Dim before As Integer = changes
            grid.Bookmark = 2
            Assert.Equal(2, grid.Bookmark)
            Assert.Equal("Row2", grid.Columns(0).Text)
            Assert.True(changes > before)
        End Using
    End Sub

End Class
