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
        ''' <summary>
        ''' Exposes the protected OnSaveDocument so the test can write the project to a path of its
        ''' choosing; it writes whatever XmlProjectRepresentation holds at the time.
        ''' </summary>
        Public Function Save(ByVal strPath As String) As Boolean
            Return OnSaveDocument(strPath)
        End Function
        ''' <summary>
        ''' Exposes the protected OnLoadDocument, which fills XmlProjectRepresentation from the file
        ''' for the test to parse.
        ''' </summary>
        Public Function Load(ByVal strPath As String) As Boolean
            Return OnLoadDocument(strPath)
        End Function
    End Class

    Private Shared ReadOnly Property ProgramDirectory() As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property

    ''' <summary>
    ''' Points the shared ModelsDirectory setting at strDirectory before Init, so the count that
    ''' follows is taken from that directory; the setting stays changed after the call, for every
    ''' later test.
    ''' </summary>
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
        ' blnStandard is passed ByRef and comes back True for a model read from the standard
        ' models file.
        Dim objProject As ProjectContext = ProjectContext.LoadFromXmlString(ModelsManager.GetXmlRepresentation("A4-24", blnStandard), objEditor, False)
        Assert.True(blnStandard)
        ' A4-24 lays out 24 label positions on the sheet, 3 across and 8 down.
        Assert.Equal(24, objProject.Page.AllObjects.Count)

        ' Adds a second card after the master; the checks below expect Context(0) to hold only its
        ' border and Context(1) the border plus the ellipse.
        objProject.AddSlaveFormat(objEditor, "Scheda")
        objProject.Context(1).AddNew(New AGEDrawableEllipse With {.Bounds = New RectangleF(10, 20, 30, 40)})
        objProject.SerialNumberInitialValue = 42
        objProject.Description = "Two cards"

        Dim strFile As String = Path.Combine(Path.GetTempPath, "ProjectTests.prj")
        Dim objDocument As New PrjFile
        ' The project's XML must be set on the document before Save, because Save writes that
        ' string.
        objDocument.XmlProjectRepresentation = objProject.SaveToXmlString
        Assert.True(objDocument.Save(strFile))
        objDocument = New PrjFile
        Assert.True(objDocument.Load(strFile))
        ' A document read from a file is not new, unlike one built in memory.
        Assert.False(objDocument.IsNewProject)
        Dim objLoaded As ProjectContext = ProjectContext.LoadFromXmlString(objDocument.XmlProjectRepresentation, objEditor, False)

        ' The sheet: page size and the 3 x 8 label positions, each showing the master card
        Assert.Equal(objProject.Page.HundredthInchSize.Width, objLoaded.Page.HundredthInchSize.Width, 2)
        Assert.Equal(objProject.Page.HundredthInchSize.Height, objLoaded.Page.HundredthInchSize.Height, 2)
        Assert.Equal(24, objLoaded.Page.AllObjects.Count)
        ' Index i on the loaded page must match index i on the original, so save and load keep the
        ' order of positions.
        For i As Integer = 0 To 23
            Dim objRef As AGEDrawableGroupReference = objLoaded.Page.AllObjects(i)
            Dim objOriginal As AGEDrawableGroupReference = objProject.Page.AllObjects(i)
            Assert.Equal(objOriginal.OffsetX, objRef.OffsetX, 2)
            Assert.Equal(objOriginal.OffsetY, objRef.OffsetY, 2)
            ' Every position still refers to the master card, Context(0), even though a second
            ' card now exists.
            Assert.True(objRef.IsSlaveOf(objLoaded.Context(0)))
            Assert.Equal(objLoaded.Context(0).HundredthInchSize.Width, objRef.Width, 2)
        Next
        ' Index 1 lies to the right of index 0 and index 3 lies below it, so positions run across
        ' rows of 3: 0, 1, 2 on the first row, 3 on the second.
        Assert.True(objLoaded.Page.AllObjects(1).OffsetX > objLoaded.Page.AllObjects(0).OffsetX)
        Assert.True(objLoaded.Page.AllObjects(3).OffsetY > objLoaded.Page.AllObjects(0).OffsetY)

        ' The cards: the border first, then the objects
        Assert.Equal(2, objLoaded.Context.Count)
        Assert.IsType(Of AGEDrawableRectangle)(objLoaded.Context(0).AllObjects(0))
        Assert.Equal(1, objLoaded.Context(0).AllObjects.Count)
        Assert.Equal(2, objLoaded.Context(1).AllObjects.Count)
        ' Index 1, because each card keeps its border at index 0 and added objects follow it.
        Dim objEllipse As AGEDrawable = objLoaded.Context(1).AllObjects(1)
        Assert.IsType(Of AGEDrawableEllipse)(objEllipse)
        Assert.Equal(New RectangleF(10, 20, 30, 40), objEllipse.Bounds)
        Assert.Equal(42, objLoaded.SerialNumberInitialValue)
        Assert.Equal("Two cards", objLoaded.Description)
    End Sub

    <Fact>
    Public Sub OpenedProject_ShowsTheSerialNumberInItsTexts()
        Dim objProject As New ProjectContext
        objProject.Resize(New TorviTix, New SizeF(827, 1169), New PointF(0, 0), GetType(AGEDrawableRectangle), New SizeF(400, 300), 0, 1, 1, 0, 0, _
                          AGEContext.MeasurementUnits.Millimeters, "Master", 1, False)
        Dim objText As New AGEDrawableText With {.Bounds = New RectangleF(10, 10, 200, 50)}
        Using rtb As New AGERichTextBox()
            ' The text is "SN:" followed by the serial number field, which should show as the
            ' serial number once the project is opened.
            rtb.Text = "SN:" & ProjectContext.SerialNumberField
            objText.RtfText = rtb.Rtf
        End Using
        objProject.Context(0).AddNew(objText)
        objProject.SerialNumberInitialValue = 7
        ' A GUID in the name gives each run its own file in the temp directory.
        Dim strFile As String = Path.Combine(Path.GetTempPath, "SerialNumber_" & Guid.NewGuid.ToString("N") & ".prj")
        File.WriteAllText(strFile, objProject.SaveToXmlString)

        ' Turned off before FormMain is built; the test then takes ActiveMdiChild to be the view
        ' of the opened file.
        Global.SoftLabel.My.MySettings.Default.AutoNewProject = False
        Dim frmMain As New FormMain
        Try
            frmMain.Show()
            frmMain.OpenDocument(strFile)
            ' Lets queued window messages run so the new MDI child is active before it is read.
            Application.DoEvents()
            Dim frmView As FormProject = CType(frmMain.ActiveMdiChild, FormProject)
            Dim objLoaded As AGEDrawableText = frmView.Project.Context(0).AllObjects(1)
            ' The laid-out lines sit in a non-public field, so they are read through reflection.
            Dim colLines As List(Of AGETextLine) = GetType(AGEDrawableText).GetField("mvar_objTextLines", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(objLoaded)
            ' With SerialNumberInitialValue = 7, the pieces of the first line join to "SN:7".
            Assert.Equal("SN:7", String.Concat(colLines(0).Pieces.Select(Function(p) p.DisplayText)))
        Finally
            frmMain.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ModelsFile_ReadsBack_AndAChangedByteIsNotTakenForTheOriginal()
        Dim strDirectory As String = Path.Combine(Path.GetTempPath, "ProjectTestsModels")
        Directory.CreateDirectory(strDirectory)
        Dim strFile As String = Path.Combine(strDirectory, ModelsManager.StandardModelsFileName & ModelsManager.ModelFileExtension)
        ' Works on a copy so the program's own models file is never changed.
        File.Copy(Path.Combine(ProgramDirectory, ModelsManager.StandardModelsFileName & ModelsManager.ModelFileExtension), strFile, True)
        Dim intModels As Integer = StandardModelsIn(strDirectory)
        Assert.True(intModels > 0)

        Dim bytFile() As Byte = File.ReadAllBytes(strFile)
        ' Flips bit 5 of the middle byte, for example byte 500 of a 1000-byte file.
        bytFile(bytFile.Length \ 2) = bytFile(bytFile.Length \ 2) Xor CByte(&H20)
        File.WriteAllBytes(strFile, bytFile)
        ' One changed byte makes the whole file yield 0 standard models, not a partial list.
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
        ' Dashes go in from the back, at 20, 15, 10 and then 5, so each insert leaves the earlier
        ' positions where they were; 26 characters become groups of 5-5-5-5-6 joined by dashes,
        ' and the key with dashes must decode to the same bytes.
        Assert.Equal(bytData, SimpleCryptoStream.DecodeCDKey(strKey.Insert(20, "-").Insert(15, "-").Insert(10, "-").Insert(5, "-")))
    End Sub

End Class
