Imports Syrivik.Windows.Forms
Imports Syrivik.Resources

''' <summary>
''' Chooses the category a model is moved to (ModelsDialog's "Move"). It lists the standard and
''' the custom categories; each item's Name holds the encoded ID, category*10 + type.
''' </summary>
Public Class SelectCategoryDialog

    ''' <summary>
    ''' Holds the caller's ID while the dialog is open; OK_Button_Click replaces it with the chosen
    ''' item's ID, and Manage copies it back only after OK.
    ''' </summary>
    Private mvar_intCategoryID As Integer
    Private mvar_objPositionSerializer As FormPositionSerializer

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If DesignMode = False Then
            mvar_objPositionSerializer = New FormPositionSerializer(Me, "SelectCategoryDialog")
        End If
    End Sub

    ''' <summary>
    ''' Shows the categories with intCategoryID selected when listed. Returns False on Cancel or
    ''' close; intCategoryID is assigned only after OK.
    ''' </summary>
    Public Function Manage(ByRef intCategoryID As Integer) As Boolean
        ' Set before ShowDialog because FillCategories, run from the Shown event, reads it to
        ' preselect the matching item.
        mvar_intCategoryID = intCategoryID
        If Me.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Return False

        intCategoryID = mvar_intCategoryID
        Return True
    End Function

    Private Sub FillCategories()
        Dim oTable As DataTable

        ' Both collections are emptied first, so showing the same dialog again rebuilds the list
        ' instead of appending duplicates.
        Me.lvwCategorie.SelectedItems.Clear()
        Me.lvwCategorie.Items.Clear()
        Try
            ' Any exception while reading either dataset is swallowed, leaving the list with
            ' whatever was filled before it.
            oTable = ModelsManager.StandardModelsDataSet.Tables("Categories")
            ModelsManager.FillCategories(lvwCategorie, oTable, True)

            oTable = ModelsManager.CustomModelsDataSet.Tables("Categories")
            ModelsManager.FillCategories(lvwCategorie, oTable, False)
        Catch ex As Exception
        End Try

        Try
            ' Items are looked up by their Name key, the ID as text, so 42 matches an item named
            ' "42"; when none matches, Find returns an empty array, indexing it throws, and the
            ' catch leaves nothing selected.
            With lvwCategorie.Items.Find(mvar_intCategoryID, False)(0)
                .Selected = True
                .EnsureVisible()
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Exactly one selected item is required; otherwise the dialog stays open with focus back
        ' on the list.
        If lvwCategorie.SelectedItems.Count <> 1 Then
            MsgBox(ResourceManager.Translate("Model_SelectCateg", "Selezionare una categoria"))
            lvwCategorie.Focus()
            Exit Sub
        End If

        mvar_intCategoryID = Integer.Parse(lvwCategorie.SelectedItems(0).Name)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Activating an item goes through the same OK check rather than closing directly.
    ''' </summary>
    Private Sub lvwCategorie_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwCategorie.ItemActivate
        OK_Button.PerformClick()
    End Sub

    Private Sub SelectCategoryDialog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        FillCategories()
    End Sub

    Public Sub New()

        InitializeComponent()

        Icon = My.Resources.ApplicationIcon

    End Sub

End Class
