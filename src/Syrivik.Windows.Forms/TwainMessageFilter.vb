Imports System.IO

Namespace Twain

    ''' <summary>
    ''' Image acquisition from a scanner for a form: SelectSource chooses the device, Acquire scans
    ''' a page and raises ScanResults with the scanned images. The scanner is reached through SANE's
    ''' scanimage command (Debian sane-utils), so creating the filter needs no scanner and never
    ''' throws; a scan that fails is told to the user.
    ''' </summary>
    Public Class TwainMessageFilter

        Private mvar_objOwner As Form
        ''' <summary>
        ''' SANE name of the chosen device; empty means scanimage's default device.
        ''' </summary>
        Private mvar_strSource As String = ""

        Public Event ScanResults(ByVal objPicsList As List(Of Bitmap))

        Public Sub New(ByVal objOwner As Form)
            mvar_objOwner = objOwner
        End Sub

        Public Sub Acquire()
            Dim objCursor As Cursor = Cursor.Current
            Dim objPics As New List(Of Bitmap)
            Try
                Cursor.Current = Cursors.WaitCursor
                Dim strArgs As String = "--format=png"
                If mvar_strSource <> "" Then strArgs &= " -d '" & mvar_strSource & "'"
                ' The stream stays with the bitmap, which reads from it.
                objPics.Add(New Bitmap(RunScanImage(strArgs)))
            Catch ex As Exception
                Cursor.Current = objCursor
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, mvar_objOwner.Text)
                Return
            End Try
            Cursor.Current = objCursor
            RaiseEvent ScanResults(objPics)
        End Sub

        Public Sub SelectSource()
            Dim strLines() As String
            Try
                ' One line a device: "name|vendor model".
                strLines = New StreamReader(RunScanImage("-f '%d|%v %m%n'")).ReadToEnd.Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, mvar_objOwner.Text)
                Return
            End Try

            Using frm As New Form, lst As New ListBox, btnOK As New Button, btnCancel As New Button
                frm.Text = Syrivik.Resources.ResourceManager.Translate("MAIN_TwainSource", "Seleziona sorgente...")
                frm.FormBorderStyle = FormBorderStyle.FixedDialog
                frm.StartPosition = FormStartPosition.CenterParent
                frm.MinimizeBox = False
                frm.MaximizeBox = False
                frm.ShowInTaskbar = False
                frm.ClientSize = New Size(320, 200)
                lst.SetBounds(8, 8, 304, 150)
                For Each strLine As String In strLines
                    lst.Items.Add(strLine.Replace("|", "  -  "))
                    If strLine.Split("|"c)(0) = mvar_strSource Then lst.SelectedIndex = lst.Items.Count - 1
                Next
                If lst.SelectedIndex < 0 AndAlso lst.Items.Count > 0 Then lst.SelectedIndex = 0
                btnOK.SetBounds(156, 166, 75, 24)
                btnOK.Text = "OK"
                btnOK.DialogResult = DialogResult.OK
                btnCancel.SetBounds(237, 166, 75, 24)
                btnCancel.Text = Syrivik.Resources.ResourceManager.Translate("OBJ_Cancel", "Annulla")
                btnCancel.DialogResult = DialogResult.Cancel
                frm.Controls.AddRange(New Control() {lst, btnOK, btnCancel})
                frm.AcceptButton = btnOK
                frm.CancelButton = btnCancel
                If frm.ShowDialog(mvar_objOwner) = DialogResult.OK AndAlso lst.SelectedIndex >= 0 Then
                    mvar_strSource = strLines(lst.SelectedIndex).Split("|"c)(0)
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Runs scanimage and gives its output; a failure throws with scanimage's message.
        ''' </summary>
        Private Function RunScanImage(ByVal strArgs As String) As MemoryStream
            Dim objInfo As New ProcessStartInfo("scanimage", strArgs)
            Dim objErrors As New System.Text.StringBuilder
            objInfo.UseShellExecute = False
            objInfo.RedirectStandardOutput = True
            objInfo.RedirectStandardError = True
            Using objProcess As New Process
                objProcess.StartInfo = objInfo
                AddHandler objProcess.ErrorDataReceived, Sub(sender As Object, e As DataReceivedEventArgs) objErrors.AppendLine(e.Data)
                objProcess.Start()
                objProcess.BeginErrorReadLine()
                Dim objOutput As New MemoryStream
                objProcess.StandardOutput.BaseStream.CopyTo(objOutput)
                objProcess.WaitForExit()
                If objProcess.ExitCode <> 0 OrElse objOutput.Length = 0 Then
                    Throw New IOException("scanimage: " & objErrors.ToString.Trim)
                End If
                objOutput.Position = 0
                Return objOutput
            End Using
        End Function

    End Class

End Namespace
