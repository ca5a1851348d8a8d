Imports System.IO
Imports System.Reflection
Imports SoftLabel
Imports Syrivik.Windows.Forms.AGE
Imports Xunit

' ModelsManager and My.Settings are shared by the whole program, and the dialogs are modal: the
' tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The models manager: ModelsDialog's manage mode, a model document's save and the custom and
''' standard models files, through ModelsManager as the program joins them.
''' </summary>
Public Class ModelsTests

    ''' <summary>
    ''' A model document with its save opened to the test.
    ''' </summary>
    Private Class ModelFile
        Inherits ModelDocument
        Public Function Save(ByRef strPath As String) As Boolean
            Return OnSaveDocument(strPath)
        End Function
    End Class

    ''' <summary>
    ''' Starts the models on an empty folder of their own, as on a first start.
    ''' </summary>
    Private Shared Function NewModelsDirectory() As String
        Dim strDirectory As String = Path.Combine(Path.GetTempPath, "ModelsTests_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(strDirectory)
        Global.SoftLabel.My.MySettings.Default.ModelsDirectory = strDirectory
        ModelsManager.Init()
        Return strDirectory
    End Function

    ''' <summary>
    ''' A model as New > Models manager starts one: one label on an A4 sheet.
    ''' </summary>
    Private Shared Function ModelXml(ByVal sngLabelWidth As Single) As String
        Dim objProject As New ProjectContext
        Dim szA4 As New SizeF(827, 1169)
        objProject.IsModel = True
        objProject.Resize(New TorviTix, szA4, New PointF(0, 0), GetType(AGEDrawableRectangle), New SizeF(sngLabelWidth, 300), 0, 1, 1, 0, 0, _
                          AGEContext.MeasurementUnits.Millimeters, "Master", 1, False)
        Return objProject.SaveToXmlString
    End Function

    ''' <summary>
    ''' Reads a models file again, as the program does at its next start.
    ''' </summary>
    Private Shared Function ReadModelsFile(ByVal strFile As String) As DataSet
        Dim objDS As New DataSet
        Dim objInit As MethodInfo = GetType(ModelsManager).GetMethod("Init", BindingFlags.NonPublic Or BindingFlags.Static, Nothing, _
                                                                     New Type() {GetType(DataSet), GetType(String), GetType(Boolean)}, Nothing)
        Assert.True(CBool(objInit.Invoke(Nothing, New Object() {objDS, strFile, True})), "the file reads back")
        Return objDS
    End Function

    ''' <summary>
    ''' Runs objJob while each form that opens meanwhile is handed once to objOnForm.
    ''' </summary>
    Friend Shared Sub WithDialogs(ByVal objJob As Action, ByVal objOnForm As Action(Of Form))
        Dim colSeen As New List(Of Form)
        Using objTimer As New Timer
            objTimer.Interval = 300
            AddHandler objTimer.Tick, Sub()
                                          For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToList
                                              If objForm.Visible AndAlso Not colSeen.Contains(objForm) Then
                                                  colSeen.Add(objForm)
                                                  objOnForm(objForm)
                                              End If
                                          Next
                                      End Sub
            objTimer.Start()
            objJob()
        End Using
    End Sub

    Private Shared Sub SelectItem(ByVal lvw As ListView, ByVal strName As String)
        lvw.SelectedItems.Clear()
        lvw.Items.Find(strName, False)(0).Selected = True
    End Sub

    <Fact>
    Public Sub NewModelSavedInANewCategory_FileReadAgain_HoldsThemAndLaterSaves()
        NewModelsDirectory()
        Dim intCategoryID As Integer = ModelsManager.AddCategory("Shelf labels", "")
        Assert.True(intCategoryID > 0)

        ' A new model's first save asks its category, code and description.
        Dim objModel As New ModelFile
        objModel.XmlProjectRepresentation = ModelXml(400)
        Dim strPath As String = ""
        Dim blnSaved As Boolean
        WithDialogs(Sub() blnSaved = objModel.Save(strPath),
                    Sub(objForm)
                        Dim dlg As ModelSaveAsDialog = TryCast(objForm, ModelSaveAsDialog)
                        If dlg Is Nothing Then objForm.Close() : Return
                        SelectItem(dlg.lvwCategorie, CStr(intCategoryID))
                        dlg.txtCode.Text = "SHELF-1"
                        dlg.txtDescr.Text = "Shelf label 40 mm"
                        dlg.OK_Button.PerformClick()
                    End Sub)
        Assert.True(blnSaved)
        Assert.Equal("SHELF-1.mdj", strPath)
        Assert.False(objModel.IsNewProject)

        Dim objDS As DataSet = ReadModelsFile(ModelsManager.CustomModelsXmlFilePath)
        Dim objCategory As DataRow = objDS.Tables("Categories").Select("Name = 'Shelf labels'")(0)
        Assert.Equal(intCategoryID, CInt(objCategory("CategoryID")) * 10 + CInt(objCategory("Type")))
        Dim objRow As DataRow = objDS.Tables("Models").Select("Code = 'SHELF-1'")(0)
        Assert.Equal("Shelf label 40 mm", CStr(objRow("Description")))
        Assert.Equal(intCategoryID, CInt(objRow("CategoryID")))
        Assert.Equal(CInt(ModelType.MT_Custom), CInt(objRow("Type")))
        Assert.Equal(objModel.XmlProjectRepresentation, CStr(objRow("XmlRepresentation")))

        ' A later save writes the model in place.
        objModel.XmlProjectRepresentation = ModelXml(500)
        Assert.True(objModel.Save(strPath))
        objDS = ReadModelsFile(ModelsManager.CustomModelsXmlFilePath)
        Assert.Equal(1, objDS.Tables("Models").Rows.Count)
        Assert.Equal(objModel.XmlProjectRepresentation, CStr(objDS.Tables("Models").Rows(0)("XmlRepresentation")))
    End Sub

    <Fact>
    Public Sub ManageMode_CategoryWithModels_CannotBeDeleted()
        NewModelsDirectory()
        Dim intFull As Integer = ModelsManager.AddCategory("Full", "")
        Dim intEmpty As Integer = ModelsManager.AddCategory("Empty", "")
        Assert.True(ModelsManager.AddModel(intFull, "FULL-1", "In the full category", ModelXml(400)))

        Dim blnDeleteFull As Boolean = True, blnDeleteEmpty As Boolean = False
        Dim intModelsListed As Integer = -1
        Dim strCode As String = "", blnCustomise As Boolean
        Dim blnChosen As Boolean = True
        WithDialogs(Sub() blnChosen = New ModelsDialog().ManageModels(strCode, blnCustomise),
                    Sub(objForm)
                        Dim dlg As ModelsDialog = TryCast(objForm, ModelsDialog)
                        If dlg Is Nothing Then objForm.Close() : Return
                        SelectItem(dlg.lvwCategorie, CStr(intFull))
                        blnDeleteFull = dlg.cmdEliminaCategoria.Enabled
                        intModelsListed = dlg.lvwModelli.Items.Count
                        SelectItem(dlg.lvwCategorie, CStr(intEmpty))
                        blnDeleteEmpty = dlg.cmdEliminaCategoria.Enabled
                        dlg.Cancel_Button.PerformClick()
                    End Sub)
        Assert.False(blnChosen)
        Assert.Equal(1, intModelsListed)
        Assert.False(blnDeleteFull, "a category that holds a model can't be deleted")
        Assert.True(blnDeleteEmpty)
    End Sub

    <Fact>
    Public Sub PublishedStandardModels_LoadedAsCustom_KeepTheModels()
        Dim strDirectory As String = NewModelsDirectory()
        Dim intCategoryID As Integer = ModelsManager.AddCategory("Folders", "")
        Dim strXml As String = ModelXml(400)
        Assert.True(ModelsManager.AddModel(intCategoryID, "FOLDER-1", "Folder back", strXml))

        ' Publishing tells where the file is written.
        Dim blnPublished As Boolean
        WithDialogs(Sub() blnPublished = ModelsManager.SaveCustomAsStandard("2"), Sub(objForm) objForm.Close())
        Assert.True(blnPublished)
        Dim strPublished As String = Path.Combine(strDirectory, "StandardModels_V_2.dat")
        Assert.True(File.Exists(strPublished))

        ' Installed as the standard models, they are standard ones.
        File.Copy(strPublished, Path.Combine(strDirectory, "StandardModels.dat"))
        ModelsManager.Init()
        Dim blnStandard As Boolean
        Assert.Equal(1, ModelsManager.StandardModelsCount)
        Assert.Equal(strXml, ModelsManager.GetXmlRepresentation("FOLDER-1", blnStandard))
        Assert.True(blnStandard)
        Assert.Equal("2", CStr(ModelsManager.StandardModelsDataSet.Tables("VersionInfo").Rows(0)("Version")))

        ' Loaded back as custom models, with the distributor code checked.
        Assert.True(ModelsManager.LoadCustomFromStandard(strPublished, True))
        Dim objRow As DataRow = ModelsManager.CustomModelsDataSet.Tables("Models").Select("Code = 'FOLDER-1'")(0)
        Assert.Equal(CInt(ModelType.MT_Custom), CInt(objRow("Type")))
        Assert.Equal(intCategoryID, CInt(objRow("CategoryID")))
        Assert.Equal(strXml, CStr(objRow("XmlRepresentation")))
        Assert.Equal("Folders", CStr(ModelsManager.CustomModelsDataSet.Tables("Categories").Rows(0)("Name")))
        Assert.Equal(1, ReadModelsFile(ModelsManager.CustomModelsXmlFilePath).Tables("Models").Rows.Count)

        ' A file that is no models database is refused, and the custom models stay.
        Dim strBadFile As String = Path.Combine(strDirectory, "StandardModels_V_3.dat")
        File.WriteAllText(strBadFile, "no models here")
        Dim blnLoaded As Boolean = True
        WithDialogs(Sub() blnLoaded = ModelsManager.LoadCustomFromStandard(strBadFile, True), Sub(objForm) objForm.Close())
        Assert.False(blnLoaded)
        Assert.Equal(1, ModelsManager.CustomModelsCount)
    End Sub

End Class
