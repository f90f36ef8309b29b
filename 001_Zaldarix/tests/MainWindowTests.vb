''' <summary>
''' Runs the splash window and then the main window, each on its own UI thread. The main window's
''' handler records the status-bar user and login time and whether a banner picture with a link is
''' shown, then opens About and logs out. The second test rewrites the banner list so that a missing
''' picture sits between two real ones, forces the banner timer twice, and checks that the window
''' moved past the bad entry.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub MainWindow_ShowsTheUserAndBanner_OpensAbout_AndLogsOut()
        Db.Reset()
        Db.SignIn("admin")
        Dim oSplash As frmSplash = Nothing
        Call New Ui().Run(Sub() Form_Init(oSplash, True))
        Dim oMain As frmMain = Nothing
        Dim cStatus As String = Nothing, cAbout As String = Nothing
        Dim bBanner As Boolean
        Dim oUi As New Ui
        oUi.OnForm(Of frmAbout)(Sub(f)
                                    cAbout = String.Join("|", {f.lblProductName.Text, f.lblVersionNumber.Text, f.lblCompanyName.Text, f.lblCopyright.Text})
                                    f.btnClose.PerformClick()
                                End Sub)
        oUi.OnForm(Of frmMain)(Sub(f)
                                   cStatus = f.tssUserName.Text & "|" & f.tssLoginDT.Text
                                   ' A banner counts as shown only when a picture is loaded and
                                   ' the box's Tag holds a link starting with "http".
                                   bBanner = f.pbBanner.Image IsNot Nothing AndAlso f.pbBanner.Tag.ToString.StartsWith("http")
                                   ' About is opened before logging out; its own handler closes
                                   ' it, and the later log-out click closes the main window and
                                   ' ends the run.
                                   f.btnAbout.PerformClick()
                                   f.btnLogOut.PerformClick()
                               End Sub)
        oUi.Run(Sub() Form_Init(oMain, True))
        Form_Dispose(oMain)

        Assert.Equal("User Name : ADMIN|Login Date Time : " & pUser.LogInDateTime.ToString, cStatus)
        Assert.True(bBanner, String.Join(vbLf, oUi.Messages))
        Assert.Equal("Zaldarix GST Diagnostic Tool|Version 1.0.0.0|Zaldarix|Copyright © Zaldarix", cAbout)
        ' The log-out confirmation is the only message box; Ui answers it with Yes when it is a
        ' Yes/No question and nobody queued an answer.
        Assert.StartsWith("Log Out Now?", oUi.Messages.Single)
        Assert.True(pUser.LoggedOut)
    End Sub

    <Fact>
    Public Sub Banner_WhosePictureCannotBeLoaded_IsPassedOverOnTheNextTick()
        ' There is no Db.Reset here, so this test relies on the database left by an earlier one;
        ' it only signs in.
        Db.SignIn("admin")
        Dim cFolder As String = IO.Path.Combine(Application.StartupPath, "download-images")
        For Each cPicture In {"picture_a.jpg", "picture_b.jpg"}
            IO.File.Copy(IO.Path.Combine(Application.StartupPath, "download-images-backup", cPicture), IO.Path.Combine(cFolder, cPicture), True)
        Next
        ' The middle entry names a picture that is not in the folder, so one of the two forced
        ' ticks must meet it and raise an "Error!" message box.
        IO.File.WriteAllLines(IO.Path.Combine(cFolder, "image_list.txt"), {"picture_a.jpg,https://a.example/", "missing.jpg,https://missing.example/", "picture_b.jpg,https://b.example/"})
        Dim cShown As String = Nothing
        Dim oUi As New Ui
        oUi.OnForm(Of frmMain)(Sub(f)
                                   For i = 1 To 2
                                       ' OnTick is protected on Timer, so it is called by
                                       ' reflection; this raises Tick at once instead of waiting
                                       ' out the timer's interval.
                                       GetType(Timer).GetMethod("OnTick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.timBanner, {EventArgs.Empty})
                                   Next
                                   ' Lets the window messages queued by the two ticks run before
                                   ' the picture box is read.
                                   Application.DoEvents()
                                   cShown = f.pbBanner.Tag.ToString & " " & (f.pbBanner.Image.Width > 0)
                                   f.btnLogOut.PerformClick()
                               End Sub)
        Dim oMain As frmMain = Nothing
        oUi.Run(Sub() Form_Init(oMain, True))
        Form_Dispose(oMain)
        ' The original list is restored before the assertions, so a failing assertion does not
        ' leave the broken list behind for other tests.
        IO.File.Copy(IO.Path.Combine(Application.StartupPath, "download-images-backup", "image_list.txt"), IO.Path.Combine(cFolder, "image_list.txt"), True)

        Assert.Equal("https://b.example/ True", cShown)
        Assert.StartsWith("Error!", oUi.Messages.First)
    End Sub

End Class
