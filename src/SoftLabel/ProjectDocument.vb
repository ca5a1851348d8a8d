Imports Syrivik.Windows.Forms

''' <summary>
''' A label project saved as a .prj file: the XML of its ProjectContext.
''' </summary>
<DocumentAttribute("MDI_Projects", ".prj", 0, True)> _
Public Class ProjectDocument
    Inherits ProjectDocumentBase

    Protected Overrides Function OnCreateView() As Syrivik.Windows.Forms.MdiViewForm
        Return CreateMDIView(False)
    End Function

    ''' <summary>
    ''' Reads the whole file as UTF-8 into the stored project XML; a read error returns False
    ''' instead of throwing.
    ''' </summary>
    Protected Overrides Function OnLoadDocument(ByVal sFilePath As String) As Boolean
        Try
            mvar_strXmlProjectRepresentation = IO.File.ReadAllText(sFilePath, System.Text.Encoding.UTF8)
            ' An empty or missing text is not a project, so the load fails here.
            If String.IsNullOrEmpty(mvar_strXmlProjectRepresentation) Then Return False
            Me.IsNewProject = False
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the stored XML back unchanged, in the same UTF-8 encoding the load reads; any write
    ''' error returns False.
    ''' </summary>
    Protected Overrides Function OnSaveDocument(ByRef sFilePath As String) As Boolean
        Try
            IO.File.WriteAllText(sFilePath, mvar_strXmlProjectRepresentation, System.Text.Encoding.UTF8)
            ' Once written to disk, the project is no longer new.
            Me.IsNewProject = False
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function

End Class
