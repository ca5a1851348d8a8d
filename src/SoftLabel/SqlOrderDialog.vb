''' <summary>
''' Edits an SQL ORDER BY list in a modal grid: Manage splits the incoming text on commas into one
''' row per term, pairing a column name from the given DataColumnCollection with a translated
''' direction, then shows the dialog and, on OK, writes the rebuilt list back through its ByRef
''' argument. Read turns the grid back into text, and every edit, row move or delete rebuilds txtSql
''' through TheGrid_SomethingChanged. mvar_blnHaltRecursion holds that rebuild off while Manage
''' fills the grid, until the form is shown, and during row moves. The grid's last row is its
''' new-row line, which Read, the OK check and the toolbar buttons skip.
''' </summary>
Public Class SqlOrderDialog

    ''' <summary>
    ''' Converts a direction both to the translated text shown in the Op column and to the ASC or
    ''' DESC keyword; the display strings are shared and translated once for the class.
    ''' </summary>
    Private Class SqlOrderDirectionValue
        Public Value As SqlOrderDirection

        Private Shared DisplayAsc As String = Syrivik.Resources.ResourceManager.Translate("SqlOrderBy_Ascending", "Crescente")
        Private Shared DisplayDesc As String = Syrivik.Resources.ResourceManager.Translate("SqlOrderBy_Descending", "Decrescente")

        ''' <summary>
        ''' Compares against the same translated strings ToString returns, so it matches only values
        ''' the Op combo offered; any other text, including an empty or unset cell, gives SqlNoOp.
        ''' </summary>
        Public Shared Function FromString(ByVal strValue As String) As SqlOrderDirection
            Select Case strValue
                Case DisplayAsc ' "Crescente"
                    Return SqlOrderDirection.SqlAsc
                Case DisplayDesc ' "Decrescente"
                    Return SqlOrderDirection.SqlDesc
                Case Else
                    Return SqlOrderDirection.SqlNoOp
            End Select
        End Function

        Public Overrides Function ToString() As String
            Select Case Value
                Case SqlOrderDirection.SqlAsc
                    Return DisplayAsc
                Case SqlOrderDirection.SqlDesc
                    Return DisplayDesc
                Case Else
                    Return ""
            End Select
        End Function

        ''' <summary>
        ''' Only the exact upper-case keywords match, so a term such as "Name asc" loads with a
        ''' blank direction.
        ''' </summary>
        Public Shared Function FromSql(ByVal strValue As String) As SqlOrderDirection
            Select Case strValue
                Case "ASC"
                    Return SqlOrderDirection.SqlAsc
                Case "DESC"
                    Return SqlOrderDirection.SqlDesc
                Case Else
                    Return SqlOrderDirection.SqlNoOp
            End Select
        End Function

        Public Function ToSql() As String
            Select Case Value
                Case SqlOrderDirection.SqlAsc
                    Return "ASC"
                Case SqlOrderDirection.SqlDesc
                    Return "DESC"
                Case Else
                    Return ""
            End Select
        End Function

        Public Sub New(ByVal enuVal As SqlOrderDirection)
            Value = enuVal
        End Sub
    End Class


    ''' <summary>
    ''' SqlNoOp is a term with no direction; it displays and writes as an empty string and is the
    ''' blank choice in the Op combo.
    ''' </summary>
    Private Enum SqlOrderDirection
        SqlNoOp = -1
        SqlAsc = 0
        SqlDesc = 1
    End Enum

    Private mvar_collDataColumns As DataColumnCollection
    ''' <summary>
    ''' While True, TheGrid_SomethingChanged leaves txtSql untouched; Manage sets it and the Shown
    ''' handler clears it.
    ''' </summary>
    Private mvar_blnHaltRecursion As Boolean = False

    ''' <summary>
    ''' Returns False and leaves strOrderBy unchanged when the dialog is cancelled. The flag is set
    ''' first so the cell writes below don't overwrite txtSql with a partial list.
    ''' </summary>
    Public Function Manage(ByRef strOrderBy As String, ByVal collDataColumns As DataColumnCollection) As Boolean
        mvar_blnHaltRecursion = True
        mvar_collDataColumns = collDataColumns
        txtSql.Text = strOrderBy
        Dim arrTokens As String()
        Dim intIndex As Integer
        Dim intCount As Integer

        Dim cmbSqlField As DataGridViewComboBoxColumn = TheGrid.Columns("ColumnName")
        cmbSqlField.ValueType = GetType(String)
        cmbSqlField.Items.Clear()
        For Each datCol As DataColumn In mvar_collDataColumns
            cmbSqlField.Items.Add(datCol.ColumnName)
        Next

        Dim cmbSqlOp As DataGridViewComboBoxColumn = TheGrid.Columns("Op")
        cmbSqlOp.Items.Clear()
        For Each enuOp As SqlOrderDirection In [Enum].GetValues(GetType(SqlOrderDirection))
            cmbSqlOp.Items.Add(New SqlOrderDirectionValue(enuOp).ToString)
        Next

        ' Empty entries are dropped, so "Name,,Age DESC," gives two terms; RowCount gets one extra
        ' row for the new-row line.
        arrTokens = strOrderBy.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
        intCount = arrTokens.Length

        TheGrid.Rows.Clear()
        TheGrid.RowCount = intCount + 1

        For intIndex = 0 To intCount - 1
            Dim strCondition As String = arrTokens(intIndex).Trim()
            ' Splits on single spaces: "Age DESC" gives Age and the descending text, while two
            ' spaces between the words leave the direction blank.
            Dim arrCondTokens() As String = strCondition.Split(" "c)
            cmbSqlField = TheGrid.Columns("ColumnName")
            ' A name missing from the combo items is still written; the DataError handler keeps
            ' the grid from reporting it.
            TheGrid("ColumnName", intIndex).Value = arrCondTokens(0)
            Dim strTempOp As String = ""
            If arrCondTokens.Length > 1 Then
                strTempOp = arrCondTokens(1)
            End If
            TheGrid("Op", intIndex).Value = New SqlOrderDirectionValue(SqlOrderDirectionValue.FromSql(strTempOp)).ToString()
        Next
        If Me.ShowDialog() <> DialogResult.OK Then Return False
        strOrderBy = Me.Read()
        Return True
    End Function

    Private Sub SqlOrderDialog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Under Mono, showing the grid removes and adds its new-row line again: the text stays
        ' as it came until then.
        mvar_blnHaltRecursion = False
    End Sub

    ''' <summary>
    ''' Joins every row but the last with ", ", adding " ASC" or " DESC" only when a direction is
    ''' chosen; rows (Name, ascending) and (Age, blank) give "Name ASC, Age".
    ''' </summary>
    Private Function Read() As String
        Dim strOrderBy As String = ""
        Dim ilast As Integer = TheGrid.RowCount - 1
        For intIndex As Integer = 0 To ilast - 1
            If intIndex > 0 Then
                strOrderBy &= ", "
            End If
            strOrderBy &= TheGrid("ColumnName", intIndex).Value
            Dim varDir As New SqlOrderDirectionValue(SqlOrderDirectionValue.FromString(TheGrid("Op", intIndex).Value))
            If varDir.Value <> SqlOrderDirection.SqlNoOp Then strOrderBy &= " " & varDir.ToSql
        Next
        Return strOrderBy
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        'verifica che ogni colonna sia valorizzata
        If TheGrid.RowCount > 1 Then
            ' The new-row line is not checked. The first row without a column name gets focus and
            ' the dialog stays open instead of returning OK.
            For intRow As Integer = 0 To TheGrid.RowCount - 2
                Dim c As DataGridViewCell = TheGrid("ColumnName", intRow)
                If String.IsNullOrEmpty(c.FormattedValue) Then
                    MsgBox(Syrivik.Resources.ResourceManager.Translate("SqlFilter_MissingData", "???"), MsgBoxStyle.Exclamation)
                    TheGrid.Focus()
                    TheGrid.CurrentCell = c
                    Exit Sub
                End If
            Next
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rewrites txtSql from the whole grid each time, so the text follows every change once the
    ''' flag is cleared.
    ''' </summary>
    Private Sub TheGrid_SomethingChanged()
        If mvar_blnHaltRecursion Then Exit Sub


        txtSql.Text = Read()

    End Sub

    Private Sub TheGrid_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles TheGrid.CellValueChanged
        TheGrid_SomethingChanged()
    End Sub

    Private Sub TheGrid_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles TheGrid.DataError
        ' Cancelling keeps the grid from raising an error for values it can't match to its combo
        ' items.
        e.Cancel = True
    End Sub

    Private Sub TheGrid_RowsRemoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles TheGrid.RowsRemoved
        TheGrid_SomethingChanged()
    End Sub

    Private Sub MoveUpToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUpToolStripButton.Click
        Try
            Dim intCurrentRow As Integer = TheGrid.CurrentCell.RowIndex
            ' Row 0 can't move up and the new-row line can't move at all.
            If intCurrentRow > 0 And intCurrentRow < TheGrid.RowCount - 1 Then
                ' Without the flag, the RowsRemoved event from the removal would rebuild txtSql
                ' without this row; instead the text is rebuilt once after the insert.
                mvar_blnHaltRecursion = True
                Dim rowCurr As DataGridViewRow = TheGrid.Rows(intCurrentRow)
                TheGrid.Rows.Remove(rowCurr)
                TheGrid.Rows.Insert(intCurrentRow - 1, rowCurr)
                TheGrid.CurrentCell = rowCurr.Cells("ColumnName")
                mvar_blnHaltRecursion = False
                TheGrid_SomethingChanged()
            End If
        Catch ex As Exception
            ' Reached when there is no current cell or the move fails; clearing the flag keeps
            ' later edits updating txtSql.
            mvar_blnHaltRecursion = False
            TheGrid_SomethingChanged()
        End Try
    End Sub

    Private Sub MoveDownToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDownToolStripButton.Click
        Try
            Dim intCurrentRow As Integer = TheGrid.CurrentCell.RowIndex
            ' Stops at the last data row: with three terms RowCount is 4, so only rows 0 and 1 can
            ' move down.
            If intCurrentRow < TheGrid.RowCount - 2 Then
                mvar_blnHaltRecursion = True
                Dim rowCurr As DataGridViewRow = TheGrid.Rows(intCurrentRow)
                TheGrid.Rows.Remove(rowCurr)
                TheGrid.Rows.Insert(intCurrentRow + 1, rowCurr)
                TheGrid.CurrentCell = rowCurr.Cells("ColumnName")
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
            Dim intCurrentRow As Integer = TheGrid.CurrentCell.RowIndex
            ' Excludes the new-row line, which can't be removed.
            If intCurrentRow < TheGrid.RowCount - 1 Then
                mvar_blnHaltRecursion = True
                TheGrid.Rows.RemoveAt(intCurrentRow)
                mvar_blnHaltRecursion = False
                TheGrid_SomethingChanged()
            End If
        Catch ex As Exception
            mvar_blnHaltRecursion = False
            TheGrid_SomethingChanged()
        End Try
    End Sub

    Public Sub New()
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione, dopo la chiamata a InitializeComponent()
        If (Not Me.DesignMode) AndAlso My.Settings.HelpFile IsNot Nothing Then
            Me.TheHelpProvider = New System.Windows.Forms.HelpProvider
            Me.TheHelpProvider.HelpNamespace = My.Settings.HelpFile
            Me.TheHelpProvider.SetHelpNavigator(Me, HelpNavigator.Topic)
            Me.TheHelpProvider.SetHelpKeyword(Me, Me.Name & ".htm")
            Me.TheHelpProvider.SetShowHelp(Me, True)
            Me.HelpButton = True
        End If
        'Imposta l'icona della finestra
        Me.Icon = My.Resources.ApplicationIcon

    End Sub

    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider
End Class
