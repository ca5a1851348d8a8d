Public NotInheritable Class SplashScreen
    ''' <summary>
    ''' Read only in the Load handler, so it must be set before the form loads.
    ''' </summary>
    Public IsAboutBox As Boolean = False

    Private Sub SplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set up the dialog text at runtime according to the application's assembly information.

        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        If My.Resources.ApplicationImage IsNot Nothing Then
            ApplicationTitle.Image = My.Resources.ApplicationImage
        End If
        ' Version.Text's designer text serves as the format string, so "Version {0}.{1}" with
        ' version 2.5 becomes "Version 2.5".
        Version.Text = System.String.Format(Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
        Copyright.Text = My.Application.Info.Copyright

        lblCDKey.Visible = IsAboutBox

        If IsAboutBox Then
            Dim cdk As String = My.Settings.CDKey
            If String.IsNullOrEmpty(cdk) Then
                ' With no stored key, the translated light-version text is shown, falling back to
                ' the given default.
                lblCDKey.Text = Syrivik.Resources.ResourceManager.Translate("MDI_About_LightVer", "Versione Light")
            Else
                Try
                    ' Keeps the first 24 characters and masks the rest; a shorter key makes
                    ' Substring throw, and the empty Catch leaves the label's earlier text.
                    lblCDKey.Text = cdk.Substring(0, 24) & "XXXXXX"
                    ' Below activation level 2, the serial number follows the distributor code.
                    If My.Settings.ActivationLevel < 2 Then
                        With lblCDKey
                            .Text = .Text & " (" & My.Settings.DistributorCode & "-" & CStr(My.Settings.CDKEY_SerialNumber) & ")"
                        End With
                    Else
                        With lblCDKey
                            .Text = .Text & " (" & My.Settings.DistributorCode & ")"
                        End With
                    End If
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub
    Private Sub SplashScreenClose(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click, SyrivikLogo.Click, DistributorLogo.Click, PanelLogo.Click, Copyright.Click, Version.Click, ApplicationTitle.Click, lblPoweredBy.Click, lblCDKey.Click
        Me.Close()
    End Sub
End Class
