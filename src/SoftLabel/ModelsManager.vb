' Keeps two in-memory model databases, standard and custom, each loaded from a file next to the
' application or in a configured folder, and answers category and model lookups across both. Reads
' and writes pass through SimpleCryptoStream, and each write saves the schema with the data. Every
' change to the custom set goes through Commit, which makes one timestamped backup of the custom
' file per process before its first overwrite. SaveCustomAsStandard and LoadCustomFromStandard
' move data between the two kinds by rewriting each row's Type and the type digit of its composite
' CategoryID. Shared Init must run before any lookup.
Imports System.Data
Imports System.IO
Imports Syrivik.Resources

Public Class ModelsManager

  Public Const ModelFileExtension As String = ".dat"
  Public Const StandardModelsFileName As String = "StandardModels"
  Public Const CustomModelsFileName As String = "CustomModels"

  ''' <summary>
  ''' Falls back to the startup folder when the setting is empty, and always ends with a backslash
  ''' so callers can append a file name directly, e.g. "Models" becomes "Models\".
  ''' </summary>
  Private Shared Function ModelsDirectory() As String
    Dim strDir As String = My.Settings.ModelsDirectory
    If String.IsNullOrEmpty(strDir) Then strDir = Application.StartupPath
    If strDir.EndsWith("\") = False Then strDir &= "\"
    Return strDir
  End Function


  Public Shared ReadOnly Property StandardModelsXmlFilePath As String
    Get
      Return ModelsDirectory() & StandardModelsFileName & ModelFileExtension
    End Get
  End Property


  Public Shared ReadOnly Property CustomModelsXmlFilePath As String
    Get
      Return ModelsDirectory() & CustomModelsFileName & ModelFileExtension
    End Get
  End Property
  ''' <summary>
  ''' Shared state that Init, SaveCustomAsStandard and LoadCustomFromStandard replace with new
  ''' DataSet objects, so a caller holding an old reference keeps reading the discarded set.
  ''' </summary>
  Public Shared StandardModelsDataSet As DataSet
  Public Shared CustomModelsDataSet As DataSet

  ''' <summary>
  ''' Not saved anywhere, so numbering restarts at 1 in each process.
  ''' </summary>
  Private Shared svar_intNewModelsCount As Integer = 1
  ''' <summary>
  ''' File number of the open lock file; -1 means no lock is held.
  ''' </summary>
  Private Shared svar_intLockFileNumber As Integer = -1

  ''' <summary>
  ''' Set after the first Commit attempt, even if the copy failed, so later commits never try the
  ''' backup again.
  ''' </summary>
  Private Shared svar_blnBackupDone As Boolean = False

  ''' <summary>
  ''' Calling this again while the lock is held returns True without reopening. A second process
  ''' opening the same .lock file with LockReadWrite fails, and then this returns False and leaves
  ''' the field at -1.
  ''' </summary>
  Public Shared Function LockCustomModelsXmlFile() As Boolean
    If svar_intLockFileNumber >= 0 Then Return True

    Dim strLockFilePath As String = CustomModelsXmlFilePath & ".lock"
    Try
      svar_intLockFileNumber = FreeFile()
      FileOpen(svar_intLockFileNumber, strLockFilePath, OpenMode.Append, OpenAccess.Default, OpenShare.LockReadWrite)
      Return True
    Catch ex As Exception
      svar_intLockFileNumber = -1
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Errors from closing or deleting are ignored, so this always leaves the state as unlocked, even
  ''' if no lock was held.
  ''' </summary>
  Public Shared Sub UnlockCustomModelsXmlFile()
    Dim strLockFilePath As String = CustomModelsXmlFilePath & ".lock"
    Try
      FileClose(svar_intLockFileNumber)

    Catch ex As Exception
    End Try

    Try
      Kill(strLockFilePath)
    Catch ex As Exception
    End Try

    svar_intLockFileNumber = -1

  End Sub

  ''' <summary>
  ''' Gives the translated prefix, the counter and ".mdj": the first call uses 1, the next 2, and so
  ''' on. The name is not checked against existing models.
  ''' </summary>
  Public Shared Function GetNewModelName() As String
    Dim strName As String

    strName = ResourceManager.Translate("Model", "Modello") & svar_intNewModelsCount & ".mdj"
    svar_intNewModelsCount += 1
    Return strName
  End Function

  ''' <summary>
  ''' The outer Catch covers File.Open failures such as a missing file. The inner Finally closes all
  ''' three streams, innermost first, even after Return True.
  ''' </summary>
  Private Shared Function ReadXml(ByVal objDS As DataSet, ByVal strFile As String) As Boolean
    Try
      Dim objFileStream As FileStream = File.Open(strFile, FileMode.Open)
      Dim objCryptoStream As New SimpleCryptoStream(objFileStream, False)
      Dim objStreamReader As New StreamReader(objCryptoStream)
      Try
        objDS.ReadXml(objStreamReader)
        Return True
      Catch ex As Exception
        Return False
      Finally
        objStreamReader.Close()
        objCryptoStream.Close()
        objFileStream.Close()
      End Try
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' If the file reads correctly, its content is used as is and nothing below runs. Otherwise,
  ''' unless blnFileMustBeValid asks for a strict load, the embedded schema resource is loaded into
  ''' the same DataSet so callers still get the expected tables. Only on that path are the ID
  ''' columns made auto-incrementing, and VersionInfo is given one row carrying the current
  ''' DistributorCode.
  ''' </summary>
  Private Shared Function Init(ByVal objDS As DataSet, ByVal strFile As String, Optional ByVal blnFileMustBeValid As Boolean = False) As Boolean

    If ReadXml(objDS, strFile) Then
      ' With a debugger attached, a copy is written without SimpleCryptoStream next to the file,
      ' with ".asc" appended.
      If System.Diagnostics.Debugger.IsAttached Then objDS.WriteXml(strFile & ".asc", XmlWriteMode.WriteSchema)
      Return True
    Else
      If blnFileMustBeValid Then Return False
    End If

    Try
      ' Crea un modelDataSet con lo schema
      Dim objStringReader As New StringReader(My.Resources.ModelsDatabaseXmlSchema)
      objDS.ReadXml(objStringReader)

      ' Imposta le colonne ID  e CategoryID come AutoIncrement
      Dim objColumn As DataColumn
      objColumn = objDS.Tables("Models").Columns.Item("ID")
      objColumn.AutoIncrement = True
      objColumn.AutoIncrementSeed = 1
      objColumn.ReadOnly = True
      objColumn = objDS.Tables("Categories").Columns.Item("CategoryID")
      objColumn.AutoIncrement = True
      objColumn.AutoIncrementSeed = 1
      objColumn.ReadOnly = True

      ' Crea la tabella VersionInfo
      Dim objRow As DataRow = Nothing
      Dim objTable As DataTable
      If objDS.Tables.Contains("VersionInfo") Then
        objTable = objDS.Tables("VersionInfo")
      Else
        objTable = objDS.Tables.Add("VersionInfo")
      End If

      ' Crea le colonne
      If objTable.Columns.Contains("DistributorCode") Then
        objColumn = objTable.Columns("DistributorCode")
        If objTable.Rows.Count > 0 Then objRow = objTable.Rows(0)
      Else
        objColumn = objTable.Columns.Add("DistributorCode", GetType(String))
      End If

      ' Crea le righe corrispondenti alla data version info
      If objRow Is Nothing Then
        objRow = objTable.NewRow
        objTable.Rows.Add(objRow)
        objRow(objColumn) = My.Settings.DistributorCode
      End If
      Return True
    Catch ex As Exception
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Uses And rather than AndAlso, so the custom set is loaded even when the standard load fails.
  ''' For the Light activation level the custom path is empty, so File.Open throws and the custom
  ''' set always starts from the bare schema.
  ''' </summary>
  Public Shared Function Init() As Boolean
    ' Crea due DataSet per
    ' - modelli standard
    ' - modelli custom
    StandardModelsDataSet = New DataSet
    CustomModelsDataSet = New DataSet

    Return Init(StandardModelsDataSet, StandardModelsXmlFilePath) And
      Init(CustomModelsDataSet, IIf(My.Settings.ActivationLevel = My.MySettings.ActivationLevels.Light, "", CustomModelsXmlFilePath))
  End Function

  ''' <summary>
  ''' Order matters. The custom file is committed first, with its new VersionInfo row. Then rows are
  ''' switched to standard in memory and written to a versioned file. Finally the custom set is
  ''' reloaded from disk, which drops those in-memory type changes, so the custom file keeps its
  ''' custom types.
  ''' </summary>
  Public Shared Function SaveCustomAsStandard(ByVal strVersion As String) As Boolean
    Dim objCursore As Cursor = Cursor.Current
    Cursor.Current = Cursors.WaitCursor

    Dim objRow As DataRow = Nothing
    Dim objColumn As DataColumn
    Dim objTable As DataTable

    ' Crea la tabella VersionInfo
    If CustomModelsDataSet.Tables.Contains("VersionInfo") Then
      objTable = CustomModelsDataSet.Tables("VersionInfo")
      objTable.Rows.Clear()
    Else
      objTable = CustomModelsDataSet.Tables.Add("VersionInfo")
    End If

    ' Crea le colonne
    If Not objTable.Columns.Contains("DistributorCode") Then
      objTable.Columns.Add("DistributorCode", GetType(String))
    End If
    If objTable.Columns.Contains("Version") Then
      objColumn = objTable.Columns("Version")
    Else
      objColumn = objTable.Columns.Add("Version", GetType(String))
    End If

    ' Crea le righe corrispondenti alla data version info
    If objRow Is Nothing Then
      objRow = objTable.NewRow
      objTable.Rows.Add(objRow)
    End If
    objRow(objColumn) = strVersion
    objRow("DistributorCode") = My.Settings.DistributorCode
    Commit()

    ' Genera i modelli standard
    If svar_objFileBasedResourceManager IsNot Nothing Then
      svar_objFileBasedResourceManager.ReleaseAllResources()
      svar_objFileBasedResourceManager = Nothing
    End If
    Dim objWriter As New System.Resources.ResourceWriter(ModelsDirectory() & "StandardModels.resources")

    ' Category resources use the key "CAT_" plus CategoryID, which is the key FillCategories and
    ' TranslateName look up. Model resources are keyed by Code.
    For Each objRow In CustomModelsDataSet.Tables("Categories").Rows
      objWriter.AddResource("CAT_" & objRow("CategoryID"), objRow("Name"))
      objRow("Type") = ModelType.MT_Standard
    Next

    Dim intCategoryID As Integer
    For Each objRow In CustomModelsDataSet.Tables("Models").Rows
      objWriter.AddResource(objRow("Code"), objRow("Description"))
      objRow("Type") = ModelType.MT_Standard
      ' A model's CategoryID is a composite: category number times 10 plus a type digit. For
      ' example, 42 gives category 4 and is rewritten to 40 plus the standard digit. Values 0 to 9
      ' give 0 and are left as they are.
      intCategoryID = objRow("CategoryID") \ 10
      If intCategoryID > 0 Then
        objRow("CategoryID") = intCategoryID * 10 + ModelType.MT_Standard
      End If
    Next

    objWriter.Generate()
    objWriter.Close()

    ' Salva il file standard
    Dim strPath As String = IO.Path.GetDirectoryName(CustomModelsXmlFilePath)
    ' Saved beside the custom file as StandardModels_V_ followed by the version and the extension,
    ' so earlier versions are not overwritten.
    Dim strFileName As String = strPath & "\" & StandardModelsFileName & "_V_" & strVersion & ModelFileExtension
    Dim blnResult As Boolean = Commit(strFileName)

    ' Ricarica il CustomModelsDataSet
    CustomModelsDataSet = New DataSet()
    Init(CustomModelsDataSet, CustomModelsXmlFilePath)

    ' Visualizza un messaggio
    Cursor.Current = objCursore
    MsgBox(ResourceManager.Translate("Model_StdCreated", "I Modelli Standard sono stati salvati sul file:") & ControlChars.NewLine & ControlChars.NewLine & strFileName)

    ' Apre una Window Explorer
    Try
      ' Opens Explorer on the folder holding the new file. A failure to launch it is ignored.
      Shell("explorer.exe """ & IO.Path.GetDirectoryName(strFileName) & """", AppWinStyle.NormalFocus)
    Catch ex As Exception
    End Try

    Return blnResult
  End Function

  ''' <summary>
  ''' Loads strictly, with no schema fallback, so an unreadable file goes straight to the error
  ''' branch. On success, the loaded rows overwrite the custom file through Commit. The first commit
  ''' of the process backs up the old file first.
  ''' </summary>
  Public Shared Function LoadCustomFromStandard(ByVal strFile As String, ByVal blnCheckDistributorCode As Boolean) As Boolean
    Dim objCursore As Cursor = Cursor.Current
    Cursor.Current = Cursors.WaitCursor

    Dim objRow As DataRow

    Dim intCategoryID As Integer
    CustomModelsDataSet = New DataSet()
    If Init(CustomModelsDataSet, strFile, True) Then

      ' Controlla il codice Distributore
      If blnCheckDistributorCode Then
        Try
          ' A missing VersionInfo table, row or column throws and is ignored, so the check only
          ' fails on an actual mismatch.
          Dim strDistributorCode As String = CustomModelsDataSet.Tables("VersionInfo").Rows(0)("DistributorCode")
          If strDistributorCode <> My.Settings.DistributorCode Then GoTo errLoadStandard
        Catch ex As Exception
        End Try
      End If

      ' Modifica i tipi portandoli tutti a Custom
      Try
        For Each objRow In CustomModelsDataSet.Tables("Categories").Rows
          ' Every row must be standard. Rows already switched before a failing row do not matter,
          ' because the error branch discards the whole DataSet.
          If objRow("Type") <> ModelType.MT_Standard Then GoTo errLoadStandard
          objRow("Type") = ModelType.MT_Custom
        Next
        For Each objRow In CustomModelsDataSet.Tables("Models").Rows
          If objRow("Type") <> ModelType.MT_Standard Then GoTo errLoadStandard
          objRow("Type") = ModelType.MT_Custom
          intCategoryID = objRow("CategoryID") \ 10
          If intCategoryID > 0 Then
            objRow("CategoryID") = intCategoryID * 10 + ModelType.MT_Custom
          End If
        Next

      Catch ex As Exception
        ' Il file caricato non è valido
        GoTo errLoadStandard
      End Try

      'Salva i modelli custom
      LoadCustomFromStandard = Commit()
    Else
' Reached both when the strict load fails and through GoTo from the checks above. It restores the
' custom set from the custom file.
errLoadStandard:
      ' Visualizza un messaggio
      MsgBox(ResourceManager.Translate("Model_StdBadFile", "Il file non è un Database di Modelli Standard valido") & ControlChars.NewLine & ControlChars.NewLine & strFile)

      ' Ricarica il CustomModelsDataSet per pulirlo
      CustomModelsDataSet = New DataSet()
      ' The custom models are read again from disk, as after SaveCustomAsStandard.
      Init(CustomModelsDataSet, CustomModelsXmlFilePath)

      LoadCustomFromStandard = False
    End If

    Cursor.Current = objCursore
  End Function

  ''' <summary>
  ''' Returns 0 when the DataSet or its Models table does not exist yet.
  ''' </summary>
  Public Shared Function StandardModelsCount() As Integer
    Try
      Return StandardModelsDataSet.Tables("Models").Rows.Count
    Catch ex As Exception
      Return 0
    End Try
  End Function

  Public Shared Function CustomModelsCount() As Integer
    Try
      Return CustomModelsDataSet.Tables("Models").Rows.Count
    Catch ex As Exception
      Return 0
    End Try
  End Function

  ''' <summary>
  ''' intID is the composite value from AddCategory and FillCategories. For example, 53 splits into
  ''' category 5 and type digit 3. A standard type digit is looked up only in the standard set. Any
  ''' other digit is looked up only in the custom set. blnStandard is set before the row is known to
  ''' exist.
  ''' </summary>
  Public Shared Function GetCategoryRow(ByVal intID As Integer, ByRef blnStandard As Boolean) As DataRow
    Dim objRows() As DataRow
    Dim intCategoryID As Integer = intID \ 10
    Dim intType As Integer = intID Mod 10
    If intType = ModelType.MT_Standard Then

      Try
        objRows = StandardModelsDataSet.Tables("Categories").Select("CategoryID = " & intCategoryID)
        blnStandard = True
        Try
          ' Exceptions here, for example when Type holds DBNull, are ignored and the row is
          ' returned.
          If objRows(0)("Type") = ModelType.MT_Custom Then Return Nothing
        Catch ex As Exception
        End Try
        ' Throws when no row matched, and the Catch turns that into Nothing.
        Return objRows(0)
      Catch ex As Exception
        ' Categoria non trovata
        Return Nothing
      End Try

    End If

    Try
      objRows = CustomModelsDataSet.Tables("Categories").Select("CategoryID = " & intCategoryID)
      blnStandard = False
      Try
        If objRows(0)("Type") <> ModelType.MT_Custom Then Return Nothing
      Catch ex As Exception
      End Try
      Return objRows(0)
    Catch ex As Exception
    End Try

    ' Categoria non trovata
    Return Nothing
  End Function


  ''' <summary>
  ''' Doubling quotes keeps names with apostrophes valid in the Select filter, e.g. O'Neil becomes
  ''' 'O''Neil'. The custom set is searched only when the standard set has no match. A standard
  ''' match whose Type is custom returns Nothing without looking further.
  ''' </summary>
  Public Shared Function GetCategoryRow(ByVal strName As String, ByRef blnStandard As Boolean) As DataRow
    Dim objRows() As DataRow

    Try
      'Cerca sullo standard
      objRows = StandardModelsDataSet.Tables("Categories").Select("Name = '" & Replace(strName, "'", "''") & "'")
      blnStandard = True
      Try
        If objRows(0)("Type") = ModelType.MT_Custom Then Return Nothing
      Catch ex As Exception
      End Try
      Return objRows(0)
    Catch ex As Exception
      'Categoria non trovata
    End Try

    Try
      objRows = CustomModelsDataSet.Tables("Categories").Select("Name = '" & Replace(strName, "'", "''") & "'")
      blnStandard = False
      Try
        If objRows(0)("Type") <> ModelType.MT_Custom Then Return Nothing
      Catch ex As Exception
      End Try
      Return objRows(0)
    Catch ex As Exception
      Return Nothing
    End Try

  End Function

  ''' <summary>
  ''' Same search order and type checks as the lookup by category name, keyed on Code. AddModel uses
  ''' it to reject codes already present in either set.
  ''' </summary>
  Public Shared Function GetModelRow(ByVal strCode As String, ByRef blnStandard As Boolean) As DataRow
    Dim objRows() As DataRow

    Try
      objRows = StandardModelsDataSet.Tables("Models").Select("Code = '" & Replace(strCode, "'", "''") & "'")
      blnStandard = True
      Try
        If objRows(0)("Type") = ModelType.MT_Custom Then Return Nothing
      Catch ex As Exception
      End Try
      Return objRows(0)
    Catch ex As Exception
    End Try

    Try
      objRows = CustomModelsDataSet.Tables("Models").Select("Code = '" & Replace(strCode, "'", "''") & "'")
      blnStandard = False
      Try
        If objRows(0)("Type") <> ModelType.MT_Custom Then Return Nothing
      Catch ex As Exception
      End Try
      Return objRows(0)
    Catch ex As Exception
      Return Nothing
    End Try

  End Function

  ''' <summary>
  ''' AcceptChanges runs before writing, so pending changes are marked accepted even if the write
  ''' fails. FileMode.Create truncates an existing file.
  ''' </summary>
  Private Shared Function Commit(ByVal strFile As String) As Boolean


    Try
      CustomModelsDataSet.AcceptChanges()

      Dim objFS As FileStream = File.Open(strFile, IO.FileMode.Create)
      Dim objScs As New SimpleCryptoStream(objFS, True)
      Dim objSW As New StreamWriter(objScs)

      Try
        CustomModelsDataSet.WriteXml(objSW, XmlWriteMode.WriteSchema)
      Catch ex As Exception
        Return False
      Finally
        objSW.Close()
        objScs.Close()
        objFS.Close()
      End Try
      If System.Diagnostics.Debugger.IsAttached Then CustomModelsDataSet.WriteXml(strFile & ".asc", XmlWriteMode.WriteSchema)
      Return True

    Catch ex As Exception
      Return False
    End Try

  End Function

  Public Shared Function Commit() As Boolean
    Dim objCursore As Cursor = Cursor.Current
    Cursor.Current = Cursors.WaitCursor

    ' The copy's name carries a timestamp to the second, so backups from different sessions do not
    ' collide.
    If Not svar_blnBackupDone Then
      Try
        Dim objFileInfo As New FileInfo(CustomModelsXmlFilePath)
        If objFileInfo.Exists Then
          Dim strDirectoryPath As String = objFileInfo.DirectoryName & "\ModelsBackup"
          If Not Directory.Exists(strDirectoryPath) Then Directory.CreateDirectory(strDirectoryPath)
          objFileInfo.CopyTo(strDirectoryPath & "\BACKUP_CustomModels_" & Format(Now(), "yyyy_MM_dd__HH_mm_ss") & ModelFileExtension, True)
        End If
      Catch ex As Exception
      End Try
      svar_blnBackupDone = True
    End If

    Commit = Commit(CustomModelsXmlFilePath)

    Cursor.Current = objCursore
  End Function

  ''' <summary>
  ''' An unknown code makes GetModelRow return Nothing, and the resulting exception is turned into
  ''' an empty string.
  ''' </summary>
  Public Shared Function GetModelDescription(ByVal strCode As String) As String
    Dim blnStandard As Boolean
    Try
      Return GetModelRow(strCode, blnStandard)("Description")
    Catch ex As Exception
      Return ""
    End Try
  End Function

  Public Shared Function GetXmlRepresentation(ByVal strCode As String, ByRef blnStandard As Boolean) As String
    Try
      Return GetModelRow(strCode, blnStandard)("XmlRepresentation")
    Catch ex As Exception
      Return ""
    End Try
  End Function
  ''' <summary>
  ''' Standard models are never edited. An unknown code leaves objRow as Nothing, BeginEdit throws,
  ''' and the result is False.
  ''' </summary>
  Public Shared Function SaveXmlRepresentation(ByVal strCode As String, ByVal strXml As String) As Boolean
    Dim blnStandard As Boolean
    Dim objRow As DataRow
    Try
      objRow = GetModelRow(strCode, blnStandard)
      If blnStandard Then Return False

      objRow.BeginEdit()
      objRow("XmlRepresentation") = strXml
      objRow.EndEdit()
      SaveXmlRepresentation = Commit()
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Substring throws for strings shorter than the limit or Nothing, and the Catch leaves them
  ''' unchanged, so only longer values are cut to 50 or 255 characters. The name must be unused in
  ''' both sets. Returns the composite ID, e.g. CategoryID 12 gives 120 plus the custom digit.
  ''' Returns 0 on any failure. After a failed Commit, the added row stays in the DataSet.
  ''' </summary>
  Public Shared Function AddCategory(ByVal strName As String, ByVal strDescr As String) As Integer
    ' Tronca per lunghezze eccessive
    Try
      strName = strName.Substring(0, 50)
    Catch ex As Exception
    End Try
    Try
      strDescr = strDescr.Substring(0, 255)
    Catch ex As Exception
    End Try

    ' Controlla se il nome e già utilizzato
    Dim blnStandard As Boolean
    If GetCategoryRow(strName, blnStandard) IsNot Nothing Then
      MsgBox(ResourceManager.Translate("Model_CategExists", "Categoria già presente"))
      Return 0
    End If

    Dim objTable As DataTable
    Dim objRowCat As DataRow

    Try
      objTable = CustomModelsDataSet.Tables("Categories")
      objRowCat = objTable.NewRow
      objRowCat("Type") = ModelType.MT_Custom
      objRowCat("Name") = strName
      objRowCat("Description") = strDescr
      objTable.Rows.Add(objRowCat)
      If Not Commit() Then Return 0
      Return objRowCat("CategoryID") * 10 + ModelType.MT_Custom
    Catch ex As Exception
      MsgBox(ResourceManager.Translate("Model_CannotAddCateg", "Impossibile aggiungere la nuova categoria"))
      Return 0
    End Try
  End Function

  ''' <summary>
  ''' intCategoryID is stored as given, so it must already be the composite value that
  ''' GetCategoryRow and the save and load methods expect. Truncation and duplicate rules match
  ''' AddCategory.
  ''' </summary>
  Public Shared Function AddModel(ByVal intCategoryID As Integer, ByVal strCode As String, ByVal strDescr As String, ByVal strXml As String) As Boolean
    ' Tronca per lunghezze eccessive
    Try
      strCode = strCode.Substring(0, 50)
    Catch ex As Exception
    End Try
    Try
      strDescr = strDescr.Substring(0, 255)
    Catch ex As Exception
    End Try

    ' Controlla se il codice e già utilizzato
    Dim blnStandard As Boolean
    If GetModelRow(strCode, blnStandard) IsNot Nothing Then
      MsgBox(ResourceManager.Translate("Model_CodeInUse", "Codice già utilizzato"))
      Return False
    End If

    Dim objTable As DataTable
    Dim objRow As DataRow

    Try
      objTable = CustomModelsDataSet.Tables("Models")
      objRow = objTable.NewRow
      objRow("Type") = ModelType.MT_Custom
      objRow("CategoryID") = intCategoryID
      objRow("Code") = strCode
      objRow("Description") = strDescr
      objRow("XmlRepresentation") = strXml
      objTable.Rows.Add(objRow)
      AddModel = Commit()

    Catch ex As Exception
      MsgBox(ResourceManager.Translate("Model_CannotAddModel", "Impossibile aggiungere il nuovo modello"))
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Created lazily from StandardModels.resources in the models folder, and reset by
  ''' SaveCustomAsStandard.
  ''' </summary>
  Private Shared svar_objFileBasedResourceManager As System.Resources.ResourceManager = Nothing
  ''' <summary>
  ''' strDefault is returned only when the lookup throws. A key absent from the file yields Nothing
  ''' from GetString.
  ''' </summary>
  Public Shared Function TranslateName(ByVal strResourceName As String, Optional ByVal strDefault As String = "???") As String
    Try
      If svar_objFileBasedResourceManager Is Nothing Then
        svar_objFileBasedResourceManager = System.Resources.ResourceManager.CreateFileBasedResourceManager(StandardModelsFileName, ModelsDirectory(), Nothing)
      End If
      Return svar_objFileBasedResourceManager.GetString(strResourceName)
    Catch ex As Exception
      Return strDefault
    End Try
  End Function

  ''' <summary>
  ''' Each item's Name holds the composite category ID, matching the first GetCategoryRow overload,
  ''' and its image index is Type minus 1. Any error ends the fill silently, keeping the items
  ''' already added.
  ''' </summary>
  Public Shared Sub FillCategories(ByVal lvwCategorie As ListView, ByVal objTable As DataTable, ByVal blnStandard As Boolean)
    Dim objItem As ListViewItem
    Dim strName As String
    Dim intIndex As Integer

    Try
      For Each objRow As DataRow In objTable.Rows
        strName = objRow("Name")
        If blnStandard Then strName = TranslateName("CAT_" & objRow("CategoryID"), strName)
        objItem = lvwCategorie.Items.Add("")
        objItem.Name = objRow("CategoryID") * 10 + objRow("Type")
        intIndex = 0
        Try
          intIndex = objRow("Type") - 1
        Catch ex As Exception
        End Try
        objItem.ImageIndex = intIndex
        objItem.SubItems.Add(strName)
      Next
    Catch ex As Exception
    End Try

  End Sub

End Class
