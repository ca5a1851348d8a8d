Imports System.IO
Imports System.Drawing.Printing
Imports SoftLabel
Imports Syrivik.Windows.Forms.AGE
Imports Xunit

''' <summary>
''' Printing a .prj opened in the program's main window, as File > Print does without its dialog
''' ("-print"), onto the installed printer (.ci/setup-printer.sh) with the pages kept as images.
''' The sheet is A4 with 2 x 3 labels of 300 x 200 hundredths of an inch from (100, 100), 50 apart;
''' the master card holds a black square at (10, 10)-(50, 50) and a text with a field.
''' </summary>
Public Class PrintTests

    Private Shared ReadOnly arrPositions As Point() = { _
        New Point(100, 100), New Point(450, 100), New Point(100, 350), _
        New Point(450, 350), New Point(100, 600), New Point(450, 600)}

    Private Class PrintResult
        Public Pages As New List(Of Bitmap)
        Public PageSize As SizeF
        Public Fields As New List(Of String)
        Public Project As ProjectContext
        Public ReadOnly Property Scale() As Single
            Get
                Return Pages(0).Width / PageSize.Width
            End Get
        End Property
        ''' <summary>
        ''' The colour at the point (x, y) of the sheet, in hundredths of an inch.
        ''' </summary>
        Public Function At(ByVal intPage As Integer, ByVal sngX As Single, ByVal sngY As Single) As Color
            Return Pages(intPage).GetPixel(CInt(sngX * Scale), CInt(sngY * Scale))
        End Function
        Public Function HasSquare(ByVal intPage As Integer, ByVal objPosition As Point) As Boolean
            Return At(intPage, objPosition.X + 30, objPosition.Y + 30).GetBrightness < 0.2
        End Function
    End Class

    Private Shared Function MakeProject(ByVal strField As String, ByVal objSetup As Action(Of ProjectContext)) As String
        Dim objEditor As New TorviTix
        Dim mm As AGEContext.AssignableMeasurementUnits = AGEContext.AssignableMeasurementUnits.Millimeters
        Dim objProject As New ProjectContext
        objProject.Resize(objEditor, New SizeF(AGEContext.WorldToHI(mm, 210), AGEContext.WorldToHI(mm, 297)), New PointF(100, 100), _
                          GetType(AGEDrawableRectangle), New SizeF(300, 200), 0, 2, 3, 50, 50, AGEContext.MeasurementUnits.Millimeters, _
                          "Master", 1, False)
        objProject.PrintDefaults = False
        objSetup(objProject)
        Dim objSquare As New AGEDrawableRectangle With {.Bounds = New RectangleF(10, 10, 40, 40), .BackColor = Color.Black, .PenColor = Color.Black}
        objProject.Context(0).AddNew(objSquare)
        Dim objText As New AGEDrawableText With {.Bounds = New RectangleF(60, 10, 200, 60)}
        Using rtb As New RichTextBox()
            rtb.Text = strField
            objText.RtfText = rtb.Rtf
        End Using
        objProject.Context(0).AddNew(objText)
        Dim strFile As String = Path.Combine(Path.GetTempPath, "PrintTests.prj")
        File.WriteAllText(strFile, objProject.SaveToXmlString, System.Text.Encoding.UTF8)
        Return strFile
    End Function

    ''' <summary>
    ''' Opens strFile in the main window and prints it directly, the pages going to images.
    ''' </summary>
    Private Shared Function PrintProject(ByVal strFile As String) As PrintResult
        Dim objResult As New PrintResult
        Global.SoftLabel.My.MySettings.Default.AutoNewProject = False
        Using frm As New FormMain
            frm.Show()
            Application.DoEvents()
            frm.OpenDocument(strFile)
            Application.DoEvents()
            Dim objView As FormProject = CType(frm.ActiveMdiChild, FormProject)
            objResult.Project = objView.Project
            For Each objCard As AGEContext In objView.Project.Context
                AddHandler objCard.TextPieceNeeded, Sub(objPiece As AGETextPiece) objResult.Fields.Add(objPiece.DisplayText)
            Next
            Dim objController As New PreviewPrintController
            frm.ThePrintDocument.PrintController = objController
            frm.Print(False, True)
            objResult.PageSize = objView.Project.Page.HundredthInchSize
            For Each objPage As PreviewPageInfo In objController.GetPreviewPageInfo
                objResult.Pages.Add(New Bitmap(objPage.Image))
            Next
            objView.Document.Modified = False
            frm.Close()
        End Using
        Return objResult
    End Function

    <Fact>
    Public Sub SheetOfLabels_PrintsEachLabelAtItsPosition_WithTheSerialNumberCountingUp()
        Dim objResult As PrintResult = PrintProject(MakeProject("N. [SN]", _
            Sub(p)
                p.SerialNumberInitialValue = 7
                p.RememberLastSerialNumber = True
                p.PrintBySheets = True
            End Sub))
        Assert.Equal(1, objResult.Pages.Count)
        For Each objPosition As Point In arrPositions
            Assert.True(objResult.HasSquare(0, objPosition), "label at " & objPosition.ToString)
        Next
        Assert.Equal(Color.White.ToArgb, objResult.At(0, 80, 80).ToArgb)
        Assert.Equal(New String() {"7", "8", "9", "10", "11", "12"}, objResult.Fields.Distinct.ToArray)
        ' The next print goes on from 13, and the project has to be saved for that.
        Assert.Equal(13, objResult.Project.SerialNumberInitialValue)
    End Sub

    <Fact>
    Public Sub StartPositionAndSeries_LeaveTheFirstPositionsEmpty_AndGoOnToASecondSheet()
        Dim objResult As PrintResult = PrintProject(MakeProject("[SN]", _
            Sub(p)
                p.PrintStartPosition = 4
                p.PrintNumSeries = 3
            End Sub))
        Assert.Equal(2, objResult.Pages.Count)
        For intI As Integer = 0 To 5
            Assert.Equal(intI >= 4, objResult.HasSquare(0, arrPositions(intI)))
            Assert.Equal(intI = 0, objResult.HasSquare(1, arrPositions(intI)))
        Next
        ' Not remembered: the serial number starts again at 1.
        Assert.Equal(1, objResult.Project.SerialNumberInitialValue)
    End Sub

    <Fact>
    Public Sub RecordRange_PrintsOneLabelARecord_FromTheLinkedTable()
        Dim objResult As PrintResult = PrintProject(MakeProject("[name]", _
            Sub(p)
                p.DBLinkDSN = "SoftLabel"
                p.DBLinkTableName = "labels"
                p.DBLinkOrderBy = "code"
                p.UseDBLink = True
                p.PrintStartRecord = 1
                p.PrintEndRecord = 2
            End Sub))
        Assert.True(objResult.HasSquare(0, arrPositions(0)))
        Assert.True(objResult.HasSquare(0, arrPositions(1)))
        Assert.False(objResult.HasSquare(0, arrPositions(2)))
        Assert.Equal(New String() {"Pears", "Plums"}, objResult.Fields.Distinct.ToArray)
        Assert.Equal(0, objResult.Project.DBLinkCurrentRecord)
    End Sub

    <Fact>
    Public Sub PrinterScalingSavedForThePrinter_MovesAndStretchesTheSheet()
        Dim objSettings As Global.SoftLabel.My.MySettings = Global.SoftLabel.My.MySettings.Default
        Dim strOld As String = objSettings.PrinterScaling
        Dim objScaling As New PrinterScaling
        Dim objItem As New PrinterScalingItem With {.PrinterName = New PrinterSettings().PrinterName, .XOffset = 40, .YOffset = 30, .XScale = 1.2, .YScale = 1.1}
        objScaling.Printers.Add(objItem)
        objSettings.PrinterScaling = objScaling.SaveToXmlString
        Try
            Dim objResult As PrintResult = PrintProject(MakeProject("", Sub(p) p.PrintNumSeries = 6))
            For Each objPosition As Point In arrPositions
                Dim objMoved As New Point(CInt(40 + objPosition.X * 1.2), CInt(30 + objPosition.Y * 1.1))
                Assert.True(objResult.HasSquare(0, objMoved), "label moved to " & objMoved.ToString)
                Assert.False(objResult.HasSquare(0, objPosition), "nothing left at " & objPosition.ToString)
            Next
        Finally
            objSettings.PrinterScaling = strOld
        End Try
    End Sub

    <Fact>
    Public Sub LightLevel_MarksEveryLabelPrinted()
        Assert.Equal(Global.SoftLabel.My.MySettings.ActivationLevels.Light, Global.SoftLabel.My.MySettings.Default.ActivationLevel)
        Dim objResult As PrintResult = PrintProject(MakeProject("", Sub(p) p.PrintNumSeries = 6))
        ' The writing runs along the diagonal, through the middle of each label.
        For Each objPosition As Point In arrPositions
            Dim intRed As Integer = 0
            For sngD As Single = -30 To 30 Step 2
                Dim clr As Color = objResult.At(0, objPosition.X + 150 + sngD, objPosition.Y + 100 - sngD * 2 / 3)
                If clr.R > 200 AndAlso clr.G < 180 Then intRed += 1
            Next
            Assert.True(intRed > 0, "red writing on the label at " & objPosition.ToString)
        Next
    End Sub

End Class
