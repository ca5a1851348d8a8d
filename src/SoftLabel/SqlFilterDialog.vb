''' <summary>
''' A modal dialog for editing a SqlFilter, either as free SQL text or as a grid of conditions. Each
''' condition row holds a joiner, a column name, an operator and an operand. Manage loads the filter
''' into the grid and text box and shows the form; only on OK does it write the grid rows, the text
''' and the mode back into the filter. While the grid is in use, edits rebuild a scratch SqlFilter
''' through Read and show its composed SQL in the text box. The mvar_blnHaltRecursion flag
''' suppresses that rebuild during loading and during row moves, and only the Shown handler clears
''' it after loading. The first row's joiner is kept empty and read-only throughout, since no
''' condition comes before it.
''' </summary>
Public Class SqlFilterDialog
    Private mvar_objFilter As SqlFilter
    Private mvar_collDataColumns As DataColumnCollection
    Private mvar_blnHaltRecursion As Boolean = False
    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider

    Public Function Manage(ByVal objF As SqlFilter, ByVal collDataColumns As DataColumnCollection) As Boolean
        ' This blocks the SQL rebuild that the change and grid events below would trigger while
        ' controls are still being filled. The flag stays set until the form is shown.
        mvar_blnHaltRecursion = True

        mvar_objFilter = objF

        mvar_collDataColumns = collDataColumns

        txtSql.Text = mvar_objFilter.SqlUsed
        chkFree.Checked = (mvar_objFilter.Usage = SqlFilter.SqlFilterUsage.Free)
        ' The handler is called directly, so the grid and text box get their read-only state even
        ' when Checked did not change. Because the halt flag is set, it only toggles the controls.
        chkFree_CheckedChanged(Nothing, Nothing)

        Dim combo As DataGridViewComboBoxColumn
        combo = DirectCast(TheGrid.Columns("Concat"), DataGridViewComboBoxColumn)
        combo.Items.Clear()
        For Each k As SqlFilterRow.SqlFilterConcatenation In [Enum].GetValues(GetType(SqlFilterRow.SqlFilterConcatenation))
            ' Each combo holds the string form of every enum value. Read turns these back with
            ' FromString, so the two conversions must round-trip.
            combo.Items.Add(New SqlFilterRow.SqlFilterConcatenationValue(k).ToString())
        Next
        combo = DirectCast(TheGrid.Columns("ColumnName"), DataGridViewComboBoxColumn)
        combo.ValueType = GetType(String)
        combo.Items.Clear()
        For Each col As DataColumn In mvar_collDataColumns
            combo.Items.Add(col.ColumnName)
        Next
        combo = DirectCast(TheGrid.Columns("Op"), DataGridViewComboBoxColumn)
        combo.Items.Clear()
        For Each k As SqlFilterRow.SqlFilterOperator In [Enum].GetValues(GetType(SqlFilterRow.SqlFilterOperator))
            combo.Items.Add(New SqlFilterRow.SqlFilterOperatorValue(k).ToString())
        Next

        ' this avoids FK Schifo
        Dim r As SqlFilterRow
        ' Conditions on columns absent from the collection are dropped. After each removal the For
        ' Each starts over instead of continuing over a collection that just changed, and the loop
        ' ends once a full pass removes nothing.
        While True
            For Each r In mvar_objFilter.Rows
                If Not (mvar_collDataColumns.Contains(r.ColumnName)) Then
                    mvar_objFilter.Rows.Remove(r)
                    Continue While
                End If
            Next
            Exit While
        End While


        ' insert in grid
        TheGrid.Rows.Clear()
        Dim mx As Integer = mvar_objFilter.Rows.Count
        ' One row beyond the conditions is left as the grid's new-row line. For example, 3
        ' conditions give RowCount 4, and row 3 is the blank line.
        TheGrid.RowCount = mx + 1
        For rn As Integer = 0 To mx - 1
            r = mvar_objFilter.Rows.Item(rn)
            TheGrid.Item("Concat", rn).Value = New SqlFilterRow.SqlFilterConcatenationValue(r.Concat).ToString()
            combo = DirectCast(TheGrid.Columns("ColumnName"), DataGridViewComboBoxColumn)
            TheGrid.Item("ColumnName", rn).Value = r.ColumnName
            TheGrid.Item("Op", rn).Value = New SqlFilterRow.SqlFilterOperatorValue(r.Op).ToString()
            TheGrid.Item("Operand", rn).Value = r.Operand
        Next
        TheGrid.Item(0, 0).Value = ""
        TheGrid.Item(0, 0).ReadOnly = True
        If mx > 0 Then
            ' The blank line is preset to AND so that a condition typed there gets a joiner. With
            ' no conditions, that blank line is row 0 and stays without a joiner.
            TheGrid.Item("Concat", mx).Value = New SqlFilterRow.SqlFilterConcatenationValue(SqlFilterRow.SqlFilterConcatenation.SqlAnd).ToString()
        End If

        ' On Cancel the filter object is left exactly as it was passed in.
        If Me.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return False

        Read(mvar_objFilter)
        mvar_objFilter.SqlUsed = txtSql.Text
        mvar_objFilter.Usage = CType(IIf(chkFree.Checked, SqlFilter.SqlFilterUsage.Free, SqlFilter.SqlFilterUsage.Composed), SqlFilter.SqlFilterUsage)

        Return True
    End Function

    Private Sub SqlFilterDialog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Under Mono, showing the grid removes and adds its new-row line again: the text stays
        ' as it came until then.
        mvar_blnHaltRecursion = False
    End Sub

    Private Sub Read(ByVal objF As SqlFilter)
        ' The last grid row is the new-row line and is skipped. With RowCount 4, rows 0 to 2 are
        ' read.
        Dim mx As Integer = TheGrid.RowCount - 1
        objF.Rows.Clear()
        For rn As Integer = 0 To mx - 1
            Dim r As New SqlFilterRow(SqlFilterRow.SqlFilterConcatenationValue.FromString(CStr(TheGrid.Item("Concat", rn).Value)), _
                                      CStr(TheGrid.Item("ColumnName", rn).Value), _
                                      SqlFilterRow.SqlFilterOperatorValue.FromString(CStr(TheGrid.Item("Op", rn).Value)), _
                                      CStr(TheGrid.Item("Operand", rn).Value))
            objF.Rows.Add(r)
        Next
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Validation runs only in composed mode and only when there is at least one condition row.
        ' Read-only cells, such as the first joiner or an IS NOT NULL operand, may be empty; any
        ' other empty cell stops the close and selects that cell.
        If Not chkFree.Checked AndAlso TheGrid.RowCount > 1 Then
            For rn As Integer = 0 To TheGrid.RowCount - 2
                For cn As Integer = 0 To TheGrid.ColumnCount - 1
                    Dim cell As DataGridViewCell = TheGrid.Item(cn, rn)
                    If Not cell.ReadOnly AndAlso _
                       String.IsNullOrEmpty(CStr(cell.FormattedValue)) Then
                        MsgBox(Syrivik.Resources.ResourceManager.Translate("SqlFilter_MissingData", "???"), MsgBoxStyle.Exclamation)
                        TheGrid.Focus()
                        TheGrid.CurrentCell = cell
                        Exit Sub
                    End If
                Next
            Next
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub TheGrid_SomethingChanged()
        If mvar_blnHaltRecursion Then Return
        If Not chkFree.Checked Then
            ' A scratch filter is used so the caller's filter is not touched before OK.
            Dim f As New SqlFilter
            Read(f)
            txtSql.Text = f.ComposeSql(mvar_collDataColumns)
        End If
    End Sub

    Private Sub TheGrid_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles TheGrid.CellValueChanged
        Try
            If e.ColumnIndex = TheGrid.Columns.Item("Op").Index Then
                ' Choosing IS NOT NULL empties the operand and locks it, with the grid's
                ' background colours so it looks disabled. Any other operator restores the default
                ' style and unlocks it.
                Dim isNotNull As Boolean = (TheGrid.Item(e.ColumnIndex, e.RowIndex).Value = "IS NOT NULL")
                Dim celldata As DataGridViewCell = TheGrid.Item("Operand", e.RowIndex)
                If isNotNull Then
                    celldata.Value = ""
                    celldata.Style.BackColor = TheGrid.BackColor
                    celldata.Style.SelectionBackColor = TheGrid.BackgroundColor
                Else
                    celldata.Style.BackColor = TheGrid.DefaultCellStyle.BackColor
                    celldata.Style.SelectionBackColor = TheGrid.DefaultCellStyle.SelectionBackColor
                End If
                celldata.ReadOnly = isNotNull
            End If
        Catch ex As Exception

        End Try
        TheGrid_SomethingChanged()
    End Sub

    Private Sub TheGrid_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles TheGrid.DataError
        ' Handling the event here, with Cancel set, keeps the grid's own data-error handling from
        ' running.
        e.Cancel = True
    End Sub

    Private Sub chkFree_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFree.CheckedChanged
        txtSql.ReadOnly = Not chkFree.Checked
        TheGrid.ReadOnly = chkFree.Checked
        If chkFree.Checked Then
            TheGrid.Cursor = Cursors.No
        Else
            TheGrid.Cursor = Cursors.Default
        End If
        ' The read-only toggles above still run while loading; only the SQL rebuild is skipped.
        If mvar_blnHaltRecursion Then Return
        If Not chkFree.Checked Then
            Dim f As New SqlFilter
            Read(f)
            Dim s As String = f.ComposeSql(mvar_collDataColumns)
            ' Switching back to the grid would overwrite hand-edited SQL, so the user must
            ' confirm. If they decline, the box is checked again, which re-enters this handler and
            ' focuses the text box.
            If Not String.IsNullOrEmpty(txtSql.Text) AndAlso txtSql.Text <> s Then
                If MsgBox(Syrivik.Resources.ResourceManager.Translate("SqlFilter_ConfirmReplace", "???"), MsgBoxStyle.YesNo, Me.Text) <> MsgBoxResult.Yes Then
                    chkFree.Checked = True
                    Return
                End If
            End If
            txtSql.Text = s
        Else
            txtSql.Focus()
        End If
    End Sub

    Private Sub TheGrid_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles TheGrid.RowsRemoved
        If mvar_blnHaltRecursion Then Return
        Try
            ' A removal can leave a row with a joiner in first place, so its joiner is cleared and
            ' locked again. The Try covers the case where no row 0 exists.
            TheGrid.Item(0, 0).Value = ""
            TheGrid.Item(0, 0).ReadOnly = True
        Catch ex As Exception

        End Try
        TheGrid_SomethingChanged()
    End Sub

    Private Sub TheGrid_UserAddedRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles TheGrid.UserAddedRow
        ' Under Mono e.Row is the row being edited, and the first one loses the read-only joiner set in Manage.
        If e.Row.Index > 0 Then e.Row.Cells("Concat").Value = New SqlFilterRow.SqlFilterConcatenationValue(SqlFilterRow.SqlFilterConcatenation.SqlAnd).ToString() Else e.Row.Cells("Concat").ReadOnly = True
    End Sub

    Private Sub MoveUpToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUpToolStripButton.Click
        Try
            Dim n As Integer = TheGrid.CurrentCell.RowIndex
            ' The first row and the new-row line cannot move up. Accessing RowIndex with no
            ' current cell throws, and the Catch below still clears the flag and rebuilds.
            If n > 0 And n < TheGrid.RowCount - 1 Then
                mvar_blnHaltRecursion = True
                Dim r As DataGridViewRow = TheGrid.Rows.Item(n)
                TheGrid.Rows.Remove(r)
                TheGrid.Rows.Insert(n - 1, r)
                ' Moving row 1 to the top brings its joiner into row 0. That joiner is moved onto
                ' the row now second, and row 0's joiner is cleared and locked.
                If n = 1 Then
                    ' fix AND
                    TheGrid.Item(0, 1).Value = TheGrid.Item(0, 0).Value
                    TheGrid.Item(0, 1).ReadOnly = False
                    TheGrid.Item(0, 0).Value = ""
                    TheGrid.Item(0, 0).ReadOnly = True
                End If
                TheGrid.CurrentCell = r.Cells("ColumnName")
                mvar_blnHaltRecursion = False
                TheGrid_SomethingChanged()
            End If
        Catch ex As Exception
            mvar_blnHaltRecursion = False
            TheGrid_SomethingChanged()
        End Try
    End Sub

    Private Sub MoveDownToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDownToolStripButton.Click
        Try
            Dim n As Integer = TheGrid.CurrentCell.RowIndex
            ' The last condition (index RowCount minus 2) and the blank line cannot move down. For
            ' example, with RowCount 4 only rows 0 and 1 may move.
            If n < TheGrid.RowCount - 2 Then
                mvar_blnHaltRecursion = True
                Dim r As DataGridViewRow = TheGrid.Rows.Item(n)
                TheGrid.Rows.Remove(r)
                TheGrid.Rows.Insert(n + 1, r)
                ' When row 0 goes down, the old row 1 rises to the top with its joiner. That
                ' joiner is handed to the new row 1, and row 0's joiner is emptied and locked.
                If n = 0 Then
                    ' fix AND
                    TheGrid.Item(0, 1).Value = TheGrid.Item(0, 0).Value
                    TheGrid.Item(0, 1).ReadOnly = False
                    TheGrid.Item(0, 0).Value = ""
                    TheGrid.Item(0, 0).ReadOnly = True
                End If
                TheGrid.CurrentCell = r.Cells("ColumnName")
                mvar_blnHaltRecursion = False
                TheGrid_SomethingChanged()
            End If
        Catch ex As Exception
            mvar_blnHaltRecursion = False
            TheGrid_SomethingChanged()
        End Try
    End Sub

    Private Sub DeleteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripButton.Click
        Try
            Dim n As Integer = TheGrid.CurrentCell.RowIndex
            ' The new-row line cannot be deleted; the flag keeps RowsRemoved from rebuilding until
            ' the first joiner is reset here.
            If n < TheGrid.RowCount - 1 Then
                mvar_blnHaltRecursion = True
                TheGrid.Rows.RemoveAt(n)
                TheGrid.Item(0, 0).Value = ""
                TheGrid.Item(0, 0).ReadOnly = True
                mvar_blnHaltRecursion = False
                TheGrid_SomethingChanged()
            End If
        Catch ex As Exception
            mvar_blnHaltRecursion = False
            TheGrid_SomethingChanged()
        End Try
    End Sub

    Public Sub New()

        ' La chiamata è richiesta dalla progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        If Not Me.DesignMode AndAlso My.Settings.HelpFile IsNot Nothing Then
            TheHelpProvider = New System.Windows.Forms.HelpProvider()
            TheHelpProvider.HelpNamespace = My.Settings.HelpFile
            TheHelpProvider.SetHelpNavigator(Me, HelpNavigator.Topic)
            TheHelpProvider.SetHelpKeyword(Me, Me.Name & ".htm")
            TheHelpProvider.SetShowHelp(Me, True)
            Me.HelpButton = True
        End If
        Me.Icon = My.Resources.ApplicationIcon
    End Sub

End Class
