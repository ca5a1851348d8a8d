Option Explicit On

Imports Syrivik.Windows.Forms.AGE

''' <summary>
''' The curved-text page of PropertiesDialog. A curved text has no in-place editor, so its text,
''' font and fields are edited here, with its position and angle on the curve. Each change goes
''' to Target at once as an undo step of Context: the card shows it, and the dialog can go back
''' on Cancel. Project gives the fields (serial number, dates, database columns).
''' </summary>
Public Class CurvedTextPropertySheet

    Private mvar_objProject As ProjectContext
    Private mvar_objContext As AGEContext
    Private mvar_objTarget As AGEDrawableCurvedText
    ''' <summary>
    ''' Set while the controls are filled from Target, so nothing is written back.
    ''' </summary>
    Private mvar_blnHaltRecursion As Boolean = True

    Public Property Project() As ProjectContext
        Get
            Return mvar_objProject
        End Get
        Set(ByVal value As ProjectContext)
            mvar_objProject = value
        End Set
    End Property

    Public Property Context() As AGEContext
        Get
            Return mvar_objContext
        End Get
        Set(ByVal value As AGEContext)
            mvar_objContext = value
        End Set
    End Property

    ''' <summary>
    ''' Set after Project and Context: it fills the page from the curved text.
    ''' </summary>
    Public Property Target() As AGEDrawableCurvedText
        Get
            Return mvar_objTarget
        End Get
        Set(ByVal value As AGEDrawableCurvedText)
            mvar_objTarget = value
            mvar_blnHaltRecursion = True
            cboFields.Items.Clear()
            If mvar_objProject IsNot Nothing Then
                txtText.LockedFields = mvar_objProject.LockedFields
                Dim lstFields As New List(Of String)
                For Each strField As String In txtText.LockedFields.Values
                    lstFields.Add(strField)
                Next
                lstFields.Sort()
                cboFields.Items.AddRange(lstFields.ToArray)
            End If
            btnInsertField.Enabled = (cboFields.Items.Count > 0)
            If value Is Nothing Then
                txtText.Clear()
            Else
                If String.IsNullOrEmpty(value.RtfText) Then txtText.Clear() Else txtText.Rtf = value.RtfText
                optBelow.Checked = (value.TextPosition = AGEDrawableCurvedText.TextLayout.BelowCurve)
                optAbove.Checked = Not optBelow.Checked
                updwAngle.Value = CDec(value.TextAngle)
            End If
            Enabled = (value IsNot Nothing)
            mvar_blnHaltRecursion = False
        End Set
    End Property

    Private Sub ApplyToTarget()
        If mvar_blnHaltRecursion OrElse mvar_objTarget Is Nothing Then Exit Sub
        mvar_objTarget.RtfText = txtText.Rtf
        mvar_objTarget.TextPosition = IIf(optBelow.Checked, AGEDrawableCurvedText.TextLayout.BelowCurve, AGEDrawableCurvedText.TextLayout.AboveCurve)
        mvar_objTarget.TextAngle = CSng(updwAngle.Value)
        If mvar_objContext IsNot Nothing Then
            mvar_objContext.ObjectModified(mvar_objTarget)
            mvar_objContext.Invalidate()
        End If
    End Sub

    Private Sub txtText_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtText.TextChanged
        ApplyToTarget()
    End Sub

    ''' <summary>
    ''' The two options change together; only the one that gets checked writes back.
    ''' </summary>
    Private Sub opt_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optAbove.CheckedChanged, optBelow.CheckedChanged
        If CType(sender, RadioButton).Checked Then ApplyToTarget()
    End Sub

    Private Sub updwAngle_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles updwAngle.ValueChanged
        ApplyToTarget()
    End Sub

    ''' <summary>
    ''' Font and colour go to the selection, or to the whole text when nothing is selected.
    ''' </summary>
    Private Sub btnFont_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFont.Click
        Using dlg As New FontDialog
            dlg.ShowColor = True
            If txtText.SelectionLength <= 0 Then txtText.SelectAll()
            If txtText.SelectionFont IsNot Nothing Then dlg.Font = txtText.SelectionFont
            dlg.Color = txtText.SelectionColor
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            txtText.SelectionFont = dlg.Font
            txtText.SelectionColor = dlg.Color
        End Using
        ApplyToTarget()
        txtText.Focus()
    End Sub

    Private Sub btnInsertField_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnInsertField.Click
        If cboFields.SelectedIndex < 0 Then Exit Sub
        txtText.SelectedText = cboFields.Text
        txtText.Focus()
    End Sub

End Class
