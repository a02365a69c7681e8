' Stand-in for the C1List control, which can't be had here: not the real library, only the
' members that FilterIconList calls. A list of one column whose rows are ticked with check boxes,
' its raw values shown through value items as text or images.
Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1List

    Public Enum SelectionModeEnum
        One
        CheckBox
    End Enum

    Public Enum DataModeEnum
        Normal
        AddItem
    End Enum

    Public Enum AlignVertEnum
        Top
        Center
        Bottom
    End Enum

    Public Class Style
        Public Property VerticalAlignment As AlignVertEnum
    End Class

    Public Class ValueItem
        Public Sub New(value As String, displayValue As Object)
            Me.Value = value
            Me.DisplayValue = displayValue
        End Sub

        Public ReadOnly Property Value As String
        Public ReadOnly Property DisplayValue As Object
    End Class

    Public Class ValueItems
        Public ReadOnly Property Values As New List(Of ValueItem)
        Public Property Translate As Boolean

        ' The display of a raw value: its value item's text or image when translated, else the value.
        Friend Function Display(value As String) As Object
            Dim item As ValueItem = Values.Find(Function(candidate) candidate.Value = value)
            Return If(Translate AndAlso item IsNot Nothing, item.DisplayValue, value)
        End Function
    End Class

    Public Class C1DataColumn
        Friend List As C1List
        Public Property Caption As String
        Public ReadOnly Property ValueItems As New ValueItems

        Public Function CellValue(row As Integer) As Object
            Return List.Items(row)
        End Function
    End Class

    Public Class C1DataColumnCollection
        Inherits Collection(Of C1DataColumn)

        Private ReadOnly owner As C1List

        Friend Sub New(owner As C1List)
            Me.owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As C1DataColumn)
            item.List = owner
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class C1List
        Inherits Control

        Friend ReadOnly Items As New List(Of String)

        Public Sub New()
            Columns = New C1DataColumnCollection(Me)
            DoubleBuffered = True
        End Sub

        Public ReadOnly Property Columns As C1DataColumnCollection
        Public ReadOnly Property SelectedIndices As New List(Of Integer)
        Public ReadOnly Property Style As New Style
        Public Property Caption As String
        Public Property ShowHeaderCheckBox As Boolean
        Public Property SelectionMode As SelectionModeEnum
        Public Property DataMode As DataModeEnum
        Public Property ExtendRightColumn As Boolean
        Public Property ItemHeight As Integer = 16

        Public Sub AddItem(text As String)
            Items.Add(text)
            Invalidate()
        End Sub

        Public Function FindStringExact(text As String, start As Integer) As Integer
            Return Items.IndexOf(text, start)
        End Function

        ' A click on a row ticks or unticks it; one on the header ticks all rows, or none when all were.
        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            Dim row As Integer = e.Y \ ItemHeight - 1
            If row = -1 AndAlso ShowHeaderCheckBox Then
                Dim allTicked As Boolean = SelectedIndices.Count = Items.Count
                SelectedIndices.Clear()
                If Not allTicked Then SelectedIndices.AddRange(Enumerable.Range(0, Items.Count))
            ElseIf row >= 0 AndAlso row < Items.Count AndAlso SelectionMode = SelectionModeEnum.CheckBox Then
                If Not SelectedIndices.Remove(row) Then SelectedIndices.Add(row)
            End If
            Invalidate()
            MyBase.OnMouseClick(e)
        End Sub

        ' The header row shows the column's caption, then one row an item.
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            If Columns.Count = 0 Then Return
            ' Only the first column is drawn in this stub, while the real list shows each of its
            ' columns side by side.
            Dim column As C1DataColumn = Columns(0)
            Dim header As New Rectangle(0, 0, Width, ItemHeight)
            e.Graphics.FillRectangle(SystemBrushes.Control, header)
            DrawRow(e.Graphics, header, column.Caption, ShowHeaderCheckBox, SelectedIndices.Count = Items.Count)
            For row As Integer = 0 To Items.Count - 1
                Dim bounds As New Rectangle(0, (row + 1) * ItemHeight, Width, ItemHeight)
                DrawRow(e.Graphics, bounds, column.ValueItems.Display(Items(row)), SelectionMode = SelectionModeEnum.CheckBox, SelectedIndices.Contains(row))
            Next
        End Sub

        Private Sub DrawRow(g As Graphics, bounds As Rectangle, display As Object, checkBox As Boolean, ticked As Boolean)
            Dim image As Image = TryCast(display, Image)
            Dim contentHeight As Integer = If(image Is Nothing, Font.Height, image.Height)
            Dim top As Integer = bounds.Y + (bounds.Height - contentHeight) * Style.VerticalAlignment \ 2
            Dim left As Integer = 2
            If checkBox Then
                ControlPaint.DrawCheckBox(g, left, bounds.Y + (bounds.Height - 13) \ 2, 13, 13, If(ticked, ButtonState.Checked, ButtonState.Normal))
                left += 17
            End If
            If image IsNot Nothing Then
                g.DrawImage(image, left, top, image.Width, image.Height)
            Else
                g.DrawString(CStr(display), Font, SystemBrushes.ControlText, left, top)
            End If
        End Sub
    End Class

End Namespace
