''' <summary>
''' The About box of the TorviTix control; TorviTix.About fills its texts.
''' </summary>
Public Class AboutBox

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub LinkLabelURL_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkLabelURL.LinkClicked
        ' A missing browser is not an error of the control.
        Try
            Process.Start(LinkLabelURL.Text)
        Catch ex As Exception
        End Try
    End Sub

End Class
