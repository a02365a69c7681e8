Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1List
Imports Xunit

Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance of the class for each test, so each test gets a fresh form, and
    ''' Dispose closes it afterwards.
    ''' </summary>
    Private ReadOnly form As New Form1()
    Private ReadOnly grid As C1FlexGrid

    Public Sub New()
        form.Show()
        ' The grid must be the form's first control, or this cast fails before any test runs.
        grid = CType(form.Controls(0), C1FlexGrid)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ' A mouse click as the control itself receives it.
    Private Shared Sub Click(target As Control, point As Point)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, point.X, point.Y, 0)
        ' Calling the protected handlers through reflection raises the control's events in the
        ' same order as a real left click, without needing any real mouse input.
        For Each name As String In {"OnMouseMove", "OnMouseDown", "OnMouseUp", "OnMouseClick"}
            GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
        Next
    End Sub

    ' Clicks the filter button of a column and returns the editor form it opened.
    Private Function OpenEditor(col As Integer) As Form
        ' The point is 5 pixels left of the column's right edge and inside the header row, which
        ' puts it in the last DefaultSize pixels where HitTest reports Filter. For example, column
        ' 2 spans x 190 to 284, so x is 280. Last picks the editor just opened, because the grid
        ' closes any earlier one first.
        Click(grid, New Point((col + 1) * 95 - 5, 5))
        Return Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Name = "FilterEditorForm")
    End Function

    Private Shared Sub Press(editor As Form, action As String)
        Dim strip As ToolStrip = CType(editor.Controls(0), ToolStrip)
        ' The button is found by the "_btn…Filter" key that FilterEditorForm gives it, and the
        ' click lands at its centre.
        Dim bounds As Rectangle = strip.Items("_btn" & action & "Filter").Bounds
        Click(strip, bounds.Location + New Size(bounds.Width \ 2, bounds.Height \ 2))
    End Sub

    ' The data row shown at the n-th place under the header.
    Private Function RowShownAt(n As Integer) As Integer
        ' x 150 lies in column 1 (95 to 189). y is the middle of the n-th 24-pixel band with no
        ' scrolling, and band 0 is the header, so n = 1 gives the first data row shown.
        Return grid.HitTest(New Point(150, n * 24 + 12)).Row
    End Function

    <Fact>
    Public Sub StartShowsRowsAndTheIconInEvenRows()
        Assert.Equal({"ID", "Important"}, {grid.Cols(1).Caption, grid.Cols(2).Caption})
        Assert.Equal(24, grid.Rows.DefaultSize)
        For row As Integer = 1 To 49
            Assert.Equal("Row-" & row, grid(row, 1))
        Next
        Dim picture As New Bitmap(grid.Width, grid.Height)
        grid.DrawToBitmap(picture, New Rectangle(Point.Empty, picture.Size))
        ' The point (237, 60) is the centre of column 2 in row 2. An even row must show the mapped
        ' image's pixel there, and odd row 3 must show the plain white cell background.
        Assert.Equal(Color.FromArgb(128, 128, 128).ToArgb(), picture.GetPixel(95 * 2 + 47, 24 * 2 + 12).ToArgb())
        Assert.Equal(Color.White.ToArgb(), picture.GetPixel(95 * 2 + 47, 24 * 3 + 12).ToArgb())
    End Sub

    <Fact>
    Public Sub GridEditorFiltersAColumnByItsValues()
        Dim list As CheckedListBox = CType(OpenEditor(1).Controls(1), CheckedListBox)
        ' There are 49 distinct values, Row-1 to Row-49, and all are ticked because the column has
        ' no filter yet.
        Assert.Equal(49, list.CheckedItems.Count)
        list.SetItemChecked(list.Items.IndexOf("Row-2"), False)
        Press(list.FindForm(), "Apply")
        ' With Row-2 unticked, the first two places show rows 1 and 3.
        Assert.Equal({1, 3}, {RowShownAt(1), RowShownAt(2)})
        Assert.True(grid.Cols(1).Filter.IsActive)
        ' Clear sets the filter to Nothing, so every row shows again and row 2 returns to place 2.
        Press(OpenEditor(1), "Clear")
        Assert.Equal(2, RowShownAt(2))
    End Sub

    <Fact>
    Public Sub IconListFiltersTheImportantColumn()
        Dim list As C1List = CType(OpenEditor(2).Controls(1), C1List)
        Click(list, New Point(30, 2 * 24 + 12))
        Press(list.FindForm(), "Apply")
        Assert.Equal({"Important"}, grid.Cols(2).Filter.ShowValues)
        ' Only "Important" is shown, so only the even rows remain.
        Assert.Equal({2, 4}, {RowShownAt(1), RowShownAt(2)})
        Dim editor As Form = OpenEditor(2)
        ' Reopening the editor ticks again the values that the filter shows.
        Assert.Equal({1}, CType(editor.Controls(1), C1List).SelectedIndices)
        Press(editor, "Cancel")
        ' Cancel closes the editor without touching the filter, so row 2 stays first.
        Assert.Equal(2, RowShownAt(1))
        Press(OpenEditor(2), "Clear")
        Assert.False(grid.Cols(2).Filter.IsActive)
        Assert.Equal(1, RowShownAt(1))
    End Sub

    <Fact>
    Public Sub IconListSelectAllShowsBothKindsAndTheHeaderBesideTheButtonOpensNothing()
        ' x 245 lies in column 2 but left of its button, which starts at 285 − 24 = 261, so
        ' HitTest gives Cell and no editor opens.
        Click(grid, New Point(3 * 95 - 40, 5))
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) f.Name = "FilterEditorForm")
        Dim list As C1List = CType(OpenEditor(2).Controls(1), C1List)
        ' y 12 is in the header, since 12 \ 24 − 1 = −1, so the click ticks every item.
        Click(list, New Point(30, 12))
        Press(list.FindForm(), "Apply")
        ' Blank cells appear as "" among the values, so showing both kinds gives "" and
        ' "Important".
        Assert.Equal({"", "Important"}, grid.Cols(2).Filter.ShowValues)
        Assert.Equal({1, 2}, {RowShownAt(1), RowShownAt(2)})
    End Sub
End Class
