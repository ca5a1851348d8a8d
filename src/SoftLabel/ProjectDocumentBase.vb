Imports Syrivik.Windows.Forms
Imports Syrivik.Windows.Forms.AGE

''' <summary>
''' A document holding a label project (a .prj file or a model) as the XML of its ProjectContext.
''' Its view is a FormProject.
''' </summary>
Public MustInherit Class ProjectDocumentBase
    Inherits MdiDocument

    Protected mvar_strXmlProjectRepresentation As String = ""
    Private mvar_blnIsNewProject As Boolean = True

    Public Property XmlProjectRepresentation() As String
        Get
            Return mvar_strXmlProjectRepresentation
        End Get
        Set(ByVal value As String)
            mvar_strXmlProjectRepresentation = value
        End Set
    End Property

    ''' <summary>
    ''' True until the document has been saved under its own name (or opened from one).
    ''' </summary>
    Public Property IsNewProject() As Boolean
        Get
            Return mvar_blnIsNewProject
        End Get
        Set(ByVal value As Boolean)
            mvar_blnIsNewProject = value
        End Set
    End Property

    ''' <summary>
    ''' Makes the FormProject and its ProjectContext from XmlProjectRepresentation. Without one, a
    ''' project starts from a label model chosen by the user, and a model from a one-label A4
    ''' sheet under a new unique name. Nothing when no project can be made.
    ''' </summary>
    Protected Function CreateMDIView(ByVal blnIsModel As Boolean) As MdiViewForm
        Dim frm As New FormProject(blnIsModel, True)
        Dim objEditor As TorviTix = frm.TheGraphicsEditor.Control
        Dim objProject As ProjectContext = Nothing
        Dim blnRotate As Boolean = False

        If String.IsNullOrEmpty(mvar_strXmlProjectRepresentation) AndAlso Not blnIsModel Then
            ' New project: from a label model
            Dim strCode As String = My.Settings.LastModelUsed
            Dim blnStandard As Boolean
            blnRotate = My.Settings.LastModelRotate
            If ModelsManager.StandardModelsDataSet Is Nothing Then ModelsManager.Init()
            Using dlg As New ModelsDialog
                If Not dlg.SelectModel(strCode, blnRotate) Then
                    frm.Dispose()
                    Return Nothing
                End If
            End Using
            My.Settings.LastModelUsed = strCode
            My.Settings.LastModelRotate = blnRotate
            mvar_strXmlProjectRepresentation = ModelsManager.GetXmlRepresentation(strCode, blnStandard)
            Try
                objProject = ProjectContext.LoadFromXmlString(mvar_strXmlProjectRepresentation, objEditor, False)
            Catch ex As Exception
                objProject = Nothing
            End Try
            If objProject IsNot Nothing Then
                objProject.ModelCode = strCode
                objProject.ModelDescription = ModelsManager.GetModelDescription(strCode)
                If blnRotate Then objProject.Rotate(objEditor)
            End If
        ElseIf String.IsNullOrEmpty(mvar_strXmlProjectRepresentation) Then
            ' New model: one label as large as an A4 sheet, under a name no other model has
            Dim enuUnit As AGEContext.MeasurementUnits = My.Settings.SessionMeasurementUnit
            Dim szA4 As New SizeF(AGEContext.WorldToHI(AGEContext.AssignableMeasurementUnits.Millimeters, 210), _
                                  AGEContext.WorldToHI(AGEContext.AssignableMeasurementUnits.Millimeters, 297))
            objProject = New ProjectContext
            objProject.IsModel = True
            objProject.Resize(objEditor, szA4, New PointF(0, 0), GetType(AGEDrawableRectangle), szA4, 0, 1, 1, 0, 0, _
                              enuUnit, "Master", 1, False)
            If String.IsNullOrEmpty(Me.FileName) OrElse Me.FileName = "dummy.mdj" Then Me.FileName = ModelsManager.GetNewModelName()
        Else
            Try
                objProject = ProjectContext.LoadFromXmlString(mvar_strXmlProjectRepresentation, objEditor, blnIsModel)
            Catch ex As Exception
                objProject = Nothing
            End Try
        End If

        If objProject Is Nothing Then
            frm.Dispose()
            Return Nothing
        End If
        frm.Project = objProject
        ' A project from a model is new and unsaved; a rotated one differs from the model.
        objProject.Modified = blnRotate
        Return frm
    End Function

End Class
