Imports Syrivik.Windows.Forms

''' <summary>
''' Loading and saving strip exactly four characters from the path to get the model name, matching
''' this ".mdj" extension.
''' </summary>
<DocumentAttribute("Models", ".mdj", 1, False)> _
Public Class ModelDocument
    Inherits ProjectDocumentBase


    Protected Overrides Function OnCreateView() As Syrivik.Windows.Forms.MdiViewForm
        'CreateMDIView del documento base gestisce l'opzione del nome univoco
        Return CreateMDIView(True)
    End Function

    Protected Overrides Function OnLoadDocument(ByVal sFilePath As String) As Boolean

        Try
            Dim Isnew As Boolean
            ' A path shorter than four characters throws here, and the load reports False.
            mvar_strXmlProjectRepresentation = ModelsManager.GetXmlRepresentation(sFilePath.Substring(0, sFilePath.Length - 4), Isnew)

            If String.IsNullOrEmpty(mvar_strXmlProjectRepresentation) Then
                Return False
            End If
            Me.IsNewProject = Isnew
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function

    Protected Overrides Function OnSaveDocument(ByRef sFilePath As String) As Boolean

        ' An empty path means the model was never saved; the returned name-based path makes later
        ' saves update it.
        If String.IsNullOrEmpty(sFilePath) Then
            Dim intID As Integer
            Dim strModelName As String = ""
            Dim strModelCode As String = ""
            Dim dlg As New ModelSaveAsDialog
            If Not dlg.Manage(intID, strModelName, strModelCode) Then
                Return False
            End If
            If Not ModelsManager.AddModel(intID, strModelName, strModelCode, mvar_strXmlProjectRepresentation) Then
                Return False
            End If
            sFilePath = strModelName & ".mdj"
            Me.IsNewProject = False
            Return True
        Else
            If Not ModelsManager.SaveXmlRepresentation(sFilePath.Substring(0, sFilePath.Length - 4), mvar_strXmlProjectRepresentation) Then
                Return False
            End If
            Me.IsNewProject = False
            Return True
        End If

    End Function

End Class
