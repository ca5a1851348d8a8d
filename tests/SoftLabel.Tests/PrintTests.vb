Imports System.IO
Imports System.Drawing.Printing
Imports SoftLabel
Imports Syrivik.Windows.Forms.AGE
Imports Xunit

''' <summary>
''' Printing a .prj opened in the program's main window, as File > Print does without its dialog
''' ("-print"), onto the installed printer (.ci/setup-printer.sh) with the pages kept as images,
''' or onto its PDF printer, whose words are read back with pdftotext.
''' The sheet is A4 with 2 x 3 labels of 300 x 200 hundredths of an inch from (100, 100), 50 apart;
''' the master card holds a black square at (10, 10)-(50, 50) and a text with a field.
''' </summary>
Public Class PrintTests

    ''' <summary>
    ''' Label positions in hundredths of an inch, row by row. x is 100, then 100 + 300 + 50 = 450. y
    ''' is 100, 350 and 600.
    ''' </summary>
    Private Shared ReadOnly arrPositions As Point() = { _
        New Point(100, 100), New Point(450, 100), New Point(100, 350), _
        New Point(450, 350), New Point(100, 600), New Point(450, 600)}

    Private Class PrintResult
        Public Pages As New List(Of Bitmap)
        Public PageSize As SizeF
        ''' <summary>
        ''' The display text of every field piece asked for while printing; a label's field can be
        ''' asked more than once, hence Distinct in the tests.
        ''' </summary>
        Public Fields As New List(Of String)
        Public Project As ProjectContext
        ''' <summary>
        ''' Pixels per hundredth of an inch, from the first page's width. For example, a bitmap 1654
        ''' pixels wide for an 827 wide sheet gives 2. It needs at least one page.
        ''' </summary>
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
        ''' <summary>
        ''' (X + 30, Y + 30) is the middle of the square at (10, 10)-(50, 50) of the label; a
        ''' brightness under 0.2 counts as black.
        ''' </summary>
        Public Function HasSquare(ByVal intPage As Integer, ByVal objPosition As Point) As Boolean
            Return At(intPage, objPosition.X + 30, objPosition.Y + 30).GetBrightness < 0.2
        End Function
    End Class

    Private Shared Function MakeProject(ByVal strField As String, ByVal objSetup As Action(Of ProjectContext)) As String
        Dim objEditor As New TorviTix
        Dim mm As AGEContext.AssignableMeasurementUnits = AGEContext.AssignableMeasurementUnits.Millimeters
        Dim objProject As New ProjectContext
        ' A4, 210 x 297 mm in hundredths of an inch, with the first label at (100, 100). Labels
        ' are 300 x 200, two across and three down, with 50 between them.
        objProject.Resize(objEditor, New SizeF(AGEContext.WorldToHI(mm, 210), AGEContext.WorldToHI(mm, 297)), New PointF(100, 100), _
                          GetType(AGEDrawableRectangle), New SizeF(300, 200), 0, 2, 3, 50, 50, AGEContext.MeasurementUnits.Millimeters, _
                          "Master", 1, False)
        objProject.PrintDefaults = False
        ' Runs after PrintDefaults is set, so objSetup can still change any print setting; the
        ' items are added to the master card afterwards.
        objSetup(objProject)
        Dim objSquare As New AGEDrawableRectangle With {.Bounds = New RectangleF(10, 10, 40, 40), .BackColor = Color.Black, .PenColor = Color.Black}
        objProject.Context(0).AddNew(objSquare)
        Dim objText As New AGEDrawableText With {.Bounds = New RectangleF(60, 10, 200, 60)}
        ' The RichTextBox turns the plain text, with its field in brackets, into the RTF the text
        ' item holds.
        Using rtb As New RichTextBox()
            rtb.Text = strField
            objText.RtfText = rtb.Rtf
        End Using
        objProject.Context(0).AddNew(objText)
        ' Every call writes the same temp file. This holds only because the tests run one at a
        ' time.
        Dim strFile As String = Path.Combine(Path.GetTempPath, "PrintTests.prj")
        File.WriteAllText(strFile, objProject.SaveToXmlString, System.Text.Encoding.UTF8)
        Return strFile
    End Function

    ''' <summary>
    ''' The main window, shown, with strFile open in it.
    ''' </summary>
    Private Shared Function OpenInMain(ByVal strFile As String) As FormMain
        ' Unlike MainWithProject, the result of OpenDocument is not checked here.
        Global.SoftLabel.My.MySettings.Default.AutoNewProject = False
        Dim frm As New FormMain
        frm.Show()
        Application.DoEvents()
        frm.OpenDocument(strFile)
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Opens strFile in the main window and prints it directly, the pages going to images, or
    ''' with blnToPdf to the printer "PDF".
    ''' </summary>
    Private Shared Function PrintProject(ByVal strFile As String, Optional ByVal blnToPdf As Boolean = False) As PrintResult
        Dim objResult As New PrintResult
        Using frm As FormMain = OpenInMain(strFile)
            Dim objView As FormProject = CType(frm.ActiveMdiChild, FormProject)
            objResult.Project = objView.Project
            For Each objCard As AGEContext In objView.Project.Context
                ' Each card reports the field pieces it resolves, and their texts are gathered for
                ' the test.
                AddHandler objCard.TextPieceNeeded, Sub(objPiece As AGETextPiece) objResult.Fields.Add(objPiece.DisplayText)
            Next
            Dim objController As New PreviewPrintController
            ' With the PDF printer the preview controller is not used, so it yields no pages and
            ' Pages stays empty. Otherwise the controller keeps each page as an image.
            If blnToPdf Then frm.ThePrintDialog.PrinterSettings.PrinterName = "PDF" Else frm.ThePrintDocument.PrintController = objController
            frm.Print(False, True)
            ' The page size is read after printing, in the unit that Scale divides by.
            objResult.PageSize = objView.Project.Page.HundredthInchSize
            For Each objPage As PreviewPageInfo In objController.GetPreviewPageInfo
                objResult.Pages.Add(New Bitmap(objPage.Image))
            Next
            ' Printing can change the project, for example the remembered serial number. Clearing
            ' the flag lets Close go through.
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
        ' Six labels from 7 give 7 to 12, all on one sheet.
        Assert.Equal(1, objResult.Pages.Count)
        For Each objPosition As Point In arrPositions
            Assert.True(objResult.HasSquare(0, objPosition), "label at " & objPosition.ToString)
        Next
        ' (80, 80) lies in the margin before the first label at (100, 100), so it stays white.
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
        ' Positions 0 to 3 stay empty. The three labels fill positions 4 and 5 of sheet one and
        ' position 0 of sheet two.
        Assert.Equal(2, objResult.Pages.Count)
        For intI As Integer = 0 To 5
            Assert.Equal(intI >= 4, objResult.HasSquare(0, arrPositions(intI)))
            Assert.Equal(intI = 0, objResult.HasSquare(1, arrPositions(intI)))
        Next
        ' Not remembered: the serial number starts again at 1.
        Assert.Equal(1, objResult.Project.SerialNumberInitialValue)
    End Sub

    ''' <summary>
    ''' Relies on an ODBC data source named SoftLabel whose labels table, ordered by code, starts
    ''' with Pears and Plums.
    ''' </summary>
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
        ' Records 1 to 2 give two labels at the first two positions, and the third stays empty.
        Assert.True(objResult.HasSquare(0, arrPositions(0)))
        Assert.True(objResult.HasSquare(0, arrPositions(1)))
        Assert.False(objResult.HasSquare(0, arrPositions(2)))
        Assert.Equal(New String() {"Pears", "Plums"}, objResult.Fields.Distinct.ToArray)
        ' After the print the current record is back at 0.
        Assert.Equal(0, objResult.Project.DBLinkCurrentRecord)
    End Sub

    ''' <summary>
    ''' Runs objPrint with objItem as the only printer scaling saved in the settings.
    ''' </summary>
    Private Shared Sub WithPrinterScaling(ByVal objItem As PrinterScalingItem, ByVal objPrint As Action)
        Dim objSettings As Global.SoftLabel.My.MySettings = Global.SoftLabel.My.MySettings.Default
        ' The old setting string is put back in Finally, so later tests print with the scaling
        ' they started with.
        Dim strOld As String = objSettings.PrinterScaling
        Dim objScaling As New PrinterScaling
        objScaling.Printers.Add(objItem)
        objSettings.PrinterScaling = objScaling.SaveToXmlString
        Try
            objPrint()
        Finally
            objSettings.PrinterScaling = strOld
        End Try
    End Sub

    <Fact>
    Public Sub PrinterScalingSavedForThePrinter_MovesAndStretchesTheSheet()
        Dim objResult As PrintResult = Nothing
        ' Saved for the default printer, the one a direct print goes to: moved by (40, 30) and
        ' stretched by 1.2 and 1.1.
        WithPrinterScaling(New PrinterScalingItem With {.PrinterName = New PrinterSettings().PrinterName, .XOffset = 40, .YOffset = 30, .XScale = 1.2, .YScale = 1.1}, _
                           Sub() objResult = PrintProject(MakeProject("", Sub(p) p.PrintNumSeries = 6)))
        For Each objPosition As Point In arrPositions
            ' For example, the label at (450, 350) moves to (40 + 540, 30 + 385) = (580, 415).
            Dim objMoved As New Point(CInt(40 + objPosition.X * 1.2), CInt(30 + objPosition.Y * 1.1))
            Assert.True(objResult.HasSquare(0, objMoved), "label moved to " & objMoved.ToString)
            Assert.False(objResult.HasSquare(0, objPosition), "nothing left at " & objPosition.ToString)
        Next
    End Sub

    ''' <summary>
    ''' The words of the PDF that the printer "PDF" (cups-pdf, in ~/PDF) makes of strFile printed
    ''' directly, each with its top-left corner in hundredths of an inch from the paper's corner.
    ''' </summary>
    Private Shared Function PrintToPdf(ByVal strFile As String) As List(Of KeyValuePair(Of String, PointF))
        Dim strOutput As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PDF")
        Directory.CreateDirectory(strOutput)
        ' One second back, so a PDF written within the clock's resolution of the start still
        ' counts as new.
        Dim datStart As Date = Date.Now.AddSeconds(-1)
        PrintProject(strFile, True)
        Dim strPdf As String = Nothing
        ' Polls up to 60 times, 500 ms apart. It stops once a new PDF exists and lpstat lists no
        ' job still queued for PDF.
        For intI As Integer = 1 To 60
            strPdf = Directory.GetFiles(strOutput, "*.pdf").Where(Function(f) File.GetLastWriteTime(f) >= datStart).FirstOrDefault
            If strPdf IsNot Nothing AndAlso Process.Start(New ProcessStartInfo("lpstat", "-o PDF") With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd = "" Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.NotNull(strPdf)
        ' pdftotext -bbox writes, to standard output ("-"), each word with its box in points.
        Dim objInfo As New ProcessStartInfo("pdftotext", "-bbox """ & strPdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Dim objWords As New List(Of KeyValuePair(Of String, PointF))
        For Each objMatch As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(Process.Start(objInfo).StandardOutput.ReadToEnd, _
            "xMin=""([\d.]+)"" yMin=""([\d.]+)""[^>]*>([^<]*)</word>")
            ' A point is 1/72 inch, so hundredths are points / 0.72. For example, 72 points gives
            ' 100.
            objWords.Add(New KeyValuePair(Of String, PointF)(objMatch.Groups(3).Value, _
                New PointF(CSng(Val(objMatch.Groups(1).Value)) / 0.72F, CSng(Val(objMatch.Groups(2).Value)) / 0.72F)))
        Next
        File.Delete(strPdf)
        Return objWords
    End Function

    <Fact>
    Public Sub ThreeTextsOfACard_PrintedToThePdfPrinter_StandOnEveryLabel_CentredMovedAndScaled()
        Dim objWords As List(Of KeyValuePair(Of String, PointF)) = Nothing
        Dim strFile As String = MakeProject("ALFA", _
            Sub(p)
                p.PrintNumSeries = 6
                For Each strWord As String In New String() {"BETA", "GAMMA"}
                    ' BETA and GAMMA go below the ALFA text of MakeProject, at y 80 and 140, each
                    ' 200 wide.
                    Dim objText As New AGEDrawableText With {.Bounds = New RectangleF(60, If(strWord = "BETA", 80, 140), 200, 50)}
                    Using rtb As New RichTextBox()
                        rtb.Text = strWord
                        objText.RtfText = rtb.Rtf
                    End Using
                    p.Context(0).AddNew(objText)
                Next
            End Sub)
        WithPrinterScaling(New PrinterScalingItem With {.PrinterName = "PDF", .XOffset = 20, .YOffset = 10, .XScale = 0.9, .YScale = 0.8, .AutoCenter = True}, _
                           Sub() objWords = PrintToPdf(strFile))
        ' The A4 sheet (827 x 1169) scaled, centred on the paper and moved by the offset.
        Dim objMatrix As New Drawing2D.Matrix(0.9F, 0, 0, 0.8F, 827 * 0.05F + 20, 1169 * 0.1F + 10)
        ' The matrix centres the scaled sheet with (1 - 0.9) / 2 × 827 = 41.35 and (1 - 0.8) / 2 ×
        ' 1169 = 116.9, then adds (20, 10). For example, ALFA's corner on the first label, (160,
        ' 110), maps to (205.35, 214.9).
        For Each objWord As KeyValuePair(Of String, Single) In New Dictionary(Of String, Single) From {{"ALFA", 10}, {"BETA", 80}, {"GAMMA", 140}}
            For Each objPosition As Point In arrPositions
                ' The top of each word within the top 40 of its own text's rectangle.
                Dim objCorners() As PointF = {New PointF(objPosition.X + 60, objPosition.Y + objWord.Value), New PointF(objPosition.X + 260, objPosition.Y + objWord.Value + 40)}
                objMatrix.TransformPoints(objCorners)
                Dim objTop As RectangleF = RectangleF.FromLTRB(objCorners(0).X, objCorners(0).Y, objCorners(1).X, objCorners(1).Y)
                Assert.True(objWords.Exists(Function(w) w.Key = objWord.Key AndAlso objTop.Contains(w.Value)), objWord.Key & " on the label at " & objPosition.ToString)
            Next
        Next
    End Sub

    <Fact>
    Public Sub PreviewOpenedAgainByRetry_StaysAPreview_AndRemembersNoSerialNumber()
        Dim strFile As String = MakeProject("[SN]", _
            Sub(p)
                p.SerialNumberInitialValue = 7
                p.RememberLastSerialNumber = True
            End Sub)
        Using frm As FormMain = OpenInMain(strFile)
            Dim objView As FormProject = CType(frm.ActiveMdiChild, FormProject)
            Dim intShown As Integer = 0
            ' The first preview is left with Retry, as after a page setup; the second is closed.
            ModelsTests.WithDialogs(Sub() frm.PrintPreview(), _
                Sub(objForm)
                    ' Only preview dialogs are answered; other forms are left alone.
                    If Not TypeOf objForm Is Syrivik.Windows.Forms.PrintPreviewDialog Then Return
                    intShown += 1
                    ' Setting DialogResult on the modal preview closes it. Retry makes the program
                    ' open it again.
                    objForm.DialogResult = If(intShown = 1, DialogResult.Retry, DialogResult.Cancel)
                End Sub)
            Assert.Equal(2, intShown)
            ' Neither preview moved the serial number on, though it is remembered.
            Assert.Equal(7, objView.Project.SerialNumberInitialValue)
            objView.Document.Modified = False
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LightLevel_MarksEveryLabelPrinted()
        ' The run depends on the settings being at the Light level.
        Assert.Equal(Global.SoftLabel.My.MySettings.ActivationLevels.Light, Global.SoftLabel.My.MySettings.Default.ActivationLevel)
        Dim objResult As PrintResult = PrintProject(MakeProject("", Sub(p) p.PrintNumSeries = 6))
        ' The writing runs along the diagonal, through the middle of each label.
        For Each objPosition As Point In arrPositions
            Dim intRed As Integer = 0
            ' Samples 31 points from (X + 120, Y + 120) to (X + 180, Y + 80), a line through the
            ' label's middle, (X + 150, Y + 100). A point counts as red writing when R is over 200
            ' and G under 180.
            For sngD As Single = -30 To 30 Step 2
                Dim clr As Color = objResult.At(0, objPosition.X + 150 + sngD, objPosition.Y + 100 - sngD * 2 / 3)
                If clr.R > 200 AndAlso clr.G < 180 Then intRed += 1
            Next
            Assert.True(intRed > 0, "red writing on the label at " & objPosition.ToString)
        Next
    End Sub

End Class
