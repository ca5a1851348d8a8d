Imports System.IO
Imports SoftLabel
Imports Syrivik.Windows.Forms.AGE
Imports Xunit

''' <summary>
''' The label project, its .prj file and the models file, through SoftLabel's own classes.
''' </summary>
Public Class ProjectTests

    ''' <summary>
    ''' The .prj document with its file reading and writing opened to the test.
    ''' </summary>
    Private Class PrjFile
        Inherits ProjectDocument
        Public Function Save(ByVal strPath As String) As Boolean
            Return OnSaveDocument(strPath)
        End Function
        Public Function Load(ByVal strPath As String) As Boolean
            Return OnLoadDocument(strPath)
        End Function
    End Class

    Private Shared ReadOnly Property ProgramDirectory() As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property

    Private Shared Function StandardModelsIn(ByVal strDirectory As String) As Integer
        Global.SoftLabel.My.MySettings.Default.ModelsDirectory = strDirectory
        ModelsManager.Init()
        Return ModelsManager.StandardModelsCount()
    End Function

    <Fact>
    Public Sub ProjectFromStandardModel_SavedAndOpened_KeepsSheetCardsAndObjects()
        Dim objEditor As New TorviTix
        Dim blnStandard As Boolean
        Assert.True(StandardModelsIn(ProgramDirectory) > 0)
        Dim objProject As ProjectContext = ProjectContext.LoadFromXmlString(ModelsManager.GetXmlRepresentation("A4-24", blnStandard), objEditor, False)
        Assert.True(blnStandard)
        Assert.Equal(24, objProject.Page.AllObjects.Count)

        objProject.AddSlaveFormat(objEditor, "Scheda")
        objProject.Context(1).AddNew(New AGEDrawableEllipse With {.Bounds = New RectangleF(10, 20, 30, 40)})
        objProject.SerialNumberInitialValue = 42
        objProject.Description = "Two cards"

        Dim strFile As String = Path.Combine(Path.GetTempPath, "ProjectTests.prj")
        Dim objDocument As New PrjFile
        objDocument.XmlProjectRepresentation = objProject.SaveToXmlString
        Assert.True(objDocument.Save(strFile))
        objDocument = New PrjFile
        Assert.True(objDocument.Load(strFile))
        Assert.False(objDocument.IsNewProject)
        Dim objLoaded As ProjectContext = ProjectContext.LoadFromXmlString(objDocument.XmlProjectRepresentation, objEditor, False)

        ' The sheet: page size and the 3 x 8 label positions, each showing the master card
        Assert.Equal(objProject.Page.HundredthInchSize.Width, objLoaded.Page.HundredthInchSize.Width, 2)
        Assert.Equal(objProject.Page.HundredthInchSize.Height, objLoaded.Page.HundredthInchSize.Height, 2)
        Assert.Equal(24, objLoaded.Page.AllObjects.Count)
        For i As Integer = 0 To 23
            Dim objRef As AGEDrawableGroupReference = objLoaded.Page.AllObjects(i)
            Dim objOriginal As AGEDrawableGroupReference = objProject.Page.AllObjects(i)
            Assert.Equal(objOriginal.OffsetX, objRef.OffsetX, 2)
            Assert.Equal(objOriginal.OffsetY, objRef.OffsetY, 2)
            Assert.True(objRef.IsSlaveOf(objLoaded.Context(0)))
            Assert.Equal(objLoaded.Context(0).HundredthInchSize.Width, objRef.Width, 2)
        Next
        Assert.True(objLoaded.Page.AllObjects(1).OffsetX > objLoaded.Page.AllObjects(0).OffsetX)
        Assert.True(objLoaded.Page.AllObjects(3).OffsetY > objLoaded.Page.AllObjects(0).OffsetY)

        ' The cards: the border first, then the objects
        Assert.Equal(2, objLoaded.Context.Count)
        Assert.IsType(Of AGEDrawableRectangle)(objLoaded.Context(0).AllObjects(0))
        Assert.Equal(1, objLoaded.Context(0).AllObjects.Count)
        Assert.Equal(2, objLoaded.Context(1).AllObjects.Count)
        Dim objEllipse As AGEDrawable = objLoaded.Context(1).AllObjects(1)
        Assert.IsType(Of AGEDrawableEllipse)(objEllipse)
        Assert.Equal(New RectangleF(10, 20, 30, 40), objEllipse.Bounds)
        Assert.Equal(42, objLoaded.SerialNumberInitialValue)
        Assert.Equal("Two cards", objLoaded.Description)
    End Sub

    <Fact>
    Public Sub ModelsFile_ReadsBack_AndAChangedByteIsNotTakenForTheOriginal()
        Dim strDirectory As String = Path.Combine(Path.GetTempPath, "ProjectTestsModels")
        Directory.CreateDirectory(strDirectory)
        Dim strFile As String = Path.Combine(strDirectory, ModelsManager.StandardModelsFileName & ModelsManager.ModelFileExtension)
        File.Copy(Path.Combine(ProgramDirectory, ModelsManager.StandardModelsFileName & ModelsManager.ModelFileExtension), strFile, True)
        Dim intModels As Integer = StandardModelsIn(strDirectory)
        Assert.True(intModels > 0)

        Dim bytFile() As Byte = File.ReadAllBytes(strFile)
        bytFile(bytFile.Length \ 2) = bytFile(bytFile.Length \ 2) Xor CByte(&H20)
        File.WriteAllBytes(strFile, bytFile)
        Assert.Equal(0, StandardModelsIn(strDirectory))
    End Sub

    <Fact>
    Public Sub DecodeCDKey_RefusesATypedInKeyAndEmpty()
        Assert.Null(SimpleCryptoStream.DecodeCDKey("ABCDE-FGHIJ-KLMNO-PQRST-UVWXYZ"))
        Assert.Null(SimpleCryptoStream.DecodeCDKey("00000-00000-00000-00000-000000"))
        Assert.Null(SimpleCryptoStream.DecodeCDKey(""))
        Dim bytData() As Byte = {80, 76, 48, 49, 1, 0, 3, 68, 73, 83, 84, 0, 0, 1, 7}
        Dim strKey As String = SimpleCryptoStream.EncodeCDKey(bytData)
        Assert.Matches("^[0-9A-Z]{26}$", strKey)
        Assert.Equal(bytData, SimpleCryptoStream.DecodeCDKey(strKey.Insert(20, "-").Insert(15, "-").Insert(10, "-").Insert(5, "-")))
    End Sub

End Class
