''' <summary>
''' A view of an MdiDocument, shown as a child of the MdiParentForm.
''' </summary>
Public Class MdiViewForm
    Inherits Form

    Private mvar_objDocument As MdiDocument

    ''' <summary>
    ''' The document shown, set by the framework when it makes the view.
    ''' </summary>
    Public Property Document() As MdiDocument
        Get
            Return mvar_objDocument
        End Get
        Set(ByVal value As MdiDocument)
            mvar_objDocument = value
        End Set
    End Property

    ''' <summary>
    ''' Called before the document is saved: the view writes its state into the document.
    ''' </summary>
    Protected Overridable Sub OnUpdateDocument()
    End Sub

    ''' <summary>
    ''' Called when the view must show the document again (Nothing when it has just been made).
    ''' </summary>
    Protected Overridable Sub OnUpdateView(ByVal update As Object)
    End Sub

    Friend Sub UpdateDocument()
        OnUpdateDocument()
    End Sub

    Friend Sub UpdateView(ByVal update As Object)
        OnUpdateView(update)
    End Sub

End Class
