Namespace Net.Mail

    ''' <summary>
    ''' Hands a message to the desktop's mail composer (xdg-email), which shows it to the user to
    ''' complete and send. Nothing is thrown to the caller: SendMailPopup returns False when the
    ''' composer could not be reached.
    ''' </summary>
    Public Class MAPI

        Private mvar_lstAttachments As New List(Of String)

        Public Sub AddAttachment(ByVal strPath As String)
            mvar_lstAttachments.Add(strPath)
        End Sub

        ''' <summary>
        ''' Opens the composer with the subject, the body and the attachments; it returns when the
        ''' composer has taken the message.
        ''' </summary>
        Public Function SendMailPopup(ByVal strSubject As String, ByVal strBody As String) As Boolean
            Try
                Return SendWithXdgEmail(strSubject, strBody)
            Catch ex As Exception
                Trace.WriteLine("MAPI: " & ex.Message)
                Return False
            End Try
        End Function

        Private Function SendWithXdgEmail(ByVal strSubject As String, ByVal strBody As String) As Boolean
            Dim objArgs As New Text.StringBuilder("--utf8")
            If Not String.IsNullOrEmpty(strSubject) Then objArgs.Append(" --subject ").Append(Quote(strSubject))
            If Not String.IsNullOrEmpty(strBody) Then objArgs.Append(" --body ").Append(Quote(strBody))
            For Each strPath As String In mvar_lstAttachments
                objArgs.Append(" --attach ").Append(Quote(IO.Path.GetFullPath(strPath)))
            Next
            Dim objInfo As New ProcessStartInfo("xdg-email", objArgs.ToString)
            objInfo.UseShellExecute = False
            Using objProcess As Process = Process.Start(objInfo)
                objProcess.WaitForExit()
                Return objProcess.ExitCode = 0
            End Using
        End Function

        ''' <summary>
        ''' Mono splits the argument line as a POSIX shell does: single quotes keep the text as is.
        ''' </summary>
        Private Shared Function Quote(ByVal strText As String) As String
            Return "'" & strText.Replace("'", "'\''") & "'"
        End Function

    End Class

End Namespace
