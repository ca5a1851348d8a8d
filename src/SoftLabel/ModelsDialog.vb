' Shows a modal dialog for browsing label models grouped in categories, used either to pick a
' model for a new project (SelectModel) or to maintain models and categories (ManageModels). Both
' entry points reset the selection fields, set which buttons are visible, and show the form
' modally. They copy results back through their ByRef arguments only when the dialog closes with
' OK. Once the form is shown, control flows FillCategories → CategorySelected → FillModels →
' ModelSelected → SetProjectContext, and mvar_strCode and mvar_intCategoryID carry the current
' selection across every refill. Edits change ModelsManager data rows and then call
' ModelsManager.Commit, and mvar_blnHaltRecursion stops list events from re-entering FillModels
' while the list is being rebuilt.
Imports Syrivik.Windows.Forms.AGE

Public Class ModelsDialog

    ''' <summary>
    ''' Read from the first VersionInfo row when the form is shown, and appended to the title only
    ''' in manage mode.
    ''' </summary>
    Private mvar_strVersion As String = ""

    ''' <summary>
    ''' Built by ModelSelected from the selected model's XML; SetProjectContext reads its Page for
    ''' the preview and layout figures.
    ''' </summary>
    Private mvar_objProject As ProjectContext

    ''' <summary>
    ''' Current category ID, where 0 is the "all categories" row. The entry points set -1, which
    ''' matches no list item, so FillCategories falls back to 0.
    ''' </summary>
    Private mvar_intCategoryID As Integer = -1
    ''' <summary>
    ''' Code of the model currently loaded in the preview, empty when none. ModelSelected compares
    ''' against it to skip reloading the same model.
    ''' </summary>
    Private mvar_strCode As String = ""
    Private mvar_blnRotate As Boolean = False
    Private mvar_strDescription As String = ""
    ''' <summary>
    ''' True in manage mode. It decides which button a double-click activates and disables OK for
    ''' standard models.
    ''' </summary>
    Private mvar_blnManage As Boolean = False
    ''' <summary>
    ''' Origin of the loaded model. When True, it disables delete, move and description editing.
    ''' </summary>
    Private mvar_blnStandard As Boolean = True
    ''' <summary>
    ''' Set False by OK and True by cmdNuovo, so ManageModels can tell the two ways of closing
    ''' apart.
    ''' </summary>
    Private mvar_blnPersonalizza As Boolean
    Private mvar_blnSposta As Boolean = False

    ''' <summary>
    ''' Set while FillModels rebuilds the list so the SelectionChanged events raised by Clear and
    ''' Selected do not re-enter ModelSelected. cmdFindModel_Click also uses it to mark its second
    ''' pass.
    ''' </summary>
    Private mvar_blnHaltRecursion As Boolean = False

    Private mvar_objPositionSerializer As Syrivik.Windows.Forms.FormPositionSerializer

    ''' <summary>
    ''' The serializer is created only at run time, after the base load has run, so the designer
    ''' never builds one.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If Not Me.DesignMode Then
            mvar_objPositionSerializer = New Syrivik.Windows.Forms.FormPositionSerializer(Me, "ModelsDialog")
        End If
    End Sub


    ' =================================================================================================================================
    ' FUNZIONI DI SELEZIONE/GESTIONE MODELLI

    Public Function SelectModel(ByRef strCode As String, ByRef blnRotate As Boolean) As Boolean
        ' Questa routine serve a chiamare la finestra di scelta dei Modelli da un nuovo Progetto
        mvar_blnRotate = blnRotate
        ' Imposto la modalità "Seleziona"
        mvar_blnManage = False
        ' Clears any selection left from an earlier showing so the dialog starts on the "all
        ' categories" row with no model loaded.
        mvar_intCategoryID = -1
        mvar_strCode = ""
        mvar_strDescription = ""
        mvar_blnSposta = False
        ' OK and cmdNuovo set a wait cursor just before closing; resetting it here keeps it from
        ' carrying into this showing.
        Me.Cursor = Cursors.Default
        Me.Text = Application.ProductName & " - " & Syrivik.Resources.ResourceManager.Translate("Model_NewProject", "Selezione Modello per nuovo Progetto")
        OK_Button.Text = Syrivik.Resources.ResourceManager.Translate("OBJ_Select", "Seleziona")
        ' Imposto i controlli per quando si seleziona un Modello
        cmdNuovo.Visible = False
        cmdElimina.Visible = False
        cmdSposta.Visible = False
        chkRuota.Visible = True
        chkRuota.Checked = blnRotate
        cmdNuovaCategoria.Visible = False
        cmdRinominaCategoria.Visible = False
        cmdEliminaCategoria.Visible = False
        linkModificaDescr.Visible = False
        cmdImport.Visible = False
        cmdMakeStandard.Visible = False
        cmdLoadStandard.Visible = False
        ' =======================================================================
        ' Visualizzo la finestra di dialogo
        If Me.DesignMode = False AndAlso My.Settings.HelpFile IsNot Nothing Then
            TheHelpProvider.SetHelpKeyword(Me, "ModelSelection.htm")
        End If
        ' ShowDialog blocks until a handler sets DialogResult. On anything but OK the function
        ' keeps its default False and the ByRef arguments are left untouched.
        If Me.ShowDialog = DialogResult.OK Then
            strCode = mvar_strCode
            blnRotate = mvar_blnRotate
            SelectModel = True
        End If
    End Function

    Public Function ManageModels(ByRef strCode As String, ByRef blnPersonalizza As Boolean) As Boolean
        ' Questa routine serve a chiamare la finestra di gestione dei Modelli da uno già esistente
        ' Imposto la modalità "Gestisci"
        mvar_blnManage = True
        mvar_intCategoryID = -1
        mvar_strCode = ""
        mvar_strDescription = ""
        mvar_blnSposta = False
        Me.Cursor = Cursors.Default
        Me.Text = Application.ProductName & " - " & Syrivik.Resources.ResourceManager.Translate("MAIN_MenuModelsManager", "Gestione Modelli")
        OK_Button.Text = Syrivik.Resources.ResourceManager.Translate("OBJ_Edit", "Modifica")
        ' Imposto i controlli per quando si gestiscono i Modelli
        cmdNuovo.Visible = True
        cmdElimina.Visible = True
        cmdSposta.Visible = True
        chkRuota.Visible = False
        cmdNuovaCategoria.Visible = True
        cmdRinominaCategoria.Visible = True
        cmdEliminaCategoria.Visible = True
        linkModificaDescr.Visible = True
        ' And does not short-circuit on Booleans. mvar_blnManage is True here, so only the
        ' activation level matters: level 2 or higher shows both distributor buttons.
        Dim blnDistributor As Boolean = My.Settings.ActivationLevel >= 2 And mvar_blnManage
        cmdMakeStandard.Visible = blnDistributor
        cmdLoadStandard.Visible = blnDistributor
        cmdImport.Visible = False
        ' =======================================================================
        ' Visualizzo la finestra di dialogo
        If Me.ShowDialog = DialogResult.OK Then
            strCode = mvar_strCode
            blnPersonalizza = mvar_blnPersonalizza
            ManageModels = True
        End If
    End Function

    ''' <summary>
    ''' Shared by the OK button and by double-click in select mode. It copies the rotate checkbox
    ''' and closes with OK.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Cursor = Cursors.WaitCursor
        ' =======================================================================
        ' Per prima cosa salvo i parametri di sistema
        mvar_blnPersonalizza = False
        ' chkRuota is hidden in manage mode, but its state is still copied; ManageModels simply
        ' does not return it.
        mvar_blnRotate = chkRuota.Checked
        ' Chiudo restituendo "OK"
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes with OK like the OK button, but with mvar_blnPersonalizza True, which ManageModels
    ''' returns to its caller. In manage mode, double-clicking a model also arrives here.
    ''' </summary>
    Private Sub cmdNuovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuovo.Click
        Me.Cursor = Cursors.WaitCursor
        ' Chiudo restituendo il comando con l'apposito valore
        mvar_blnPersonalizza = True
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub


    ''' <summary>
    ''' Escape restores the normal cursor and clears the move flag, and is marked handled so it goes
    ''' no further.
    ''' </summary>
    Private Sub ModelsDialog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Cursor = System.Windows.Forms.Cursors.Default
            mvar_blnSposta = False
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Only columns 1 (code) and 2 (description) auto-sort; column 0 holds just the type image,
    ''' because FillModels adds an empty item text.
    ''' </summary>
    Private Sub ModelsDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        lvwModelli.AutoSortingColumnIndexes.Clear()
        lvwModelli.AutoSortingColumnIndexes.Add(1)
        lvwModelli.AutoSortingColumnIndexes.Add(2)
    End Sub

    ''' <summary>
    ''' Rebuilds the category list: a fixed "all categories" row, then standard categories, then
    ''' custom ones. It reselects the current ID and finally refreshes commands and models.
    ''' </summary>
    Private Sub FillCategories()
        Dim objItem As ListViewItem
        Dim objTable As System.Data.DataTable

        lvwCategorie.SelectedItems.Clear()
        lvwCategorie.Items.Clear()
        objItem = lvwCategorie.Items.Add("")
        ' The Name holds the ID as text; lvwCategorie_SelectedIndexChanged parses it back, so this
        ' row yields ID 0.
        objItem.Name = 0
        objItem.SubItems.Add("(" & Syrivik.Resources.ResourceManager.Translate("Model_AllCateg", "Tutte le categorie") & ")")
        ' If the data sets are not ready, the list keeps only the "all categories" row.
        Try
            objTable = ModelsManager.StandardModelsDataSet.Tables("Categories")
            ModelsManager.FillCategories(lvwCategorie, objTable, True)
            objTable = ModelsManager.CustomModelsDataSet.Tables("Categories")
            ModelsManager.FillCategories(lvwCategorie, objTable, False)
        Catch ex As Exception
            ' Non faccio niente, le Categorie non sono ancora pronte
        End Try

        Try
            ' Find matches the Name key against the ID converted to text. No match gives an empty
            ' array, and indexing it throws, which sends control to the fallback below; for
            ' example, ID -1 from an entry point ends on row 0.
            objItem = lvwCategorie.Items.Find(mvar_intCategoryID, False)(0)
            objItem.Selected = True
            objItem.EnsureVisible()
        Catch ex As Exception
            mvar_intCategoryID = 0
            lvwCategorie.Items(0).Selected = True
        End Try

        ' Selecting an item raises lvwCategorie_SelectedIndexChanged, but that calls
        ' CategorySelected only when the ID differs from mvar_intCategoryID. The field already
        ' matches here, so this explicit call is what refreshes the models after a rebuild.
        CategorySelected()
    End Sub
    ''' <summary>
    ''' Appends one list item per row of objTable that matches strCond, with the code as item Name,
    ''' then type image, code and description.
    ''' </summary>
    Private Sub FillModels(ByVal objTable As DataTable, ByVal strCond As String, ByVal blnStandard As Boolean)
        Dim objItem As ListViewItem
        Dim objRows As IEnumerable
        Dim objRow As DataRow
        Dim strCode As String
        Dim intImageIndex As Integer, strName As String

        Try
            ' An empty filter takes every row. FillModels() always passes at least a Type
            ' condition.
            If strCond <> "" Then
                objRows = objTable.Select(strCond)
            Else
                objRows = objTable.Rows
            End If
            For Each objRow In objRows
                strCode = objRow("Code")
                objItem = lvwModelli.Items.Add("")
                ' The Name is the key that FillModels uses to restore the selection and that
                ' ModelSelected reads as the model code.
                objItem.Name = strCode
                intImageIndex = 0
                Try
                    ' Type is 1-based while image indexes are 0-based, so Type 2 shows image 1. A
                    ' missing or null Type leaves image 0.
                    intImageIndex = objRow("Type") - 1
                Catch ex As Exception
                End Try
                objItem.ImageIndex = intImageIndex
                objItem.SubItems.Add(strCode)
                ' If the description cannot be read, the item gets no third column, and
                ' ModelSelected then falls back to an empty description.
                Try
                    strName = objRow("Description")
                    If blnStandard Then
                        ' Only standard models have their names passed through the translator;
                        ' custom descriptions are shown as stored.
                        strName = ModelsManager.TranslateName(strCode, strName)
                    End If
                    objItem.SubItems.Add(strName)
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Refills the model list for the current category and the type radio buttons, restores the
    ''' previous model if it is still listed, then refreshes the preview.
    ''' </summary>
    Private Sub FillModels()
        If mvar_blnHaltRecursion Then Exit Sub
        mvar_blnHaltRecursion = True

        ' Rimuovo gli elementi nella Lista stessa
        lvwModelli.SelectedItems.Clear()
        lvwModelli.Items.Clear()
        ' With no sorting and no sorter, items stay in insertion order, standard models first and
        ' then custom ones.
        lvwModelli.Sorting = SortOrder.None
        lvwModelli.ListViewItemSorter = Nothing
        ' =======================================================================
        ' Elemento attualmente selezionato
        Dim objItem As ListViewItem
        ' Ora carico i Modelli Standard prima e poi quelli personalizzati
        Dim objTable As System.Data.DataTable
        Dim strCond As String = ""

        Try
            ' IDs 0 and -1 add no category filter. ID 7 with standard models gives "CategoryID = 7
            ' AND Type = " followed by the MT_Standard value.
            If mvar_intCategoryID > 0 Then
                strCond = "CategoryID = " & mvar_intCategoryID & " AND "
            End If
            ' optCustom skips the standard table and optStandard skips the custom table; optAll
            ' loads both.
            If Not optCustom.Checked Then
                objTable = ModelsManager.StandardModelsDataSet.Tables("Models")
                FillModels(objTable, strCond & "Type = " & ModelType.MT_Standard, True)
            End If
            If Not optStandard.Checked Then
                ' Ora carico i Modelli Personalizzati
                objTable = ModelsManager.CustomModelsDataSet.Tables("Models")
                FillModels(objTable, strCond & "Type = " & ModelType.MT_Custom, False)
            End If
        Catch ex As Exception
            ' Non faccio niente, i Modelli non sono ancora pronti
        End Try
        ' =======================================================================
        ' Ripristino la selezione del Modello che avevo attivo
        Try
            ' If the previous code is no longer listed (filtered out or deleted), it is cleared so
            ' ModelSelected blanks the preview instead of keeping a stale model.
            objItem = lvwModelli.Items.Find(mvar_strCode, False)(0)
            objItem.Selected = True
            objItem.EnsureVisible()
        Catch ex As Exception
            ' Se non è più disponibile lo elimino
            mvar_strCode = ""
            mvar_strDescription = ""
        End Try
        ' Called directly because the guard blocks SelectedIndexChanged during the fill. When the
        ' restored item matches mvar_strCode, it refreshes only the button states.
        ModelSelected()

        mvar_blnHaltRecursion = False
    End Sub

    ''' <summary>
    ''' Derives the label sheet layout from the loaded page, assuming its objects form a grid listed
    ''' row by row from the top-left. The first object gives margins and label size; objects sharing
    ''' its OffsetY give the column count.
    ''' </summary>
    Private Sub SetProjectContext()
        Dim objContext As AGEContext
        Dim objUnit As AGEContext.AssignableMeasurementUnits
        Dim objFirstSectionRef As AGEDrawableGroupReference
        Dim sngX0 As Single, sngY0 As Single
        Dim sngHSpacing As Single, sngVSpacing As Single
        Dim intCols As Integer, intRows As Integer
        Dim sngTopSpacing As Single

        objContext = mvar_objProject.Page
        objUnit = objContext.MeasurementUnit
        ' Centimetri o Pollici
        lblDimension.Text = Syrivik.Resources.ResourceManager.Translate("OBJ_Size", "Dimensioni") & " (" & objContext.MeasurementUnitSymbol & ")"
        Dim objSize As SizeF = objContext.HundredthInchSize
        ' 1) Rilevamento MARGINI
        ' =======================================================================
        objFirstSectionRef = objContext.AllObjects(0)
        sngX0 = objFirstSectionRef.OffsetX
        sngY0 = objFirstSectionRef.OffsetY
        Dim objCurrentGroupSize As SizeF = objFirstSectionRef.Size
        ' 3) Rilevamento SPAZIATURE
        ' =======================================================================
        intCols = 0
        sngTopSpacing = sngY0
        sngHSpacing = 0
        sngVSpacing = 0
        ' Example: objects at X 50, 350, 650 and Y 40, each 280 wide, then one at Y 240 that is
        ' 180 high. The second object gives HSpacing 350-50-280 = 20, the first object of the next
        ' row gives VSpacing 240-40-180 = 20, and the loop exits with intCols = 3.
        For Each objSectionRef As AGEDrawableGroupReference In objContext.AllObjects
            If objSectionRef.OffsetY <> sngTopSpacing Then
                sngVSpacing = objSectionRef.OffsetY - sngTopSpacing - objSectionRef.Height
                Exit For
            ElseIf intCols = 1 Then
                sngHSpacing = objSectionRef.OffsetX - sngX0 - objSectionRef.Width
            End If
            intCols = intCols + 1
        Next
        ' =======================================================================
        ' Conteggio righe
        intRows = objContext.AllObjects.Count \ intCols
        ' =======================================================================
        ' Ora converto tutti i valori dalle unità della Pagina
        ' TEXTBOXES
        txtPageW.Text = Format(AGEContext.HIToWorld(objUnit, objSize.Width), "0.00")
        txtPageH.Text = Format(AGEContext.HIToWorld(objUnit, objSize.Height), "0.00")
        txtMarginW.Text = Format(AGEContext.HIToWorld(objUnit, sngX0), "0.00")
        txtMarginH.Text = Format(AGEContext.HIToWorld(objUnit, sngY0), "0.00")
        txtNumCols.Text = intCols
        txtNumRows.Text = intRows
        txtFormatW.Text = Format(AGEContext.HIToWorld(objUnit, objCurrentGroupSize.Width), "0.00")
        txtFormatH.Text = Format(AGEContext.HIToWorld(objUnit, objCurrentGroupSize.Height), "0.00")
        txtSpacingW.Text = Format(AGEContext.HIToWorld(objUnit, sngHSpacing), "0.00")
        txtSpacingH.Text = Format(AGEContext.HIToWorld(objUnit, sngVSpacing), "0.00")

        lblCode.Text = mvar_strCode
        lblDescription.Text = mvar_strDescription
        ' The editor shows the loaded page fitted to the window, with masking off.
        TheGraphicsEditor.Context = objContext
        objContext.MaskObjectsColor = Color.White
        objContext.UseMask = False
        ' Teoricamente 'sta cosa esclude lo Zoom.
        objContext.FitToWindow = True
    End Sub
    ''' <summary>
    ''' Loads the selected model into the preview when the selection names a different model, then
    ''' enables commands according to its origin and the dialog mode. With no usable selection and
    ''' no loaded code, it blanks the panel.
    ''' </summary>
    Private Sub ModelSelected()
        Dim strCode As String, strXML As String
        Dim blnStandard As Boolean
        ' =======================================================================
        ' Elemento attualmente selezionato
        If lvwModelli.SelectedItems.Count = 1 Then
            ' Carico il Modello
            strCode = lvwModelli.SelectedItems.Item(0).Name
            Try
                ' Skips the reload when FillModels restores the item of the model already shown.
                If mvar_strCode <> strCode Then
                    ' Disabilito la visualizzazione per evitare antiestetici tremolii
                    TheGraphicsEditor.Visible = False
                    ' Evito che scrolli mentre lo caricherà
                    TheGraphicsEditor.Context = Nothing
                    ' Attendo mentre sto caricando
                    Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                    ' Il Modello lo carico esternamente
                    strXML = ModelsManager.GetXmlRepresentation(strCode, blnStandard)
                    mvar_objProject = ProjectContext.LoadFromXmlString(strXML, TheGraphicsEditor, True)
                    ' Assigned only after the load succeeds; a failed load clears the code, so the
                    ' model is loaded again on the next selection.
                    mvar_strCode = strCode
                    Try
                        mvar_strDescription = lvwModelli.SelectedItems.Item(0).SubItems(2).Text
                    Catch ex As Exception
                        mvar_strDescription = ""
                    End Try
                    ' Whatever blnStandard holds after GetXmlRepresentation becomes the loaded
                    ' model's origin, which the enabling rules below use.
                    mvar_blnStandard = blnStandard
                    ' Impostazione del Contesto e delle Dimensioni
                    SetProjectContext()
                    ' Riabilito la visualizzazione ora che l'ho pronta
                    TheGraphicsEditor.Visible = True
                    TheGraphicsEditor.Update()
                    ' Non serve più
                    Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                End If

                ' Select mode always enables OK. Manage mode disables it for standard models, so
                ' only custom models can be opened for editing.
                OK_Button.Enabled = True And Not (mvar_blnStandard And mvar_blnManage)
                cmdElimina.Enabled = Not (mvar_blnStandard)
                cmdSposta.Enabled = Not (mvar_blnStandard)
                cmdNuovo.Enabled = True
                ' =======================================================================
                linkModificaDescr.Enabled = Not (mvar_blnStandard)
                ' Exit skips the blanking block below, which is meant only for the case with no
                ' loaded model.
                Exit Sub
            Catch ex As Exception
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                mvar_strCode = ""
                mvar_strDescription = ""
            End Try
        End If
        ' =======================================================================
        If mvar_strCode = "" Then
            ' Disabilito la visualizzazione per evitare antiestetici tremolii
            TheGraphicsEditor.Visible = False
            ' Evito che scrolli mentre lo caricherà
            TheGraphicsEditor.Context = Nothing
            ' Nessun Modello è current
            txtPageW.Text = ""
            txtPageH.Text = ""
            txtMarginW.Text = ""
            txtMarginH.Text = ""
            txtNumCols.Text = ""
            txtNumRows.Text = ""
            txtFormatW.Text = ""
            txtFormatH.Text = ""
            txtSpacingW.Text = ""
            txtSpacingH.Text = ""
            lblCode.Text = "-"
            lblDescription.Text = ""
            OK_Button.Enabled = False
            cmdElimina.Enabled = False
            cmdSposta.Enabled = False
            ' With nothing selected, "new" stays available only when the list has no models at
            ' all.
            cmdNuovo.Enabled = (lvwModelli.Items.Count <= 0)
            linkModificaDescr.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Double-click or Enter on a model acts like the mode's main button: "new" in manage mode, OK
    ''' in select mode.
    ''' </summary>
    Private Sub lvwModelli_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwModelli.ItemActivate
        If mvar_blnManage Then
            ' Codice voluto
            cmdNuovo.PerformClick()
        Else
            ' Codice voluto
            OK_Button.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' The guard drops the events raised while FillModels clears and reselects items.
    ''' </summary>
    Private Sub lvwModelli_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwModelli.SelectedIndexChanged
        If mvar_blnHaltRecursion Then Exit Sub
        ModelSelected()
    End Sub

    ''' <summary>
    ''' Starts the whole fill chain. Because of that chain, the category list, the model list and
    ''' the preview are all built on first display.
    ''' </summary>
    Private Sub ModelsDialog_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        FillCategories()
        Try
            ' A missing table or row is ignored and the title stays as the entry point set it.
            mvar_strVersion = ModelsManager.StandardModelsDataSet.Tables("VersionInfo").Rows(0).Item("Version")
            If mvar_blnManage Then Text &= " - [" & Syrivik.Resources.ResourceManager.Translate("Model_StdVer", "Modelli Standard Versione") & " " & mvar_strVersion & "]"
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Moves the loaded model to a category chosen in another dialog, then selects that category.
    ''' The explicit CategorySelected call covers the case where the target equals the current
    ''' category and no change event reloads it.
    ''' </summary>
    Private Sub cmdSposta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSposta.Click
        Dim intID As Integer, objItem As ListViewItem

        If SelectCategoryDialog.Manage(intID) Then
            MoveCurrentModelToCategory(intID)
            Try
                objItem = lvwCategorie.Items.Find(intID, False)(0)
                objItem.Selected = True
                objItem.EnsureVisible()
            Catch ex As Exception
                mvar_intCategoryID = 0
                lvwCategorie.Items(0).Selected = True
            End Try
            CategorySelected()
        End If
    End Sub

    ''' <summary>
    ''' InputBox returns an empty string on Cancel, which aborts here. A positive ID means the
    ''' category was added; it becomes current before the rebuild so FillCategories selects it.
    ''' </summary>
    Private Sub cmdNuovaCategoria_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuovaCategoria.Click
        Dim strNewName As String, intID As Integer
        strNewName = InputBox(Syrivik.Resources.ResourceManager.Translate("Model_CategName", "Nome da assegnare alla nuova Categoria"), Syrivik.Resources.ResourceManager.Translate("Model_NewCateg", "Nuova Categoria di Modelli"))
        If strNewName = "" Then Exit Sub
        intID = ModelsManager.AddCategory(strNewName, "")
        If intID > 0 Then
            mvar_intCategoryID = intID
            FillCategories()
        End If
    End Sub
    ''' <summary>
    ''' Enables rename only when the current category has a row. It enables delete only when the row
    ''' exists and neither models table has a model in that category, then refills the model list.
    ''' </summary>
    Private Sub CategorySelected()
        Dim blnSearchBand As Boolean
        Dim row As DataRow
        ' =======================================================================
        ' Il seguente flag mi serve ad indicare un errore sul riconoscimento della Categoria
        ' in modo da disabilitare tutti i comandi 
        blnSearchBand = False
        row = ModelsManager.GetCategoryRow(mvar_intCategoryID, blnSearchBand)
        ' =======================================================================
        ' Se non ottiene un DataRow non posso eseguire comandi
        If row Is Nothing Then
            blnSearchBand = True
        End If
        ' =======================================================================
        ' Se possono eseguirsi dei comandi
        cmdRinominaCategoria.Enabled = Not (blnSearchBand)
        ' =======================================================================
        ' Se la categoria ha dei Modelli, non la posso eliminare
        If Not blnSearchBand Then
            ' From here the flag means "the category has models or could not be found", and either
            ' case disables delete.
            blnSearchBand = (ModelsManager.StandardModelsDataSet.Tables("Models").Select("CategoryID = " & mvar_intCategoryID).Length > 0)
            If Not blnSearchBand Then
                blnSearchBand = (ModelsManager.CustomModelsDataSet.Tables("Models").Select("CategoryID = " & mvar_intCategoryID).Length > 0)
            End If
        End If
        cmdEliminaCategoria.Enabled = Not (blnSearchBand)
        ' =======================================================================
        ' Visualizza i Modelli che riguardano la categoria corrente
        FillModels()
    End Sub

    ''' <summary>
    ''' Assigns the loaded model to category intID, and commits only when the value actually
    ''' changes.
    ''' </summary>
    Private Sub MoveCurrentModelToCategory(ByVal intID As Integer)
        Dim row As DataRow, blnSearchBand As Boolean
        ' =======================================================================
        ' Seleziona la Riga dell'attuale Modello
        blnSearchBand = False
        row = ModelsManager.GetModelRow(mvar_strCode, blnSearchBand)
        ' =======================================================================
        ' Se ottiene un DataRow è ok
        If Not (row Is Nothing) And Not blnSearchBand Then
            ' Assegna la Categoria
            blnSearchBand = True
            Try
                ' A null CategoryID throws on comparison, which is caught, so the flag stays True
                ' and the new ID is written.
                If row.Item("CategoryID") = intID Then blnSearchBand = False
            Catch ex As Exception
            End Try
            If blnSearchBand Then
                row.Item("CategoryID") = intID
                ModelsManager.Commit()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The parsed Name gives the category ID; "0" comes from the "all categories" row. Reselecting
    ''' the current category does nothing.
    ''' </summary>
    Private Sub lvwCategorie_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwCategorie.SelectedIndexChanged
        Dim intID As Integer
        ' =======================================================================
        ' Elemento attualmente selezionato
        If lvwCategorie.SelectedItems.Count <= 0 Then Exit Sub
        intID = Integer.Parse(lvwCategorie.SelectedItems.Item(0).Name)
        ' =======================================================================
        If intID <> mvar_intCategoryID Then
            mvar_intCategoryID = intID
            CategorySelected()
        End If
    End Sub
    ''' <summary>
    ''' Each switch raises CheckedChanged on both the button being cleared and the one being set.
    ''' Testing Checked refills the list once per switch.
    ''' </summary>
    Private Sub optModels_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAll.CheckedChanged, optCustom.CheckedChanged, optStandard.CheckedChanged
        Dim rdo As RadioButton
        rdo = sender
        If rdo.Checked Then FillModels()
    End Sub

    ''' <summary>
    ''' Renames the current category after checking that the new name is non-empty, different and
    ''' not already used, truncating it to 50 characters.
    ''' </summary>
    Private Sub cmdRinominaCategoria_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRinominaCategoria.Click
        Dim strNewName As String, strOldName As String
        Dim blnSearchBand As Boolean, row As DataRow
        ' =======================================================================
        ' Il seguente flag mi serve ad indicare un errore sul riconoscimento della Categoria
        ' in modo da disabilitare tutti i comandi 
        blnSearchBand = False
        row = ModelsManager.GetCategoryRow(mvar_intCategoryID, blnSearchBand)
        ' =======================================================================
        ' Se non ottiene un DataRow non posso eseguire comandi
        If row Is Nothing Or blnSearchBand Then Exit Sub
        strOldName = row.Item("Name")
        ' =======================================================================
        strNewName = InputBox(Syrivik.Resources.ResourceManager.Translate("Model_NewCategName", "Nuovo nome per la Categoria"), Syrivik.Resources.ResourceManager.Translate("Model_EditCategName", "Modifica Nome Categoria"), strOldName)
        If strNewName = "" Then Exit Sub
        ' =======================================================================
        ' Controllo se non sia già presente un gruppo con lo stesso nome
        If strNewName = strOldName Then Exit Sub
        ' blnSearchBand is reused as the lookup flag for the name search; the exists check depends
        ' only on the returned row.
        If Not ModelsManager.GetCategoryRow(strNewName, blnSearchBand) Is Nothing Then
            MsgBox(Syrivik.Resources.ResourceManager.Translate("Model_CategExists", "Categoria già presente"))
            Exit Sub
        End If
        ' =======================================================================
        blnSearchBand = True
        Try
            ' Substring(0, 50) throws for names shorter than 50 characters, and the exception is
            ' caught so they pass unchanged. A 60-character name is cut to its first 50.
            strNewName = strNewName.Substring(0, 50)
        Catch ex As Exception
        End Try
        Try
            ' After truncation, a name that differed only past the 50th character equals the
            ' stored one, so nothing is committed.
            If row.Item("Name") = strNewName Then blnSearchBand = False
        Catch ex As Exception
        End Try
        If blnSearchBand Then
            row.Item("Name") = strNewName
            ModelsManager.Commit()
            FillCategories()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the matching row from the custom Categories table after confirmation. A missing
    ''' match throws on (0) and is swallowed, leaving the list as it was.
    ''' </summary>
    Private Sub cmdEliminaCategoria_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminaCategoria.Click
        If MsgBox(Syrivik.Resources.ResourceManager.Translate("Model_ConfirmDeleteCateg", "ATTENZIONE! Si vuole realmente eliminare la Categoria selezionata ?"), MsgBoxStyle.Question Or MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, Syrivik.Resources.ResourceManager.Translate("Model_DeleteCateg", "Elimina Categoria")) = MsgBoxResult.Yes Then
            Try
                With ModelsManager.CustomModelsDataSet.Tables("Categories")
                    .Select("CategoryID = " & mvar_intCategoryID \ 10)(0).Delete()
                End With
                ModelsManager.Commit()
                FillCategories()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Refuses to delete while any open MDI document's file name equals the code plus ".mdj".
    ''' </summary>
    Private Sub cmdElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdElimina.Click
        Dim objModel As Syrivik.Windows.Forms.MdiDocument

        For Each objModel In Syrivik.Windows.Forms.MdiDocument.Documents
            If objModel.FileName = mvar_strCode & ".mdj" Then
                ' Il Modello è aperto in un progetto
                MsgBox(Syrivik.Resources.ResourceManager.Translate("Model_CannotDeleteModel", "???"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        Next

        If MsgBox(Syrivik.Resources.ResourceManager.Translate("Model_ConfirmDeleteModel", "ATTENZIONE! Si vuole realmente eliminare il Modello selezionato ?"), MsgBoxStyle.Question Or MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, Syrivik.Resources.ResourceManager.Translate("Model_DeleteModel", "Elimina Modello")) = MsgBoxResult.Yes Then
            Try
                With ModelsManager.CustomModelsDataSet.Tables("Models")
                    ' Single quotes are doubled for the filter expression, so O'Neil becomes
                    ' 'O''Neil'. Only the custom table is searched.
                    .Select("Code = '" & Replace(mvar_strCode, "'", "''") & "'")(0).Delete()
                End With
                ModelsManager.Commit()
                ' Re-evaluates whether the category can now be deleted and refills the list.
                ' Select skips rows marked deleted, so the code is no longer found and the preview
                ' is cleared.
                CategorySelected()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Changes the loaded model's description, truncated to 255 characters, and commits only when
    ''' the stored value differs.
    ''' </summary>
    Private Sub linkModificaDescr_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkModificaDescr.LinkClicked
        Dim strNewDescr As String

        Dim blnSearchBand As Boolean, row As DataRow
        strNewDescr = InputBox(Syrivik.Resources.ResourceManager.Translate("Model_NewDescr", "Nuova descrizione per il Modello"), Syrivik.Resources.ResourceManager.Translate("Model_EditDescr", "Modifica descrizione"), Me.lblDescription.Text)
        If strNewDescr = "" Then Exit Sub
        ' =======================================================================
        ' Controllo se sia cambiata la descrizione
        If strNewDescr = Me.lblDescription.Text Then
            Exit Sub
        End If
        ' =======================================================================
        ' Modifica della descrizione nel Database
        row = ModelsManager.GetModelRow(mvar_strCode, blnSearchBand)
        If Not (row Is Nothing) And Not (blnSearchBand) Then
            blnSearchBand = True
            Try
                ' Same truncation pattern as the category name: shorter text throws, is caught and
                ' stays whole.
                strNewDescr = strNewDescr.Substring(0, 255)
            Catch ex As Exception
            End Try
            Try
                If row.Item("Description") = strNewDescr Then blnSearchBand = False
            Catch ex As Exception
            End Try
            If blnSearchBand Then
                row.Item("Description") = strNewDescr
                ModelsManager.Commit()
            End If
        End If
        ' The label and list are refreshed even when no row was found. mvar_strCode is unchanged,
        ' so FillModels does not reload the preview.
        Me.lblDescription.Text = strNewDescr
        FillModels()
    End Sub

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Inserisce il codice di inizializzazione dopo la chiamata a InitializeComponent
        If Not Me.DesignMode AndAlso My.Settings.HelpFile IsNot Nothing Then
            ' TheHelpProvider stays Nothing when no help file is configured, which is why
            ' SelectModel checks the same setting before using it.
            TheHelpProvider = New HelpProvider
            TheHelpProvider.HelpNamespace = My.Settings.HelpFile
            TheHelpProvider.SetHelpNavigator(Me, HelpNavigator.Topic)
            TheHelpProvider.SetHelpKeyword(Me, Me.Name & ".htm")
            TheHelpProvider.SetShowHelp(Me, True)
            Me.HelpButton = True
        End If

        Me.Icon = My.Resources.ApplicationIcon
    End Sub
    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider

    ''' <summary>
    ''' Saves the custom models as the standard set under a version typed by the user. This requires
    ''' no standard models and at least one custom model; every abort opens the distributor help.
    ''' </summary>
    Private Sub cmdMakeStandard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMakeStandard.Click
        Dim strVersion As String

        If ModelsManager.StandardModelsCount > 0 Then
            MsgBox(Syrivik.Resources.ResourceManager.Translate("Model_StdCannotMake", "Per poter eseguire questa funzione non devono essere presenti Modelli Standard"))
            ' Passing sender lets Distributor_HelpRequested choose the topic for this button.
            Distributor_HelpRequested(sender, Nothing)
            Exit Sub
        End If

        If ModelsManager.CustomModelsCount <= 0 Then
            MsgBox(Syrivik.Resources.ResourceManager.Translate("Model_NoModels", "Non è presente alcun Modello"))
            Distributor_HelpRequested(sender, Nothing)
            Exit Sub
        End If

        strVersion = InputBox(Syrivik.Resources.ResourceManager.Translate("MDI_About_Version", "Versione"))
        If String.IsNullOrEmpty(strVersion) Then
            Distributor_HelpRequested(sender, Nothing)
            Exit Sub
        End If

        ModelsManager.SaveCustomAsStandard(strVersion)
    End Sub

    ''' <summary>
    ''' Replaces the custom models with a standard models file chosen by the user, allowed only
    ''' while no standard models exist. Confirmation is asked only when custom models are present.
    ''' </summary>
    Private Sub cmdLoadStandard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadStandard.Click
        Dim strXmlFile As String

        If ModelsManager.StandardModelsCount > 0 Then
            MsgBox(Syrivik.Resources.ResourceManager.Translate("Model_StdCannotMake", "Per poter eseguire questa funzione non devono essere presenti Modelli Standard"))
            Distributor_HelpRequested(sender, Nothing)
            Exit Sub
        End If

        Dim objDlg As New OpenFileDialog
        objDlg.Filter = Syrivik.Resources.ResourceManager.Translate("Model_StdFiles", "Database Modelli Standard") & "|StandardModels*.dat"
        If objDlg.ShowDialog <> DialogResult.OK Then
            Distributor_HelpRequested(sender, Nothing)
            Exit Sub
        End If
        strXmlFile = objDlg.FileName

        If ModelsManager.CustomModelsCount > 0 Then
            If MsgBox(Syrivik.Resources.ResourceManager.Translate("Model_StdConfirmDelete", "Attenzione! Tutti i Modelli attualmente presenti verranno immediatamente cancellati. Continuare ?"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical) <> MsgBoxResult.Yes Then
                Distributor_HelpRequested(sender, Nothing)
                Exit Sub
            End If
        End If

        ' The second argument is True for every activation level except the internal one.
        ModelsManager.LoadCustomFromStandard(strXmlFile, My.Settings.ActivationLevel <> My.MySettings.ActivationLevels.SyrivikInternal)
        ' Rebuilds the categories, which in turn refreshes the model list and the preview.
        FillCategories()
    End Sub

    ''' <summary>
    ''' Does nothing without a distributor help file. The load button opens the restart topic; any
    ''' other sender opens the general distributor topic.
    ''' </summary>
    Private Sub Distributor_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles cmdMakeStandard.HelpRequested, cmdLoadStandard.HelpRequested
        If (My.Settings.DistributorHelpFile Is Nothing) Then Exit Sub
        Help.ShowHelp(Me, My.Settings.DistributorHelpFile, HelpNavigator.Topic, IIf(sender Is Me.cmdLoadStandard, "DistributorModelsRestart.htm", "DistributorModels.htm"))
    End Sub

    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        Dim objDlg As System.Windows.Forms.OpenFileDialog = New OpenFileDialog
        objDlg.Filter = Syrivik.Resources.ResourceManager.Translate("Model_IndexFiles", "Indice di Modelli Standard") & "|StandardModels.index"
        If objDlg.ShowDialog <> DialogResult.OK Then Exit Sub
    End Sub

    ''' <summary>
    ''' Searches for a model code that starts with the typed text. It first scans the visible list,
    ''' starting after the current selection and wrapping around. If that fails, it checks both
    ''' tables, switches to all categories and all types, and repeats the scan once.
    ''' </summary>
    Private Sub cmdFindModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindModel.Click
        Dim strCode As String
        Dim intCount As Integer

        Dim strSearch As String
        strSearch = txtFindModel.Text
        intCount = strSearch.Length
        If intCount <= 0 Then Exit Sub

        Dim i As Integer
        i = lvwModelli.Items.Count
        If i > 0 Then
            Dim objItem As ListViewItem
            Dim j As Integer
            Dim intStart As Integer
            intStart = 0
            If lvwModelli.SelectedIndices.Count > 0 Then
                ' With 5 items and index 4 selected, the start becomes 5, which wraps to 0. With
                ' index 1 selected, the scan visits 2, 3, 4, 0 and 1.
                intStart = lvwModelli.SelectedIndices(0) + 1
                If intStart >= i Then intStart = 0
            End If
            j = intStart
            Do
                objItem = lvwModelli.Items(j)
                strCode = objItem.SubItems(1).Text
                If strCode.Length >= intCount Then
                    ' The first test matches the exact case and the second ignores case, so "ab"
                    ' finds "AB12".
                    If strCode.Substring(0, intCount) = strSearch OrElse UCase(strCode.Substring(0, intCount)) = UCase(strSearch) Then
                        ' Clears the guard before selecting so SelectedIndexChanged loads the
                        ' model, even during the second pass.
                        mvar_blnHaltRecursion = False
                        objItem.Selected = True
                        objItem.EnsureVisible()
                        Exit Sub
                    End If
                End If
                j = j + 1
                If j >= i Then j = 0
            Loop While j <> intStart
        End If

        ' During the second pass the guard is True, so the search stops here instead of recursing
        ' again.
        If mvar_blnHaltRecursion Then Exit Sub

        ' Ricerco se sto in Personali o TUTTI
        Dim strWhere As String
        ' DataTable LIKE treats * and % as wildcards, so those characters act as patterns here
        ' while the list scan above compares them literally.
        strWhere = "Code LIKE '" & Replace(strSearch, "'", "''") & "%'"

        Dim objStTable As DataTable
        objStTable = ModelsManager.StandardModelsDataSet.Tables("Models")
        Dim objCuTable As DataTable
        objCuTable = ModelsManager.CustomModelsDataSet.Tables("Models")

        If objStTable.Select(strWhere).Length > 0 Or objCuTable.Select(strWhere).Length > 0 Then
            ' Se c'è il modello in qualche parte allora prima sposto il focus su tutte le categorie
            lvwCategorie.SelectedIndices.Clear()
            Dim objItem As ListViewItem
            objItem = lvwCategorie.Items(0)
            objItem.Selected = True
            objItem.EnsureVisible()
            optAll.Checked = True
            mvar_blnHaltRecursion = True
            cmdFindModel_Click(Nothing, Nothing)
            mvar_blnHaltRecursion = False
        End If
    End Sub

    ''' <summary>
    ''' Enter in the search box runs the same search as the button, and the key is marked handled.
    ''' </summary>
    Private Sub txtFindModel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFindModel.KeyDown
        If e.KeyCode = Keys.Enter Then
            cmdFindModel_Click(Nothing, Nothing)
            e.Handled = True
        End If
    End Sub
End Class
