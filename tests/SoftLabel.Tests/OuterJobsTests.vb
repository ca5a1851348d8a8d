Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports SoftLabel
Imports Syrivik.Windows.Forms.AGE
Imports Xunit

''' <summary>
''' FormMain's outer jobs (mail, scan, registration key) through its own handlers, reaching the
''' stand-ins in stubs/ for the hosts this machine lacks.
''' </summary>
Public Class OuterJobsTests

    ''' <summary>
    ''' CallerFilePath fills in the path of this source file when it is compiled. Three
    ''' GetDirectoryName calls climb from the file to its folder, then to tests, then to the folder
    ''' above, where stubs is looked for.
    ''' </summary>
    Private Shared Function StubsDirectory(<CallerFilePath> Optional ByVal strThisFile As String = "") As String
        Return Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(Path.GetDirectoryName(strThisFile))), "stubs")
    End Function

    ''' <summary>
    ''' The main window with a saved label project open in it.
    ''' </summary>
    Private Shared Function MainWithProject(ByRef strProjectFile As String) As FormMain
        ' The same one-label A4 project that ModelsTests builds, but not marked as a model. It is
        ' written to a temp .prj with a new name for each call.
        Dim objProject As New ProjectContext
        objProject.Resize(New TorviTix, New SizeF(827, 1169), New PointF(0, 0), GetType(AGEDrawableRectangle), New SizeF(400, 300), 0, 1, 1, 0, 0, _
                          AGEContext.MeasurementUnits.Millimeters, "Master", 1, False)
        strProjectFile = Path.Combine(Path.GetTempPath, "OuterJobs_" & Guid.NewGuid.ToString("N") & ".prj")
        File.WriteAllText(strProjectFile, objProject.SaveToXmlString)

        ' With no automatic new project, the file opened below is the window's only document, so
        ' ActiveMdiChild is it.
        Global.SoftLabel.My.MySettings.Default.AutoNewProject = False
        Dim frmMain As New FormMain
        frmMain.Show()
        ' Lets the shown window handle its pending messages before the document is opened, and
        ' again before it is handed back.
        Application.DoEvents()
        Assert.NotNull(frmMain.OpenDocument(strProjectFile))
        Application.DoEvents()
        Return frmMain
    End Function

    Private Shared Sub RunHandler(ByVal frmMain As FormMain, ByVal strHandler As String)
        ' Calls the private menu handler by name, with the window as sender, as a menu click
        ' would. A wrong name gives Nothing and a NullReferenceException.
        GetType(FormMain).GetMethod(strHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmMain, New Object() {frmMain, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub SendMail_HandsTheSavedProjectToTheMailClient()
        Dim strOutbox As String = Path.Combine(Path.GetTempPath, "Outbox_" & Guid.NewGuid.ToString("N"))
        ' Variables set on this process are inherited by the processes the handler starts. The
        ' PATH put first means the mail client in stubs/MailClient is found before any installed
        ' one.
        Environment.SetEnvironmentVariable("MAIL_OUTBOX", strOutbox)
        Environment.SetEnvironmentVariable("PATH", Path.Combine(StubsDirectory, "MailClient") & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Dim strProjectFile As String = ""
        Dim frmMain As FormMain = MainWithProject(strProjectFile)
        Try
            RunHandler(frmMain, "m_menuItemMail_Click")
        Finally
            ' Closed in Finally so a throwing handler leaves no window open for the next test.
            frmMain.Close()
        End Try

        ' Each message is a folder of its own in the outbox, so exactly one folder means exactly
        ' one mail.
        Dim strMessages() As String = Directory.GetDirectories(strOutbox)
        Assert.Single(strMessages)
        Dim strAttached As String = Path.Combine(strMessages(0), Path.GetFileName(strProjectFile))
        Assert.Equal(File.ReadAllText(strProjectFile), File.ReadAllText(strAttached))
        Assert.Contains("Attachment: " & strProjectFile, File.ReadAllText(Path.Combine(strMessages(0), "message.txt")))
    End Sub

    <Fact>
    Public Sub Scan_AddsTheScannedImageToTheProject()
        ' SANE reads its configuration from stubs/Scanner, and the scanned image goes into the
        ' project at once.
        Environment.SetEnvironmentVariable("SANE_CONFIG_DIR", Path.Combine(StubsDirectory, "Scanner"))
        Global.SoftLabel.My.MySettings.Default.AddImageImmediately = True
        Dim strProjectFile As String = ""
        Dim frmMain As FormMain = MainWithProject(strProjectFile)
        Try
            Dim objContext As AGEContext = CType(frmMain.ActiveMdiChild, FormProject).ActiveContext
            Dim intObjects As Integer = objContext.AllObjects.Count
            ' A failed scan tells the user: that message is closed.
            ModelsTests.WithDialogs(Sub() RunHandler(frmMain, "m_menuItemScan_Click"),
                                    Sub(objForm) If Not TypeOf objForm Is FormMain AndAlso Not TypeOf objForm Is FormProject Then objForm.Close())
            ' Exactly one object more, and the new one stands last, at the old count.
            Assert.Equal(intObjects + 1, objContext.AllObjects.Count)
            Dim objImage As AGEDrawableImage = Assert.IsType(Of AGEDrawableImage)(objContext.AllObjects(intObjects))
            ' The stand-in scanner's test pattern is 157 x 98 pixels.
            Assert.Equal(157 / 98, objImage.OriginalSizeHI.Width / objImage.OriginalSizeHI.Height, 2)
            ' Clears the changed flag the scan set, so Close below has nothing unsaved to ask
            ' about.
            CType(frmMain.ActiveMdiChild, FormProject).Document.Modified = False
        Finally
            frmMain.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RefusedKey_IsAskedAgain_AndLeavesTheActivationLevel()
        ' Level and key are kept before the run, to show afterwards that a refused key changed
        ' neither.
        Dim enuLevel As Global.SoftLabel.My.MySettings.ActivationLevels = Global.SoftLabel.My.MySettings.Default.ActivationLevel
        Dim strKey As String = Global.SoftLabel.My.MySettings.Default.CDKey
        Dim intAsked As Integer = 0
        Using frmMain As New FormMain
            ModelsTests.WithDialogs(Sub() RunHandler(frmMain, "m_menuItemUpdateKey_Click"),
                                    Sub(objForm)
                                        Dim dlg As CDKeyDialog = TryCast(objForm, CDKeyDialog)
                                        ' Forms that are not the key dialog, such as the refusal
                                        ' message, are closed. The first key dialog gets a key and
                                        ' OK; the one that comes back gets Cancel.
                                        If dlg Is Nothing Then objForm.Close() : Return
                                        intAsked += 1
                                        If intAsked = 1 Then
                                            dlg.txtCDKey.Text = "ABCDE-FGHIJ-KLMNO-PQRST-UVWXYZ"
                                            dlg.OK_Button.PerformClick()
                                        Else
                                            dlg.Cancel_Button.PerformClick()
                                        End If
                                    End Sub)
        End Using
        ' A refused key brings the dialog back once, so it opens twice in all.
        Assert.Equal(2, intAsked)
        Assert.Equal(enuLevel, Global.SoftLabel.My.MySettings.Default.ActivationLevel)
        Assert.Equal(strKey, Global.SoftLabel.My.MySettings.Default.CDKey)
    End Sub

End Class
