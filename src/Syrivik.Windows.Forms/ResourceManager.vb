Imports System.Globalization
Imports System.Reflection

Namespace Global.Syrivik.Resources

    ''' <summary>
    ''' Translates the libraries' and the application's texts from the application's named string
    ''' resources. A key without a resource, or any key before InitTranslate, gives its default text.
    ''' </summary>
    Public Class ResourceManager

        Private Shared mvar_objManager As System.Resources.ResourceManager

        ''' <summary>
        ''' Looks for the string resources named strBaseName in the calling assembly (the application).
        ''' </summary>
        Public Shared Sub InitTranslate(ByVal strBaseName As String)
            Dim objAssembly As Assembly = Assembly.GetCallingAssembly()
            mvar_objManager = Nothing
            For Each strName As String In objAssembly.GetManifestResourceNames()
                If strName = strBaseName & ".resources" OrElse strName.EndsWith("." & strBaseName & ".resources") Then
                    mvar_objManager = New System.Resources.ResourceManager(strName.Substring(0, strName.Length - ".resources".Length), objAssembly)
                    Exit For
                End If
            Next
        End Sub

        Public Shared Function Translate(ByVal strKey As String, ByVal strDefault As String) As String
            Dim strText As String = Nothing
            If mvar_objManager IsNot Nothing Then
                Try
                    strText = mvar_objManager.GetString(strKey, CultureInfo.CurrentUICulture)
                Catch ex As System.Resources.MissingManifestResourceException
                End Try
            End If
            If strText Is Nothing Then Return strDefault
            Return strText
        End Function

    End Class

End Namespace
