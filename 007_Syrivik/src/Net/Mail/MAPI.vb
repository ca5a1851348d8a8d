Imports System.Runtime.InteropServices

Namespace Net.Mail

    ''' <summary>
    ''' Hands a message to the desktop's mail composer, which shows it to the user to complete and
    ''' send: through Simple MAPI (MAPISendMail with its dialog) on Windows, through xdg-email on
    ''' other systems. Nothing is thrown to the caller: SendMailPopup returns False when the
    ''' composer could not be reached.
    ''' </summary>
    Public Class MAPI

        Private Const MAPI_LOGON_UI As Integer = &H1
        Private Const MAPI_DIALOG As Integer = &H8

        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> _
        Private Class MapiMessage
            Public intReserved As Integer
            Public strSubject As String
            Public strNoteText As String
            Public strMessageType As String
            Public strDateReceived As String
            Public strConversationID As String
            Public intFlags As Integer
            Public ptrOriginator As IntPtr
            Public intRecipCount As Integer
            Public ptrRecips As IntPtr
            Public intFileCount As Integer
            Public ptrFiles As IntPtr
        End Class

        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> _
        Private Class MapiFileDesc
            Public intReserved As Integer
            Public intFlags As Integer
            Public intPosition As Integer = -1
            Public strPathName As String
            Public strFileName As String
            Public ptrFileType As IntPtr
        End Class

        <DllImport("MAPI32.DLL", CharSet:=CharSet.Ansi)> _
        Private Shared Function MAPISendMail(ByVal ptrSession As IntPtr, ByVal ptrUIParam As IntPtr, ByVal objMessage As MapiMessage, ByVal intFlags As Integer, ByVal intReserved As Integer) As Integer
        End Function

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
                If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                    Return SendWithMapi(strSubject, strBody)
                End If
                Return SendWithXdgEmail(strSubject, strBody)
            Catch ex As Exception
                Trace.WriteLine("MAPI: " & ex.Message)
                Return False
            End Try
        End Function

        Private Function SendWithMapi(ByVal strSubject As String, ByVal strBody As String) As Boolean
            Dim objMessage As New MapiMessage
            Dim intSize As Integer = Marshal.SizeOf(GetType(MapiFileDesc))
            objMessage.strSubject = strSubject
            objMessage.strNoteText = strBody
            objMessage.intFileCount = mvar_lstAttachments.Count
            If mvar_lstAttachments.Count > 0 Then objMessage.ptrFiles = Marshal.AllocHGlobal(intSize * mvar_lstAttachments.Count)
            Try
                For i As Integer = 0 To mvar_lstAttachments.Count - 1
                    Dim objFile As New MapiFileDesc
                    objFile.strPathName = mvar_lstAttachments(i)
                    objFile.strFileName = IO.Path.GetFileName(mvar_lstAttachments(i))
                    Marshal.StructureToPtr(objFile, New IntPtr(objMessage.ptrFiles.ToInt64 + i * intSize), False)
                Next
                ' 0 is SUCCESS_SUCCESS; the user cancelling the dialog also ends here.
                Return MAPISendMail(IntPtr.Zero, IntPtr.Zero, objMessage, MAPI_DIALOG Or MAPI_LOGON_UI, 0) = 0
            Finally
                If objMessage.ptrFiles <> IntPtr.Zero Then
                    For i As Integer = 0 To mvar_lstAttachments.Count - 1
                        Marshal.DestroyStructure(New IntPtr(objMessage.ptrFiles.ToInt64 + i * intSize), GetType(MapiFileDesc))
                    Next
                    Marshal.FreeHGlobal(objMessage.ptrFiles)
                End If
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
