Namespace My

Partial Friend Class MyApplication

    ''' <summary>
    ''' Packs the values into 15 bytes and passes them to SimpleCryptoStream; DecodeCDKey reads the
    ''' same layout back. The layout is: product code in bytes 0–3, version in 4–5 (high byte
    ''' first), modules in 6, distributor code in 7–10, and serial in 11–14 (high byte first). Both
    ''' codes need at least four characters, of which only the first four are used, and each
    ''' character code must fit in a byte, or CByte throws.
    ''' </summary>
    Public Shared Function EncodeCDKey(ByVal strProductCode As String, ByVal ushoVersion As UInt16, ByVal bytModules As Byte, ByVal strDistributorCode As String, ByVal uintSerialnum As UInteger) As String

        Dim bytBuffer(14) As Byte

        ' Product Code First 4 chars - byte 0..3
        For i = 0 To 3
            bytBuffer(i) = CByte(Asc(strProductCode(i)))
        Next

        ' UInt16 internal version - byte 4..5
        bytBuffer(4) = CByte(CInt(ushoVersion \ &H100))
        bytBuffer(5) = CByte(CInt(ushoVersion) Mod &H100)

        ' Bit Flags - byte 6
        bytBuffer(6) = bytModules

        ' Distributor Code - 4 char - byte 7..10
        For i = 7 To 10
            bytBuffer(i) = CByte(Asc(strDistributorCode(i - 7)))
        Next

        ' Serial num 4 bytes - 16777216, 65536, 256, 1 - byte 11..14
        bytBuffer(11) = CByte(uintSerialnum \ &H1000000)
        uintSerialnum = CUInt(CDbl(uintSerialnum) Mod CDbl(&H1000000))
        bytBuffer(12) = CByte(uintSerialnum \ &H10000)
        uintSerialnum = CUInt(CDbl(uintSerialnum) Mod CDbl(&H10000))
        bytBuffer(13) = CByte(uintSerialnum \ &H100)
        bytBuffer(14) = CByte(uintSerialnum Mod &H100)

        Return SimpleCryptoStream.EncodeCDKey(bytBuffer)

    End Function

    Public Shared Function DecodeCDKey(ByVal strKey As String, ByRef strProductCode As String, _
                                       ByRef ushoVersion As UInt16, ByRef bytModules As Byte, _
                                       ByRef strDistributorCode As String, _
                                       ByRef uintSerialnum As UInteger) As Boolean

        Dim bytBuffer() As Byte

        bytBuffer = SimpleCryptoStream.DecodeCDKey(strKey)
        ' Any decode result other than exactly 15 bytes returns False, and the ByRef outputs are
        ' left as the caller passed them.
        If bytBuffer Is Nothing OrElse bytBuffer.Length <> 15 Then
            Return False
        End If

        ' Product Code - 4 char
        strProductCode = ""
        For i = 0 To 3
            strProductCode &= Chr(bytBuffer(i))
        Next
        ' Internal Version - UInt16
        ushoVersion = CUShort(CInt(bytBuffer(4)) * &H100 + CInt(bytBuffer(5)))

        ' Bit Flags - byte 6
        bytModules = bytBuffer(6)

        ' Distributor Code - 4 char
        strDistributorCode = ""
        For i = 7 To 10
            strDistributorCode &= Chr(bytBuffer(i))
        Next

        ' Serial num 4 bytes - 16777216, 65536, 256, 1
        uintSerialnum = CUInt(CDbl(bytBuffer(11)) * &H1000000 + CDbl(bytBuffer(12)) * &H10000 + _
                              CInt(bytBuffer(13)) * &H100 + CInt(bytBuffer(14)))

        Return True

    End Function

    Private Sub MakeDistributorHelpFileName()
        ' With no help file set, there is nothing to take a language suffix from, and
        ' DistributorHelpFile stays unchanged.
        If My.Settings.HelpFile Is Nothing Then Return

        Dim strFile As String
        Dim strLang As String
        Dim fi As IO.FileInfo

        strLang = System.IO.Path.GetFileNameWithoutExtension(My.Settings.HelpFile)
        Dim intPos As Integer = strLang.LastIndexOf("_"c)
        ' The suffix keeps its underscore. A help file named Help_it.chm gives "_it", and a name
        ' without an underscore gives an empty suffix.
        If intPos >= 0 Then strLang = strLang.Substring(intPos) Else strLang = String.Empty
        ' The loop makes at most two tries in the help file's folder: Distributor_it.chm, then
        ' Distributor.chm. With an empty suffix, only Distributor.chm is tried. If neither file
        ' exists, the setting is left alone.
        Do
            strFile = System.IO.Path.GetDirectoryName(My.Settings.HelpFile) & "\Distributor" & strLang & ".chm"
            fi = New IO.FileInfo(strFile)
            If fi.Exists Then Exit Do
            If String.IsNullOrEmpty(strLang) Then
                Return
            Else
                strLang = String.Empty
            End If
        Loop

        My.Settings.DistributorHelpFile = strFile
    End Sub

    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
        For Each Arg As String In e.CommandLine
            ' Either option, anywhere on the command line, shows the usage and cancels startup, so
            ' the application ends before the main form opens.
            If Arg = "-help" Or Arg = "-?" Then
                MsgBox("Usage: " & vbTab & System.Windows.Forms.Application.ExecutablePath & vbCrLf & vbCrLf & _
                       vbTab & "[file.prj] [-print | -printpreview] [-printer printername] [-verbose]")
                e.Cancel = True
                Return
            End If
        Next

        ' Verify if there are settings to update
        If My.Settings.CallUpgrade Then
            ' Upgrade brings over the settings of the previous version; clearing the flag makes
            ' this happen only once.
            My.Settings.Upgrade()
            My.Settings.CallUpgrade = False
        End If

        ' Set Culture for National Setting (Currency, Help File, ....)
        Dim strCulture As String
        Dim culture As System.Globalization.CultureInfo
        Dim specificCulture As System.Globalization.CultureInfo
        Dim cultures As System.Globalization.CultureInfo()


        strCulture = My.Settings.CultureCode
        If Not String.IsNullOrEmpty(strCulture) Then
            Try
                ' An unknown code makes the constructor throw, and the catch below then keeps the
                ' operating system's culture.
                culture = New System.Globalization.CultureInfo(strCulture)

                ' A neutral code such as "it" is replaced by the first specific culture in the
                ' list with that two-letter language name. If none matches, the neutral culture is
                ' kept. The UI culture then follows the same culture.
                If culture.IsNeutralCulture Then
                    'Grab a list of all the specific cultures.
                    cultures = System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.SpecificCultures)
                    For Each specificCulture In cultures
                        If specificCulture.TwoLetterISOLanguageName = strCulture Then
                            culture = specificCulture
                            Exit For
                        End If
                    Next
                End If

                System.Threading.Thread.CurrentThread.CurrentCulture = culture
                System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture
            Catch ex As Exception
                ' Use OS culture settings
            End Try
        End If

        ' Set correct help file
        Dim strFile As String
        Dim fi As IO.FileInfo
        Dim blnExist As Boolean
        Dim strStartUp As String

        ' Under the debugger, the help file is looked for in the Release folder beside the startup
        ' folder.
        If Diagnostics.Debugger.IsAttached Then
            strStartUp = System.Windows.Forms.Application.StartupPath & "\..\Release\" & System.Windows.Forms.Application.ProductName
        Else
            strStartUp = System.Windows.Forms.Application.StartupPath & "\" & System.Windows.Forms.Application.ProductName
        End If

        ' For a code such as "it-IT", the lookup order is Name_it-IT.chm, then Name_it.chm, then
        ' Name.chm, where Name is strStartUp. A neutral code skips the middle step, and with no
        ' code the first candidate is already Name.chm.
        strFile = strStartUp & (IIf(String.IsNullOrEmpty(strCulture), "", "_" & strCulture)) & ".chm"
        fi = New IO.FileInfo(strFile)
        blnExist = fi.Exists

        ' If file not exist, search file with only the "Language"
        If Not blnExist Then
            If Not String.IsNullOrEmpty(strCulture) Then
                Try
                    Dim tmp_culture As New System.Globalization.CultureInfo(strCulture)
                    If Not tmp_culture.IsNeutralCulture Then

                        strFile = strStartUp & "_" & tmp_culture.TwoLetterISOLanguageName & ".chm"
                        fi = New IO.FileInfo(strFile)
                        blnExist = fi.Exists

                    End If
                Catch ex As ArgumentException
                    ' Use the default help file
                End Try
            End If

            If Not blnExist Then
                strFile = strStartUp & ".chm"
                fi = New IO.FileInfo(strFile)
                blnExist = fi.Exists
            End If
        End If

        ' If no candidate exists, HelpFile keeps whatever value it already had.
        If blnExist Then
            My.Settings.HelpFile = strFile
        End If

        ' Init translation
        Syrivik.Resources.ResourceManager.InitTranslate("ApplicationStringResources")

        Do
            Select Case "PL01"
                Case "SL01"
                    My.Settings.ForceDisableDB = True
                    My.Settings.ForceDisableModels = True
            End Select

            ' Register CD Key and test if it's correct
            ApplyCDKey(My.Settings.CDKey, False)

            ' Light version: ask the user for a CD Key
            If My.Settings.ActivationLevel = MySettings.ActivationLevels.Light Then
                Dim strKey As String

                strKey = CDKeyDialog.Manage("")
                If String.IsNullOrEmpty(strKey) Then
                    Exit Do
                Else
                    My.Settings.CDKey = strKey
                End If
            Else
                Exit Do
            End If
        Loop

        ' This runs after HelpFile has been set above, which MakeDistributorHelpFileName depends
        ' on.
        If My.Settings.ActivationLevel >= MySettings.ActivationLevels.Distributor Then
            Syrivik.Windows.Forms.AboutForm.CDKey = Syrivik.Resources.ResourceManager.Translate("MDI_About_DistrLic", "Licenza Distributore")

            MakeDistributorHelpFileName()
        Else
            Syrivik.Windows.Forms.AboutForm.CDKey = My.Settings.CDKey
        End If

        ' Per ora attivo l'undo con un massimo di 100 MB di memoria occupata 
        Syrivik.Windows.Forms.AGE.AGEContext.MaxUndoMemoryUsage = 100000000


    End Sub

    Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
        Try
            ' The command line of a later launch is handed to the running main form, and any
            ' exception it raises is swallowed.
            With CType(My.Application.MainForm, FormMain)
                .ProcessCommandLine(e.CommandLine)
            End With
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Function ApplyCDKey(ByVal strKey As String, ByVal blnUpdate As Boolean) As Boolean

        ' Register CD Key and test if it's correct
        Dim bytLevel As Byte
        Dim strDistributor As String
        Dim uintSerial As UInteger
        Dim strCDKeyProduct As String = ""
        Dim ushoVersion As UInt16
        Dim strVersion As String = System.Windows.Forms.Application.ProductVersion
        Dim v() As String = strVersion.Split(".")
        Dim ushoAppVersion As UInt16 = CUShort(CInt(CByte(v(0))) * &H100 + CInt(CByte(v(1))))
        strDistributor = ""

        ' A key is accepted only if it decodes, carries the product code "PL01", and has a version
        ' no lower than the application's.
        If DecodeCDKey(strKey, strCDKeyProduct, ushoVersion, bytLevel, strDistributor, uintSerial) AndAlso _
            strCDKeyProduct = "PL01" And ushoVersion >= ushoAppVersion Then
            ' The key is stored even when blnUpdate is True; in that case only the settings
            ' derived from it below are skipped.
            My.Settings.CDKey = strKey
            If Not blnUpdate Then
                ' The activation level keeps bits 7, 1 and 0 of the flags byte, while bits 6, 5
                ' and 4 are read below as the three disable flags.
                My.Settings.ActivationLevel = CType(bytLevel And &H83, MySettings.ActivationLevels)

                ' Distributor Code - 4 char
                My.Settings.DistributorCode = strDistributor

                ' Serial num 4 bytes - 16777216, 65536, 256, 1
                My.Settings.CDKEY_SerialNumber = CInt(uintSerial)

                ' Preferences
                My.Settings.ForceDisableDB = ((bytLevel And 1 << 6) <> 0)
                My.Settings.ForceDisableModels = ((bytLevel And 1 << 5) <> 0)
                My.Settings.ForceDisablePrint = ((bytLevel And 1 << 4) <> 0)

            End If

            Return True
        Else
            ' A rejected key changes no setting.
            Return False
        End If

    End Function

End Class

End Namespace
