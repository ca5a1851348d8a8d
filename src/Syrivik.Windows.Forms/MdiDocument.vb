Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports Syrivik.Resources

''' <summary>
''' Marks an MdiDocument class as the one for the files with this extension. TypeName is the
''' text, or the MDI_* key of the text, naming such files; with CanOpen the files are opened and
''' saved through the file dialogs, otherwise the document finds its own storage from a name.
''' Index orders the types in the Open dialog.
''' </summary>
<AttributeUsage(AttributeTargets.Class, AllowMultiple:=False, Inherited:=False)> _
Public Class DocumentAttribute
    Inherits Attribute

    Private ReadOnly mvar_strTypeName As String
    Private ReadOnly mvar_strExtension As String
    Private ReadOnly mvar_intIndex As Integer
    Private ReadOnly mvar_blnCanOpen As Boolean

    Public Sub New(ByVal strTypeName As String, ByVal strExtension As String, ByVal intIndex As Integer, ByVal blnCanOpen As Boolean)
        mvar_strTypeName = strTypeName
        mvar_strExtension = strExtension
        mvar_intIndex = intIndex
        mvar_blnCanOpen = blnCanOpen
    End Sub

    Public ReadOnly Property TypeName() As String
        Get
            Return mvar_strTypeName
        End Get
    End Property

    Public ReadOnly Property Extension() As String
        Get
            Return mvar_strExtension
        End Get
    End Property

    Public ReadOnly Property Index() As Integer
        Get
            Return mvar_intIndex
        End Get
    End Property

    Public ReadOnly Property CanOpen() As Boolean
        Get
            Return mvar_blnCanOpen
        End Get
    End Property

    ''' <summary>
    ''' The translated type name, e.g. "Models" through the key MDI_Models.
    ''' </summary>
    Public ReadOnly Property Description() As String
        Get
            If mvar_strTypeName.StartsWith("MDI_") Then Return ResourceManager.Translate(mvar_strTypeName, mvar_strTypeName.Substring(4))
            Return ResourceManager.Translate("MDI_" & mvar_strTypeName, mvar_strTypeName)
        End Get
    End Property

    ''' <summary>
    ''' "Models (*.mdj)|*.mdj", for a file dialog.
    ''' </summary>
    Public ReadOnly Property Filter() As String
        Get
            Return Description & " (*" & mvar_strExtension & ")|*" & mvar_strExtension
        End Get
    End Property
End Class

''' <summary>
''' A document of the MDI framework: its data, its file and its one view. The MdiParentForm
''' creates, opens and saves it; subclasses load, save and make the view.
''' </summary>
Public MustInherit Class MdiDocument

    Private Shared ReadOnly svar_colDocuments As New List(Of MdiDocument)

    Private mvar_strFileName As String = ""
    Private mvar_strFilePath As String = ""
    Private mvar_blnModified As Boolean
    Friend mvar_objParent As MdiParentForm
    Friend mvar_objView As MdiViewForm

    ''' <summary>
    ''' The documents open in a view.
    ''' </summary>
    Public Shared ReadOnly Property Documents() As ReadOnlyCollection(Of MdiDocument)
        Get
            Return svar_colDocuments.AsReadOnly()
        End Get
    End Property

    ''' <summary>
    ''' The name shown for the document: its file's name, or the name it was created with.
    ''' </summary>
    Public Property FileName() As String
        Get
            Return mvar_strFileName
        End Get
        Set(ByVal value As String)
            mvar_strFileName = value
            If mvar_objView IsNot Nothing Then mvar_objView.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Where the document was loaded from or last saved; "" for one never saved.
    ''' </summary>
    Public Property FilePath() As String
        Get
            Return mvar_strFilePath
        End Get
        Set(ByVal value As String)
            mvar_strFilePath = value
        End Set
    End Property

    Public Property Modified() As Boolean
        Get
            Return mvar_blnModified
        End Get
        Set(ByVal value As Boolean)
            mvar_blnModified = value
        End Set
    End Property

    Protected Overridable Function OnCreateView() As MdiViewForm
        Return Nothing
    End Function

    Protected Overridable Function OnLoadDocument(ByVal sFilePath As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Saves to sFilePath, "" for a document of a type that can't be opened from a file and
    ''' was never saved: then it finds its own path and hands it back.
    ''' </summary>
    Protected Overridable Function OnSaveDocument(ByRef sFilePath As String) As Boolean
        Return False
    End Function

    Friend Function LoadDocument(ByVal sFilePath As String) As Boolean
        Return OnLoadDocument(sFilePath)
    End Function

    Friend Function SaveDocument(ByRef sFilePath As String) As Boolean
        Return OnSaveDocument(sFilePath)
    End Function

    ''' <summary>
    ''' Makes the view and enters the document among the open ones; False without a view.
    ''' </summary>
    Friend Function CreateView(ByVal objParent As MdiParentForm) As Boolean
        mvar_objParent = objParent
        Dim objView As MdiViewForm = OnCreateView()
        If objView Is Nothing Then Return False
        mvar_objView = objView
        objView.Document = Me
        objView.Text = mvar_strFileName
        AddHandler objView.Closing, AddressOf view_Closing
        AddHandler objView.FormClosed, AddressOf view_Closed
        svar_colDocuments.Add(Me)
        objView.MdiParent = objParent
        objView.UpdateView(Nothing)
        objView.Show()
        Return True
    End Function

    ''' <summary>
    ''' Asks whether to save a modified document before its view closes: Yes saves (a failed or
    ''' cancelled save keeps the view open), No closes, Cancel keeps the view open. A silent
    ''' parent asks nothing.
    ''' </summary>
    Public Sub view_Closing(ByVal sender As Object, ByVal e As CancelEventArgs)
        If e.Cancel OrElse Not mvar_blnModified Then Exit Sub
        If mvar_objParent Is Nothing OrElse mvar_objParent.Silent Then Exit Sub
        Select Case MsgBox(String.Format(ResourceManager.Translate("MDI_SaveOnClose", "Save the changes to {0}?"), mvar_strFileName), _
                           MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question)
            Case MsgBoxResult.Yes
                If Not mvar_objParent.SaveDocument(Me, False) Then e.Cancel = True
            Case MsgBoxResult.Cancel
                e.Cancel = True
        End Select
    End Sub

    Private Sub view_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        svar_colDocuments.Remove(Me)
        mvar_objView = Nothing
    End Sub

End Class
