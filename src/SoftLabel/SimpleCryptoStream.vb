Imports System.IO
Imports System.Numerics

''' <summary>
''' The stream the models files (StandardModels.dat, CustomModels.dat) are written and read
''' through. Writing (blnEncrypt True) scrambles every byte with a keyed sequence chained to the
''' previous byte, and Close appends a checksum of the content; reading unscrambles the whole file
''' and throws an IOException when the checksum doesn't match, so a damaged or changed file is not
''' taken for the original. The inner stream is left open for its owner.
''' It also turns the 15 bytes of a CD key into the 26 letters and digits typed in CDKeyDialog and
''' back, with a check that refuses a key it didn't make.
''' </summary>
Public Class SimpleCryptoStream
    Inherits Stream

    ''' <summary>
    ''' Every instance starts its key sequence from this seed, so a reader regenerates exactly the
    ''' sequence the writer used.
    ''' </summary>
    Private Const KeySeed As UInteger = &H5EC1AB37UI
    ''' <summary>
    ''' Length in bytes of the checksum trailer that Dispose appends and Decode strips.
    ''' </summary>
    Private Const CheckLength As Integer = 4

    Private mvar_objStream As Stream
    Private mvar_blnEncrypt As Boolean
    Private mvar_uintState As UInteger = KeySeed
    ''' <summary>
    ''' Chaining value: the last ciphertext byte, zero before the first one.
    ''' </summary>
    Private mvar_bytPrevious As Byte = 0
    Private mvar_uintCheck As UInteger = FnvBasis
    Private mvar_objDecoded As MemoryStream
    Private mvar_blnClosed As Boolean

    Public Sub New(ByVal objStream As Stream, ByVal blnEncrypt As Boolean)
        mvar_objStream = objStream
        mvar_blnEncrypt = blnEncrypt
    End Sub

#Region "Scrambling"

    Private Const FnvBasis As UInteger = 2166136261UI

    ''' <summary>
    ''' One step of 32-bit FNV-1a: XOR the byte in, then multiply by the FNV prime and keep the low
    ''' 32 bits.
    ''' </summary>
    Private Shared Function AddToCheck(ByVal uintCheck As UInteger, ByVal bytValue As Byte) As UInteger
        Return CUInt((CULng(uintCheck Xor bytValue) * 16777619UL) And &HFFFFFFFFUL)
    End Function

    Private Function NextKey() As Byte
        ' Linear congruential step modulo 2^32; the top byte of the new state is the key byte.
        mvar_uintState = CUInt((CULng(mvar_uintState) * 1664525UL + 1013904223UL) And &HFFFFFFFFUL)
        Return CByte(mvar_uintState >> 24)
    End Function

    Private Function Scramble(ByVal bytPlain As Byte) As Byte
        ' Each output byte is plain XOR key XOR previous output, so a changed plain byte changes
        ' its own ciphertext and, through the chain, every byte after it.
        Dim bytCipher As Byte = bytPlain Xor NextKey() Xor mvar_bytPrevious
        mvar_bytPrevious = bytCipher
        Return bytCipher
    End Function

    Private Function Unscramble(ByVal bytCipher As Byte) As Byte
        Dim bytPlain As Byte = bytCipher Xor NextKey() Xor mvar_bytPrevious
        ' The chain value is set to the ciphertext byte, as in Scramble, so both sides chain on
        ' the same bytes and the XORs cancel.
        mvar_bytPrevious = bytCipher
        Return bytPlain
    End Function

    Private Sub Decode()
        ' The whole inner stream is read at once; the last CheckLength bytes are the trailer and
        ' the rest is the content, all scrambled in one chain.
        Dim objAll As New MemoryStream
        mvar_objStream.CopyTo(objAll)
        Dim bytAll() As Byte = objAll.ToArray
        ' Fewer than four bytes cannot hold a trailer; exactly four means empty content, whose
        ' checksum must equal the FNV basis.
        If bytAll.Length < CheckLength Then Throw New IOException("The models file is damaged.")
        Dim bytPlain(bytAll.Length - CheckLength - 1) As Byte
        Dim uintCheck As UInteger = FnvBasis
        For i As Integer = 0 To bytPlain.Length - 1
            bytPlain(i) = Unscramble(bytAll(i))
            uintCheck = AddToCheck(uintCheck, bytPlain(i))
        Next
        Dim uintStored As UInteger = 0
        For i As Integer = 0 To CheckLength - 1
            ' Trailer bytes come most significant first, matching the order Dispose writes them.
            uintStored = (uintStored << 8) Or Unscramble(bytAll(bytPlain.Length + i))
        Next
        If uintStored <> uintCheck Then Throw New IOException("The models file is damaged.")
        ' Read-only buffer served to Read; no byte is handed out before the checksum has matched.
        mvar_objDecoded = New MemoryStream(bytPlain, False)
    End Sub

#End Region

#Region "Stream"

    Public Overrides ReadOnly Property CanRead() As Boolean
        Get
            Return Not mvar_blnEncrypt AndAlso Not mvar_blnClosed
        End Get
    End Property

    Public Overrides ReadOnly Property CanWrite() As Boolean
        Get
            Return mvar_blnEncrypt AndAlso Not mvar_blnClosed
        End Get
    End Property

    Public Overrides ReadOnly Property CanSeek() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property Length() As Long
        Get
            Throw New NotSupportedException
        End Get
    End Property

    Public Overrides Property Position() As Long
        Get
            Throw New NotSupportedException
        End Get
        Set(ByVal value As Long)
            Throw New NotSupportedException
        End Set
    End Property

    Public Overrides Function Seek(ByVal offset As Long, ByVal origin As SeekOrigin) As Long
        Throw New NotSupportedException
    End Function

    Public Overrides Sub SetLength(ByVal value As Long)
        Throw New NotSupportedException
    End Sub

    Public Overrides Function Read(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        If Not CanRead Then Throw New NotSupportedException
        ' The first Read decodes and verifies everything; later reads are served from memory.
        If mvar_objDecoded Is Nothing Then Decode()
        Return mvar_objDecoded.Read(buffer, offset, count)
    End Function

    Public Overrides Sub Write(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
        If Not CanWrite Then Throw New NotSupportedException
        Dim bytOut(count - 1) As Byte
        For i As Integer = 0 To count - 1
            ' The checksum covers the plain bytes, so Decode can recompute it after unscrambling.
            mvar_uintCheck = AddToCheck(mvar_uintCheck, buffer(offset + i))
            bytOut(i) = Scramble(buffer(offset + i))
        Next
        mvar_objStream.Write(bytOut, 0, count)
    End Sub

    Public Overrides Sub Flush()
        If mvar_blnEncrypt AndAlso Not mvar_blnClosed Then mvar_objStream.Flush()
    End Sub

    ''' <summary>
    ''' Writing: appends the checksum. Called again, it does nothing.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not mvar_blnClosed Then
            If mvar_blnEncrypt Then
                Dim bytCheck(CheckLength - 1) As Byte
                For i As Integer = 0 To CheckLength - 1
                    ' The trailer continues the scramble chain, so Decode unscrambles it with the
                    ' same state; a checksum 0x12345678 goes in as 12, 34, 56, 78 before
                    ' scrambling.
                    bytCheck(i) = Scramble(CByte((mvar_uintCheck >> (8 * (CheckLength - 1 - i))) And &HFFUI))
                Next
                mvar_objStream.Write(bytCheck, 0, CheckLength)
                ' The inner stream is flushed but never closed here.
                mvar_objStream.Flush()
            End If
            mvar_blnClosed = True
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "CD key"

    Private Const KeyAlphabet As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
    Private Const KeyLength As Integer = 26
    Private Const KeyDataLength As Integer = 15
    Private Const KeyCheckBits As Integer = 14

    Private Shared Function KeyCheck(ByVal bytData() As Byte) As Integer
        Dim uintCheck As UInteger = FnvBasis
        For Each bytValue As Byte In bytData
            uintCheck = AddToCheck(uintCheck, bytValue)
        Next
        ' Folds the 32-bit hash by XORing its high half into the low half and keeps 14 bits, a
        ' value from 0 to 16383.
        Return CInt((uintCheck Xor (uintCheck >> 16)) And ((1UI << KeyCheckBits) - 1UI))
    End Function

    ''' <summary>
    ''' The 15 bytes of a key as 26 letters and digits (the text CDKeyDialog's mask takes, without
    ''' its hyphens).
    ''' </summary>
    Public Shared Function EncodeCDKey(ByVal bytData() As Byte) As String
        If bytData Is Nothing OrElse bytData.Length <> KeyDataLength Then Throw New ArgumentException("A key holds 15 bytes.")
        ' A throwaway instance supplies a fresh key sequence; Scramble never touches the inner
        ' stream, so Nothing is enough.
        Dim objScrambler As New SimpleCryptoStream(Nothing, True)
        Dim objValue As BigInteger = BigInteger.Zero
        For Each bytValue As Byte In bytData
            objValue = objValue * 256 + objScrambler.Scramble(bytValue)
        Next
        ' 120 data bits followed by 14 check bits make 134 bits, which fit in 26 base-36 digits
        ' since 36^26 is about 2^134.4.
        objValue = objValue * (1 << KeyCheckBits) + KeyCheck(bytData)
        Dim strKey As String = ""
        For i As Integer = 1 To KeyLength
            ' Digits come out least significant first and are prepended, so the string reads most
            ' significant first; BigInteger division truncates.
            strKey = KeyAlphabet(CInt(objValue Mod KeyAlphabet.Length)) & strKey
            objValue = objValue / KeyAlphabet.Length
        Next
        Return strKey
    End Function

    ''' <summary>
    ''' The 15 bytes of a key typed as EncodeCDKey gave it (hyphens and spaces are skipped, case
    ''' doesn't matter); Nothing when it isn't such a key.
    ''' </summary>
    Public Shared Function DecodeCDKey(ByVal strKey As String) As Byte()
        If String.IsNullOrEmpty(strKey) Then Return Nothing
        strKey = strKey.Replace("-", "").Replace(" ", "").ToUpperInvariant
        If strKey.Length <> KeyLength Then Return Nothing
        Dim objValue As BigInteger = BigInteger.Zero
        For Each chrKey As Char In strKey
            Dim intDigit As Integer = KeyAlphabet.IndexOf(chrKey)
            If intDigit < 0 Then Return Nothing
            objValue = objValue * KeyAlphabet.Length + intDigit
        Next
        ' The low 14 bits are the check; the bits above them are the scrambled data.
        Dim intCheck As Integer = CInt(objValue Mod (1 << KeyCheckBits))
        objValue = objValue / (1 << KeyCheckBits)
        ' 26 base-36 digits can exceed 134 bits, so a value too large for 15 bytes is refused.
        If objValue >= BigInteger.Pow(256, KeyDataLength) Then Return Nothing
        Dim bytCipher(KeyDataLength - 1) As Byte
        For i As Integer = KeyDataLength - 1 To 0 Step -1
            bytCipher(i) = CByte(objValue Mod 256)
            objValue = objValue / 256
        Next
        ' A fresh instance replays the same key sequence and chain that EncodeCDKey used.
        Dim objUnscrambler As New SimpleCryptoStream(Nothing, False)
        Dim bytData(KeyDataLength - 1) As Byte
        For i As Integer = 0 To KeyDataLength - 1
            bytData(i) = objUnscrambler.Unscramble(bytCipher(i))
        Next
        ' The check is recomputed over the unscrambled bytes; a mismatch means the text was
        ' mistyped or not made by EncodeCDKey.
        If KeyCheck(bytData) <> intCheck Then Return Nothing
        Return bytData
    End Function

#End Region

End Class
