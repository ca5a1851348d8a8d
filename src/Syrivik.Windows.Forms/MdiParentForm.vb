Imports System.ComponentModel
Imports System.IO
Imports Syrivik.Resources

''' <summary>
''' The main window of a document/view application: an MDI container with the File, Tools, Window
''' and Help menus and a status bar, made before the subclass's InitializeComponent. It creates,
''' opens and saves the application's MdiDocument classes marked with a DocumentAttribute, each in
''' its MdiViewForm.
''' </summary>
Public Class MdiParentForm
    Inherits Form

    ''' <summary>
    ''' Protected so a subclass can reach every menu item made in the constructor, for example to
    ''' show the print items, which start hidden, or to attach handlers to the items that get none
    ''' here.
    ''' </summary>
    Protected m_mainMenu As MenuStrip
    Protected m_menuItemFile As MdiMenuItem
    Protected m_menuItemFileNew As MdiMenuItem
    ''' <summary>
    ''' m_menuItemCustom1 starts hidden with empty text and holds m_menuItemC1 and m_menuItemC2,
    ''' also hidden; it sits in the File menu between New and Open.
    ''' </summary>
    Protected m_menuItemCustom1 As MdiMenuItem
    Protected m_menuItemC1 As MdiMenuItem
    Protected m_menuItemC2 As MdiMenuItem
    Protected m_menuItemFileOpen As MdiMenuItem
    Protected m_menuItemFileSave As MdiMenuItem
    Protected m_menuItemFileSaveAs As MdiMenuItem
    Protected m_menuItemFileSeparatorPrint As ToolStripSeparator
    Protected m_menuItemFilePrint As MdiMenuItem
    Protected m_menuItemFilePrintPreview As MdiMenuItem
    Protected m_menuItemFilePrintSetup As MdiMenuItem
    Protected m_menuItemTools As MdiMenuItem
    Protected m_menuItemOptions As MdiMenuItem
    Protected m_menuItemWindow As MdiMenuItem
    Protected m_menuItemHelp As MdiMenuItem
    Protected m_menuItemHelpContents As MdiMenuItem
    Protected m_menuItemHelpSearch As MdiMenuItem
    Protected m_menuItemHelpAbout As MdiMenuItem
    Protected Friend m_statusBar As StatusBar

    ''' <summary>
    ''' Backs Silent and is read only by ShowMessage, so it mutes every message box this class
    ''' shows.
    ''' </summary>
    Private mvar_blnSilent As Boolean
    Private mvar_objApplicationIcon As Image
    ''' <summary>
    ''' Counts the documents given a made-up name; it is shared by all document types and never
    ''' reset, so numbers keep rising for the life of the form.
    ''' </summary>
    Private mvar_intUntitled As Integer
    ''' <summary>
    ''' Filled lazily by DocumentTypes on first use and kept afterwards.
    ''' </summary>
    Private mvar_colDocumentTypes As List(Of Type)

    Public Sub New()
        IsMdiContainer = True

        m_menuItemFileNew = New MdiMenuItem(Me, "m_menuItemFileNew", ResourceManager.Translate("MDI_MenuNew", "&New"), False)
        m_menuItemC1 = New MdiMenuItem(Me, "m_menuItemC1", "", False)
        m_menuItemC2 = New MdiMenuItem(Me, "m_menuItemC2", "", False)
        m_menuItemC1.Visible = False
        m_menuItemC2.Visible = False
        m_menuItemCustom1 = New MdiMenuItem(Me, "m_menuItemCustom1", "", False)
        m_menuItemCustom1.DropDownItems.AddRange(New ToolStripItem() {m_menuItemC1, m_menuItemC2})
        m_menuItemCustom1.Visible = False
        m_menuItemFileOpen = New MdiMenuItem(Me, "m_menuItemFileOpen", ResourceManager.Translate("MDI_MenuOpen", "&Open..."), False)
        m_menuItemFileSave = New MdiMenuItem(Me, "m_menuItemFileSave", ResourceManager.Translate("MDI_MenuSave", "&Save"), True)
        m_menuItemFileSaveAs = New MdiMenuItem(Me, "m_menuItemFileSaveAs", ResourceManager.Translate("MDI_MenuSaveAs", "Save &As..."), True)
        m_menuItemFileSeparatorPrint = New ToolStripSeparator
        m_menuItemFileSeparatorPrint.Name = "m_menuItemFileSeparatorPrint"
        m_menuItemFilePrint = New MdiMenuItem(Me, "m_menuItemFilePrint", ResourceManager.Translate("MDI_MenuPrint", "&Print..."), True)
        m_menuItemFilePrintPreview = New MdiMenuItem(Me, "m_menuItemFilePrintPreview", ResourceManager.Translate("MDI_MenuPrintPreview", "Print Pre&view"), True)
        m_menuItemFilePrintSetup = New MdiMenuItem(Me, "m_menuItemFilePrintSetup", ResourceManager.Translate("MDI_MenuPrintSetup", "Print Set&up..."), True)
        ' The separator is hidden along with the print items, so the File menu shows no empty
        ' divider until a subclass makes them visible.
        For Each objItem As ToolStripItem In New ToolStripItem() {m_menuItemFileSeparatorPrint, m_menuItemFilePrint, m_menuItemFilePrintPreview, m_menuItemFilePrintSetup}
            objItem.Visible = False
        Next
        m_menuItemFile = New MdiMenuItem(Me, "m_menuItemFile", ResourceManager.Translate("MDI_MenuFile", "&File"), False)
        ' The order of this array is the order of the File menu's items.
        m_menuItemFile.DropDownItems.AddRange(New ToolStripItem() {m_menuItemFileNew, m_menuItemCustom1, m_menuItemFileOpen, m_menuItemFileSave, m_menuItemFileSaveAs, _
            m_menuItemFileSeparatorPrint, m_menuItemFilePrint, m_menuItemFilePrintPreview, m_menuItemFilePrintSetup})

        m_menuItemOptions = New MdiMenuItem(Me, "m_menuItemOptions", ResourceManager.Translate("MDI_MenuOptions", "&Options..."), False)
        m_menuItemTools = New MdiMenuItem(Me, "m_menuItemTools", ResourceManager.Translate("MDI_MenuTools", "&Tools"), False)
        m_menuItemTools.DropDownItems.Add(m_menuItemOptions)

        m_menuItemWindow = New MdiMenuItem(Me, "m_menuItemWindow", ResourceManager.Translate("MDI_MenuWindow", "&Window"), True)
        ' A placeholder, so the menu opens; its items are made when it opens.
        m_menuItemWindow.DropDownItems.Add(New ToolStripMenuItem(ResourceManager.Translate("MDI_NoWindow", "No window")))

        m_menuItemHelpContents = New MdiMenuItem(Me, "m_menuItemHelpContents", ResourceManager.Translate("MDI_MenuHelpContents", "&Contents"), False)
        m_menuItemHelpSearch = New MdiMenuItem(Me, "m_menuItemHelpSearch", ResourceManager.Translate("MDI_MenuHelpSearch", "&Search..."), False)
        m_menuItemHelpAbout = New MdiMenuItem(Me, "m_menuItemHelpAbout", ResourceManager.Translate("MDI_MenuAbout", "&About..."), False)
        m_menuItemHelp = New MdiMenuItem(Me, "m_menuItemHelp", ResourceManager.Translate("MDI_MenuHelp", "&Help"), False)
        m_menuItemHelp.DropDownItems.AddRange(New ToolStripItem() {m_menuItemHelpContents, m_menuItemHelpSearch, New ToolStripSeparator, m_menuItemHelpAbout})

        m_mainMenu = New MenuStrip
        m_mainMenu.Name = "m_mainMenu"
        m_mainMenu.Items.AddRange(New ToolStripItem() {m_menuItemFile, m_menuItemTools, m_menuItemWindow, m_menuItemHelp})
        m_statusBar = New StatusBar
        m_statusBar.Name = "m_statusBar"
        Controls.Add(m_statusBar)
        Controls.Add(m_mainMenu)
        ' Naming the strip as MainMenuStrip makes it the form's main menu, the one MDI children's
        ' menu strips merge into.
        MainMenuStrip = m_mainMenu

        ' Save and Save As share one handler, which tells them apart by sender; Print, Options,
        ' Help Contents and Help Search get no handler here.
        AddHandler m_menuItemFileNew.Click, AddressOf m_menuItemFileNew_Click
        AddHandler m_menuItemFileOpen.Click, AddressOf m_menuItemFileOpen_Click
        AddHandler m_menuItemFileSave.Click, AddressOf m_menuItemFileSave_Click
        AddHandler m_menuItemFileSaveAs.Click, AddressOf m_menuItemFileSave_Click
        AddHandler m_menuItemWindow.DropDownOpening, AddressOf m_menuItemWindow_DropDownOpening
        AddHandler m_menuItemHelpAbout.Click, AddressOf m_menuItemHelpAbout_Click
    End Sub

    ''' <summary>
    ''' The form Help > About shows.
    ''' </summary>
    Public Overridable ReadOnly Property AboutBoxForm() As Form
        Get
            ' Each read makes a new form, and m_menuItemHelpAbout_Click disposes it after showing
            ' it, so an override should also return a fresh form every time.
            Dim objForm As New AboutForm
            objForm.Image = mvar_objApplicationIcon
            Return objForm
        End Get
    End Property

    ''' <summary>
    ''' The application's picture, shown by the About box.
    ''' </summary>
    Public Property ApplicationIcon() As Image
        Get
            Return mvar_objApplicationIcon
        End Get
        Set(ByVal value As Image)
            mvar_objApplicationIcon = value
        End Set
    End Property

    ''' <summary>
    ''' No message boxes: errors pass unsaid and closing asks nothing.
    ''' </summary>
    Public Property Silent() As Boolean
        Get
            Return mvar_blnSilent
        End Get
        Set(ByVal value As Boolean)
            mvar_blnSilent = value
        End Set
    End Property

    Public ReadOnly Property ActiveView() As MdiViewForm
        Get
            ' Nothing when no child is active or the active child is not an MdiViewForm.
            Return TryCast(ActiveMdiChild, MdiViewForm)
        End Get
    End Property

    ''' <summary>
    ''' The application's document classes (those of the subclass's assembly marked with a
    ''' DocumentAttribute), by their attribute's Index.
    ''' </summary>
    Private ReadOnly Property DocumentTypes() As List(Of Type)
        Get
            ' The scan runs once; later reads return the same list. Only the assembly of the
            ' actual subclass is searched, so document classes in other assemblies are not found.
            If mvar_colDocumentTypes Is Nothing Then
                mvar_colDocumentTypes = New List(Of Type)
                For Each objType As Type In Me.GetType().Assembly.GetTypes()
                    ' A type counts only when it is a concrete subclass of MdiDocument and carries
                    ' a DocumentAttribute declared on itself, since DocumentAttributeOf does not
                    ' look at base classes.
                    If objType.IsSubclassOf(GetType(MdiDocument)) AndAlso Not objType.IsAbstract AndAlso DocumentAttributeOf(objType) IsNot Nothing Then
                        mvar_colDocumentTypes.Add(objType)
                    End If
                Next
                ' List.Sort is not stable, so types sharing an Index keep no fixed order; the
                ' first type after sorting is the one File > New creates.
                mvar_colDocumentTypes.Sort(Function(a, b) DocumentAttributeOf(a).Index.CompareTo(DocumentAttributeOf(b).Index))
            End If
            Return mvar_colDocumentTypes
        End Get
    End Property

    Private Shared Function DocumentAttributeOf(ByVal objType As Type) As DocumentAttribute
        ' Inherit False: an attribute on a base class is ignored; Nothing when the type has none
        ' of its own.
        Return CType(Attribute.GetCustomAttribute(objType, GetType(DocumentAttribute), False), DocumentAttribute)
    End Function

    ''' <summary>
    ''' The extension keeps its dot and is compared ignoring case, so "Report.TXT" matches a type
    ''' whose Extension is ".txt"; when two types share an extension, the one earlier in Index order
    ''' wins.
    ''' </summary>
    Private Function DocumentTypeOf(ByVal strFileName As String) As Type
        Dim strExtension As String = Path.GetExtension(strFileName)
        For Each objType As Type In DocumentTypes
            If String.Equals(DocumentAttributeOf(objType).Extension, strExtension, StringComparison.OrdinalIgnoreCase) Then Return objType
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Every error report of this class goes through here.
    ''' </summary>
    Private Sub ShowMessage(ByVal strMessage As String)
        If Not mvar_blnSilent Then MsgBox(strMessage, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' A new document of the class for strName's extension, in its view. A name "$$%$$" asks
    ''' for one made of the type's name and a number. Nothing if none could be made.
    ''' </summary>
    Public Function CreateEmptyDocument(ByVal strName As String) As MdiDocument
        ' "$$%$$.txt" gives ".txt", so the type is chosen by the extension alone.
        Dim objType As Type = DocumentTypeOf(strName)
        Dim objDocument As MdiDocument = Nothing
        Try
            ' Any exception from the type's constructor is swallowed here and reported below as
            ' "Cannot create", like an unknown extension.
            If objType IsNot Nothing Then objDocument = CType(Activator.CreateInstance(objType), MdiDocument)
        Catch ex As Exception
            objDocument = Nothing
        End Try
        If objDocument Is Nothing Then
            ShowMessage(String.Format(ResourceManager.Translate("MDI_CannotCreate", "Cannot create {0}"), strName))
            Return Nothing
        End If
        ' The counter rises only once an instance exists. With Description "Text" and Extension
        ' ".txt", the first File > New names the document "Text1.txt" and the next "Text2.txt"; a
        ' different type created after these gets 3.
        If Path.GetFileNameWithoutExtension(strName) = "$$%$$" Then
            mvar_intUntitled += 1
            strName = DocumentAttributeOf(objType).Description & mvar_intUntitled & Path.GetExtension(strName)
        End If
        ' FilePath stays unset, so the first Save treats the document as never saved and, for a
        ' type that can be opened from files, asks for a path.
        objDocument.FileName = strName
        ' Without a view (e.g. the user cancelled what it asked), there is no document.
        If Not objDocument.CreateView(Me) Then Return Nothing
        Return objDocument
    End Function

    ''' <summary>
    ''' Opens strPath in a view of the class for its extension, or activates the view already
    ''' showing it. Nothing if it couldn't be opened.
    ''' </summary>
    Public Function OpenDocument(ByVal strPath As String) As MdiDocument
        ' A document whose view is gone is not reused; a new instance is made for the same path.
        For Each objOpen As MdiDocument In MdiDocument.Documents
            If objOpen.FilePath = strPath AndAlso objOpen.mvar_objView IsNot Nothing Then
                objOpen.mvar_objView.Activate()
                Return objOpen
            End If
        Next
        Dim objType As Type = DocumentTypeOf(strPath)
        Try
            If objType IsNot Nothing Then
                Dim objDocument As MdiDocument = CType(Activator.CreateInstance(objType), MdiDocument)
                objDocument.FilePath = strPath
                objDocument.FileName = Path.GetFileName(strPath)
                ' AndAlso makes a view only after a successful load; a failed load or a failed
                ' view falls through to the same "Cannot open" message, as do a missing type and
                ' any exception.
                If objDocument.LoadDocument(strPath) AndAlso objDocument.CreateView(Me) Then Return objDocument
            End If
        Catch ex As Exception
        End Try
        ShowMessage(String.Format(ResourceManager.Translate("MDI_CannotOpen", "Cannot open {0}"), strPath))
        Return Nothing
    End Function

    ''' <summary>
    ''' Saves objDocument after its view has updated it: to its path, or with blnSaveAs (or never
    ''' saved) to one the user picks, or, for a type not opened from files, to the one the document
    ''' finds. True when saved; then the path is kept and Modified cleared.
    ''' </summary>
    Friend Function SaveDocument(ByVal objDocument As MdiDocument, ByVal blnSaveAs As Boolean) As Boolean
        ' The view first writes pending edits into the document, so what is saved matches what is
        ' on screen.
        If objDocument.mvar_objView IsNot Nothing Then objDocument.mvar_objView.UpdateDocument()
        Dim objAttribute As DocumentAttribute = DocumentAttributeOf(objDocument.GetType())
        Dim strPath As String = objDocument.FilePath
        ' A document class without its own attribute is handled like one that cannot be opened
        ' from files.
        If objAttribute IsNot Nothing AndAlso objAttribute.CanOpen Then
            ' The dialog appears only for Save As or a document with no path; a plain Save writes
            ' straight to the known path.
            If blnSaveAs OrElse String.IsNullOrEmpty(strPath) Then
                Using objDialog As New SaveFileDialog
                    objDialog.Filter = objAttribute.Filter
                    ' The attribute's Extension has a leading dot, which DefaultExt does not take:
                    ' ".txt" becomes "txt".
                    objDialog.DefaultExt = objAttribute.Extension.TrimStart("."c)
                    objDialog.FileName = objDocument.FileName
                    ' A cancelled dialog returns before anything is written, so Modified and the
                    ' path stay as they were.
                    If objDialog.ShowDialog(Me) <> DialogResult.OK Then Return False
                    strPath = objDialog.FileName
                End Using
            End If
        ElseIf blnSaveAs Then
            ' For a type not opened from files, Save As clears the path so the document picks its
            ' own, while a plain Save passes on the path it already has.
            strPath = ""
        End If
        Dim blnAsked As Boolean = String.IsNullOrEmpty(strPath)
        If Not objDocument.SaveDocument(strPath) Then
            ' A document that asked for its own path has already said why it didn't save.
            If Not blnAsked Then ShowMessage(String.Format(ResourceManager.Translate("MDI_CannotSave", "Cannot save {0}"), strPath))
            Return False
        End If
        ' Reached only on success; Modified is cleared nowhere else here, so a cancelled or failed
        ' save leaves the document marked modified.
        objDocument.FilePath = strPath
        objDocument.FileName = Path.GetFileName(strPath)
        objDocument.Modified = False
        Return True
    End Function

    Private Sub m_menuItemFileNew_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' With no document types found the item does nothing; otherwise the "$$%$$" name makes
        ' CreateEmptyDocument number the new document.
        If DocumentTypes.Count > 0 Then CreateEmptyDocument("$$%$$" & DocumentAttributeOf(DocumentTypes(0)).Extension)
    End Sub

    Private Sub m_menuItemFileOpen_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim colFilters As New List(Of String)
        For Each objType As Type In DocumentTypes
            ' Only types that can be opened add a filter, and the filters are joined with "|", so
            ' each must be a whole "description|pattern" pair: "Text files|*.txt" and
            ' "Drawings|*.drw" give "Text files|*.txt|Drawings|*.drw".
            If DocumentAttributeOf(objType).CanOpen Then colFilters.Add(DocumentAttributeOf(objType).Filter)
        Next
        Using objDialog As New OpenFileDialog
            objDialog.Filter = String.Join("|", colFilters.ToArray())
            ' A cancelled dialog does nothing; a failed open is reported by OpenDocument.
            If objDialog.ShowDialog(Me) = DialogResult.OK Then OpenDocument(objDialog.FileName)
        End Using
    End Sub

    Private Sub m_menuItemFileSave_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' With no active view, or a view with no document, neither Save nor Save As does anything.
        If ActiveView Is Nothing OrElse ActiveView.Document Is Nothing Then Exit Sub
        SaveDocument(ActiveView.Document, sender Is m_menuItemFileSaveAs)
    End Sub

    Private Sub m_menuItemWindow_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs)
        ' The list is rebuilt each time the menu opens, so it always matches the children open at
        ' that moment.
        m_menuItemWindow.DropDownItems.Clear()
        For Each objChild As Form In MdiChildren
            Dim objItem As New ToolStripMenuItem(objChild.Text)
            objItem.Tag = objChild
            ' The active child is the checked one.
            objItem.Checked = (objChild Is ActiveMdiChild)
            AddHandler objItem.Click, AddressOf WindowItem_Click
            m_menuItemWindow.DropDownItems.Add(objItem)
        Next
        ' With no MDI children the loop adds nothing; the disabled placeholder keeps the drop-down
        ' non-empty so it still opens.
        If m_menuItemWindow.DropDownItems.Count = 0 Then
            Dim objItem As New ToolStripMenuItem(ResourceManager.Translate("MDI_NoWindow", "No window"))
            objItem.Enabled = False
            m_menuItemWindow.DropDownItems.Add(objItem)
        End If
    End Sub

    Private Sub WindowItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Tag holds the child form stored when the item was built.
        CType(CType(sender, ToolStripItem).Tag, Form).Activate()
    End Sub

    Private Sub m_menuItemHelpAbout_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Using disposes the form after the modal dialog closes, which is why AboutBoxForm must
        ' hand out a new form on each read.
        Using objForm As Form = AboutBoxForm
            objForm.ShowDialog(Me)
        End Using
    End Sub

End Class
