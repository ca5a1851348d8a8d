' Routes the main window's toolbar actions to the active document window: each handler casts
' ActiveMdiChild to FormProject and calls one of its Set methods for font, line spacing,
' alignment, colors, line width, hatch and dash style, or the grid options. Most handlers return
' early when no child window is open. The scanner's result event passes the first scanned bitmap
' to the active project the same way. When the form is first shown, the command line is parsed to
' open a .prj file and, if asked, to print or preview it and then close. DrawingLineWidth holds
' the line width in hundredths of an inch, and ThePrintDialog.PrinterSettings holds the chosen
' printer.
Imports System.Collections.ObjectModel
Imports System.Runtime.InteropServices
Imports Syrivik.Resources

Partial Public Class FormMain
    Inherits Syrivik.Windows.Forms.MdiParentForm

#Region "Proprieta pagina e visualizzazione"

    ''' <summary>
    ''' The font is applied only when the list is closed, for example when the selection changes
    ''' with the arrow keys. Selection changes made while the list is open are skipped, so browsing
    ''' the open list does not restyle the text at each item.
    ''' </summary>
    Private Sub FontFamilyToolStripComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontFamilyToolStripComboBox.SelectedIndexChanged
        If ActiveMdiChild Is Nothing Then Return

        If Not FontFamilyToolStripComboBox.DroppedDown Then
            CType(ActiveMdiChild, FormProject).SetSelectionFontFamily(FontFamilyToolStripComboBox.Text)
        End If
    End Sub

    ''' <summary>
    ''' Applies the size once the list closes. The handler returns if the list closed with nothing
    ''' selected. Val reads the leading number, so "10.5" gives 10.5.
    ''' </summary>
    Private Sub FontSizeToolStripComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontSizeToolStripComboBox.DropDownClosed
        If ActiveMdiChild Is Nothing OrElse FontSizeToolStripComboBox.SelectedItem Is Nothing Then Return
        CType(ActiveMdiChild, FormProject).SetSelectionFontSize(Val(FontSizeToolStripComboBox.SelectedItem.ToString))
    End Sub

    ''' <summary>
    ''' Enter commits a typed size. Val gives 0 for text with no leading number, such as "abc", and
    ''' that 0 is passed on unchanged.
    ''' </summary>
    Private Sub FontSizeToolStripComboBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FontSizeToolStripComboBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            CType(ActiveMdiChild, FormProject).SetSelectionFontSize(Val(FontSizeToolStripComboBox.Text))
        End If
    End Sub
    ''' <summary>
    ''' Covers changes made while the list is closed. Changes picked from the open list are applied
    ''' by the DropDownClosed handler instead, so each choice is applied once.
    ''' </summary>
    Private Sub FontSizeToolStripComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontSizeToolStripComboBox.SelectedIndexChanged
        If ActiveMdiChild Is Nothing Then Return
        If Not FontSizeToolStripComboBox.DroppedDown Then
            CType(ActiveMdiChild, FormProject).SetSelectionFontSize(Val(FontSizeToolStripComboBox.Text))
        End If
    End Sub

    ''' <summary>
    ''' On Error Resume Next absorbs failures such as no selected item, no active child, or text
    ''' that CSng cannot convert. CSng reads the text with the current culture. The value is rounded
    ''' to one decimal, so 1.47 becomes 1.5.
    ''' </summary>
    Private Sub LineSpacingToolStripComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles LineSpacingToolStripComboBox.DropDownClosed
        'gestione interruzione sub imprevisto : ERRORE NON GRAVE
        On Error Resume Next
        CType(ActiveMdiChild, FormProject).SetSelectionLineSpacing(Math.Round(CSng(LineSpacingToolStripComboBox.SelectedItem.ToString), 1))
    End Sub

    ''' <summary>
    ''' Enter commits a typed spacing. The box is then rewritten from the editor's actual
    ''' SelectionLineSpacing in "0.#" format, so an applied 1.0 shows as "1". Because of Resume
    ''' Next, the rewrite still runs if applying the value failed.
    ''' </summary>
    Private Sub LineSpacingToolStripComboBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LineSpacingToolStripComboBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            'gestione interruzione sub imprevisto : ERRORE NON GRAVE
            On Error Resume Next
            Dim singleValue As Single = Math.Round(CSng(Me.LineSpacingToolStripComboBox.Text), 1)
            CType(ActiveMdiChild, FormProject).SetSelectionLineSpacing(singleValue)
            Me.LineSpacingToolStripComboBox.Text = Format(CType(ActiveMdiChild, FormProject).ActiveTextEdit.SelectionLineSpacing, "0.#")
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other two line-spacing paths, the value is passed on here without rounding.
    ''' </summary>
    Private Sub LineSpacingToolStripComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LineSpacingToolStripComboBox.SelectedIndexChanged
        If ActiveMdiChild Is Nothing Then Return
        If Not Me.LineSpacingToolStripComboBox.DroppedDown Then
            'gestione interruzione sub imprevisto : ERRORE NON GRAVE
            On Error Resume Next
            CType(ActiveMdiChild, FormProject).SetSelectionLineSpacing(CSng(LineSpacingToolStripComboBox.SelectedItem.ToString))
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all three buttons. It rebuilds the whole style from the three Checked
    ''' states, so the child always receives the full combination rather than a single toggled flag.
    ''' Each flag is a distinct bit (Bold 1, Italic 2, Underline 4) added at most once, so + acts as
    ''' Or; Bold with Underline gives 5.
    ''' </summary>
    Private Sub FontStyleToolStripButtons_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BoldToolStripButton.Click, ItalicToolStripButton.Click, UnderlineToolStripButton.Click
        Dim objFontStyle As FontStyle

        objFontStyle = FontStyle.Regular
        If BoldToolStripButton.Checked Then objFontStyle += FontStyle.Bold
        If ItalicToolStripButton.Checked Then objFontStyle += FontStyle.Italic
        If UnderlineToolStripButton.Checked Then objFontStyle += FontStyle.Underline
        CType(ActiveMdiChild, FormProject).SetSelectionFontStyle(objFontStyle)
    End Sub

    ''' <summary>
    ''' The three alignment buttons act as a radio group. Each click checks its own button and
    ''' clears the other two before applying the alignment.
    ''' </summary>
    Private Sub AlignLeftToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlignLeftToolStripButton.Click
        If ActiveMdiChild Is Nothing Then Return

        AlignLeftToolStripButton.Checked = True
        AlignCenterToolStripButton.Checked = False
        AlignRightToolStripButton.Checked = False
        CType(ActiveMdiChild, FormProject).SetSelectionAlignment(HorizontalAlignment.Left)
    End Sub

    Private Sub AlignCenterToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlignCenterToolStripButton.Click
        If ActiveMdiChild Is Nothing Then Return

        AlignLeftToolStripButton.Checked = False
        AlignCenterToolStripButton.Checked = True
        AlignRightToolStripButton.Checked = False
        CType(ActiveMdiChild, FormProject).SetSelectionAlignment(HorizontalAlignment.Center)
    End Sub

    Private Sub AlignRightToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlignRightToolStripButton.Click
        If ActiveMdiChild Is Nothing Then Return

        AlignLeftToolStripButton.Checked = False
        AlignCenterToolStripButton.Checked = False
        AlignRightToolStripButton.Checked = True
        CType(ActiveMdiChild, FormProject).SetSelectionAlignment(HorizontalAlignment.Right)
    End Sub

    ''' <summary>
    ''' Shared by all four color pickers: when any of their drop-downs closes, the main form is
    ''' activated again.
    ''' </summary>
    Private Sub ToolStripColorPicker_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontToolStripColorPicker.DropDownClosed, FillToolStripColorPicker.DropDownClosed, LineToolStripColorPicker.DropDownClosed, HSForeStripColorPicker.DropDownClosed
        Me.Activate()
    End Sub

    Private Sub FontToolStripColorPicker_SelectedColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FontToolStripColorPicker.SelectedColorChanged
        If ActiveMdiChild Is Nothing Then Return

        CType(ActiveMdiChild, FormProject).SetSelectionColor(FontToolStripColorPicker.Color)
    End Sub

    Private Sub LineToolStripColorPicker_SelectedColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LineToolStripColorPicker.SelectedColorChanged
        If ActiveMdiChild Is Nothing Then Return

        CType(ActiveMdiChild, FormProject).SetLineColor(LineToolStripColorPicker.Color)
    End Sub

    ''' <summary>
    ''' Shows the current width in millimetres, converted from hundredths of an inch and rounded to
    ''' two decimals. An empty answer, which includes Cancel, leaves everything unchanged. So does
    ''' an unchanged value. Values outside the range above 0 up to 10 mm are rejected with a
    ''' message. An accepted value is stored in DrawingLineWidth even when no document is open, so
    ''' it carries over to later use.
    ''' </summary>
    Private Sub LineWidthToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LineWidthToolStripButton.Click
        Dim fltCurrentLineWidth As Single = CSng(Math.Round(DrawingLineWidth / dblMMToHundredthInch, 2))
        Dim fltVal As Single
        Dim strTitle As String = ResourceManager.Translate("MAIN_LineWidth", "Spessore linee")
        Dim strNewWidth As String

        ' Str puts a leading space before positive numbers and always uses a period as the decimal
        ' separator. Trim removes that space from the default text.
        strNewWidth = InputBox(strTitle & " (mm)", strTitle, Trim(Str(fltCurrentLineWidth)))
        If strNewWidth = "" Then Exit Sub

        fltVal = Val(strNewWidth)
        If fltVal = fltCurrentLineWidth Then Exit Sub

        If fltVal <= 0 Or fltVal > 10 Then
            MsgBox(ResourceManager.Translate("MAIN_LineWidthBad", "Lo spessore deve essere maggiore di 0 e minore o uguale a") & " 10 mm")
            Exit Sub
        End If

        'mm to 1/100 inch
        DrawingLineWidth = CSng(fltVal * dblMMToHundredthInch)
        If ActiveMdiChild IsNot Nothing Then
            CType(ActiveMdiChild, FormProject).SetLineWidth(DrawingLineWidth)
        End If
    End Sub

    Private Sub FillToolStripColorPicker_SelectedColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FillToolStripColorPicker.SelectedColorChanged
        If ActiveMdiChild Is Nothing Then Return

        CType(ActiveMdiChild, FormProject).SetFillColor(FillToolStripColorPicker.Color)
    End Sub

    Private Sub ShowGridToolStripButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowGridToolStripButton.CheckedChanged
        If ActiveMdiChild Is Nothing Then Return

        CType(ActiveMdiChild, FormProject).ShowGrid(ShowGridToolStripButton.Checked)
    End Sub

    Private Sub SnapToGridToolStripButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SnapToGridToolStripButton.CheckedChanged
        If ActiveMdiChild Is Nothing Then Return

        CType(ActiveMdiChild, FormProject).SnapToGrid(SnapToGridToolStripButton.Checked)
    End Sub

    Private Sub HSComboBoxFillStyle_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles HSComboBoxFillStyle.SelectedIndexChanged
        If ActiveMdiChild Is Nothing Then Return

        CType(ActiveMdiChild, FormProject).SetHatchStyle(HSComboBoxFillStyle.HatchStyle)
    End Sub

    Private Sub HSForeStripColorPicker_SelectedColorChanged(sender As Object, e As System.EventArgs) Handles HSForeStripColorPicker.SelectedColorChanged
        If ActiveMdiChild Is Nothing Then Return

        CType(ActiveMdiChild, FormProject).SetHatchForeColor(HSForeStripColorPicker.Color)
    End Sub

    Private Sub DSComboBoxFillStyle_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles DSComboBoxFillStyle.SelectedIndexChanged
        If ActiveMdiChild Is Nothing Then Return

        CType(ActiveMdiChild, FormProject).SetDashStyle(DSComboBoxFillStyle.DashStyle)
    End Sub

#End Region

#Region "Image Scan"
    Private Sub TheTwain_ScanResults(ByVal objPicsList As System.Collections.Generic.List(Of System.Drawing.Bitmap)) Handles TheTwain.ScanResults
        ' Fired when an image has been scanned
        ' The argument holds a list of memory bitmaps containing the scanned images     

        If ActiveMdiChild Is Nothing Then Return
        If objPicsList Is Nothing Then Return
        If objPicsList.Count <= 0 Then Return

        ' Only the first bitmap of the list is added; any further scanned images are ignored.
        CType(ActiveMdiChild, FormProject).AddImage(objPicsList.Item(0), Me)
    End Sub
#End Region

    ''' <summary>
    ''' Compares by exact, case-sensitive string equality against each installed printer name.
    ''' </summary>
    Private Function FindPrinter(ByVal strPrinterName As String) As Boolean
        Dim blnFound As Boolean = False

        For Each strPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            If strPrinter = strPrinterName Then
                blnFound = True
                Exit For
            End If
        Next

        Return blnFound
    End Function

    ''' <summary>
    ''' Any argument ending in ".prj" becomes the project file, and the last one wins.
    ''' "-printpreview" selects action 1 and "-print" action 2, again with the last one winning.
    ''' "-verbose" turns off silent mode, and "-printer" takes the following argument as the printer
    ''' name. For example, "a.prj -print -printer PDF" opens a.prj, prints it on PDF and closes.
    ''' </summary>
    Public Sub ProcessCommandLine(ByVal objCommandLineArgs As ReadOnlyCollection(Of String))
        Dim blnNextIsPrinter, blnSilent As Boolean
        Dim intAction As Integer
        Dim strProjectFile As String = ""

        intAction = 0
        blnSilent = True
        blnNextIsPrinter = False
        Dim strLastPrinter As String
        Dim strPrinterName As String = ThePrintDialog.PrinterSettings.PrinterName

        For Each strArg As String In objCommandLineArgs
            Try
                If strArg.EndsWith(".prj") Then
                    strProjectFile = strArg
                End If
            Catch ex As Exception
            End Try

            If strArg = "-printpreview" Then
                intAction = 1
            ElseIf strArg = "-print" Then
                intAction = 2
            ElseIf strArg = "-verbose" Then
                blnSilent = False
            ElseIf strArg = "-printer" Then
                blnNextIsPrinter = True
            ElseIf blnNextIsPrinter Then
                strPrinterName = strArg
                blnNextIsPrinter = False
            End If
        Next

        If Not String.IsNullOrEmpty(strProjectFile) Then
            ' Silent is True only when a print action was requested and "-verbose" was not given;
            ' a plain open is never silent.
            Silent = blnSilent And intAction > 0
            ' Blocks the UI thread for 1500 ms before the project is opened.
            System.Threading.Thread.Sleep(1500)
            OpenDocument(strProjectFile)

            ' Batch mode: the form is minimized, and the print step runs only if the named printer
            ' is installed. Modified is cleared whether or not printing succeeded. The form then
            ' closes and the method returns, skipping the last-printer and new-project steps
            ' below.
            If intAction > 0 Then
                Me.WindowState = FormWindowState.Minimized
                If FindPrinter(strPrinterName) Then
                    Try
                        ThePrintDialog.PrinterSettings.PrinterName = strPrinterName
                        Select Case intAction
                            Case 1
                                PrintPreview()
                            Case 2
                                Print(False, True)
                        End Select
                    Catch ex As Exception
                        If Not blnSilent Then
                            MsgBox(ex.Message)
                        End If
                    End Try
                ElseIf Not blnSilent Then
                    MsgBox("Printer not found:" & vbCrLf & strPrinterName)
                End If

                ActiveView.Document.Modified = False
                Me.Close()
                Return
            End If
        End If

        ' Reached only when no print action ran. The last printer saved in settings is restored if
        ' it is still installed, and any name given with "-printer" is not applied on this path.
        ' Failures while setting it are ignored.
        strLastPrinter = My.Settings.LastPrinterUsed
        If Not String.IsNullOrEmpty(strLastPrinter) AndAlso FindPrinter(strLastPrinter) Then
            Try
                ThePrintDialog.PrinterSettings.PrinterName = strLastPrinter
                SetActivePrintableArea()
            Catch ex As Exception
            End Try
        End If

        ' The setting creates a new empty project only when no project file was given on the
        ' command line.
        If My.Settings.AutoNewProject And String.IsNullOrEmpty(strProjectFile) Then
            CreateEmptyDocument("$$%$$.prj")
        End If
    End Sub

    Private Sub FormMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Shown fires only the first time the form is displayed, so the command line is processed
        ' once.
        ProcessCommandLine(My.Application.CommandLineArgs)
    End Sub

    Private Sub TimerSendMail_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerSendMail.Tick
        ' The timer is disabled first so that it acts on a single tick, then the mail menu item is
        ' clicked in code.
        TimerSendMail.Enabled = False
        m_menuItemMail.PerformClick()
    End Sub

End Class
