''' <summary>
''' Starts the program on a UI thread, then checks the splash window's label texts and that startup
''' leaves a picture in the download folder.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Splash_ShowsProductVersionAndCopyright_ThenCloses()
        Dim oSplash As frmSplash = Nothing
        Dim cTexts As String = Nothing
        Dim oUi As New Ui
        ' The labels are joined with "|" so that each Contains check can match text in any of
        ' them.
        oUi.OnForm(Of frmSplash)(Sub(f) cTexts = String.Join("|", f.Controls.OfType(Of Label).Select(Function(l) l.Text)))
        oUi.Run(Sub() Form_Init(oSplash, True))
        Assert.Contains("Version 1.0.0.0", cTexts)
        Assert.Contains("Copyright", cTexts)
        Assert.True(IO.File.Exists(IO.Path.Combine(Application.StartupPath, "download-images", "picture_a.jpg")))
    End Sub

End Class
