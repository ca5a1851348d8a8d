''' <summary>
''' Puts a window back where it was when last closed (and its tool strips, unless
''' SaveToolstripSettings is off), and keeps its place when it closes. Places are kept by key in
''' the library's settings.
''' </summary>
Public Class FormPositionSerializer

    ''' <summary>
    ''' WithEvents lets the Load and FormClosing handlers below attach to the form given to the
    ''' constructor.
    ''' </summary>
    Private WithEvents mvar_objForm As Form
    Private ReadOnly mvar_strKey As String
    Private mvar_blnSaveToolstripSettings As Boolean = True

    Public Sub New(ByVal objForm As Form, ByVal strKey As String)
        mvar_objForm = objForm
        mvar_strKey = strKey
        ' The place is applied here, so the serializer has to be made before the form is shown for
        ' StartPosition and Bounds to count.
        Dim strPlace As String = FindPlace(strKey)
        If strPlace Is Nothing Then Exit Sub
        ' key|x|y|width|height|state
        Dim arrParts As String() = strPlace.Split("|"c)
        ' For example, "Main|100|50|800|600|2" gives the rectangle at (100, 50), 800 by 600, and a
        ' maximized window.
        Dim objBounds As New Rectangle(CInt(arrParts(1)), CInt(arrParts(2)), CInt(arrParts(3)), CInt(arrParts(4)))
        ' A place off every screen (a screen since removed) is not taken back.
        If Not Screen.AllScreens.Any(Function(s) s.WorkingArea.IntersectsWith(objBounds)) Then Exit Sub
        ' Without Manual, the form's own start position would override the location set below.
        objForm.StartPosition = FormStartPosition.Manual
        ' A fixed-border window keeps its own size; only its corner is restored.
        If objForm.FormBorderStyle = FormBorderStyle.Sizable OrElse objForm.FormBorderStyle = FormBorderStyle.SizableToolWindow Then
            objForm.Bounds = objBounds
        Else
            objForm.Location = objBounds.Location
        End If
        If CType(CInt(arrParts(5)), FormWindowState) = FormWindowState.Maximized Then objForm.WindowState = FormWindowState.Maximized
    End Sub

    Public Property SaveToolstripSettings() As Boolean
        Get
            Return mvar_blnSaveToolstripSettings
        End Get
        Set(ByVal value As Boolean)
            mvar_blnSaveToolstripSettings = value
        End Set
    End Property

    ''' <summary>
    ''' Entries are separated by line feeds; an empty setting gives an empty list, and empty lines
    ''' are dropped.
    ''' </summary>
    Private Shared Function Places() As List(Of String)
        Dim strPlaces As String = My.Settings.FormPositions
        If String.IsNullOrEmpty(strPlaces) Then Return New List(Of String)
        Return New List(Of String)(strPlaces.Split(New String() {vbLf}, StringSplitOptions.RemoveEmptyEntries))
    End Function

    Private Shared Function FindPlace(ByVal strKey As String) As String
        ' The "|" added to the key keeps "Main" from matching an entry for "MainTools". Find
        ' returns Nothing when no entry matches, and the constructor then leaves the window as it
        ' is.
        Return Places().Find(Function(s) s.StartsWith(strKey & "|"))
    End Function

    ''' <summary>
    ''' Tool strip settings are loaded on Load, once the form's controls exist; any exception is
    ''' swallowed, so missing or unreadable settings never stop the form from opening.
    ''' </summary>
    Private Sub mvar_objForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles mvar_objForm.Load
        If mvar_blnSaveToolstripSettings Then
            Try
                ToolStripManager.LoadSettings(mvar_objForm, mvar_strKey)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub mvar_objForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles mvar_objForm.FormClosing
        ' When a handler that ran earlier has cancelled the close, the stored place stays
        ' unchanged.
        If e.Cancel Then Exit Sub
        ' A minimized or maximized window keeps the place it has when restored.
        Dim objBounds As Rectangle = If(mvar_objForm.WindowState = FormWindowState.Normal, mvar_objForm.Bounds, mvar_objForm.RestoreBounds)
        Dim enuState As FormWindowState = If(mvar_objForm.WindowState = FormWindowState.Maximized, FormWindowState.Maximized, FormWindowState.Normal)
        Dim colPlaces As List(Of String) = Places()
        ' All old entries for this key are removed before the new one is added, so the key has one
        ' entry; other keys' entries are kept.
        colPlaces.RemoveAll(Function(s) s.StartsWith(mvar_strKey & "|"))
        colPlaces.Add(String.Join("|", New String() {mvar_strKey, CStr(objBounds.X), CStr(objBounds.Y), CStr(objBounds.Width), CStr(objBounds.Height), CStr(CInt(enuState))}))
        ' This only assigns the setting; nothing here calls My.Settings.Save.
        My.Settings.FormPositions = String.Join(vbLf, colPlaces.ToArray())
        If mvar_blnSaveToolstripSettings Then
            Try
                ToolStripManager.SaveSettings(mvar_objForm, mvar_strKey)
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
