' Stand-in for the C1FlexGrid control, which can't be had here: not the real library, only the
' members that FilterIconList calls. A grid of cells with captions and image maps, whose columns
' are filtered by value from a button in their header cell.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1FlexGrid

    Public Enum HitTestTypeEnum
        None
        Cell
        Filter
    End Enum

    Public Enum ImageAlignEnum
        LeftCenter
        CenterCenter
        RightCenter
    End Enum

    Public Class HitTestInfo
        Public Property Row As Integer
        Public Property Column As Integer
        Public Property Type As HitTestTypeEnum
    End Class

    Public Interface IC1ColumnFilterEditor
        Sub ApplyChanges()
    End Interface

    Public Class RowCollection
        Private ReadOnly grid As C1FlexGrid
        Private size As Integer = 20

        Friend Sub New(grid As C1FlexGrid)
            Me.grid = grid
        End Sub

        ''' <summary>
        ''' Count and Fixed are fixed at 50 and 1 and read-only in this stub, while in the real grid
        ''' Rows.Count and Rows.Fixed can be set to resize the grid.
        ''' </summary>
        Public ReadOnly Property Count As Integer = 50
        Public ReadOnly Property Fixed As Integer = 1

        Public Property DefaultSize As Integer
            Get
                Return size
            End Get
            Set(value As Integer)
                size = value
                grid.ApplyFilters()
            End Set
        End Property
    End Class

    Public Class Column
        Private ReadOnly grid As C1FlexGrid
        Private ReadOnly index As Integer
        Private columnFilter As ValueFilter

        Friend Sub New(grid As C1FlexGrid, index As Integer)
            Me.grid = grid
            Me.index = index
        End Sub

        Public Property DataType As Type
        ''' <summary>
        ''' AllowEditing and DataType are only stored in this stub, which has no in-cell editor,
        ''' while the real grid lets users edit a cell when its column allows editing.
        ''' </summary>
        Public Property AllowEditing As Boolean = True
        Public Property ImageMap As IDictionary
        Public Property ImageAndText As Boolean = True
        Public Property ImageAlign As ImageAlignEnum

        Public Property Caption As String
            Get
                Return CStr(grid(0, index))
            End Get
            Set(value As String)
                grid(0, index) = value
            End Set
        End Property

        ' With filtering allowed, a column without a filter hands out a new one that shows all.
        Public Property Filter As ValueFilter
            Get
                ' The default filter is a ValueFilter in this stub, while in the real grid a
                ' column's default filter is a ColumnFilter that combines a value filter and a
                ' condition filter.
                If columnFilter Is Nothing AndAlso grid.AllowFiltering Then columnFilter = New ValueFilter With {.Column = Me}
                Return columnFilter
            End Get
            Set(value As ValueFilter)
                columnFilter = value
                If value IsNot Nothing Then value.Column = Me
                grid.ApplyFilters()
            End Set
        End Property

        Friend Function Shows(row As Integer) As Boolean
            Return columnFilter Is Nothing OrElse columnFilter.Apply(grid(row, index))
        End Function

        ' The distinct values of the data rows, blank cells as "".
        Friend Function Values() As List(Of Object)
            Dim distinct As New List(Of Object)
            For row As Integer = grid.Rows.Fixed To grid.Rows.Count - 1
                Dim value As Object = If(grid(row, index), "")
                If Not distinct.Contains(value) Then distinct.Add(value)
            Next
            Return distinct
        End Function
    End Class

    Public Class ValueFilter
        Public Property ShowValues As Object()
        Friend Property Column As Column

        ' Active while it keeps a value of its column out.
        Public ReadOnly Property IsActive As Boolean
            Get
                Return Column IsNot Nothing AndAlso Column.Values().Exists(Function(value) Not Apply(value))
            End Get
        End Property

        Friend Function Apply(value As Object) As Boolean
            Return ShowValues Is Nothing OrElse Array.IndexOf(ShowValues, If(value, "")) >= 0
        End Function

        Public Function GetEditor() As IC1ColumnFilterEditor
            Return New ValueFilterEditor(Me)
        End Function
    End Class

    ' The grid's own filter editor: a check list of the column's values, ticked as the filter shows them.
    Friend Class ValueFilterEditor
        Inherits CheckedListBox
        Implements IC1ColumnFilterEditor

        Private ReadOnly filter As ValueFilter

        Friend Sub New(filter As ValueFilter)
            Me.filter = filter
            CheckOnClick = True
            For Each value As Object In filter.Column.Values()
                Items.Add(value, filter.Apply(value))
            Next
        End Sub

        Public Sub ApplyChanges() Implements IC1ColumnFilterEditor.ApplyChanges
            filter.ShowValues = CheckedItems.Cast(Of Object)().ToArray()
            filter.Column.Filter = filter
        End Sub
    End Class

    ' The popup that a filter button opens: Controls(0) the Apply / Clear / Cancel strip, Controls(1) the editor.
    Friend Class FilterEditorForm
        Inherits Form

        Private ReadOnly column As Column

        Friend Sub New(column As Column)
            Me.column = column
            Name = "FilterEditorForm"
            FormBorderStyle = FormBorderStyle.SizableToolWindow
            ShowInTaskbar = False
            StartPosition = FormStartPosition.Manual
            ClientSize = New Size(200, 300)
            Dim strip As New ToolStrip With {.Dock = DockStyle.None, .GripStyle = ToolStripGripStyle.Hidden}
            For Each action As String In {"Apply", "Clear", "Cancel"}
                strip.Items.Add(New ToolStripButton(action, Nothing, AddressOf ButtonClick, "_btn" & action & "Filter"))
            Next
            ' The strip lies in the bottom padding, so an editor docked Fill leaves it visible.
            Padding = New Padding(0, 0, 0, strip.Height)
            strip.Bounds = New Rectangle(0, ClientSize.Height - strip.Height, ClientSize.Width, strip.Height)
            strip.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
            Controls.Add(strip)
            Dim editor As Control = CType(column.Filter.GetEditor(), Control)
            editor.Dock = DockStyle.Fill
            Controls.Add(editor)
        End Sub

        ' A button's Click comes after the strip's ItemClicked handlers, so theirs run before the form closes.
        Private Sub ButtonClick(sender As Object, e As EventArgs)
            Dim action As String = CType(sender, ToolStripItem).Text
            If action = "Apply" AndAlso TypeOf Controls(1) Is IC1ColumnFilterEditor Then CType(Controls(1), IC1ColumnFilterEditor).ApplyChanges()
            If action = "Clear" Then column.Filter = Nothing
            Close()
        End Sub
    End Class

    Public Class C1FlexGrid
        Inherits ScrollableControl
        Implements ISupportInitialize

        Private ReadOnly cells As New Dictionary(Of Point, Object)
        Private ReadOnly shownRows As New List(Of Integer)
        Private fixedCols As Integer
        Private colWidth As Integer = 95
        Private editorForm As FilterEditorForm

        Public Sub New()
            Rows = New RowCollection(Me)
            AutoScroll = True
            DoubleBuffered = True
        End Sub

        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Cols As New List(Of Column)
        Public Property AllowFiltering As Boolean

        ' "count,fixed,,,,width,Columns:" sets the number of columns, the fixed ones and their width.
        Public WriteOnly Property ColumnInfo As String
            Set(value As String)
                Dim parts() As String = value.Split(","c)
                fixedCols = CInt(parts(1))
                colWidth = CInt(parts(5))
                Cols.Clear()
                For col As Integer = 0 To CInt(parts(0)) - 1
                    Cols.Add(New Column(Me, col))
                Next
                ApplyFilters()
            End Set
        End Property

        ''' <summary>
        ''' This stub has no range check, so any row and column can be read or written, while the
        ''' real grid throws for indices outside its rows and columns.
        ''' </summary>
        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                Dim value As Object = Nothing
                cells.TryGetValue(New Point(col, row), value)
                Return value
            End Get
            Set(value As Object)
                cells(New Point(col, row)) = value
                Invalidate()
            End Set
        End Property

        ' Shows the fixed rows and each data row that every column's filter lets through.
        Friend Sub ApplyFilters()
            shownRows.Clear()
            For Each row As Integer In Enumerable.Range(0, Rows.Count)
                If row < Rows.Fixed OrElse Cols.TrueForAll(Function(column) column.Shows(row)) Then shownRows.Add(row)
            Next
            AutoScrollMinSize = New Size(Cols.Count * colWidth, shownRows.Count * Rows.DefaultSize)
            Invalidate()
        End Sub

        Public Function HitTest(point As Point) As HitTestInfo
            Dim p As Point = point - New Size(AutoScrollPosition)
            Dim col As Integer = p.X \ colWidth
            Dim n As Integer = p.Y \ Rows.DefaultSize
            Dim hit As New HitTestInfo With {.Column = If(col < Cols.Count, col, -1), .Row = If(n < shownRows.Count, shownRows(n), -1)}
            If hit.Column >= 0 AndAlso hit.Row >= 0 Then hit.Type = HitTestTypeEnum.Cell
            If AllowFiltering AndAlso hit.Column >= fixedCols AndAlso p.Y < Rows.DefaultSize AndAlso p.X >= (col + 1) * colWidth - Rows.DefaultSize Then
                hit.Type = HitTestTypeEnum.Filter
            End If
            Return hit
        End Function

        ' A filter button opens its column's editor before the MouseClick event is raised.
        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            Dim hit As HitTestInfo = HitTest(e.Location)
            If hit.Type = HitTestTypeEnum.Filter Then
                If editorForm IsNot Nothing AndAlso Not editorForm.IsDisposed Then editorForm.Close()
                editorForm = New FilterEditorForm(Cols(hit.Column))
                editorForm.Location = PointToScreen(New Point(hit.Column * colWidth, Rows.DefaultSize) + New Size(AutoScrollPosition))
                editorForm.Show(FindForm())
            End If
            MyBase.OnMouseClick(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim height As Integer = Rows.DefaultSize
            For n As Integer = 0 To shownRows.Count - 1
                For col As Integer = 0 To Cols.Count - 1
                    Dim bounds As New Rectangle(AutoScrollPosition.X + col * colWidth, AutoScrollPosition.Y + n * height, colWidth, height)
                    If bounds.IntersectsWith(e.ClipRectangle) Then DrawCell(e.Graphics, shownRows(n), Cols(col), col, bounds)
                Next
            Next
        End Sub

        Private Sub DrawCell(g As Graphics, row As Integer, column As Column, col As Integer, bounds As Rectangle)
            Dim fixedCell As Boolean = row < Rows.Fixed OrElse col < fixedCols
            Dim value As Object = Me(row, col)
            Dim image As Image = Nothing
            If Not fixedCell AndAlso value IsNot Nothing AndAlso column.ImageMap IsNot Nothing AndAlso column.ImageMap.Contains(value) Then
                image = CType(column.ImageMap(value), Image)
            End If
            g.FillRectangle(If(fixedCell, SystemBrushes.Control, SystemBrushes.Window), bounds)
            g.DrawRectangle(SystemPens.ControlDark, bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1)
            If image IsNot Nothing Then
                g.DrawImage(image, bounds.X + (bounds.Width - image.Width) * column.ImageAlign \ 2, bounds.Y + (bounds.Height - image.Height) \ 2, image.Width, image.Height)
            End If
            If image Is Nothing OrElse column.ImageAndText Then
                Dim format As New StringFormat With {.LineAlignment = StringAlignment.Center}
                g.DrawString(CStr(value), Font, SystemBrushes.ControlText, bounds, format)
            End If
            If row = 0 AndAlso col >= fixedCols AndAlso AllowFiltering Then
                Dim button As New Rectangle(bounds.Right - bounds.Height, bounds.Y, bounds.Height, bounds.Height)
                ControlPaint.DrawComboButton(g, button, If(column.Filter.IsActive, ButtonState.Pushed, ButtonState.Normal))
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
