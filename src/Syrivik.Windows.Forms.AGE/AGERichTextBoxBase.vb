Imports System.Collections.Specialized
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' Base of the text editor (AGERichTextBox) and of the hidden text renderer (AGETextRenderer): the
''' locked fields, the recursion flag, and the paragraph formats that the text keeps in its RTF.
''' Alignment and line spacing travel as \qc, \qr and \slN\slmult1; the line spacing of each
''' paragraph is held here, since Mono's RichTextBox neither keeps it nor writes alignment back.
''' SendMessage answers the few RichEdit messages the callers send, on managed state, so no
''' Windows DLL is needed: while redraw is off, and for the events left out of the event mask,
''' SelectionChanged and TextChanged are not raised.
''' </summary>
Public Class AGERichTextBoxBase
    Inherits RichTextBox

    Protected Const WM_SETREDRAW As Integer = 11
    Protected Const EM_GETEVENTMASK As Integer = &H43B
    Protected Const EM_SETEVENTMASK As Integer = &H445
    Protected Const ENM_CHANGE As Integer = &H1
    Protected Const ENM_SELCHANGE As Integer = &H80000

    ''' <summary>
    ''' Set while the text is restyled or the selection is moved by code, so the selection
    ''' adjustments around locked fields don't run.
    ''' </summary>
    Protected Friend mvar_blnHaltRecursion As Boolean
    Private mvar_objLockedFields As StringDictionary
    Private mvar_intEventMask As Integer = ENM_CHANGE Or ENM_SELCHANGE
    Private mvar_blnRedrawOff As Boolean
    ''' <summary>
    ''' One entry per paragraph: 1, 1.5, 2 times the line height.
    ''' </summary>
    Private mvar_lstLineSpacing As New List(Of Single)(New Single() {1.0!})
    Private mvar_blnHaltLineSpacing As Boolean

    ''' <summary>
    ''' Key: the field's name; value: the token standing for it in the text, e.g. "[Price]".
    ''' </summary>
    Public Property LockedFields() As StringDictionary
        Get
            Return mvar_objLockedFields
        End Get
        Set(ByVal Value As StringDictionary)
            mvar_objLockedFields = Value
        End Set
    End Property

    Protected Function SendMessage(ByVal hWnd As HandleRef, ByVal intMsg As Integer, ByVal intWParam As Integer, ByVal lParam As IntPtr) As IntPtr
        Select Case intMsg
            Case WM_SETREDRAW
                mvar_blnRedrawOff = (intWParam = 0)
            Case EM_GETEVENTMASK
                Return New IntPtr(mvar_intEventMask)
            Case EM_SETEVENTMASK
                Dim intOldMask As Integer = mvar_intEventMask
                mvar_intEventMask = lParam.ToInt32()
                Return New IntPtr(intOldMask)
        End Select
        Return IntPtr.Zero
    End Function

    Protected Overrides Sub OnSelectionChanged(ByVal e As EventArgs)
        If mvar_blnRedrawOff OrElse (mvar_intEventMask And ENM_SELCHANGE) = 0 Then Exit Sub
        MyBase.OnSelectionChanged(e)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        If Not mvar_blnHaltLineSpacing Then FollowParagraphs()
        If mvar_blnRedrawOff OrElse (mvar_intEventMask And ENM_CHANGE) = 0 Then Exit Sub
        MyBase.OnTextChanged(e)
    End Sub

#Region " Paragraphs "

    Protected Function ParagraphFromCharIndex(ByVal intIndex As Integer) As Integer
        Dim strText As String = Text
        Dim intCount As Integer = 0
        If intIndex > strText.Length Then intIndex = strText.Length
        For intChar As Integer = 0 To intIndex - 1
            If strText.Chars(intChar) = vbLf Then intCount += 1
        Next
        Return intCount
    End Function

    ''' <summary>
    ''' Paragraphs added by an edit take the spacing of the one they were split from; removed
    ''' ones are dropped after the caret's paragraph.
    ''' </summary>
    Private Sub FollowParagraphs()
        Dim intNew As Integer = Text.Split(ChrW(10)).Length
        Dim intOld As Integer = mvar_lstLineSpacing.Count
        Dim intCaret As Integer = ParagraphFromCharIndex(SelectionStart)
        If intNew > intOld Then
            Dim intFrom As Integer = System.Math.Max(0, System.Math.Min(intCaret - (intNew - intOld), intOld - 1))
            mvar_lstLineSpacing.InsertRange(intFrom + 1, Enumerable.Repeat(mvar_lstLineSpacing(intFrom), intNew - intOld))
        ElseIf intNew < intOld Then
            mvar_lstLineSpacing.RemoveRange(System.Math.Min(intCaret + 1, intNew), intOld - intNew)
        End If
    End Sub

    Friend Function ParagraphLineSpacing(ByVal intParagraph As Integer) As Single
        If intParagraph < 0 OrElse intParagraph >= mvar_lstLineSpacing.Count Then Return 1.0!
        Return mvar_lstLineSpacing(intParagraph)
    End Function

    ''' <summary>
    ''' The line spacing of the paragraphs the selection touches, or 0 when they differ. Setting
    ''' a value of 0 or below changes nothing.
    ''' </summary>
    Public Property SelectionLineSpacing() As Single
        Get
            Dim intFirst As Integer = ParagraphFromCharIndex(SelectionStart)
            Dim intLast As Integer = ParagraphFromCharIndex(SelectionStart + SelectionLength)
            Dim sngSpacing As Single = ParagraphLineSpacing(intFirst)
            For intParagraph As Integer = intFirst + 1 To intLast
                If ParagraphLineSpacing(intParagraph) <> sngSpacing Then Return 0.0!
            Next
            Return sngSpacing
        End Get
        Set(ByVal Value As Single)
            If Value <= 0.0! Then Exit Property
            Dim intLast As Integer = System.Math.Min(ParagraphFromCharIndex(SelectionStart + SelectionLength), mvar_lstLineSpacing.Count - 1)
            For intParagraph As Integer = ParagraphFromCharIndex(SelectionStart) To intLast
                mvar_lstLineSpacing(intParagraph) = Value
            Next
        End Set
    End Property

    ''' <summary>
    ''' The RTF with each paragraph's alignment and line spacing.
    ''' </summary>
    Public Shadows Property Rtf() As String
        Get
            Dim arrFormats As New List(Of String)
            Dim intStart As Integer = 0, intOldStart As Integer = SelectionStart, intOldLength As Integer = SelectionLength
            Dim blnRedrawOff As Boolean = mvar_blnRedrawOff, blnHalt As Boolean = mvar_blnHaltRecursion
            mvar_blnRedrawOff = True : mvar_blnHaltRecursion = True
            For Each strParagraph As String In Text.Split(ChrW(10))
                Me.Select(intStart, 0)
                Dim strFormat As String = ""
                If SelectionAlignment = HorizontalAlignment.Center Then strFormat = "\qc"
                If SelectionAlignment = HorizontalAlignment.Right Then strFormat = "\qr"
                Dim sngSpacing As Single = ParagraphLineSpacing(arrFormats.Count)
                If sngSpacing <> 1.0! Then strFormat &= "\sl" & CInt(sngSpacing * 240) & "\slmult1"
                arrFormats.Add(strFormat)
                intStart += strParagraph.Length + 1
            Next
            Me.Select(intOldStart, intOldLength)
            mvar_blnRedrawOff = blnRedrawOff : mvar_blnHaltRecursion = blnHalt
            Return WriteParagraphFormats(MyBase.Rtf, arrFormats)
        End Get
        Set(ByVal Value As String)
            ' Mono gives the whole text the box's own font when the handle comes after the text,
            ' so an editor placed on a form gets its handle first.
            If Parent IsNot Nothing AndAlso Not IsHandleCreated Then CreateHandle()
            mvar_blnHaltLineSpacing = True
            MyBase.Rtf = Value
            mvar_blnHaltLineSpacing = False
            mvar_lstLineSpacing = ReadLineSpacings(Value)
            Dim intCount As Integer = Text.Split(ChrW(10)).Length
            Do While mvar_lstLineSpacing.Count < intCount
                mvar_lstLineSpacing.Add(1.0!)
            Loop
            If mvar_lstLineSpacing.Count > intCount Then mvar_lstLineSpacing.RemoveRange(intCount, mvar_lstLineSpacing.Count - intCount)
        End Set
    End Property

    ''' <summary>
    ''' Mono fails to read or set the alignment while the selection starts on a wrapped line, so
    ''' the selection starts at its paragraph meanwhile.
    ''' </summary>
    Public Shadows Property SelectionAlignment() As HorizontalAlignment
        Get
            Dim enuAlign As HorizontalAlignment
            AtParagraphStart(Sub() enuAlign = MyBase.SelectionAlignment)
            Return enuAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            AtParagraphStart(Sub() MyBase.SelectionAlignment = Value)
        End Set
    End Property

    Private Sub AtParagraphStart(ByVal fnDo As Action)
        Dim intOldStart As Integer = SelectionStart, intOldLength As Integer = SelectionLength
        Dim intStart As Integer = Text.Substring(0, intOldStart).LastIndexOf(ChrW(10)) + 1
        Dim blnRedrawOff As Boolean = mvar_blnRedrawOff, blnHalt As Boolean = mvar_blnHaltRecursion
        mvar_blnRedrawOff = True : mvar_blnHaltRecursion = True
        Me.Select(intStart, intOldStart + intOldLength - intStart)
        fnDo()
        Me.Select(intOldStart, intOldLength)
        mvar_blnRedrawOff = blnRedrawOff : mvar_blnHaltRecursion = blnHalt
    End Sub

    ''' <summary>
    ''' Calls fnWord for each control word outside the header groups, with its name, its
    ''' parameter (or Nothing) and its text; the returned text replaces it.
    ''' </summary>
    Private Shared Function ScanControlWords(ByVal strRtf As String, ByVal fnWord As Func(Of String, String, String, String)) As String
        Dim sbOut As New StringBuilder(strRtf.Length + 64)
        Dim intIndex As Integer = 0, intDepth As Integer = 0, intSkipDepth As Integer = Integer.MaxValue
        Do While intIndex < strRtf.Length
            Dim chrC As Char = strRtf.Chars(intIndex)
            If chrC = "{"c Then
                intDepth += 1
                ' Font and colour tables, style sheets, info and \* destinations hold no body text.
                If intDepth < intSkipDepth AndAlso intIndex + 1 < strRtf.Length AndAlso strRtf.Chars(intIndex + 1) = "\"c Then
                    Dim strRest As String = strRtf.Substring(intIndex + 1, System.Math.Min(12, strRtf.Length - intIndex - 1))
                    If strRest.StartsWith("\*") OrElse strRest.StartsWith("\fonttbl") OrElse strRest.StartsWith("\colortbl") _
                       OrElse strRest.StartsWith("\stylesheet") OrElse strRest.StartsWith("\info") Then intSkipDepth = intDepth
                End If
                sbOut.Append(chrC) : intIndex += 1
            ElseIf chrC = "}"c Then
                If intDepth = intSkipDepth Then intSkipDepth = Integer.MaxValue
                intDepth -= 1
                sbOut.Append(chrC) : intIndex += 1
            ElseIf chrC = "\"c AndAlso intIndex + 1 < strRtf.Length AndAlso Char.IsLetter(strRtf.Chars(intIndex + 1)) Then
                Dim intEnd As Integer = intIndex + 1
                Do While intEnd < strRtf.Length AndAlso Char.IsLetter(strRtf.Chars(intEnd))
                    intEnd += 1
                Loop
                Dim strName As String = strRtf.Substring(intIndex + 1, intEnd - intIndex - 1)
                Dim intParam As Integer = intEnd
                If intEnd < strRtf.Length AndAlso strRtf.Chars(intEnd) = "-"c Then intEnd += 1
                Do While intEnd < strRtf.Length AndAlso Char.IsDigit(strRtf.Chars(intEnd))
                    intEnd += 1
                Loop
                Dim strParam As String = IIf(intEnd > intParam, strRtf.Substring(intParam, intEnd - intParam), Nothing)
                Dim strWord As String = strRtf.Substring(intIndex, intEnd - intIndex)
                Dim strDelimiter As String = ""
                If intEnd < strRtf.Length AndAlso strRtf.Chars(intEnd) = " "c Then strDelimiter = " " : intEnd += 1
                If intDepth < intSkipDepth Then strWord = fnWord(strName, strParam, strWord)
                ' A word left out takes its delimiting space with it.
                If strWord.Length > 0 Then sbOut.Append(strWord).Append(strDelimiter)
                intIndex = intEnd
            ElseIf chrC = "\"c AndAlso intIndex + 1 < strRtf.Length Then
                ' An escaped symbol, such as \\ or \{, is copied whole.
                sbOut.Append(strRtf, intIndex, 2) : intIndex += 2
            Else
                sbOut.Append(chrC) : intIndex += 1
            End If
        Loop
        Return sbOut.ToString()
    End Function

    ''' <summary>
    ''' Puts the format of paragraph 0 after the first \pard and that of paragraph k + 1 after
    ''' the k-th \par. Mono ends the last paragraph with a \par too, which reads back as one more
    ''' empty paragraph, so that one is left out.
    ''' </summary>
    Private Shared Function WriteParagraphFormats(ByVal strRtf As String, ByVal arrFormats As List(Of String)) As String
        Dim intParagraph As Integer = 0, blnFirst As Boolean = True
        Return ScanControlWords(strRtf, _
            Function(strName As String, strParam As String, strWord As String) As String
                Select Case strName
                    Case "pard"
                        If blnFirst AndAlso intParagraph = 0 Then
                            blnFirst = False
                            Return strWord & arrFormats(0)
                        End If
                    Case "par"
                        intParagraph += 1
                        blnFirst = False
                        If intParagraph < arrFormats.Count Then Return strWord & "\pard" & arrFormats(intParagraph)
                        If intParagraph = arrFormats.Count Then Return ""
                End Select
                Return strWord
            End Function)
    End Function

    Private Shared Function ReadLineSpacings(ByVal strRtf As String) As List(Of Single)
        Dim lstSpacing As New List(Of Single)
        Dim intSl As Integer = 0
        If String.IsNullOrEmpty(strRtf) Then Return lstSpacing
        ScanControlWords(strRtf, _
            Function(strName As String, strParam As String, strWord As String) As String
                Select Case strName
                    Case "pard"
                        intSl = 0
                    Case "sl"
                        intSl = IIf(strParam Is Nothing, 0, CInt(Val(strParam)))
                    Case "par"
                        lstSpacing.Add(IIf(intSl = 0, 1.0!, System.Math.Abs(intSl) / 240.0!))
                End Select
                Return strWord
            End Function)
        lstSpacing.Add(IIf(intSl = 0, 1.0!, System.Math.Abs(intSl) / 240.0!))
        Return lstSpacing
    End Function

#End Region

End Class
