''' <summary>
''' Not on Windows: what Mono's DataGridView lacks when it is bound to a DataTable, as the setup
''' screen's grid is, and the screen rests on. Mono raises no RowsAdded for bound rows, so the
''' screen could not renumber No; removing a bound row leaves its DataRow in the table; and when
''' the current cell enters the new row, Mono's AddNew moves the cell and cancels the row it adds.
''' Here the rows of the bound list raise RowsAdded, Remove deletes the DataRow, and the new row
''' gets its DataRow when an edit begins in it, the edit then going on in that row. When the cell
''' enters the new row of a list that has rows, Mono moves the list's position along, which stops at
''' the last row and takes the cell back there: here the position is put on the last row first.
''' Mono also leaves the current cell where it was when a row header is clicked, lets a right click
''' change the selection, never asks for a cell's context menu (CellContextMenuStripNeeded), and
''' starts an edit on a key pressed with Ctrl, whose edit then writes back the old text: here the
''' click makes that row current, a right click leaves the selection and asks for the menu, and a
''' key with Ctrl starts no edit.
''' </summary>
Partial Public Class DataGridViewEx

    Private WithEvents BoundRows As CurrencyManager

    Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
        MyBase.OnDataSourceChanged(e)
        BoundRows = If(DataSource Is Nothing OrElse BindingContext Is Nothing, Nothing, CType(BindingContext(DataSource, DataMember), CurrencyManager))
        If Rows.Count > 1 Then OnRowsAdded(New DataGridViewRowsAddedEventArgs(0, Rows.Count - 1))
    End Sub

    Private Sub BoundRows_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles BoundRows.ListChanged
        If e.ListChangedType = System.ComponentModel.ListChangedType.ItemAdded Then
            OnRowsAdded(New DataGridViewRowsAddedEventArgs(e.NewIndex, 1))
        End If
    End Sub

    Protected Overrides Sub OnUserAddedRow(ByVal e As DataGridViewRowEventArgs)
        If Not TypeOf DataSource Is DataTable Then MyBase.OnUserAddedRow(e)
    End Sub

    Protected Overrides Function SetCurrentCellAddressCore(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal setAnchorCellAddress As Boolean, ByVal validateCurrentCell As Boolean, ByVal throughMouseClick As Boolean) As Boolean
        If rowIndex >= 0 AndAlso rowIndex = NewRowIndex AndAlso BoundRows IsNot Nothing AndAlso BoundRows.Count > 0 Then BoundRows.Position = BoundRows.Count - 1
        Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
    End Function

    Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
        If (ModifierKeys And Keys.Control) = Keys.Control Then
            e.Cancel = True
            Exit Sub
        End If
        Dim table As DataTable = TryCast(DataSource, DataTable)
        If table Is Nothing OrElse e.RowIndex <> NewRowIndex Then
            MyBase.OnCellBeginEdit(e)
            Exit Sub
        End If
        e.Cancel = True
        table.Rows.Add(table.NewRow())
        CurrentCell = Me(e.ColumnIndex, NewRowIndex - 1)
        BeginEdit(True)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then Exit Sub
        MyBase.OnMouseDown(e)
        Dim hit As HitTestInfo = HitTest(e.X, e.Y)
        If hit.Type <> DataGridViewHitTestType.RowHeader OrElse hit.RowIndex = CurrentCellAddress.Y Then Exit Sub
        Dim selected As DataGridViewRow() = SelectedRows.Cast(Of DataGridViewRow)().ToArray()
        CurrentCell = Me(Math.Max(CurrentCellAddress.X, 0), hit.RowIndex)
        For Each row As DataGridViewRow In selected
            row.Selected = True
        Next
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If e.Button <> MouseButtons.Right Then Exit Sub
        Dim hit As HitTestInfo = HitTest(e.X, e.Y)
        Dim args As New DataGridViewCellContextMenuStripNeededEventArgs(hit.ColumnIndex, hit.RowIndex)
        OnCellContextMenuStripNeeded(args)
        If args.ContextMenuStrip IsNot Nothing Then args.ContextMenuStrip.Show(Me, e.Location)
    End Sub

    Protected Overrides Function CreateRowsInstance() As DataGridViewRowCollection
        Return New BoundRowCollection(Me)
    End Function

    Private Class BoundRowCollection
        Inherits DataGridViewRowCollection

        Public Sub New(ByVal grid As DataGridView)
            MyBase.New(grid)
        End Sub

        Public Overrides Sub Remove(ByVal dataGridViewRow As DataGridViewRow)
            Dim item As DataRowView = TryCast(dataGridViewRow.DataBoundItem, DataRowView)
            If item Is Nothing Then
                MyBase.Remove(dataGridViewRow)
            Else
                item.Delete()
            End If
        End Sub
    End Class
End Class
