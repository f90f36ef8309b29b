Option Explicit On

Imports MySql.Data.MySqlClient

''' <summary>
''' This class name is frmLogin
''' </summary>
Public Class frmLogin

    ''' <summary>
    ''' Passed with each procedure name to Show_ErrorMessage so that reported errors name this form.
    ''' </summary>
    Private Const _ModuleName As String = "frmLogin"

    Public Sub New()

        Dim cProcedure As String = "New"

        Try
            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            AddHandler btnSignIn.Click, AddressOf Button_Click
            ' Handlers are attached here rather than with Handles, and each shared handler tells
            ' its sender apart by control name. A control added here also needs a matching branch
            ' in its handler.
            AddHandler txtUserName.KeyPress, AddressOf TextBox_KeyPress
            AddHandler txtUserPass.KeyPress, AddressOf TextBox_KeyPress
            AddHandler hlcLicenseSetting.HyperlinkClick, AddressOf HyperlinkLabelControl_HyperlinkClick
            AddHandler hlcMysqlSetting.HyperlinkClick, AddressOf HyperlinkLabelControl_HyperlinkClick
            AddHandler hlcUserGuide.HyperlinkClick, AddressOf HyperlinkLabelControl_HyperlinkClick

        Catch ex As Exception
            ' The error is reported but not rethrown, so the form can still appear with some
            ' handlers never attached.
            Show_ErrorMessage(_ModuleName, cProcedure, ex, False)
        End Try

    End Sub

#Region " Event Trap "

#Region " Form Event Trap "

    Private Sub frmLogin_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Dim cProcedure As String = "frmLogin_FormClosing"

        Dim sTitle As String = Nothing
        Try
            ' On a restart request the user id is cleared and closing goes ahead without a prompt,
            ' since e.Cancel becomes Not True, which is False.
            If pUser.RestartApplication = True Then
                pUser.UserId = 0
                e.Cancel = Not pUser.RestartApplication 'default value is false
                Exit Sub
            End If

            ' A positive id means UserLogin succeeded, so the Me.Close in ExecuteLogin closes
            ' without asking.
            If pUser.UserId > 0 Then Exit Sub

            ' Only a close without a login reaches the prompt. Button2 (No) is the default, so
            ' pressing Enter keeps the form open.
            sTitle = "Exit?"
            If MessageBox.Show("Are you sure to quit the application now?", sTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) =
                                Windows.Forms.DialogResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True ' Canceling the closing of the form.
            End If

        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, cProcedure, ex, False)
        Finally
            sTitle = Nothing
            cProcedure = Nothing
        End Try

    End Sub

    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim cProcedure As String = "frmLogin_Load"

        Try
            ' ScreenInit rethrows its errors, which are reported here instead of stopping the
            ' load.
            ScreenInit()

        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, cProcedure, ex, False)
        Finally
            cProcedure = Nothing
        End Try

    End Sub

#End Region

#Region " Control Event Trap "

#End Region

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Execute the login operation.
    ''' </summary>
    Private Sub ExecuteLogin()

        ' Each check shows its own message and exits, so later steps run only when earlier ones
        ' pass. oCnn starts as Nothing and is filled by EstablishMySqlConnection.
        Dim oCnn As MySqlConnection = Nothing
        Dim sTitle As String = Nothing

        Try
            If ValidateUserInput() = False Then
                Exit Sub
            End If

            ' Only a return value of exactly 1 counts as a valid license; any other value blocks
            ' the login.
            If ValidateSageProductLicense(True, Nothing, Nothing) <> 1 Then
                sTitle = "Invalid Sage Cover Detected!"
                MessageBox.Show(String.Format("You need to have valid Sage Cover in order to use {0}.", Application.ProductName) & vbNewLine _
                              & "Please click the [License] button to check the license settings.", sTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' oCnn is passed by reference so the opened connection comes back to this method and
            ' reaches UserLogin.
            If EstablishMySqlConnection(oCnn, Nothing, True) = False Then
                sTitle = "Connection Failed!"
                MessageBox.Show("Connection is not established to the database." & vbNewLine _
                              & "Please click the [Settings] button to check the MySQL database settings.", sTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Both fields are trimmed, so spaces at either end of the password are dropped before
            ' it is encrypted.
            If UserLogin(oCnn, txtUserName.Text.Trim, txtUserPass.Text.Trim) = True Then
                Me.Close()
            Else
                sTitle = "Access Denied!"
                MessageBox.Show("User name or password does not match.", sTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' After a mismatch focus goes back to the password, and the user name is kept for
                ' the next try.
                txtUserPass.Focus()
            End If

        Catch ex As Exception
            ' The new exception keeps the original's message and inner exception, and Button_Click
            ' reports it.
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            sTitle = Nothing
            ' This runs on every exit, including the early ones where no connection was ever
            ' assigned to oCnn.
            MysqlConnection_Dispose(oCnn)
        End Try

    End Sub

#End Region

#Region " Event Handler "

#Region " Textbox Event Trap "

    Private Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs)

        Dim cProcedure As String = "TextBox_KeyPress"

        Try
            ' Only Enter is handled. It moves focus from the user name to the password, and from
            ' the password to the sign-in button.
            If e.KeyChar = vbCr Then
                Select Case DirectCast(sender, TextBox).Name
                    Case txtUserPass.Name
                        btnSignIn.Focus()

                    Case txtUserName.Name
                        txtUserPass.Focus()
                End Select
            End If

        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, cProcedure, ex, False)
        Finally
            cProcedure = Nothing
        End Try

    End Sub

#End Region

    Private Sub Button_Click(sender As Object, e As EventArgs)

        Dim cProcedure As String = "Button_Click"

        Dim iBtn As Button = Nothing
        Try
            iBtn = DirectCast(sender, Button)
            ' Only the sign-in button does anything; any other button wired to this handler falls
            ' through.
            If iBtn.Name = btnSignIn.Name Then
                ExecuteLogin()
            End If

        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, cProcedure, ex, False)
        Finally
            cProcedure = Nothing
        End Try

    End Sub

    Private Sub HyperlinkLabelControl_HyperlinkClick(sender As Object, e As DevExpress.Utils.HyperlinkClickEventArgs)

        Dim cProcedure As String = "HyperlinkLabelControl_HyperlinkClick"

        Dim iDBSetting As frmDBSetting = Nothing
        Dim iLicenseSetting As frmLicenseSetting = Nothing

        Try
            ' Resetting LinkVisited keeps each link looking unvisited after every click.
            DirectCast(sender, DevExpress.XtraEditors.HyperlinkLabelControl).LinkVisited = False
            Select Case DirectCast(sender, DevExpress.XtraEditors.HyperlinkLabelControl).Name
                Case hlcLicenseSetting.Name
                    ' The settings form goes into a local variable. The Finally block passes that
                    ' variable to Form_Dispose even after Exit Sub.
                    Form_Init(iLicenseSetting, True)
                    txtUserName.Focus()
                    Exit Sub

                Case hlcMysqlSetting.Name
                    Form_Init(iDBSetting, True)
                    txtUserName.Focus()
                    Exit Sub

                Case hlcUserGuide.Name
                    ' Opens the user guide with the system's default handler for the address;
                    ' focus is not moved afterwards.
                    Process.Start("http://downloads.example/user-guide/GST%20Diagnostic%20Tool%20User%20Guide.pdf")
            End Select

        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, cProcedure, ex, False)
        Finally
            cProcedure = Nothing
            Form_Dispose(iDBSetting)
            Form_Dispose(iLicenseSetting)
        End Try

    End Sub

#End Region

#Region " Functions And Subroutines "

#Region " Private Functions "

    ''' <summary>
    ''' Validate the user name and password.
    ''' </summary>
    Private Function ValidateUserInput() As Boolean

        Dim sTitle As String = Nothing

        Try
            ' Compare returns 0 only when the trimmed text is empty, so input made only of spaces
            ' counts as missing.
            If String.Compare(txtUserName.Text.Trim, String.Empty) = 0 Then
                ' The title is built from the label with its colon removed. For example, "User
                ' Name:" gives "Unknown User Name!".
                sTitle = String.Format("Unknown {0}!", lblUserName.Text.Trim.Replace(":", ""))
                MessageBox.Show(String.Format("Please enter the {0}.", lblUserName.Text.Trim.Replace(":", "")), sTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtUserName.Focus()
                Return False
            End If

            ' The password is checked only after the user name passes, so at most one warning
            ' appears per click.
            If String.Compare(txtUserPass.Text.Trim, String.Empty) = 0 Then
                sTitle = String.Format("Unknown {0}!", lblUserPass.Text.Trim.Replace(":", ""))
                MessageBox.Show(String.Format("Please enter the {0}.", lblUserPass.Text.Trim.Replace(":", "")), sTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtUserPass.Focus()
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally

            sTitle = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Authenticate the user name and password.
    ''' </summary>
    ''' <returns>True if user name and password found; False otherwise.</returns>
    Private Function UserLogin(ByRef oCnn As MySqlConnection, aUserName As String, aPassword As String) As Boolean

        Dim oEncrypt As zaldarixCrypt.Encrypt = Nothing

        Dim oDs As DataSet = Nothing
        Dim oGstDiagToolUser As zalneDor.GstDiagToolUsers = Nothing

        Dim iUserId As Integer = Nothing
        Dim dLogInDateTime As Date = Nothing

        Try
            oDs = New DataSet

            oGstDiagToolUser = New zalneDor.GstDiagToolUsers
            oEncrypt = New zaldarixCrypt.Encrypt
            ' The password is encrypted before it is set on the query object. The lookup therefore
            ' compares encrypted values, and the plain text is never assigned to it.
            oEncrypt.StartEncryption(aPassword)

            oGstDiagToolUser.UserName = aUserName
            oGstDiagToolUser.UserPassword = oEncrypt.EncryptedValue

            ' DataSet.Copy gives this method its own copy of the result's structure and data, and
            ' the Finally block disposes that copy.
            oDs = oGstDiagToolUser.UserLogin(oCnn).Copy

            If oDs Is Nothing Then Return False
            If oDs.Tables.Count <= 0 Then Return False
            ' At least one table with at least one row is required, and only the first row is
            ' read.
            If oDs.Tables(0).Rows.Count <= 0 Then Return False

            ' Column 0 must hold the user id and column 1 the login time. Each is converted
            ' implicitly, and an id of zero or less means failure.
            iUserId = oDs.Tables(0).Rows(0).Item(0)
            If iUserId > 0 Then
                dLogInDateTime = oDs.Tables(0).Rows(0).Item(1)
                With pUser
                    .UserId = iUserId
                    ' The stored name comes from the text box, trimmed and lower-cased, so " Admin
                    ' " becomes "admin".
                    .UserName = txtUserName.Text.Trim.ToLower
                    .LogInDateTime = dLogInDateTime
                End With
                Return True
            End If

            Return False

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)

        Finally

            oEncrypt = Nothing
            iUserId = Nothing
            dLogInDateTime = Nothing

            ' The DataSet is disposed on both the success and failure paths. pUser keeps only the
            ' scalar values copied out of it.
            DataSet_Dispose(oDs, True)

        End Try

    End Function

#End Region

#Region " Private Subroutines "

    ''' <summary>
    ''' Initialize the screen's layout.
    ''' </summary>
    Private Sub ScreenInit()

        Dim sIcoPath As String = Nothing
        Dim sLoginPath As String = Nothing
        Dim sLogoPath As String = Nothing

        Dim oAttr As System.Reflection.AssemblyCopyrightAttribute = Nothing

        Try
            Me.Text = "Login"

            'Point to the product name section
            lblProduct.Text = System.Windows.Forms.Application.ProductName & " Version " & System.Windows.Forms.Application.ProductVersion

            'Point to the copyright section
            oAttr = DirectCast(System.Reflection.Assembly.GetExecutingAssembly.GetCustomAttributes _
                    (GetType(System.Reflection.AssemblyCopyrightAttribute), False)(0), System.Reflection.AssemblyCopyrightAttribute)
            lblCopyright.Text = oAttr.Copyright

            ' All three images are expected in an images folder beside the executable.
            sIcoPath = System.Windows.Forms.Application.StartupPath & "\images\accounting_icon.ico"
            sLoginPath = System.Windows.Forms.Application.StartupPath & "\images\Login_30.jpg"
            sLogoPath = System.Windows.Forms.Application.StartupPath & "\images\sagelogo.jpg"

            ' Each image is optional. A missing file leaves the icon or image that the form
            ' already had.
            If System.IO.File.Exists(sIcoPath) Then
                Me.Icon = New System.Drawing.Icon(sIcoPath)
            End If

            If System.IO.File.Exists(sLoginPath) Then
                Me.btnSignIn.Image = New System.Drawing.Bitmap(sLoginPath)
            End If

            If System.IO.File.Exists(sLogoPath) Then
                Me.picLogo.Image = New System.Drawing.Bitmap(sLogoPath)
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            sIcoPath = Nothing
            sLoginPath = Nothing
            sLogoPath = Nothing
            oAttr = Nothing
        End Try

    End Sub

#End Region

#End Region

End Class
