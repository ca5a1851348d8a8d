''' <summary>
''' A print preview form that shares one PrintDocument among the preview control and the print and
''' page setup dialogs, and lets the user zoom, pick a page grid and move between pages. The page
''' count is rebuilt on every render: BeginPrint resets it, PrintPage adds one per page, and
''' EndPrint then restores zoom, grid and start page from My.Settings, which FormClosing writes
''' back. Toolstrip actions end the modal dialog through DialogResult: Cancel after a print that
''' raised no error, Retry after an accepted page setup or a dismissed print dialog.
''' </summary>
Public Class PrintPreviewDialog

    Private WithEvents TheDocument As Printing.PrintDocument
    ''' <summary>
    ''' Pages produced by the latest render; it reads zero from BeginPrint until the first
    ''' PrintPage, so it is reliable only once EndPrint has run.
    ''' </summary>
    Private mvar_intNumPages As Integer

    Public ReadOnly Property NumPages() As Integer
        Get
            NumPages = mvar_intNumPages
        End Get
    End Property

    Public Property Document() As Printing.PrintDocument
        Get
            Document = TheDocument
        End Get
        Set(ByVal Value As Printing.PrintDocument)
            ' Because the field is WithEvents, assigning here moves the handlers to the new
            ' document, and the Nothing assigned on close unhooks them and detaches all three
            ' controls.
            TheDocument = Value
            ThePrintPreviewControl.Document = Value
            ThePageSetupDialog.Document = Value
            ThePrintDialog.Document = Value
        End Set
    End Property

    Private Sub TheToolStrip_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TheToolStrip.ItemClicked
        ' Errors do not escape: execution continues with the next statement, and Err.Number after
        ' Print decides between closing and showing the message.
        On Error Resume Next

        Select Case e.ClickedItem.Tag
            Case "Print"
                ' Mono's preview leaves its own controller on the document: printing needs the plain one.
                Document.PrintController = New System.Drawing.Printing.StandardPrintController
                Document.Print()
                ' On success the dialog closes; on error the message is shown and the preview
                ' stays open.
                If Err.Number = 0 Then Me.DialogResult = DialogResult.Cancel Else MsgBox(Err.Description, MsgBoxStyle.Exclamation)
            Case "PrintSetup"
                Dim intRV As System.Windows.Forms.DialogResult
                intRV = ThePrintDialog.ShowDialog(Me)
                If intRV = DialogResult.OK Then
                    Document.PrintController = New System.Drawing.Printing.StandardPrintController
                    Document.Print()
                    If Err.Number = 0 Then Me.DialogResult = DialogResult.Cancel Else MsgBox(Err.Description, MsgBoxStyle.Exclamation)
                Else
                    ' A dismissed print dialog still closes the preview, with Retry rather than
                    ' Cancel.
                    Me.DialogResult = DialogResult.Retry
                End If
            Case "PageSetup"
                If ThePageSetupDialog.ShowDialog(Me) = DialogResult.OK Then
                    ' A cancelled page setup leaves the dialog open.
                    Me.DialogResult = DialogResult.Retry
                End If
        End Select
    End Sub

    Private Sub SetPages(ByVal sender As Object, ByVal intRows As Integer, ByVal intCols As Integer)
        ' Only the clicked item stays checked, so the grid menu behaves as a radio group.
        For Each tsi As ToolStripMenuItem In PagesToolStripSplitButton.DropDownItems
            tsi.Checked = (tsi Is sender)
        Next
        ThePrintPreviewControl.Rows = intRows
        ThePrintPreviewControl.Columns = intCols
    End Sub

    Private Sub SetStartPage()
        Dim intStartPage As Integer
        ' Val turns non-numeric text into 0, which the lower clamp then raises to 1.
        intStartPage = Val(PageToolStripTextBox.Text)
        ' Clamps to 1..NumPages: with 4 pages, "9" becomes 4 and StartPage 3, since the control
        ' counts from zero. With 0 pages the upper clamp gives 0 and the lower one 1.
        If intStartPage > NumPages Then
            intStartPage = NumPages
        End If
        If intStartPage < 1 Then
            intStartPage = 1
        End If

        PageToolStripTextBox.Text = intStartPage
        ThePrintPreviewControl.StartPage = intStartPage - 1
    End Sub

    Private Sub SetZoom(ByVal dblZoom As Double)
        ' Zero or less means automatic zoom, the same convention FormClosing uses when saving.
        If dblZoom > 0 Then
            ThePrintPreviewControl.AutoZoom = False
            ThePrintPreviewControl.Zoom = dblZoom
        Else
            ThePrintPreviewControl.AutoZoom = True
        End If
    End Sub

    Private Sub FindZoom(ByVal dblZoom As Double)
        For Each tsi As ToolStripMenuItem In ZoomToolStripSplitButton.DropDownItems
            ' "150%" yields 150/100 = 1.5, compared exactly with the saved zoom; a saved 0 checks
            ' the automatic item, whose text has no number and so also yields 0.
            tsi.Checked = (Val(Replace(tsi.Text, "%", "")) / 100 = dblZoom)
        Next
    End Sub

    Private Sub FindHowManyPages()
        ' Item tags hold "rows,cols", for example "2,3" for two rows of three pages.
        Dim strTag As String = ThePrintPreviewControl.Rows & "," & ThePrintPreviewControl.Columns
        For Each tsi As ToolStripMenuItem In PagesToolStripSplitButton.DropDownItems
            tsi.Checked = CBool(tsi.Tag = strTag)
        Next
    End Sub

    Private Sub HowManypagesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrePagineToolStripMenuItem.Click, QuattroPagineToolStripMenuItem.Click, UnaPaginaToolStripMenuItem.Click, SeiPagineToolStripMenuItem.Click, DuePagineToolStripMenuItem.Click
        Dim vntParts As String()
        Try
            ' Tags that do not split into two parts are ignored, and a failing cast is swallowed.
            vntParts = Split(CType(sender, ToolStripMenuItem).Tag, ",")
            If vntParts.Length = 2 Then
                SetPages(sender, Val(vntParts(0)), Val(vntParts(1)))
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ZoomToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem500.Click, ToolStripMenuItem200.Click, ToolStripMenuItem150.Click, AutomaticoToolStripMenuItem.Click, ToolStripMenuItem100.Click, ToolStripMenuItem75.Click, ToolStripMenuItem50.Click, ToolStripMenuItem25.Click, ToolStripMenuItem10.Click
        For Each tsi As ToolStripMenuItem In ZoomToolStripSplitButton.DropDownItems
            tsi.Checked = (tsi Is sender)
        Next
        Dim dblZoom As Double
        ' The automatic item's text gives 0 here, which SetZoom takes as AutoZoom.
        dblZoom = Val(Replace(CType(sender, ToolStripMenuItem).Text, "%", "")) / 100
        SetZoom(dblZoom)
    End Sub

    Private Sub ExitToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripButton.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub PageToolStripTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PageToolStripTextBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            SetStartPage()
        End If
    End Sub

    Private Sub TheDocument_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles TheDocument.BeginPrint
        mvar_intNumPages = 0
    End Sub

    Private Sub TheDocument_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles TheDocument.EndPrint
        Dim dblZoom As Double
        ' EndPrint comes after every page is rendered, so NumPages is final before SetStartPage
        ' clamps the saved page against it.
        dblZoom = My.Settings.Zoom
        SetZoom(dblZoom)
        FindZoom(dblZoom)

        ThePrintPreviewControl.Rows = My.Settings.Rows
        ThePrintPreviewControl.Columns = My.Settings.Columns
        FindHowManyPages()

        PageToolStripTextBox.Text = My.Settings.Page
        SetStartPage()
    End Sub

    Private Sub TheDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles TheDocument.PrintPage
        ' Counts one per rendered page; this count is the upper bound for navigation.
        mvar_intNumPages += 1
    End Sub

    Private Sub PrintPreviewDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Document = Nothing
    End Sub

    Private Sub FirstPageToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirstPageToolStripButton.Click
        PageToolStripTextBox.Text = "1"
        SetStartPage()
    End Sub

    Private Sub PreviousPageToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviousPageToolStripButton.Click
        ' From page 1 this writes 0, which SetStartPage raises back to 1; Next past the end is
        ' likewise lowered to NumPages.
        PageToolStripTextBox.Text = Val(PageToolStripTextBox.Text) - 1
        SetStartPage()
    End Sub

    Private Sub NextPageToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextPageToolStripButton.Click
        PageToolStripTextBox.Text = Val(PageToolStripTextBox.Text) + 1
        SetStartPage()
    End Sub

    Private Sub LastPageToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LastPageToolStripButton.Click
        PageToolStripTextBox.Text = mvar_intNumPages
        SetStartPage()
    End Sub

    Private Sub PrintPreviewDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' AutoZoom is saved as 0 and the page as one-based, matching how EndPrint reads them back.
        My.Settings.Zoom = IIf(ThePrintPreviewControl.AutoZoom, 0, ThePrintPreviewControl.Zoom)
        My.Settings.Rows = ThePrintPreviewControl.Rows
        My.Settings.Columns = ThePrintPreviewControl.Columns
        My.Settings.Page = ThePrintPreviewControl.StartPage + 1
    End Sub

    Private Sub ZoomToolStripSplitButton_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomToolStripSplitButton.ButtonClick
        ' Clicking the button part only opens the list, so zoom and grid change only through the
        ' menu items.
        ZoomToolStripSplitButton.ShowDropDown()
    End Sub

    Private Sub PagesToolStripSplitButton_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PagesToolStripSplitButton.ButtonClick
        PagesToolStripSplitButton.ShowDropDown()
    End Sub
End Class
