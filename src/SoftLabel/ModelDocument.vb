Imports Syrivik.Windows.Forms

''' <summary>
''' Loading and saving strip exactly four characters from the path to get the model name, matching
''' this ".mdj" extension.
''' </summary>
<DocumentAttribute("Models", ".mdj", 1, False)> _
Public Class ModelDocument
    Inherits ProjectDocumentBase


    Protected Overrides Function OnCreateView() As Syrivik.Windows.Forms.MdiViewForm
        ' "dummy.mdj" (New > Models manager) has no model yet: the manager chooses it.
        If Me.FileName = "dummy.mdj" AndAlso Not ManageModels() Then Return Nothing
        'CreateMDIView del documento base gestisce l'opzione del nome univoco
        Return CreateMDIView(True)
    End Function

    ''' <summary>
    ''' Runs ModelsDialog in its manage mode with the custom models file locked, then takes the
    ''' chosen model: Edit opens the custom model itself (saved back by SaveXmlRepresentation);
    ''' Customise starts a new model from it, or from an empty sheet, saved through
    ''' ModelSaveAsDialog. False when the dialog is closed or the file is locked elsewhere.
    ''' </summary>
    Private Function ManageModels() As Boolean
        Dim strCode As String = ""
        Dim blnCustomise As Boolean
        Dim blnStandard As Boolean

        ' The lock stays while a model window is open; FormMain.CheckIfUnlockModels releases it.
        If Not ModelsManager.LockCustomModelsXmlFile() Then
            MsgBox(Syrivik.Resources.ResourceManager.Translate("Model_Locked", "I Modelli sono in uso da un'altra istanza del programma"), MsgBoxStyle.Exclamation)
            Return False
        End If
        Using dlg As New ModelsDialog
            If Not dlg.ManageModels(strCode, blnCustomise) Then
                If Not MdiDocument.Documents.OfType(Of ModelDocument).Any Then ModelsManager.UnlockCustomModelsXmlFile()
                Return False
            End If
        End Using

        If blnCustomise Then
            mvar_strXmlProjectRepresentation = ModelsManager.GetXmlRepresentation(strCode, blnStandard)
            Me.FileName = ModelsManager.GetNewModelName()
            Me.IsNewProject = True
            Return True
        End If
        Me.FilePath = strCode & ".mdj"
        Me.FileName = Me.FilePath
        Return OnLoadDocument(Me.FilePath)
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
