' Collects a category, a new code and a description for saving a model under a new code. Callers
' use Manage, which shows the dialog modally and copies the three values into its ByRef arguments
' only when the dialog closes with OK. The category list is rebuilt from the standard and custom
' categories tables each time the form is shown and after a category is added. OK stores values
' only after checking that one category is selected, the code is non-empty and not found by
' GetModelRow, and the description is non-empty.
Imports Syrivik.Windows.Forms
Imports Syrivik.Resources
Public Class ModelSaveAsDialog

    Private mvar_intCategoryID As Integer
    Private mvar_strNewCode As String
    Private mvar_strDescr As String
    Private mvar_objPositionSerializer As FormPositionSerializer

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If DesignMode = False Then
            ' Created in OnLoad and skipped in the designer, so window position handling only runs
            ' at run time.
            mvar_objPositionSerializer = New FormPositionSerializer(Me, "ModelSaveAsDialog")
        End If
    End Sub

    ''' <summary>
    ''' Any result other than OK returns False and leaves the caller's arguments unchanged.
    ''' </summary>
    Public Function Manage(ByRef intCategoryID As Integer, ByRef strNewCode As String, ByRef strDescr As String) As Boolean

        If Me.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Return False

        intCategoryID = mvar_intCategoryID
        strNewCode = mvar_strNewCode
        strDescr = mvar_strDescr

        Return True
    End Function

    Private Sub FillCategories()
        Dim oTable As DataTable

        'Svuoto la Listview
        Me.lvwCategorie.SelectedItems.Clear()
        Me.lvwCategorie.Items.Clear()
        Try
            ' Standard categories are added first with True, then custom ones with False; any
            ' exception is swallowed, which can leave the list partly filled or empty.
            oTable = ModelsManager.StandardModelsDataSet.Tables("Categories")
            ModelsManager.FillCategories(lvwCategorie, oTable, True)

            oTable = ModelsManager.CustomModelsDataSet.Tables("Categories")
            ModelsManager.FillCategories(lvwCategorie, oTable, False)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim blnStandardCategoryRow As Boolean

        If lvwCategorie.SelectedItems.Count <> 1 Then
            MsgBox(ResourceManager.Translate("Model_SelectCateg", "Selezionare una categoria"))
            lvwCategorie.Focus()
            Exit Sub
        End If

        If String.IsNullOrEmpty(txtCode.Text) Then
            MsgBox(ResourceManager.Translate("Model_InsertCode", "Immettere un Codice"))
            txtCode.Focus()
            Exit Sub
        End If

        ' The code is rejected if any existing model row already uses it.
        If ModelsManager.GetModelRow(txtCode.Text, blnStandardCategoryRow) IsNot Nothing Then
            MsgBox(ResourceManager.Translate("Model_CodeInUse", "Codice già utilizzato"))
            txtCode.Focus()
            Exit Sub
        End If

        If String.IsNullOrEmpty(txtDescr.Text) Then
            MsgBox(ResourceManager.Translate("Model_InsertDescr", "Immettere una Descrizione"))
            txtDescr.Focus()
            Exit Sub
        End If

        ' Each list item's Name holds the category ID as text; Parse throws if it is not numeric.
        mvar_intCategoryID = Integer.Parse(lvwCategorie.SelectedItems(0).Name)
        mvar_strNewCode = txtCode.Text
        mvar_strDescr = txtDescr.Text
        ' Setting DialogResult to OK is what makes Manage return True.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdNuovaCategoria_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuovaCategoria.Click
        Dim strNome As String
        Dim intCategoryID As Integer

        strNome = InputBox(ResourceManager.Translate("Model_CategName", "Nome da assegnare alla nuova Categoria"), _
                            ResourceManager.Translate("Model_NewCateg", "Nuova Categoria di Modelli"))

        ' InputBox returns an empty string on cancel as well as on empty input, so both end here.
        If strNome = "" Then Return

        intCategoryID = ModelsManager.AddCategory(strNome, "")
        ' IDs of zero or below are treated as a failed insert.
        If intCategoryID <= 0 Then Exit Sub

        'Aggiorno LVCategorie
        FillCategories()

        'Seleziono la categoria appena aggiunta
        Try
            ' Find matches the item Name against the new ID; if nothing matches, indexing (0)
            ' throws and the catch leaves nothing selected.
            With lvwCategorie.Items.Find(intCategoryID, False)(0)
                .Selected = True
                .EnsureVisible()
            End With
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ModelSaveAsDialog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Filling on Shown makes the list reflect current data on every opening.
        FillCategories()
    End Sub

    Public Sub New()

        InitializeComponent()

        ' Help is wired only when a help file is configured; the topic keyword is the form Name
        ' plus ".htm".
        If DesignMode = False AndAlso My.Settings.HelpFile IsNot Nothing Then
            TheHelpProvider = New System.Windows.Forms.HelpProvider()
            TheHelpProvider.HelpNamespace = My.Settings.HelpFile
            TheHelpProvider.SetHelpNavigator(Me, Windows.Forms.HelpNavigator.Topic)
            TheHelpProvider.SetHelpKeyword(Me, Name & ".htm")
            TheHelpProvider.SetShowHelp(Me, True)
            HelpButton = True
        End If

        Icon = My.Resources.ApplicationIcon

    End Sub

    Friend WithEvents TheHelpProvider As System.Windows.Forms.HelpProvider
End Class
