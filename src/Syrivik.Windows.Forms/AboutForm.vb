Imports Syrivik.Resources

''' <summary>
''' The default About box of an MdiParentForm: the application's picture, name, version and the
''' registration key (CDKey, set at start-up), or the light version's notice without one.
''' </summary>
Public Class AboutForm
    Inherits Form

    ''' <summary>
    ''' Shared, so one key set at start-up serves every About box made afterwards; it is read only
    ''' in the constructor, so a later change does not reach a box already built.
    ''' </summary>
    Private Shared svar_strCDKey As String = ""
    Private ReadOnly mvar_objPicture As New PictureBox

    Public Shared Property CDKey() As String
        Get
            Return svar_strCDKey
        End Get
        Set(ByVal value As String)
            svar_strCDKey = value
        End Set
    End Property

    Public Sub New()
        Dim strKey As String
        ' A key that is Nothing and an empty key both give the light version's notice.
        If String.IsNullOrEmpty(svar_strCDKey) Then
            strKey = ResourceManager.Translate("MDI_About_LightVer", "Light version")
        Else
            strKey = ResourceManager.Translate("MDI_About_CDKey", "CD Key") & ": " & svar_strCDKey
        End If
        Dim objText As New Label
        objText.AutoSize = True
        objText.Location = New Point(84, 12)
        objText.Text = Application.ProductName & vbCrLf & vbCrLf & _
                       ResourceManager.Translate("MDI_About_Version", "Version") & " " & Application.ProductVersion & vbCrLf & vbCrLf & strKey
        mvar_objPicture.SetBounds(12, 12, 64, 64)
        mvar_objPicture.SizeMode = PictureBoxSizeMode.Zoom
        Dim objOK As New Button
        objOK.Text = "OK"
        ' With DialogResult set, the button closes a modally shown box without a click handler; as
        ' both AcceptButton and CancelButton, Enter and Esc close it too.
        objOK.DialogResult = DialogResult.OK
        objOK.SetBounds(264, 110, 75, 23)
        Controls.AddRange(New Control() {mvar_objPicture, objText, objOK})
        AcceptButton = objOK
        CancelButton = objOK
        Text = Application.ProductName
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ' The OK button ends at 264 + 75 = 339 and 110 + 23 = 133, leaving a 12-pixel margin to
        ' the right and bottom of this 351 by 145 client area.
        ClientSize = New Size(351, 145)
    End Sub

    Public Property Image() As Image
        Get
            Return mvar_objPicture.Image
        End Get
        Set(ByVal value As Image)
            mvar_objPicture.Image = value
        End Set
    End Property

End Class
