' Extension helpers for the WebGUI grids, list views, combo boxes and tabs, plus a few conversions
' between dictionaries, tables, streams and text. The move helpers build on each other: MoveRow
' does the raw move, MoveRowAndSelect adds selection, and the paging variant adds a page reset.
' SkipSelectedValueChanged keeps its last-seen value in the combo's Tag, so nothing else should
' write to that Tag.
Imports System.Runtime.CompilerServices
Imports Gizmox.WebGUI.Forms

Public Module UiExtensions

    <Extension()>
    Sub Clear(grid As DataGridView)
        grid.Rows.Clear()
        grid.Update()
    End Sub

    <Extension()>
    Function Clone(Of T)(list As List(Of T)) As List(Of T)
        Return New List(Of T)(list.ToArray)
    End Function

    <Extension()>
    Sub MoveRow(DGV As DataGridView, Origem As Integer, Destino As Integer)
        ' Clears the current cell before the row is detached.
        DGV.CurrentCell = Nothing
        Dim item = DGV.Rows(Origem)
        ' Destino is an index into the collection after the removal. For example, with three rows,
        ' moving 0 to 2 puts the row last.
        DGV.Rows.RemoveAt(Origem)
        DGV.Rows.Insert(Destino, item)
    End Sub

    <Extension()>
    Sub MoveRowAndSelect(DGV As DataGridView, Origem As Integer, Destino As Integer)
        MoveRow(DGV, Origem, Destino)
        DGV.CurrentCell = DGV.Rows(Destino).Cells(0)
        DGV.CurrentRow.Selected = True
    End Sub

    <Extension()>
    Sub MoveRowAndSelect(DGV As ListView, Origem As Integer, Destino As Integer)
        ' Deselects the currently selected item first, so the moved item ends up as the selected
        ' one.
        If DGV.SelectedIndex >= 0 Then
            DGV.Items(DGV.SelectedIndex).Selected = False
        End If
        Dim item = DGV.Items(Origem)
        DGV.Items.RemoveAt(Origem)
        DGV.Items.Insert(Destino, item)
        DGV.Items(Destino).Selected = True
    End Sub

    <Extension()>
    Sub MoveRowAndSelectWithPagging(DGV As DataGridView, Origem As Integer, Destino As Integer)
        MoveRowAndSelect(DGV, Origem, Destino)
        ' Sets the grid back to its first page after the move.
        DGV.CurrentPage = 1
    End Sub

    <Extension()>
    Function ToDataTable(Of TKey, TValue)(dict As Dictionary(Of TKey, TValue)) As DataTable
        Dim table = New DataTable
        With table
            .Columns.Add("Key", GetType(TKey))
            .Columns.Add("Value", GetType(TValue))
            ' The second AcceptChanges leaves every added row in the Unchanged state.
            .AcceptChanges()
            For Each item In dict
                table.Rows.Add(item.Key, item.Value)
            Next
            .AcceptChanges()
        End With
        Return table
    End Function

    <Extension()>
    Function ToDataTable(dict As Dictionary(Of Integer, String)) As DataTable
        Return ToDataTable(Of Integer, String)(dict)
    End Function

    <Extension()>
    Function LastRow(grid As DataGridView) As DataGridViewRow
        Return grid.Rows(grid.Rows.Count - 1)
    End Function

    <Extension()>
    Sub BindToSimNao(combo As ComboBox)
        Dim table = New DataTable
        table.Columns.Add("Value", GetType(String))
        ' SelectedValue is a Boolean (True or False), while the user sees "Sim" or "Não".
        table.Columns.Add("Key", GetType(Boolean))
        table.Rows.Add("Sim", True)
        table.Rows.Add("Não", False)
        combo.ValueMember = "Key"
        combo.DisplayMember = "Value"
        combo.DataSource = table
    End Sub

    <Extension()>
    Function IsBetween(int As Integer, min As Integer, max As Integer) As Boolean
        Return int >= min AndAlso int <= max
    End Function

    <Extension()>
    Function SkipCellClick(dg As DataGridView, rowIndex As Integer) As Boolean
        ' True when rowIndex is outside 0..Count-1 (for example -1), when there is no current row,
        ' or when the grid is empty. Or does not short-circuit, so all three tests run.
        Return Not rowIndex.IsBetween(0, dg.Rows.Count - 1) Or _
                dg.CurrentRow Is Nothing Or _
                dg.Rows.Count = 0
    End Function

    <Extension()>
    Function SkipSelectedValueChanged(Of T)(combo As ComboBox) As Boolean
        If combo.SelectedItem Is Nothing Then
            Return True
        End If
        ' Returns True when there is no selection or the value is not of type T, without touching
        ' Tag.
        If Not TypeOf combo.SelectedValue Is T Then
            Return True
        End If
        ' Compares the values as strings against the previous value kept in Tag, then stores the
        ' new one. A repeated value therefore returns True, and a changed value returns False.
        Dim ret = CStr(combo.SelectedValue) = CStr(combo.Tag)
        combo.Tag = combo.SelectedValue
        Return ret
    End Function

    <Extension()>
    Function GetTags(Of T)(rows As DataGridViewRowCollection) As List(Of T)
        Dim lista As New List(Of T)
        For Each row As DataGridViewRow In rows
            ' Each row's Tag is converted to T; a Tag that cannot convert throws.
            lista.Add(CType(row.Tag, T))
        Next
        Return lista
    End Function

    <Extension()>
    Sub CellSelect(ByRef dg As DataGridView, column As Integer, row As Integer)
        Dim lin As Integer = dg.Rows.Count - 1
        Dim col As Integer = dg.Columns.Count - 1

        ' Returns silently on an empty grid or when the column or row is past the last index.
        If lin < 0 Then Return
        If col < 0 Then Return
        If column > col Then Return
        If row > lin Then Return

        dg.CurrentCell = dg(column, row)
    End Sub

    <Extension()>
    Function ToText(values As IEnumerable, splitter As String) As String
        Dim list = New List(Of String)
        For Each value In values
            ' Each value is converted to String implicitly before the list is joined.
            list.Add(value)
        Next
        Return String.Join(splitter, list.ToArray)
    End Function

    <Extension()>
    Sub InsertInNewRowAtPosition(ByRef DT As DataTable, Destino As Integer, ParamArray values() As Object)
        Dim dr = DT.NewRow()
        For i = 0 To values.Length - 1
            ' Values fill columns in order by position; there must be no more values than columns.
            dr(i) = values(i)
        Next
        DT.Rows.InsertAt(dr, Destino)
        ' Marks the inserted row, and any other pending edits, as accepted.
        DT.AcceptChanges()
    End Sub

    <Extension()>
    Sub SetDataSource(cmb As ComboBox, source As Object, value As String, display As String)
        cmb.DataSource = source
        cmb.DisplayMember = display
        cmb.ValueMember = value
    End Sub

    <Extension()>
    Function AsByteArray(ByRef stream As IO.Stream) As Byte()
        ' Reads the whole stream from its start, however many reads that takes; a length above
        ' Int32.MaxValue throws OverflowException.
        Dim size = Convert.ToInt32(stream.Length)
        stream.Position = 0
        Return New IO.BinaryReader(stream).ReadBytes(size)
    End Function

    <Extension()>
    Function TryCastObjectPanelTo(Of T As {Class, Control})(item As ListViewItem) As T
        Dim listitem = TryCast(item, ListViewPanelItem)
        ' Returns Nothing when the item is not a panel item, or when its panel is not a T.
        If listitem Is Nothing Then Return Nothing
        Return TryCast(listitem.Panel, T)
    End Function

    <Extension()>
    Sub SelectedFirstVisibleItem(ByRef tab As TabControl)
        For Each page As TabPage In tab.TabPages
            If Not page.Visible Then Continue For
            ' Only the first visible page is selected; if no page is visible, the selection is
            ' left as it was.
            tab.SelectedItem = page
            Return
        Next
    End Sub
End Module
