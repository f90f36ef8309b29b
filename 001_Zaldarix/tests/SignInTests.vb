Imports System.Reflection
Imports MySql.Data.MySqlClient

Public Class SignInTests

    ''' <summary>
    ''' Resets pUser, fills both boxes and clicks Sign In, then closes the form itself so that the
    ''' run ends even when sign-in is refused; the same Ui is returned so that the caller can read
    ''' its Messages.
    ''' </summary>
    Private Shared Function Login(aUi As Ui, aUserName As String, aPassword As String) As Ui
        pUser = New zalneDor.GstDiagToolUsers
        Dim oLogin As frmLogin = Nothing
        aUi.OnForm(Of frmLogin)(Sub(f)
                                    f.txtUserName.Text = aUserName
                                    f.txtUserPass.Text = aPassword
                                    f.btnSignIn.PerformClick()
                                    f.Close()
                                End Sub)
        aUi.Run(Sub() Form_Init(oLogin, True))
        Return aUi
    End Function

    <Fact>
    Public Sub SignIn_WithoutUserNameOrPassword_IsRefusedWithItsMessage()
        Assert.StartsWith("Unknown User Name!: Please enter the User Name.", Login(New Ui, "", "sage").Messages(0))
        ' A password of one space is refused with the same message as a missing one.
        Assert.StartsWith("Unknown Password!: Please enter the Password.", Login(New Ui, "admin", " ").Messages(0))
    End Sub

    <Fact>
    Public Sub SignIn_WhileTheLicenceServerRefuses_IsStoppedBeforeTheDatabase()
        Dim oUi = Login(New Ui, "admin", "sage")
        ' Through the form, the licence message comes first and is followed by the "Exit?"
        ' question; pUser.UserId staying 0 shows that no user was loaded.
        Assert.StartsWith("Invalid Sage Cover Detected!", oUi.Messages(0))
        Assert.StartsWith("Exit?", oUi.Messages(1))
        Assert.Equal(0, pUser.UserId)
    End Sub

    ''' <summary>What a sign-in does once the licence check has passed.</summary>
    <Fact>
    Public Sub SignIn_BehindTheLicenceCheck_AcceptsOnlyTheRightPassword()
        Db.Reset()
        pUser = New zalneDor.GstDiagToolUsers
        Dim oCnn As MySqlConnection = Nothing
        Assert.True(EstablishMySqlConnection(oCnn, Nothing, True))
        Dim oUserLogin = GetType(frmLogin).GetMethod("UserLogin", BindingFlags.NonPublic Or BindingFlags.Instance)
        Using oLogin As New frmLogin
            ' The box holds "Admin" while "admin" is passed as the argument; the later check that
            ' UserName is "admin" shows which of the two the stored name follows.
            oLogin.txtUserName.Text = "Admin"
            ' A wrong password must fail and leave UserId at 0, so the success that follows is not
            ' carried over from this call.
            Assert.False(CBool(oUserLogin.Invoke(oLogin, New Object() {oCnn, "admin", "wrong"})))
            Assert.Equal(0, pUser.UserId)
            Assert.True(CBool(oUserLogin.Invoke(oLogin, New Object() {oCnn, "admin", "sage"})))
        End Using
        MysqlConnection_Dispose(oCnn)
        Assert.True(pUser.UserId > 0)
        Assert.Equal("admin", pUser.UserName)
        ' A successful sign-in writes its login time to users.lastLoginDT, and that value must
        ' equal pUser.LogInDateTime.
        Assert.Equal(pUser.LogInDateTime, CDate(Db.Scalar("SELECT lastLoginDT FROM users WHERE userName = 'admin'")))
    End Sub

End Class
