Imports C1.Win.C1FlexGrid
Imports System.Drawing
Imports System.Windows.Forms
Imports C1.Win.C1List

Public Class Form1

    'Declaration of variables
    Private filterForm As Form
    Private filterActionString As String

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Fill the C1Flexgrid with rows and create value filter
        FillData()
        Dim editor As IC1ColumnFilterEditor

        'Create Image Dictionary that contains the key/value pair (bookmark icon/ Colorimage),
        'and use the dictionary as an imagemap of Col 2 
        Dim imageMap As New Dictionary(Of String, Image)
        ' The key must equal the cell text written in FillData, or the cell shows no icon.
        imageMap.Add("Important", imlIconsSmall.Images("ItemFileSaved"))

        C1FlexGrid1.Rows.DefaultSize = 24
        C1FlexGrid1.Cols(2).DataType = GetType(String)
        C1FlexGrid1.Cols(2).AllowEditing = False
        C1FlexGrid1.Cols(2).ImageMap = imageMap
        C1FlexGrid1.Cols(2).ImageAndText = False
        C1FlexGrid1.Cols(2).ImageAlign = ImageAlignEnum.CenterCenter
        C1FlexGrid1.AllowFiltering = True

        'Get an instance of C1FilterEditor
        editor = C1FlexGrid1.Cols(1).Filter.GetEditor()

        'Replace the Filter Editor of C1FlexGrid
        AddHandler C1FlexGrid1.MouseClick, AddressOf C1FlexGrid1_MouseClick

    End Sub
    'Replace the filter editor of C1FlexGrid(Called when the cursor clicks on the C1FlexGrid
    Private Sub C1FlexGrid1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        'Get the mouseclick location and the column clicked
        Dim hitTest As HitTestInfo = C1FlexGrid1.HitTest(e.Location)
        If (hitTest.Column = 2 AndAlso hitTest.Type = HitTestTypeEnum.Filter) Then
            Call ReplaceFilterEditor()
        End If

    End Sub
    'Replace the editor of the filter window with a C1List of the icons when the filter window opens
    Private Sub ReplaceFilterEditor()

        Dim frm As Form

        For Each frm In Application.OpenForms
            ' The editor form is found by both name and type name among the open forms; if none
            ' matches, the popup stays unchanged.
            If (frm.Name = "FilterEditorForm" AndAlso frm.GetType().ToString() = "C1.Win.C1FlexGrid.FilterEditorForm") Then
                filterForm = frm
                'Subscribe to its close event to take action depending on the filterActionString which can be set
                'clicking the buttons Apply/ Clear/ Cancel of C1FilterEditor
                AddHandler frm.FormClosing, AddressOf Frm_FormClosing
                'Get the editor UI Form and accessing the buttons Apply/ Clear/ Cancel of C1FilterEditor
                Dim tstrip As ToolStrip = frm.Controls(0)
                ' Frm_FormClosing acts on the value this button handler stores, so the click must
                ' record it before the form closes.
                AddHandler tstrip.ItemClicked, AddressOf Frm_ItemClicked
                'Delete the C1FlexGrid form and adding C1List Control to Filter Editor UI For
                frm.Controls.RemoveAt(1)
                Dim c1list1 As New C1List()
                frm.Controls.Add(c1list1)

                'Set Properties of the C1List control in Filter Editor winow
                c1list1.Caption = ""
                c1list1.Dock = DockStyle.Fill
                c1list1.ShowHeaderCheckBox = True
                ' In checkbox mode, SelectedIndices holds the ticked rows that Apply turns into
                ' the filter.
                c1list1.SelectionMode = C1.Win.C1List.SelectionModeEnum.CheckBox
                ''Set the Data mode
                c1list1.DataMode = C1.Win.C1List.DataModeEnum.AddItem
                c1list1.ExtendRightColumn = True
                c1list1.ItemHeight = 24
                c1list1.Style.VerticalAlignment = C1.Win.C1List.AlignVertEnum.Center

                'SET columns to be viewed in the C1List
                c1list1.Columns.Add(New C1DataColumn())
                c1list1.Columns(0).Caption = "(Select All)"
                'ADD data to be viewed
                c1list1.AddItem("")
                c1list1.AddItem("Important")
                ' The list stores the raw cell strings "" and "Important", shown as "Blank" and
                ' the icon, so CellValue returns values that match the grid cells.
                c1list1.Columns(0).ValueItems.Values.Add(New ValueItem("", "Blank"))
                c1list1.Columns(0).ValueItems.Values.Add(New ValueItem("Important", imlIconsSmall.Images("ItemFileSaved")))
                c1list1.Columns(0).ValueItems.Translate = True

                'Read and set existing Value Filter to the columns filter
                Dim column As Column = C1FlexGrid1.Cols(2)
                Dim vFilter As ValueFilter
                ' Filters set by this form are ValueFilter instances; each shown value is ticked
                ' again when the editor reopens.
                If column.Filter.IsActive Then
                    vFilter = CType(column.Filter, ValueFilter)
                    For Each value As Object In vFilter.ShowValues
                        If value IsNot Nothing Then
                            Dim index As Integer = c1list1.FindStringExact(value.ToString(), 0)
                            c1list1.SelectedIndices.Add(index)
                        End If
                    Next
                End If
                ' Only the first matching editor form is changed.
                Exit For
            End If
        Next

    End Sub
    'Take action depending on the filterActionString which can be set
    'clicking the buttons Apply/ Clear/ Cancel of C1FilterEditor
    Private Sub Frm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Dim column As Column = C1FlexGrid1.Cols(2)
        If (filterActionString = "Apply") Then
            Dim c1list1 As C1List = filterForm.Controls(1)
            Dim values As New List(Of Object)()
            For i As Integer = 0 To c1list1.SelectedIndices.Count - 1
                Dim pos As Integer = c1list1.SelectedIndices(i)
                values.Add(c1list1.Columns(0).CellValue(pos))
            Next
            'Set the value filter for the column
            Dim vFilter As New ValueFilter()
            vFilter.ShowValues = values.ToArray()
            column.Filter = vFilter
        ElseIf (filterActionString = "Clear") Then
            ' Clear drops the column's filter; Cancel leaves it unchanged.
            column.Filter = Nothing
        End If
    End Sub
    'Access the values clicked on the editor ToolStrip when the C1Filter editor borders close.
    Private Sub Frm_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        If e.ClickedItem.Name = "_btnApplyFilter" Then
            filterActionString = "Apply"
        ElseIf e.ClickedItem.Name = "_btnClearFilter" Then
            filterActionString = "Clear"
        Else
            ' Any other toolstrip item counts as Cancel.
            filterActionString = "Cancel"
        End If
    End Sub
    'Fill C1FlexGrid with data
    Private Sub FillData()
        C1FlexGrid1.Cols(1).Caption = "ID"
        C1FlexGrid1.Cols(2).Caption = "Important"
        For i As Integer = C1FlexGrid1.Rows.Fixed To 49
            C1FlexGrid1(i, 1) = "Row-" & i
            ' Even row indices hold "Important", odd ones are blank, so row 2 shows the icon and
            ' row 3 is empty.
            If i Mod 2 = 0 Then
                C1FlexGrid1(i, 2) = "Important"
            Else
                C1FlexGrid1(i, 2) = ""
            End If
        Next
    End Sub

End Class
