' Renders a rich-text box: the RTF string is split by an AGETextRenderer into lines of styled text
' pieces, which are then laid out and drawn inside the element's margins. Expected order of calls:
' PrepareTextPieces runs GetTextPieces, which parses only when dirty; then OnPrepareTextPieces
' measures every piece and stores its Location relative to the text rectangle; then Draw paints
' each piece at that Location. Pieces marked Locked are fields: on every GetTextPieces call, each
' one gets its DisplayText reset and TextPieceNeeded raised so a handler can supply the shown
' value. The dirty flags decide whether parsing and layout run again.
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Xml.Serialization

Imports System.Windows.Forms

Imports Syrivik.Drawing.Drawing2D

<Serializable()> _
Public Class AGEDrawableText
    Inherits AGEDrawableDynamicImageBase

    ' private Felder
    Private mvar_strRtfText As String
    ' friend Felder
    Protected Friend mvar_blnTextPiecesDirty As Boolean = True
    ''' <summary>
    ''' mvar_blnTextPiecesDirty means the RTF must be parsed again; it is set by RtfText and cleared
    ''' after parsing. mvar_blnContainsLockedFields is true when any parsed piece is locked, and
    ''' while it is true, layout and image refresh repeat on every call.
    ''' </summary>
    Protected Friend mvar_blnContainsLockedFields As Boolean = False
    ' protected Felder
    Protected mvar_objTextLines As List(Of AGETextLine)
    ''' <summary>
    ''' One StringFormat is shared by measuring and drawing, so both passes use the same flags and
    ''' positions match. Its flags and measurable ranges are overwritten on each pass.
    ''' </summary>
    Protected Friend mvar_objStringFormat As New StringFormat(StringFormat.GenericTypographic)

    '-----------------------------------------------------------------------------------------------------
    'TextPieceNeeded
    '-----------------------------------------------------------------------------------------------------
    Friend Event TextPieceNeeded(ByVal objPiece As AGETextPiece)

    '-----------------------------------------------------------------------------------------------------
    'Initialize
    '-----------------------------------------------------------------------------------------------------
    Public Sub New()
        ' The default inner margin is equal on both axes. UsableMargins then adds padding that
        ' depends on the rounding radius.
        Margins = New SizeF(3.937008F, 3.937008F)
    End Sub

    '-----------------------------------------------------------------------------------------------------
    'UsableMargins
    '-----------------------------------------------------------------------------------------------------
    <XmlIgnore()> _
    Public Overridable ReadOnly Property UsableMargins() As SizeF
        Get
            ' zusätzlicher Abstand durch die Rundung (1 - Wurzel(2) / 2)
            Dim sngExtraPadding As Single = CSng(RoundingRadius * 0.2928932188134525)
            ' Worked example: RoundingRadius 10 gives about 2.93 extra, so each margin becomes
            ' about 3.94 + 2.93 = 6.87. A radius of 0 leaves Margins unchanged.
            Return New SizeF(Margins.Width + sngExtraPadding, Margins.Height + sngExtraPadding)
        End Get
    End Property

    '-----------------------------------------------------------------------------------------------------
    ' InflatedBounds
    '-----------------------------------------------------------------------------------------------------
    Friend Overrides Function InflatedBounds(ByVal sngFraction As Single) As RectangleF
        'bei positiven Werten MyBase benutzen
        If sngFraction > 0 Then Return MyBase.InflatedBounds(sngFraction)
        'Rechteck mit Margin-Werten
        ' erzeugen
        Dim objRc As RectangleF = Bounds
        ' anpassen
        objRc.Inflate(-UsableMargins.Width, -UsableMargins.Height)
        ' zurückgeben
        Return objRc
    End Function

    '-----------------------------------------------------------------------------------------------------
    'RtfText
    '-----------------------------------------------------------------------------------------------------
    <XmlAttribute()> _
    Public Property RtfText() As String
        Get
            Return mvar_strRtfText
        End Get
        Set(ByVal Value As String)
            mvar_strRtfText = Value
            mvar_blnInternalStructureDirty = True
            ' Both flags are raised so the next GetTextPieces parses again. The empty-text path in
            ' GetTextPieces also writes through this setter, and it clears mvar_blnTextPiecesDirty
            ' again right afterwards.
            mvar_blnTextPiecesDirty = True
        End Set
    End Property

    '-----------------------------------------------------------------------------------------------------
    'NeedTextEdit()
    '-----------------------------------------------------------------------------------------------------
    Friend Overrides ReadOnly Property NeedTextEdit() As Boolean
        Get
            ' Text elements always report that they need the text editor.
            Return True
        End Get
    End Property

    '********************************************************************************************************
    'StatusCalculation-Methoden
    '********************************************************************************************************

    '-----------------------------------------------------------------------------------------------------
    'UpdateImage
    '-----------------------------------------------------------------------------------------------------
    Friend Overrides Sub UpdateImage()
        ' While locked fields exist, an image refresh is requested on every update even when the
        ' structure is clean, so field values can change between draws.
        If mvar_blnInternalStructureDirty Or mvar_blnContainsLockedFields Then
            RaiseImageNeeded()
            ' Cleared only after the request is raised, so code running during the request
            ' still sees the structure as dirty. GetTextPieces returns False while the flag is
            ' clear and no locked fields exist.
            mvar_blnInternalStructureDirty = False
        End If
    End Sub

    '-----------------------------------------------------------------------------------------------------
    'GetTextPieces
    '-----------------------------------------------------------------------------------------------------
    Friend Function GetTextPieces(ByVal objTextEdit As AGETextRenderer, Optional ByVal blnUntouchabletext As Boolean = False) As Boolean
        'wenn interne Struktur nicht neu aufgebaut werden muß.....
        If Not mvar_blnInternalStructureDirty AndAlso Not mvar_blnContainsLockedFields Then Return False
        ' wenn TextPieces neu geholt werden müssen.....
        If mvar_blnTextPiecesDirty Then
            ' RTF-Code formatieren
            If String.IsNullOrEmpty(RtfText) Then
                ' leeren Text formatieren
                objTextEdit.Clear()
                ' For empty RTF, the renderer is primed with a space and a font whose size goes
                ' through CInt. CInt rounds to the nearest whole number, with halves going to the
                ' even number: 10.5 gives 10 and 11.5 gives 12. The text is then emptied, and the
                ' whole sequence runs twice before the resulting RTF is stored back into RtfText.
                objTextEdit.Text = " "
                objTextEdit.Font = New System.Drawing.Font(objTextEdit.Font.FontFamily, CInt(objTextEdit.Font.Size))
                objTextEdit.Text = ""
                objTextEdit.Text = " "
                objTextEdit.Font = New System.Drawing.Font(objTextEdit.Font.FontFamily, CInt(objTextEdit.Font.Size))
                objTextEdit.Text = ""
                'RTF-Code holen
                RtfText = objTextEdit.Rtf
            Else
                ' vorhandenen RTF-Code übernehmen
                objTextEdit.Rtf = RtfText
            End If
            ' TextPieces holen
            mvar_objTextLines = objTextEdit.GetTextPieces()
            ' Both flags are reset before the scan, so the locked-field state always reflects the
            ' freshly parsed pieces and not an earlier parse.
            mvar_blnTextPiecesDirty = False
            mvar_blnContainsLockedFields = False
            ' Prüfen, ob Gesperte Felder vorhanden sind
            If mvar_objTextLines Is Nothing OrElse mvar_objTextLines.Count <= 0 Then Return False
            ' The scan stops at the first locked piece. Exit For only leaves the inner loop, which
            ' is why the outer loop checks the flag again.
            For Each objLine As AGETextLine In mvar_objTextLines
                For Each objPiece As AGETextPiece In objLine.Pieces
                    If objPiece.Locked Then
                        mvar_blnContainsLockedFields = True
                        Exit For
                    End If
                Next
                If mvar_blnContainsLockedFields Then Exit For
            Next
        End If

        ' This also catches a clean cache whose earlier parse produced no lines, so layout is
        ' skipped.
        If mvar_objTextLines Is Nothing OrElse mvar_objTextLines.Count <= 0 Then Return False

        ' TextPieces verändern
        If mvar_blnContainsLockedFields Then
            ' Each locked piece gets DisplayText reset to its raw Text before the event fires. If
            ' a handler does nothing, the raw field text is shown. The caller's blnUntouchabletext
            ' is passed on to every locked piece.
            For Each objLine As AGETextLine In mvar_objTextLines
                For Each objPiece As AGETextPiece In objLine.Pieces
                    If objPiece.Locked Then
                        objPiece.UntouchableText = blnUntouchabletext
                        objPiece.DisplayText = objPiece.Text
                        ' The event is raised synchronously for each locked piece, in line order.
                        ' The function then returns True, which tells PrepareTextPieces to run the
                        ' layout.
                        RaiseEvent TextPieceNeeded(objPiece)
                    End If
                Next
            Next
        End If
        ' Ergebnis zurückgeben
        Return mvar_blnInternalStructureDirty Or mvar_blnContainsLockedFields

    End Function

    Public Function ContainsKey(ByVal strKey As String) As Boolean
        ' Only locked pieces are checked, and keys are compared ordinally, ignoring case. The
        ' result reflects the last parse: before the first GetTextPieces it is False, and after
        ' RtfText changes it stays stale until the next parse.
        If mvar_blnContainsLockedFields Then
            For Each objLine As AGETextLine In mvar_objTextLines
                For Each objPiece As AGETextPiece In objLine.Pieces
                    If objPiece.Locked Then
                        If objPiece.Key.Equals(strKey, StringComparison.OrdinalIgnoreCase) Then
                            Return True
                        End If
                    End If
                Next
            Next
        End If
        Return False
    End Function

    '-----------------------------------------------------------------------------------------------------
    'OnPrepareTextPieces
    '-----------------------------------------------------------------------------------------------------
    Protected Overridable Sub OnPrepareTextPieces(ByVal gr As System.Drawing.Graphics)
        'temporären Graphicsstate speichern und Transformation zurücksetzen
        Dim objState As System.Drawing.Drawing2D.GraphicsState = gr.Save()
        ' The transform is reset so measurements are in unrotated units. The saved state is
        ' restored at the end of the method.
        gr.ResetTransform()
        'Text-Rechteck berechnen
        Dim sngExtraPadding As Single = PenWidth / 2
        ' Half the pen width is added because the border stroke is centred on the bounds. For
        ' example, Width 100, margin 3.94 and pen 2 give a margin of 4.94 and a text width of 100
        ' − 9.88 = 90.12. The rectangle starts at 0,0, so each Location is relative to the text
        ' area.
        Dim objMargin As New SizeF(UsableMargins.Width + sngExtraPadding, UsableMargins.Height + sngExtraPadding) 'Gew. Rand + Stiftausdehnung
        Dim objRc As New RectangleF(0, 0, Width - objMargin.Width * 2, Height - objMargin.Height * 2)
        ' Graphics-Objekt konfigurieren
        gr.TextRenderingHint = TextRenderingHint.AntiAlias
        ' With NoWrap, each piece is measured as a single line. MeasureTrailingSpaces counts
        ' trailing spaces in the width, so the next piece starts after them.
        mvar_objStringFormat.FormatFlags = StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoWrap
        'Position Y zurücksetzen
        Dim sngPosY As Single = objRc.Y
        'TextPieces verarbeiten
        For Each objLine As AGETextLine In mvar_objTextLines
            ' These are per-line accumulators: the tallest ascent, the tallest piece, and the
            ' running X position.
            Dim sngMaxAscent As Single = 0
            Dim sngMaxHeight As Single = 0
            Dim sngPosX As Single = 0
            For Each objPiece As AGETextPiece In objLine.Pieces
                ' Einträge ohne Text überspringen
                If objPiece.DisplayText.Length <= 0 Then Continue For
                'für jeden Textbaustein die Werte berechnen
                ' FixPoint links unten
                With objPiece.Font
                    'Höhe aller Zeichen im objPiece messen
                    ' String
                    Dim strValue As Object = objPiece.DisplayText
                    'Descent-Maß Berechnen
                    Dim sngDescent As Single = .GetHeight() / .FontFamily.GetEmHeight(.Style) * .FontFamily.GetCellDescent(.Style)
                    ' Charrange
                    Dim arrRange() As CharacterRange = {New CharacterRange(0, CInt(strValue.Length))}
                    ' FeedCharacterRange
                    mvar_objStringFormat.SetMeasurableCharacterRanges(arrRange)
                    ' The whole DisplayText is measured as one character range. The descent is
                    ' derived from the font metrics: line height divided by em height, times cell
                    ' descent.
                    Dim arrRegions() As Region = gr.MeasureCharacterRanges(strValue, objPiece.Font, objRc, mvar_objStringFormat)
                    ' Only the first region's bounds are used, but every returned region is
                    ' disposed.
                    Dim objBounds As RectangleF = arrRegions(0).GetBounds(gr)
                    For Each objRegion As Region In arrRegions
                        objRegion.Dispose()
                    Next
                    ' Position Y berechnen
                    Dim sngBoundsTop As Single = objBounds.Y + objBounds.Height - sngDescent
                    ' Maximalen Ascent ermitteln und Höhe aktualisieren
                    If sngBoundsTop > sngMaxAscent Then sngMaxAscent = sngBoundsTop
                    ' sngBoundsTop is the piece's ascent: the bottom of its bounds minus its
                    ' descent. For pieces with ascent/descent 12/4 and 18/5, sngMaxAscent is 18
                    ' and sngMaxHeight is 23.
                    If sngBoundsTop + sngDescent > sngMaxHeight Then sngMaxHeight = sngBoundsTop + sngDescent
                    ' Position des TextPieces setzen
                    ' Position X auf aktuelle Position setzen und aktuelle Position vergrößern
                    objPiece.Location.X = sngPosX
                    ' Position Y auf aktuelle Position setzen
                    objPiece.Location.Y = sngPosY - sngBoundsTop
                    ' X advances by the right edge of the measured bounds, including any leading
                    ' offset, so pieces sit side by side without overlapping.
                    sngPosX += (objBounds.X + objBounds.Width)
                End With
            Next
            ' MaxBreite und benötigte X-Verschiebung ermitteln
            Dim sngOffsetX As Single = 0
            ' Center and Right shift the whole line, and every other alignment stays at 0. For a
            ' text width of 90 and a line width of 60, Center gives 15 and Right gives 30.
            Select Case objLine.Alignment
                Case HorizontalAlignment.Center
                    sngOffsetX = (objRc.Width - sngPosX) / 2
                Case HorizontalAlignment.Right
                    sngOffsetX = objRc.Width - sngPosX
            End Select
            ' A line wider than the text rectangle starts at the left edge, and the clip in Draw
            ' cuts off its right side.
            If sngOffsetX < 0.0F Then sngOffsetX = 0.0F
            'X-Versatz einsetzen
            For Each objPiece As AGETextPiece In objLine.Pieces
                objPiece.Location.X += sngOffsetX
                ' Adding sngMaxAscent to the −ascent stored earlier puts every baseline of the
                ' line at the same height. For example, ascent 12 gives Y = −12 + 18 = 6. The next
                ' line then starts sngMaxHeight × LineSpacing lower, for example 23 × 1.5 = 34.5.
                ' A line whose pieces are all empty adds no height.
                objPiece.Location.Y += sngMaxAscent
            Next
            ' PosY um Höhe der Zeile vergrößern
            sngPosY += sngMaxHeight * objLine.LineSpacing
        Next
        gr.Restore(objState)
    End Sub

    '-----------------------------------------------------------------------------------------------------
    'PrepareTextPieces
    '-----------------------------------------------------------------------------------------------------
    Friend Overridable Sub PrepareTextPieces(ByVal gr As System.Drawing.Graphics, ByVal objTextEdit As AGETextRenderer)
        'abfangen
        If Not GetTextPieces(objTextEdit, False) Then Exit Sub
        'vorbereiten
        OnPrepareTextPieces(gr)
    End Sub


    '-----------------------------------------------------------------------------------------------------
    'DrawAsRectangle
    '-----------------------------------------------------------------------------------------------------
    Protected Overrides Sub DrawAsRectangle(ByVal gr As System.Drawing.Graphics)
        ' The brush is swapped temporarily so a transparent background draws as white in the
        ' placeholder. The original brush is restored right afterwards.
        Dim objTempBrush As System.Drawing.Brush = Brush
        If BackColorArgb = System.Drawing.Color.Transparent.ToArgb() Then
            Brush = System.Drawing.Brushes.White
        End If
        MyBase.DrawAsRectangle(gr)
        Brush = objTempBrush
    End Sub


    '-----------------------------------------------------------------------------------------------------
    'Draw
    '-----------------------------------------------------------------------------------------------------
    Public Overrides Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal blnPrintableOnly As Boolean, Optional ByVal blnUseMask As Boolean = True)
        'prüfen ob überhaupt gedruckt werden soll
        If blnPrintableOnly AndAlso Not Printable Then
            Exit Sub
        End If

        'falls es sich bei den gedruckten Daten um ein Ghost-Element handelt, so wird einfach ein
        'Rechteck als Platzhalter gedruckt
        If IsGhost Then
            ' A ghost element draws only the placeholder: no frame, no UpdateImage and no text.
            DrawAsRectangle(gr)
            Exit Sub
        End If

        'Rahmen-Rechteck zeichnen
        MyBase.Draw(gr, blnPrintableOnly, blnUseMask)
        'Bild aktualisieren
        UpdateImage()

        'temporären Graphicsstate speichern
        Dim objState As System.Drawing.Drawing2D.GraphicsState = gr.Save()
        'Text-Rechteck berechnen
        Dim sngExtraPadding As Single = PenWidth / 2
        Dim objMargin As New SizeF(UsableMargins.Width + sngExtraPadding, UsableMargins.Height + sngExtraPadding)  'Gew. Rand + Stiftausdehnung
        ' The margin is computed the same way as in OnPrepareTextPieces, but offset by Left and
        ' Top. mvar_objTextLines must already be filled by PrepareTextPieces before this point.
        Dim objRc As New RectangleF(Left + objMargin.Width, Top + objMargin.Height, Width - objMargin.Width * 2, Height - objMargin.Height * 2)
        ' Graphics-Objekt konfigurieren
        gr.TextRenderingHint = TextRenderingHint.AntiAlias
        mvar_objStringFormat.FormatFlags = StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoWrap
        ' The transform set up by RotateTransform applies to the clip and to all text drawn below.
        ' The unrotated text rectangle is computed before it.
        RotateTransform(gr, Me.Bounds)
        ' Clipping anpassen
        ' alten Clipbereich sichern
        Dim objBackupClip As Region = gr.Clip
        ' neuen Bereich erstellen
        Dim objClipBounds As New Region(objBackupClip.GetRegionData)
        ' Kombinieren mit aktuellem Bereich erstellen
        objClipBounds.Intersect(objRc)
        ' neuen Clipbereich setzen
        gr.Clip = objClipBounds

        'TextPieces verarbeiten und zeichnen
        For Each objLine As AGETextLine In mvar_objTextLines
            ' Each piece is drawn at the text rectangle's origin plus its prepared Location, with
            ' its own colour. Pieces with empty DisplayText are skipped, as they were during
            ' measuring.
            For Each objPiece As AGETextPiece In objLine.Pieces
                ' Einträge ohne Text überspringen
                If objPiece.DisplayText.Length <= 0 Then Continue For
                'für jeden Textbaustein die Werte berechnen
                ' FixPoint links unten
                Using objBrush As New System.Drawing.SolidBrush(objPiece.ForeColor)
                    gr.DrawString(objPiece.DisplayText, objPiece.Font, objBrush, objRc.X + objPiece.Location.X, objRc.Y + objPiece.Location.Y, mvar_objStringFormat)
                End Using
            Next
        Next
        ' alten Clipbereich zurücksetzen
        gr.Clip = objBackupClip
        ' Transformation zurücksetzen
        gr.Restore(objState)
    End Sub


End Class
