''' <summary>
''' A menu item of the MdiParentForm: with NeedsDocument it is enabled only while a view is
''' active; its StatusMessage shows in the status bar while it is highlighted; AfterClick follows
''' the Click handlers (the framework's work included).
''' </summary>
Public Class MdiMenuItem
    Inherits ToolStripMenuItem

    ''' <summary>
    ''' Defaults to True, so an item made with the parameterless constructor is disabled while no
    ''' view is active until this is set to False.
    ''' </summary>
    Private mvar_blnNeedsDocument As Boolean = True
    Private mvar_strStatusMessage As String = ""
    Private mvar_blnShowPanels As Boolean
    Private mvar_blnShowingMessage As Boolean
    ''' <summary>
    ''' Set only by the framework's constructor; for other items it stays Nothing, and ParentForm
    ''' looks the form up instead.
    ''' </summary>
    Friend mvar_objParentForm As MdiParentForm

    Public Event AfterClick As EventHandler

    Public Sub New()
    End Sub

    Friend Sub New(ByVal objParentForm As MdiParentForm, ByVal strName As String, ByVal strText As String, ByVal blnNeedsDocument As Boolean)
        mvar_objParentForm = objParentForm
        Name = strName
        Text = strText
        mvar_blnNeedsDocument = blnNeedsDocument
    End Sub

    Public Property NeedsDocument() As Boolean
        Get
            Return mvar_blnNeedsDocument
        End Get
        Set(ByVal value As Boolean)
            mvar_blnNeedsDocument = value
        End Set
    End Property

    Public Property StatusMessage() As String
        Get
            Return mvar_strStatusMessage
        End Get
        Set(ByVal value As String)
            mvar_strStatusMessage = value
        End Set
    End Property

    Private ReadOnly Property ParentForm() As MdiParentForm
        Get
            ' For an item in the File drop-down, the loop climbs to the File item, whose owner is
            ' the MenuStrip, not a drop-down; FindForm on that strip gives the form. Nothing is
            ' cached, so each read walks again.
            If mvar_objParentForm Is Nothing AndAlso Owner IsNot Nothing Then
                ' Items made by the application find the form through the menu they sit in.
                Dim objItem As ToolStripItem = Me
                Do While objItem.Owner IsNot Nothing AndAlso TypeOf objItem.Owner Is ToolStripDropDown AndAlso CType(objItem.Owner, ToolStripDropDown).OwnerItem IsNot Nothing
                    objItem = CType(objItem.Owner, ToolStripDropDown).OwnerItem
                Loop
                ' TryCast gives Nothing when the form is not an MdiParentForm; Enabled and the
                ' status message then act as on a plain item.
                If objItem.Owner IsNot Nothing Then Return TryCast(objItem.Owner.FindForm(), MdiParentForm)
            End If
            Return mvar_objParentForm
        End Get
    End Property

    Public Overrides Property Enabled() As Boolean
        Get
            ' Checked on every read, so the state follows the active view without any event;
            ' setting True cannot override it.
            If mvar_blnNeedsDocument AndAlso ParentForm IsNot Nothing AndAlso ParentForm.ActiveView Is Nothing Then Return False
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        ' The base raises Click first, so every Click handler has run before AfterClick.
        MyBase.OnClick(e)
        RaiseEvent AfterClick(Me, e)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        MyBase.OnMouseEnter(e)
        ShowStatusMessage(True)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        ShowStatusMessage(False)
    End Sub

    Private Sub ShowStatusMessage(ByVal blnShow As Boolean)
        If String.IsNullOrEmpty(mvar_strStatusMessage) OrElse ParentForm Is Nothing Then Exit Sub
        Dim objBar As StatusBar = ParentForm.m_statusBar
        ' The flag makes repeated enters harmless: a second enter would otherwise save the False
        ' set here and lose the bar's own ShowPanels.
        If blnShow AndAlso Not mvar_blnShowingMessage Then
            ' The panels hide the bar's own text, so they step aside meanwhile.
            mvar_blnShowPanels = objBar.ShowPanels
            objBar.ShowPanels = False
            objBar.Text = mvar_strStatusMessage
            mvar_blnShowingMessage = True
        ElseIf Not blnShow AndAlso mvar_blnShowingMessage Then
            objBar.Text = ""
            ' Restores the ShowPanels value saved when the message was shown.
            objBar.ShowPanels = mvar_blnShowPanels
            mvar_blnShowingMessage = False
        End If
    End Sub

End Class
