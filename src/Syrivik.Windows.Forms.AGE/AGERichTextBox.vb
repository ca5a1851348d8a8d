Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

''' <summary>
''' A rich text box that changes one font attribute across a selection while keeping the other
''' attributes per character. It also moves the caret and selection so they don't end inside a
''' locked field.
''' </summary>
<ToolboxBitmap(GetType(RichTextBox))> Public Class AGERichTextBox
    Inherits AGERichTextBoxBase

    ''' <summary>
    ''' Caret position left by the last field adjustment. It is compared with the next caret to
    ''' tell whether the caret moved right or left.
    ''' </summary>
    Private mvar_intOldCaretPos As Integer

    Public Sub New()
        MyBase.New()
        'HideSelection deaktivieren, so daß bei unfokussiertem Editfield
        'der Text immer markiert bleibt
        HideSelection = False
    End Sub

    ''' <summary>
    ''' SelectionFont gives no font for a selection with mixed fonts, so the selection is walked
    ''' character by character and the family is applied per run of equal size and style. Text
    ''' "ab" at 10 pt bold followed by "cd" at 12 pt regular becomes two runs, each keeping its
    ''' own size and style.
    ''' </summary>
    Public Sub SetSelectionFontFamily(ByVal strFamilyName As String)
        ' The flag also stops OnSelectionChanged from moving the many temporary selections
        ' around locked fields.
        If Me.mvar_blnHaltRecursion Then Exit Sub
        Dim intSelectionStart, intSelectionLength, intEndOfSelection, intOriginalStart As Integer
        Dim objOldEventMask As IntPtr
        Dim objHandleRef As HandleRef

        '------------------------------------------------------------------------------------------------------------------------
        'Wenn die SelectionLength = 0 ist, wird nur die Schriftart an der Cursorposition gesetzt.
        If Me.SelectionLength <= 0 Then
            Dim objFont As Font = Nothing
            ' Schriftart übernehmen
            Try
                ' With no selection, only the font for the next typed text changes. A family
                ' that lacks the current style makes Font throw ArgumentException, and the
                ' regular style is used instead.
                objFont = New Font(strFamilyName, Me.SelectionFont.Size, Me.SelectionFont.Style)
            Catch ex As System.ArgumentException
                objFont = New Font(strFamilyName, Me.SelectionFont.Size)
            End Try
            ' neue Schriftart setzen
            Me.SelectionFont = objFont
            Exit Sub
        End If

        ' Set before the first Select, because each Select can raise OnSelectionChanged. It is
        ' cleared only after the original selection is back.
        Me.mvar_blnHaltRecursion = True
        ' Layout
        Me.SuspendLayout()
        'Neuzeichnen deaktivieren (WM_SETREDRAW)
        objHandleRef = New HandleRef(Me, Me.Handle)
        ' Redraw stays off while the selection jumps from character to character, which would
        ' otherwise flicker.
        Me.SendMessage(objHandleRef, WM_SETREDRAW, 0, IntPtr.Zero)
        'hält die bisherige Event-Maske fest
        objOldEventMask = Me.SendMessage(objHandleRef, Me.EM_GETEVENTMASK, 0, IntPtr.Zero)

        Dim objOldCharFormat As Font = Nothing
        Dim objNewCharFormat As Font = Nothing
        'Festlegung der Selection welche durchforstet wird, damit später jeweils selektiv die Elemente geändert werden können
        intOriginalStart = Me.SelectionStart
        ' The end is exclusive: start 5 and length 3 cover characters 5 to 7 and give an end
        ' of 8.
        intEndOfSelection = Me.SelectionStart + Me.SelectionLength
        intSelectionStart = intOriginalStart
        intSelectionLength = 0

        For intIndex As Integer = Me.SelectionStart To intEndOfSelection - 1
            'Die Selection auf ein Zeichen einschränken -> dann auswerten
            Me.Select(intIndex, 1)
            'Zuerst wird immer das Charakterformat ermittelt
            objNewCharFormat = Me.SelectionFont

            'Wenn ein Vergleichsformat vorhanden ist, so wird dieses verglichen: Hat sich der Stil oder die Schriftgrösse des
            'Zeichens geändert, so wird der bisherige Abschnitt mit der neuen Schriftfamilie formatiert
            If objOldCharFormat IsNot Nothing Then
                ' A run ends where size or style changes. Family is not compared because it is
                ' being replaced anyway.
                If Not objNewCharFormat.Style.Equals(objOldCharFormat.Style) _
                    Or Not objNewCharFormat.Size = objOldCharFormat.Size _
                Then
                    Dim objTempFont As Font = Nothing
                    Try
                        ' Falls back to regular if the new family lacks the run's style, so
                        ' bold or italic can be lost.
                        objTempFont = New Font(strFamilyName, objOldCharFormat.Size, objOldCharFormat.Style)
                    Catch ex As System.ArgumentException
                        objTempFont = New Font(strFamilyName, objOldCharFormat.Size)
                    End Try
                    'Wenn die SelectionLength grösser als 0 ist, so muss der letzte Textabschnitt formatiert werden
                    'Die selection des letzten Abschnittes ist also:
                    '[Startindex]: intSelectionStart
                    '[Breite]: intSelectionLength
                    Me.Select(intSelectionStart, intSelectionLength)
                    ' Formats the finished run [intSelectionStart, intSelectionStart +
                    ' intSelectionLength); the current character opens the next run.
                    Me.SelectionFont = objTempFont

                    intSelectionStart = intIndex
                    ' Set to 0 because the increment below counts the current character into
                    ' the new run.
                    intSelectionLength = 0
                End If
            End If

            'Alten Zustand festhalten und Selectionlänge vergrössern
            objOldCharFormat = objNewCharFormat
            intSelectionLength += 1


        Next

        'Formatieren des verbliebenen Restabschnittes
        If intSelectionLength > 0 Then
            Dim objTempFont As Font = Nothing
            Try
                objTempFont = New Font(strFamilyName, objOldCharFormat.Size, objOldCharFormat.Style)
            Catch ex As System.ArgumentException
                objTempFont = New Font(strFamilyName, objOldCharFormat.Size)
            End Try
            Me.Select(intSelectionStart, intSelectionLength)
            Me.SelectionFont = objTempFont
        End If

        ' alte Event-Maske wiederherstellen
        Me.SendMessage(objHandleRef, EM_SETEVENTMASK, 0, objOldEventMask)
        'Die alte Auswahl wiederherstellen
        Me.Select(intOriginalStart, intEndOfSelection - intOriginalStart)
        ' Neuzeichnen aktivieren (WM_SETREDRAW)
        Me.SendMessage(objHandleRef, WM_SETREDRAW, 1, IntPtr.Zero)
        ' Layout
        Me.ResumeLayout()
        ' Invalidate
        Me.Invalidate()

        ' Cleared only now, so the Select that restores the original selection does not
        ' trigger field adjustment.
        Me.mvar_blnHaltRecursion = False
    End Sub

    ''' <summary>
    ''' Sizes of 0 or below are ignored. Runs split where family or style changes, and each run
    ''' keeps both while taking the new size.
    ''' </summary>
    Public Sub SetSelectionFontSize(ByVal sngSize As Single)
        If Me.mvar_blnHaltRecursion Or sngSize <= 0.0F Then Exit Sub
        Dim intSelectionStart, intSelectionLength, intEndOfSelection, intOriginalStart As Integer
        Dim objOldEventMask As IntPtr
        Dim objHandleRef As HandleRef

        '------------------------------------------------------------------------------------------------------------------------
        'Wenn die SelectionLength = 0 ist, wird nur die Schriftgrösse an der Cursorposition gesetzt.
        If Me.SelectionLength <= 0 Then
            ' No fallback is needed, because family and style come from the existing font.
            Me.SelectionFont = New Font(Me.SelectionFont.FontFamily, sngSize, Me.SelectionFont.Style)
            Exit Sub
        End If

        Me.mvar_blnHaltRecursion = True
        ' Layout
        Me.SuspendLayout()
        'Neuzeichnen deaktivieren (WM_SETREDRAW)
        objHandleRef = New HandleRef(Me, Me.Handle)
        Me.SendMessage(objHandleRef, WM_SETREDRAW, 0, IntPtr.Zero)
        'hält die bisherige Event-Maske fest
        objOldEventMask = Me.SendMessage(objHandleRef, Me.EM_GETEVENTMASK, 0, IntPtr.Zero)

        Dim objOldCharFormat As Font = Nothing
        Dim objNewCharFormat As Font = Nothing
        'Festlegung der Selection welche durchforstet wird, damit später jeweils selektiv die Elemente geändert werden können
        intOriginalStart = Me.SelectionStart
        intEndOfSelection = Me.SelectionStart + Me.SelectionLength
        intSelectionStart = intOriginalStart
        intSelectionLength = 0

        For intIndex As Integer = Me.SelectionStart To intEndOfSelection - 1
            'Die Selection auf ein Zeichen einschränken -> dann auswerten
            Me.Select(intIndex, 1)
            'Zuerst wird immer das Charakterformat ermittelt
            objNewCharFormat = Me.SelectionFont

            'Wenn ein Vergleichsformat vorhanden ist, so wird dieses verglichen: Hat sich die Schriftfamilie oder der Stil des
            'Zeichens geändert, so wird der bisherige Abschnitt mit der neuen Schriftgrösse formatiert
            If objOldCharFormat IsNot Nothing Then
                ' Size is not compared because every run gets the new size.
                If Not objNewCharFormat.FontFamily.Equals(objOldCharFormat.FontFamily) _
                    Or Not objNewCharFormat.Style.Equals(objOldCharFormat.Style) _
                Then

                    ' Family and style come from an existing font, so the constructor needs no
                    ' style fallback.
                    Dim objTempFont As New Font(objOldCharFormat.FontFamily, sngSize, objOldCharFormat.Style)

                    'Wenn die SelectionLength grösser als 0 ist, so muss der letzte Textabschnitt formatiert werden
                    'Die selection des letzten Abschnittes ist also:
                    '[Startindex]: intSelectionStart
                    '[Breite]: intSelectionLength
                    Me.Select(intSelectionStart, intSelectionLength)
                    Me.SelectionFont = objTempFont

                    intSelectionStart = intIndex
                    intSelectionLength = 0
                End If
            End If

            'Alten Zustand festhalten und Selectionlänge vergrössern
            objOldCharFormat = objNewCharFormat
            intSelectionLength += 1


        Next

        'Formatieren des verbliebenen Restabschnittes
        If intSelectionLength > 0 Then
            Dim objTempFont As New Font(objOldCharFormat.FontFamily, sngSize, objOldCharFormat.Style)
            Me.Select(intSelectionStart, intSelectionLength)
            Me.SelectionFont = objTempFont
        End If

        ' alte Event-Maske wiederherstellen
        Me.SendMessage(objHandleRef, EM_SETEVENTMASK, 0, objOldEventMask)
        'Die alte Auswahl wiederherstellen
        Me.Select(intOriginalStart, intEndOfSelection - intOriginalStart)
        ' Neuzeichnen aktivieren (WM_SETREDRAW)
        Me.SendMessage(objHandleRef, WM_SETREDRAW, 1, IntPtr.Zero)
        ' Layout
        Me.ResumeLayout()
        ' Invalidate
        Me.Invalidate()

        Me.mvar_blnHaltRecursion = False
    End Sub

    ''' <summary>
    ''' The style replaces the whole style of each run rather than being combined with it, so
    ''' applying Bold to bold italic text leaves it bold only. Runs split where family or size
    ''' changes.
    ''' </summary>
    Public Sub SetSelectionFontStyle(ByVal enuStyle As FontStyle)
        If Me.mvar_blnHaltRecursion Then Exit Sub
        Dim intSelectionStart, intSelectionLength, intEndOfSelection, intOriginalStart As Integer
        Dim objOldEventMask As IntPtr
        Dim objHandleRef As HandleRef

        '------------------------------------------------------------------------------------------------------------------------
        'Wenn die SelectionLength = 0 ist, wird nur der Stil an der Cursorposition gesetzt.
        If Me.SelectionLength <= 0 Then
            Dim objFont As Font = Nothing
            ' Schriftart übernehmen
            Try
                ' A family that lacks the requested style falls back to regular.
                objFont = New Font(Me.SelectionFont.FontFamily, Me.SelectionFont.Size, enuStyle)
            Catch ex As System.ArgumentException
                objFont = New Font(Me.SelectionFont.FontFamily, Me.SelectionFont.Size)
            End Try
            ' neue Schriftart setzen
            Me.SelectionFont = objFont
            Exit Sub
        End If

        Me.mvar_blnHaltRecursion = True
        ' Layout
        Me.SuspendLayout()
        'Neuzeichnen deaktivieren (WM_SETREDRAW)
        objHandleRef = New HandleRef(Me, Me.Handle)
        Me.SendMessage(objHandleRef, WM_SETREDRAW, 0, IntPtr.Zero)
        'hält die bisherige Event-Maske fest
        objOldEventMask = Me.SendMessage(objHandleRef, Me.EM_GETEVENTMASK, 0, IntPtr.Zero)

        Dim objOldCharFormat As Font = Nothing
        Dim objNewCharFormat As Font = Nothing
        'Festlegung der Selection welche durchforstet wird, damit später jeweils selektiv die Elemente geändert werden können
        intOriginalStart = Me.SelectionStart
        intEndOfSelection = Me.SelectionStart + Me.SelectionLength
        intSelectionStart = intOriginalStart
        intSelectionLength = 0

        For intIndex As Integer = Me.SelectionStart To intEndOfSelection - 1
            'Die Selection auf ein Zeichen einschränken -> dann auswerten
            Me.Select(intIndex, 1)
            'Zuerst wird immer das Charakterformat ermittelt
            objNewCharFormat = Me.SelectionFont

            'Wenn ein Vergleichsformat vorhanden ist, so wird dieses verglichen: Hat sich die Schriftfamilie oder die Grösse des
            'Zeichens geändert, so wird der bisherige Abschnitt mit dem neuen Stil formatiert
            If objOldCharFormat IsNot Nothing Then
                ' Style is not compared because every run gets the new style.
                If Not objNewCharFormat.FontFamily.Equals(objOldCharFormat.FontFamily) _
                    Or Not objNewCharFormat.Size = objOldCharFormat.Size _
                Then
                    Dim objTempFont As Font = Nothing
                    Try
                        objTempFont = New Font(objOldCharFormat.FontFamily, objOldCharFormat.Size, enuStyle)
                    Catch ex As System.ArgumentException
                        objTempFont = New Font(objOldCharFormat.FontFamily, objOldCharFormat.Size)
                    End Try
                    'Wenn die SelectionLength grösser als 0 ist, so muss der letzte Textabschnitt formatiert werden
                    'Die selection des letzten Abschnittes ist also:
                    '[Startindex]: intSelectionStart
                    '[Breite]: intSelectionLength
                    Me.Select(intSelectionStart, intSelectionLength)
                    Me.SelectionFont = objTempFont

                    intSelectionStart = intIndex
                    intSelectionLength = 0
                End If
            End If

            'Alten Zustand festhalten und Selectionlänge vergrössern
            objOldCharFormat = objNewCharFormat
            intSelectionLength += 1


        Next

        'Formatieren des verbliebenen Restabschnittes
        If intSelectionLength > 0 Then
            Dim objTempFont As Font = Nothing
            Try
                objTempFont = New Font(objOldCharFormat.FontFamily, objOldCharFormat.Size, enuStyle)
            Catch ex As System.ArgumentException
                objTempFont = New Font(objOldCharFormat.FontFamily, objOldCharFormat.Size)
            End Try
            Me.Select(intSelectionStart, intSelectionLength)
            Me.SelectionFont = objTempFont
        End If

        ' alte Event-Maske wiederherstellen
        Me.SendMessage(objHandleRef, EM_SETEVENTMASK, 0, objOldEventMask)
        'Die alte Auswahl wiederherstellen
        Me.Select(intOriginalStart, intEndOfSelection - intOriginalStart)
        ' Neuzeichnen aktivieren (WM_SETREDRAW)
        Me.SendMessage(objHandleRef, WM_SETREDRAW, 1, IntPtr.Zero)
        ' Layout
        Me.ResumeLayout()
        ' Invalidate
        Me.Invalidate()

        Me.mvar_blnHaltRecursion = False
    End Sub

    '-----------------------------------------------------------------------------------------------------
    'OnKeyDown
    '-----------------------------------------------------------------------------------------------------
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        'prüfen ob gesondertes Verhalten notwendig
        If Not LockedFields Is Nothing AndAlso LockedFields.Count > 0 AndAlso _
           SelectionLength = 0 _
        Then
            'prüfen welcher Key gedrückt wurde
            Select Case e.KeyCode
                ' Backspace with the caret inside a locked field, or at its right end, selects
                ' the whole field, so the base handling deletes it as one unit. InStr is
                ' 1-based: "[Name]" found at 5 starts at index 4 and matches for caret 5 to
                ' 10, but not at 4.
                Case Keys.Back
                    'Backspace behandeln
                    Dim intUnderCursor As Integer, intMemberLen As Integer, strMemberName As String, intRealCaretpos As Integer
                    'enthält überhaupt ein Kommando?
                    If Text.Contains("[") Then
                        'gibt es Kommandos unter dem Cursor?
                        For Each strMemberName In LockedFields.Values
                            ' The "[" test above only shortcuts the search, so a field value
                            ' without "[" is protected only if the text has a "[" somewhere.
                            ' Every occurrence of each value is checked, and Exit For leaves
                            ' at the first match.
                            intMemberLen = Len(strMemberName)
                            intRealCaretpos = SelectionStart
                            intUnderCursor = InStr(Text, strMemberName)
                            Do While intUnderCursor > 0
                                'kann das Kommando gelöscht werden?
                                If intRealCaretpos > (intUnderCursor - 1) And intRealCaretpos <= (intUnderCursor + intMemberLen - 1) Then
                                    SelectionStart = intUnderCursor - 1
                                    SelectionLength = intMemberLen
                                    Exit For
                                End If
                                'wiederholen
                                intUnderCursor = InStr(intUnderCursor + 1, Text, strMemberName)
                            Loop
                        Next
                    End If
                ' Delete matches the caret at the field's left end or inside it, which for
                ' "[Name]" at index 4 is caret 4 to 9. It does not match at the right end,
                ' mirroring Backspace.
                Case Keys.Delete
                    'Entfern-Taste behandeln
                    Dim intUnderCursor As Integer, intMemberLen As Integer, strMemberName As String, intRealCaretpos As Integer
                    'enthält überhaupt ein Kommando?
                    If Text.Contains("[") Then
                        'gibt es Kommandos unter dem Cursor?
                        For Each strMemberName In LockedFields.Values
                            intMemberLen = Len(strMemberName)
                            intRealCaretpos = SelectionStart
                            intUnderCursor = InStr(Text, strMemberName)
                            Do While intUnderCursor > 0
                                'kann das Kommando gelöscht werden?
                                If intRealCaretpos >= (intUnderCursor - 1) And intRealCaretpos < (intUnderCursor + intMemberLen - 1) Then
                                    SelectionStart = intUnderCursor - 1
                                    SelectionLength = intMemberLen
                                    Exit For
                                End If
                                'wiederholen
                                intUnderCursor = InStr(intUnderCursor + 1, Text, strMemberName)
                            Loop
                        Next
                    End If
            End Select
        End If

        'Standardverhalten aktivieren
        MyBase.OnKeyDown(e)
    End Sub

    '-----------------------------------------------------------------------------------------------------
    'OnSelectionChanged
    '-----------------------------------------------------------------------------------------------------
    Protected Overrides Sub OnSelectionChanged(ByVal e As EventArgs)
        'Kommandos unter dem Cursor? Auch wenn der Cursor absichtlich darin platziert wird?
        'Ja, dann hier umsetzen!
        If Not mvar_blnHaltRecursion AndAlso _
           Not LockedFields Is Nothing AndAlso LockedFields.Count > 0 _
        Then
            ' Runs only outside the font loops and outside its own adjustments. Setting
            ' SelectionStart or SelectionLength here can raise this method again, and the flag
            ' turns that into a plain base call.
            If Text.Contains("[") Then
                Dim intUnderCursor As Integer, intMemberLen As Integer, strMemberName As String, intRealCaretpos As Integer
                'Ist eine Reaktion notwendig?
                mvar_blnHaltRecursion = True
                intRealCaretpos = SelectionStart
                For Each strMemberName In LockedFields.Values
                    intMemberLen = Len(strMemberName)

                    intUnderCursor = InStr(Text, strMemberName)
                    Do While intUnderCursor > 0
                        'Wenn nichts selektiert ist
                        If SelectionLength = 0 Then
                            ' Matches only a caret strictly inside a field, which for "[Name]"
                            ' at index 4 is caret 5 to 9.
                            If SelectionStart >= intUnderCursor And _
                                SelectionStart < (intUnderCursor + intMemberLen - 1) Then

                                ' A caret that moved right goes to the field's end (10);
                                ' otherwise it goes to the field's start (4). Either way the
                                ' caret is moved out of the field.
                                intRealCaretpos = IIf(mvar_intOldCaretPos < intRealCaretpos, intUnderCursor + intMemberLen - 1, intUnderCursor - 1)
                                SelectionStart = intRealCaretpos
                            End If
                        Else
                            ' A selection starting inside a field is extended back to the
                            ' field start, and its length grows by the distance moved: start 7
                            ' becomes 4, with 3 more characters.
                            If SelectionStart >= intUnderCursor And _
                                SelectionStart < (intUnderCursor + intMemberLen - 1) Then

                                SelectionStart = intUnderCursor - 1
                                SelectionLength += intRealCaretpos - intUnderCursor + 1
                                intRealCaretpos = intUnderCursor - 1
                            ElseIf intRealCaretpos + SelectionLength >= intUnderCursor And _
                                intRealCaretpos + SelectionLength < (intUnderCursor + intMemberLen - 1) Then

                                ' A selection ending inside a field is extended to the field
                                ' end. With caret 2 and "[Name]" at index 4 the length becomes
                                ' 8, ending at 10.
                                SelectionLength = intUnderCursor - 1 + intMemberLen - intRealCaretpos
                            End If
                        End If
                        ' Later occurrences and other fields are still checked, so one
                        ' selection can be widened by several fields.
                        intUnderCursor = InStr(intUnderCursor + 1, Text, strMemberName)
                    Loop
                Next
                ' Stored for the direction test on the next change.
                mvar_intOldCaretPos = intRealCaretpos
                mvar_blnHaltRecursion = False
            End If
        End If
        ' Called after the adjustments, so SelectionChanged handlers see the widened
        ' selection.
        MyBase.OnSelectionChanged(e)
    End Sub
End Class
