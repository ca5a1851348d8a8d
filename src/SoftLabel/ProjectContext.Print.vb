Imports Syrivik.Windows.Forms.AGE

''' <summary>
''' Printing: the print settings saved with the project, and the drawing of the sheets. InitDraw
''' makes the list of labels of a print job; Draw then fills the label positions of the page,
''' one page a call.
''' </summary>
Partial Public Class ProjectContext

#Region "Print settings"

    ''' <summary>
    ''' The lines drawn to cut the labels apart, in the order of PrintSetupDialog's list.
    ''' </summary>
    Public Enum CutLineType
        None = 0
        ' Lines along the edges of the labels, across the whole sheet.
        Lines = 1
        ' Short marks in the sheet's margins, where the lines would start.
        Marks = 2
    End Enum

    Private mvar_blnPrintDefaults As Boolean = True
    Private mvar_blnPrintMasterOnly As Boolean = False
    Private mvar_blnPrintCurrentOnly As Boolean = False
    Private mvar_intPrintStartPosition As Integer = 0
    Private mvar_intPrintStartFormat As Integer = 1
    Private mvar_intPrintEndFormat As Integer = -1
    Private mvar_intPrintStartRecord As Integer = 0
    Private mvar_intPrintEndRecord As Integer = -1
    Private mvar_intPrintNumSeries As Integer = 1
    Private mvar_blnPrintBySheets As Boolean = False
    Private mvar_intPrintNumSheets As Integer = 1
    Private mvar_enuCutLines As CutLineType = CutLineType.None

    ''' <summary>
    ''' True while the print settings were never confirmed: printing shows the setup first.
    ''' </summary>
    Public Property PrintDefaults() As Boolean
        Get
            Return mvar_blnPrintDefaults
        End Get
        Set(ByVal value As Boolean)
            mvar_blnPrintDefaults = value
        End Set
    End Property

    Public Property PrintMasterOnly() As Boolean
        Get
            Return mvar_blnPrintMasterOnly
        End Get
        Set(ByVal value As Boolean)
            mvar_blnPrintMasterOnly = value
        End Set
    End Property

    Public Property PrintCurrentOnly() As Boolean
        Get
            Return mvar_blnPrintCurrentOnly
        End Get
        Set(ByVal value As Boolean)
            mvar_blnPrintCurrentOnly = value
        End Set
    End Property

    ''' <summary>
    ''' The label position of the first sheet where printing starts, zero-based, row by row.
    ''' </summary>
    Public Property PrintStartPosition() As Integer
        Get
            Return mvar_intPrintStartPosition
        End Get
        Set(ByVal value As Integer)
            mvar_intPrintStartPosition = value
        End Set
    End Property

    ''' <summary>
    ''' The first card printed, numbered from 1 (the master, Context(0)).
    ''' </summary>
    Public Property PrintStartFormat() As Integer
        Get
            Return mvar_intPrintStartFormat
        End Get
        Set(ByVal value As Integer)
            mvar_intPrintStartFormat = value
        End Set
    End Property

    ''' <summary>
    ''' The last card printed, numbered from 1; -1 for all the cards.
    ''' </summary>
    Public Property PrintEndFormat() As Integer
        Get
            Return mvar_intPrintEndFormat
        End Get
        Set(ByVal value As Integer)
            mvar_intPrintEndFormat = value
        End Set
    End Property

    ''' <summary>
    ''' The first record printed, zero-based, with a database link.
    ''' </summary>
    Public Property PrintStartRecord() As Integer
        Get
            Return mvar_intPrintStartRecord
        End Get
        Set(ByVal value As Integer)
            mvar_intPrintStartRecord = value
        End Set
    End Property

    ''' <summary>
    ''' The last record printed, zero-based; -1 for all the records.
    ''' </summary>
    Public Property PrintEndRecord() As Integer
        Get
            Return mvar_intPrintEndRecord
        End Get
        Set(ByVal value As Integer)
            mvar_intPrintEndRecord = value
        End Set
    End Property

    ''' <summary>
    ''' How many times the cards (and records) are printed, one after another.
    ''' </summary>
    Public Property PrintNumSeries() As Integer
        Get
            Return mvar_intPrintNumSeries
        End Get
        Set(ByVal value As Integer)
            mvar_intPrintNumSeries = value
        End Set
    End Property

    ''' <summary>
    ''' True to fill PrintNumSheets whole sheets with the cards in turn, instead of series.
    ''' </summary>
    Public Property PrintBySheets() As Boolean
        Get
            Return mvar_blnPrintBySheets
        End Get
        Set(ByVal value As Boolean)
            mvar_blnPrintBySheets = value
        End Set
    End Property

    Public Property PrintNumSheets() As Integer
        Get
            Return mvar_intPrintNumSheets
        End Get
        Set(ByVal value As Integer)
            mvar_intPrintNumSheets = value
        End Set
    End Property

    Public Property CutLines() As CutLineType
        Get
            Return mvar_enuCutLines
        End Get
        Set(ByVal value As CutLineType)
            mvar_enuCutLines = value
        End Set
    End Property

#End Region

#Region "Drawing"

    ' The print job made by InitDraw: for each label, the card and the record (-1 without a link).
    Private mvar_collDrawCards As New List(Of Integer)
    Private mvar_collDrawRecords As New List(Of Integer)
    Private mvar_intDrawNextLabel As Integer
    Private mvar_intDrawPage As Integer
    Private mvar_blnDrawIsPreview As Boolean
    Private mvar_objDrawPSI As PrinterScalingItem
    Private mvar_intDrawOldRecord As Integer

    ''' <summary>
    ''' Makes the list of the labels to print: the cards chosen (the master, the current card
    ''' intCurrentFormat, an index in Context, or a range), for each record of the range with a
    ''' database link, in series or by sheets. The serial number restarts from its initial value.
    ''' objPSI, the printer's offset and scale, may be Nothing.
    ''' </summary>
    Public Sub InitDraw(ByVal blnIsPreview As Boolean, ByVal intCurrentFormat As Integer, ByVal objPSI As PrinterScalingItem)
        Dim collCards As New List(Of Integer)
        Dim collRecords As New List(Of Integer)
        Dim intI, intLast As Integer

        mvar_blnDrawIsPreview = blnIsPreview
        mvar_objDrawPSI = objPSI
        mvar_intDrawNextLabel = 0
        mvar_intDrawPage = 0
        mvar_collDrawCards.Clear()
        mvar_collDrawRecords.Clear()
        mvar_intCurrentSerialNumber = mvar_intSerialNumberInitialValue

        ' Le schede
        If mvar_blnPrintMasterOnly Then
            collCards.Add(0)
        ElseIf mvar_blnPrintCurrentOnly Then
            collCards.Add(System.Math.Max(0, System.Math.Min(intCurrentFormat, Context.Count - 1)))
        Else
            ' The cards are numbered from 1, the master.
            intLast = IIf(mvar_intPrintEndFormat < 0, Context.Count, System.Math.Min(mvar_intPrintEndFormat, Context.Count))
            For intI = System.Math.Max(mvar_intPrintStartFormat, 1) To intLast
                collCards.Add(intI - 1)
            Next
        End If

        ' I record
        mvar_intDrawOldRecord = -1
        If UseDBLink Then
            mvar_intDrawOldRecord = DBLinkCurrentRecord
            intLast = DBLinkDataRows.Length - 1
            If mvar_intPrintEndRecord >= 0 Then intLast = System.Math.Min(mvar_intPrintEndRecord, intLast)
            For intI = System.Math.Max(mvar_intPrintStartRecord, 0) To intLast
                collRecords.Add(intI)
            Next
        Else
            collRecords.Add(-1)
        End If
        If collCards.Count = 0 Then Return

        If mvar_blnPrintBySheets AndAlso Not UseDBLink Then
            ' Whole sheets: the first one from the start position on.
            Dim intLabels As Integer = mvar_intPrintNumSheets * Page.AllObjects.Count - StartPosition()
            For intI = 0 To intLabels - 1
                mvar_collDrawCards.Add(collCards(intI Mod collCards.Count))
                mvar_collDrawRecords.Add(-1)
            Next
        Else
            For intSeries As Integer = 1 To System.Math.Max(mvar_intPrintNumSeries, 1)
                For Each intRecord As Integer In collRecords
                    For Each intCard As Integer In collCards
                        mvar_collDrawCards.Add(intCard)
                        mvar_collDrawRecords.Add(intRecord)
                    Next
                Next
            Next
        End If
    End Sub

    Private Function StartPosition() As Integer
        If mvar_intPrintStartPosition < 0 OrElse mvar_intPrintStartPosition >= Page.AllObjects.Count Then Return 0
        Return mvar_intPrintStartPosition
    End Function

    ''' <summary>
    ''' Draws the next page of the job made by InitDraw on gr, in hundredths of an inch from the
    ''' sheet's corner: each label position of the page gets the next label, its card drawn with
    ''' the label's record and serial number, under the printer's offset and scale; then the cut
    ''' lines and, at the Light level, the nag. The cards borrow objEditor's canvas to lay out
    ''' their texts. Returns True while more pages follow.
    ''' </summary>
    Public Function Draw(ByVal gr As Graphics, ByVal blnPrintableOnly As Boolean, ByVal objEditor As TorviTix) As Boolean
        Dim intPosition As Integer = IIf(mvar_intDrawPage = 0, StartPosition(), 0)
        Dim objFields As System.Collections.Specialized.StringDictionary = LockedFields
        Dim grState As Drawing2D.GraphicsState = gr.Save()

        ApplyPrinterScaling(gr)
        gr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        For Each objCard As AGEContext In Context
            objCard.SetTemporaryEditor(objEditor)
            objCard.SetLockedFields(objFields)
        Next
        Try
            Do While intPosition < Page.AllObjects.Count AndAlso mvar_intDrawNextLabel < mvar_collDrawCards.Count
                Dim objPosition As AGEDrawableGroupReference = Page.AllObjects(intPosition)
                Dim objCard As AGEContext = Context(mvar_collDrawCards(mvar_intDrawNextLabel))
                If mvar_collDrawRecords(mvar_intDrawNextLabel) >= 0 Then DBLinkCurrentRecord = mvar_collDrawRecords(mvar_intDrawNextLabel)
                ' Texts and images are asked again, for this label's values.
                objCard.ForceAllTextsDirty()
                Dim objLabel As New AGEDrawableGroupReference
                objLabel.MakeSlaveOf(objCard)
                objLabel.OffsetX = objPosition.OffsetX
                objLabel.OffsetY = objPosition.OffsetY
                objLabel.Draw(gr, blnPrintableOnly, Page.UseMask)
                mvar_intCurrentSerialNumber += 1
                mvar_intDrawNextLabel += 1
                intPosition += 1
            Loop
            DrawCutLines(gr)
            If My.Settings.ActivationLevel = My.MySettings.ActivationLevels.Light Or My.Settings.ForceDisablePrint Then DrawNag(gr)
        Finally
            For Each objCard As AGEContext In Context
                objCard.SetTemporaryEditor(Nothing)
                objCard.ForceAllTextsDirty()
            Next
            gr.Restore(grState)
        End Try
        mvar_intDrawPage += 1

        If mvar_intDrawNextLabel < mvar_collDrawCards.Count Then Return True

        ' Fine del lavoro
        If mvar_intDrawOldRecord >= 0 Then DBLinkCurrentRecord = mvar_intDrawOldRecord
        If Not mvar_blnDrawIsPreview AndAlso mvar_blnRememberLastSerialNumber Then
            ' The next print goes on from the number after the last one printed.
            SerialNumberInitialValue = mvar_intCurrentSerialNumber
        Else
            mvar_intCurrentSerialNumber = mvar_intSerialNumberInitialValue
        End If
        Return False
    End Function

    ''' <summary>
    ''' The printer's corrections: the sheet centred on the page when asked, moved by the offset
    ''' and stretched by the scale.
    ''' </summary>
    Private Sub ApplyPrinterScaling(ByVal gr As Graphics)
        If mvar_objDrawPSI Is Nothing Then Return
        With mvar_objDrawPSI
            If .AutoCenter Then
                Dim objBounds As RectangleF = gr.VisibleClipBounds
                ' Mono's printer Graphics has no visible bounds: the sheet is centred on its own size.
                If objBounds.IsEmpty Then objBounds.Size = Page.HundredthInchSize
                gr.TranslateTransform(objBounds.X + (objBounds.Width - Page.HundredthInchSize.Width * .XScale) / 2, _
                                      objBounds.Y + (objBounds.Height - Page.HundredthInchSize.Height * .YScale) / 2)
            End If
            gr.TranslateTransform(.XOffset, .YOffset)
            If .XScale > 0 AndAlso .YScale > 0 Then gr.ScaleTransform(.XScale, .YScale)
        End With
    End Sub

    ''' <summary>
    ''' The cut lines: along every label edge, across the sheet, or as marks in the margins only.
    ''' </summary>
    Private Sub DrawCutLines(ByVal gr As Graphics)
        If mvar_enuCutLines = CutLineType.None Then Return
        Dim collX As New List(Of Single), collY As New List(Of Single)
        Dim sngLeft As Single = Single.MaxValue, sngTop As Single = Single.MaxValue
        Dim sngRight As Single = 0, sngBottom As Single = 0
        For Each objPosition As AGEDrawableGroupReference In Page.AllObjects
            For Each sngX As Single In New Single() {objPosition.OffsetX, objPosition.OffsetX + objPosition.Width}
                If Not collX.Contains(sngX) Then collX.Add(sngX)
            Next
            For Each sngY As Single In New Single() {objPosition.OffsetY, objPosition.OffsetY + objPosition.Height}
                If Not collY.Contains(sngY) Then collY.Add(sngY)
            Next
            sngLeft = System.Math.Min(sngLeft, objPosition.OffsetX)
            sngTop = System.Math.Min(sngTop, objPosition.OffsetY)
            sngRight = System.Math.Max(sngRight, objPosition.OffsetX + objPosition.Width)
            sngBottom = System.Math.Max(sngBottom, objPosition.OffsetY + objPosition.Height)
        Next
        Dim objSize As SizeF = Page.HundredthInchSize
        Using objPen As New Pen(Color.Black, 0)
            For Each sngX As Single In collX
                If mvar_enuCutLines = CutLineType.Lines Then
                    gr.DrawLine(objPen, sngX, 0, sngX, objSize.Height)
                Else
                    gr.DrawLine(objPen, sngX, 0, sngX, sngTop)
                    gr.DrawLine(objPen, sngX, sngBottom, sngX, objSize.Height)
                End If
            Next
            For Each sngY As Single In collY
                If mvar_enuCutLines = CutLineType.Lines Then
                    gr.DrawLine(objPen, 0, sngY, objSize.Width, sngY)
                Else
                    gr.DrawLine(objPen, 0, sngY, sngLeft, sngY)
                    gr.DrawLine(objPen, sngRight, sngY, objSize.Width, sngY)
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The mark of the Light version: across every label position of the page, a diagonal
    ''' writing over what is printed.
    ''' </summary>
    Public Sub DrawNag(ByVal gr As Graphics)
        Dim strNag As String = My.Application.Info.ProductName & " - " & _
            Syrivik.Resources.ResourceManager.Translate("MDI_About_LightVer", "Versione Light")
        Using objBrush As New SolidBrush(Color.FromArgb(160, Color.Red)), objFormat As New StringFormat
            objFormat.Alignment = StringAlignment.Center
            objFormat.LineAlignment = StringAlignment.Center
            For Each objPosition As AGEDrawable In Page.AllObjects
                Dim objBounds As RectangleF = objPosition.Bounds
                If TypeOf objPosition Is AGEDrawableGroupReference Then
                    objBounds.Offset(CType(objPosition, AGEDrawableGroupReference).OffsetX, CType(objPosition, AGEDrawableGroupReference).OffsetY)
                End If
                Dim sngDiagonal As Single = CSng(System.Math.Sqrt(objBounds.Width ^ 2 + objBounds.Height ^ 2))
                If sngDiagonal <= 0 Then Continue For
                ' The writing fills about three quarters of the diagonal.
                Using objFont As New Font(FontFamily.GenericSansSerif, System.Math.Max(sngDiagonal * 0.75F / (strNag.Length * 0.6F), 1), FontStyle.Bold, GraphicsUnit.World)
                    Dim grState As Drawing2D.GraphicsState = gr.Save()
                    gr.TranslateTransform(objBounds.X + objBounds.Width / 2, objBounds.Y + objBounds.Height / 2)
                    gr.RotateTransform(CSng(-System.Math.Atan2(objBounds.Height, objBounds.Width) * 180 / System.Math.PI))
                    gr.DrawString(strNag, objFont, objBrush, 0, 0, objFormat)
                    gr.Restore(grState)
                End Using
            Next
        End Using
    End Sub

#End Region

End Class
