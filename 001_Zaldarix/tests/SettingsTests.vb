Imports System.Reflection
Imports MySql.Data.MySqlClient

Public Class SettingsTests

    <Fact>
    Public Sub DatabaseSettings_SaveOnAServerWithoutTheDatabase_CreatesIt_AndTheDefaultUserCanSignIn()
        ' Drops the database through a connection that names only the server, so Save has to
        ' create it from nothing.
        Using oCnn As New MySqlConnection(Db.ServerString), oCmd As New MySqlCommand("DROP DATABASE IF EXISTS sagegdt", oCnn)
            oCnn.Open()
            oCmd.ExecuteNonQuery()
        End Using
        Dim oUi As New Ui
        Dim cConfig = IO.Path.Combine(Application.StartupPath, "config.xml")
        ' With config.xml gone, the settings window opens with empty server and database boxes,
        ' which is what the "|" assertion checks.
        IO.File.Delete(cConfig)
        Dim cShown As String = Nothing
        Dim oSetting As frmDBSetting = Nothing
        oUi.OnForm(Of frmDBSetting)(Sub(f)
                                        cShown = f.txtServerIp.Text & "|" & f.txtDbName.Text
                                        f.txtServerIp.Text = "127.0.0.1"
                                        f.txtPort.Text = "3306"
                                        f.txtDbName.Text = "sagegdt"
                                        f.txtUserId.Text = "zaldarix"
                                        f.txtUserPwd.Text = "zaldarix"
                                        f.btnSave.PerformClick()
                                    End Sub)
        oUi.Run(Sub() Form_Init(oSetting, True))

        Assert.Equal("|", cShown)
        Assert.StartsWith("Save Done!", oUi.Messages.Single)
        ' The password must not be written to the config file as the plain text that was typed.
        Assert.DoesNotContain(">zaldarix</userpwd>", IO.File.ReadAllText(cConfig))
        Assert.Equal("zaldarix", ReadConfigXML("userid"))
        ' A fresh user object makes sure the sign-in below starts with nothing carried over from
        ' another test.
        pUser = New zalneDor.GstDiagToolUsers
        Dim oCnn2 As MySqlConnection = Nothing
        Assert.True(EstablishMySqlConnection(oCnn2, Nothing, False))
        Using oLogin As New frmLogin
            oLogin.txtUserName.Text = "admin"
            ' Calls the private UserLogin directly rather than through the Sign In button; the
            ' default admin account with password "sage" must work in the newly created database.
            Assert.True(CBool(GetType(frmLogin).GetMethod("UserLogin", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oLogin, {oCnn2, "admin", "sage"})))
        End Using
        MysqlConnection_Dispose(oCnn2)
    End Sub

    <Fact>
    Public Sub LicenseSettings_RefuseAnEmptyPort_FailTheTestAgainstTheStandIn_AndSaveNothing()
        Dim cLicense = IO.Path.Combine(Application.StartupPath, "license.xml")
        ' The licence file's text is kept so that the test can prove later that nothing was
        ' written.
        Dim cBefore = IO.File.ReadAllText(cLicense)
        Dim cShown As String = Nothing
        Dim oSetting As frmLicenseSetting = Nothing
        Dim oUi As New Ui
        ' The five answers go to the message boxes in turn: OK to the three test and port
        ' messages, then No to the first abort question, so the window stays open, and Yes to the
        ' second, so it closes.
        oUi.Answer(DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.No, DialogResult.Yes)
        oUi.OnForm(Of frmLicenseSetting)(Sub(f)
                                             cShown = f.txtLicenseServerIP.Text & ":" & f.txtPort.Text
                                             f.txtPort.Text = ""
                                             f.btnTest.PerformClick()
                                             f.txtPort.Text = "8900"
                                             f.btnTest.PerformClick()
                                             f.btnSave.PerformClick()
                                             f.btnClose.PerformClick()
                                             f.btnClose.PerformClick()
                                         End Sub)
        oUi.Run(Sub() Form_Init(oSetting, True))

        Assert.Equal("127.0.0.1:8900", cShown)
        Assert.Equal({"Unknown Port Number!", "Test Failed!", "Test Failed!", "Abort Changes Now?", "Abort Changes Now?"},
                     oUi.Messages.Select(Function(m) m.Substring(0, m.IndexOf(": "))))
        Assert.Equal(cBefore, IO.File.ReadAllText(cLicense))
    End Sub

    <Fact>
    Public Sub ApplicationSettings_SavedMustHaveTap_IsWhatANewImportWindowShows()
        Db.Reset()
        Db.SignIn("admin")
        Dim bShown As Boolean, bImport As Boolean = True
        Dim oUi As New Ui
        oUi.OnForm(Of frmAppSet)(Sub(f)
                                     bShown = f.chkMustHaveTapFile.Checked
                                     ' The box starts checked, as bShown proves; unchecking it and
                                     ' saving must change what a newly opened import window shows.
                                     f.chkMustHaveTapFile.Checked = False
                                     f.btnSave.PerformClick()
                                 End Sub)
        oUi.OnForm(Of frmGafInfo)(Sub(f)
                                      bImport = f.chkMustHaveTapFile.Checked
                                      f.Close()
                                  End Sub)
        Dim oAppSet As frmAppSet = Nothing, oGafInfo As frmGafInfo = Nothing
        oUi.Run(Sub()
                    ' Both windows run in order on the same UI thread, so the import window only
                    ' opens after the settings have been saved.
                    Form_Init(oAppSet, True)
                    Form_Init(oGafInfo, 0, True)
                End Sub)
        Assert.True(bShown)
        Assert.StartsWith("Save Done!", oUi.Messages.Single)
        Assert.False(bImport)
        ' With the setting off, an import given no TAP file passes without any message box and
        ' writes one batch_files row and no tap_returns rows.
        Assert.Empty(GafImportTests.Import(False, GafFiles.Write("v2.txt", GafFiles.Version2), Nothing).Messages)
        Assert.Equal(0L, Db.Scalar("SELECT COUNT(*) FROM tap_returns"))
        Assert.Equal(1L, Db.Scalar("SELECT COUNT(*) FROM batch_files"))
    End Sub

    <Fact>
    Public Sub LicenceCheck_GrantsNothing_WhenTheServerRefusesOrCannotBeReached()
        ' Two refusals give two different results: 0 when the first argument is True and no
        ' address or port is given, and -1 for port 1 on the local machine.
        Assert.Equal(0, ValidateSageProductLicense(True, Nothing, Nothing))
        Assert.Equal(-1, ValidateSageProductLicense(False, "127.0.0.1", "1"))
    End Sub

End Class
