' Edits the MySQL connection settings (server, port, database name, user, password) held in the
' config XML read and written through modXML. The password is stored encrypted: it is decrypted on
' load and encrypted again on save. Load fills the text boxes first and then runs ScreenInit,
' which clears the unsaved-changes flag that those fills raised. Save validates the input, calls
' ExecuteCreateDB silently, then re-tests the named database and writes the config only if that
' test connects. Event handlers report errors through modCommon.Show_ErrorMessage, while the
' private helpers rethrow to them.
Imports zaldarixCrypt
Imports MySql.Data.MySqlClient

Public Class frmDBSetting

#Region "Variables"
    ''' <summary>
    ''' Module identifier passed with the function name to Show_ErrorMessage so reported errors show
    ''' where they came from.
    ''' </summary>
    Private Const _ModuleName As String = "frmDBSetting"
    ''' <summary>
    ''' Dirty flag read by FormClosing. Any TextChanged sets it; ScreenInit, a successful save and a
    ''' confirmed abort on closing clear it.
    ''' </summary>
    Private _ChangesDetected As Boolean = False
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Handlers are wired here by AddHandler rather than Handles. All buttons share Button_Click,
    ''' which dispatches by control name, and all five text boxes share the KeyPress and TextChanged
    ''' handlers.
    ''' </summary>
    Public Sub New()

        Dim fn_name As String = "New"

        Try
            'This call is required by the designer.
            Me.InitializeComponent()
            'Add any initialization after the InitializeComponent() call.

            AddHandler Me.btnClose.Click, AddressOf Button_Click
            AddHandler Me.btnCreateDB.Click, AddressOf Button_Click
            AddHandler Me.btnSave.Click, AddressOf Button_Click
            AddHandler Me.btnTest.Click, AddressOf Button_Click

            ' Enter in any settings box moves focus along a fixed chain (see TextBox_KeyPress).
            AddHandler Me.txtDbName.KeyPress, AddressOf TextBox_KeyPress
            AddHandler Me.txtPort.KeyPress, AddressOf TextBox_KeyPress
            AddHandler Me.txtServerIp.KeyPress, AddressOf TextBox_KeyPress
            AddHandler Me.txtUserId.KeyPress, AddressOf TextBox_KeyPress
            AddHandler Me.txtUserPwd.KeyPress, AddressOf TextBox_KeyPress

            ' Every edit to any settings box marks the form dirty. Edits made in code count too.
            AddHandler Me.txtDbName.TextChanged, AddressOf TextBox_TextChanged
            AddHandler Me.txtPort.TextChanged, AddressOf TextBox_TextChanged
            AddHandler Me.txtServerIp.TextChanged, AddressOf TextBox_TextChanged
            AddHandler Me.txtUserId.TextChanged, AddressOf TextBox_TextChanged
            AddHandler Me.txtUserPwd.TextChanged, AddressOf TextBox_TextChanged

        Catch ex As Exception
            ' Construction errors are shown, not rethrown, so the form is still created even if
            ' some handlers were never attached.
            Call modCommon.Show_ErrorMessage(_ModuleName, fn_name, ex, False)
        End Try
    End Sub
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Runs for every close path: btnClose, the Me.Close after a save, and the title bar. It
    ''' prompts only when the dirty flag is set. The default button is No, so pressing Enter keeps
    ''' the form open.
    ''' </summary>
    Private Sub frmDBSetting_FormClosing(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                         Handles Me.FormClosing

        Dim fn_name As String = "frmDBSetting_FormClosing"
        Dim msgbox_message As String = vbNullString
        Dim msgbox_title As String = vbNullString

        Try
            If Me._ChangesDetected Then
                msgbox_message = "System detected that you have made some changes but yet to save." & vbNewLine
                msgbox_message &= "Do you want to abort those changes and close this form?" & vbNewLine & vbNewLine
                msgbox_message &= "Yes: To abort those changes and close this form." & vbNewLine
                msgbox_message &= "No: To stay in this form."

                msgbox_title = "Abort Changes Now?"

                If MessageBox.Show(msgbox_message, _
                                   msgbox_title, _
                                   MessageBoxButtons.YesNo, _
                                   MessageBoxIcon.Question, _
                                   MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    ' Cancelling keeps the form open and leaves the flag set, so the next close
                    ' attempt prompts again.
                    e.Cancel = True

                    Exit Try
                Else
                    ' Clearing the flag lets the close go ahead without asking again if
                    ' FormClosing is raised once more.
                    Me._ChangesDetected = False
                    e.Cancel = False
                End If
            End If

        Catch ex As Exception
            Call modCommon.Show_ErrorMessage(_ModuleName, fn_name, ex, False)
        Finally
            fn_name = vbNullString
            msgbox_title = vbNullString
        End Try
    End Sub

    ''' <summary>
    ''' Order matters here. DisplayExistingData sets the text boxes, which fires TextChanged and
    ''' sets the dirty flag. ScreenInit runs afterwards and resets the flag; if the two calls were
    ''' swapped, a freshly opened form would prompt on close without any edits.
    ''' </summary>
    Private Sub frmDBSetting_Load(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles MyBase.Load

        Dim fn_name As String = "frmDBSetting_Load"

        Try
            Call DisplayExistingData()
            Call ScreenInit()
            ' With btnTest hidden, ExecuteTest cannot be reached from the UI. Focus on a hidden
            ' button, as requested by Enter in the password box, has no effect.
            Me.btnTest.Visible = False
        Catch ex As Exception
            Call modCommon.Show_ErrorMessage(_ModuleName, fn_name, ex, False)
        Finally
            fn_name = vbNullString
        End Try
    End Sub

    ''' <summary>
    ''' Connects to the server's built-in mysql database instead of the database in txtDbName, so
    ''' the connection can succeed even when the target database does not exist yet. If
    ''' TestMySQLConnection, which opens a separate connection to the named database, succeeds,
    ''' nothing is run. Otherwise ExecuteSqlScriptUpdate runs on the mysql connection. When
    ''' aDoNotShowMessageBox is True, every message box is suppressed and the script runs without
    ''' confirmation; ExecuteSave relies on this.
    ''' </summary>
    Private Sub ExecuteCreateDB(Optional ByVal aDoNotShowMessageBox As Boolean = False)
        Dim connmysql As MySqlConnection = Nothing
        Dim conn_string As String = vbNullString
        Dim msgbox_message As String = vbNullString
        Dim msgbox_title As String = vbNullString

        Try
            ' Example: server localhost, port 3306, user root, password secret gives
            ' "Server=localhost;Port=3306;Database=mysql;Uid=root;Pwd=secret;". The database name
            ' box plays no part in this string.
            conn_string = "Server=" & Me.txtServerIp.Text.Trim & ";"
            conn_string &= "Port=" & Me.txtPort.Text.Trim & ";"
            conn_string &= "Database=mysql" & ";"
            conn_string &= "Uid=" & Me.txtUserId.Text.Trim & ";"
            conn_string &= "Pwd=" & Me.txtUserPwd.Text.Trim & ";"

            ' On this branch connmysql is used further down by ExecuteSqlScriptUpdate; the Finally
            ' block disposes it on every path.
            If EstablishMySqlConnection(connmysql, conn_string, True) Then
                'If mysql connection established 
                If TestMySQLConnection() Then
                    'If the required database exists
                    'Do not need to create new database since database already exists

                    If Not aDoNotShowMessageBox Then
                        msgbox_title = "Database Found!"
                        msgbox_message = "The required database is found in your MySQL." & vbNewLine
                        msgbox_message &= "You may start to use the system now."

                        MessageBox.Show(msgbox_message, _
                                        msgbox_title, _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Information)
                    End If
                Else
                    'Create new database
                    If Not aDoNotShowMessageBox Then
                        msgbox_title = "Create New Database?"
                        msgbox_message = "System cannot find the required database, this could be a new installation." & vbNewLine
                        msgbox_message &= "Do you want to create new database now?" & vbNewLine & vbNewLine
                        msgbox_message &= "Yes: Create new database now." & vbNewLine
                        msgbox_message &= "No: Do nothing."

                        ' The script runs only on an explicit Yes, because the default button is
                        ' No. Answering No leaves the server unchanged and shows nothing more.
                        If MessageBox.Show(msgbox_message, _
                                           msgbox_title, _
                                           MessageBoxButtons.YesNo, _
                                           MessageBoxIcon.Question, _
                                           MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                            Call modCommon.ExecuteSqlScriptUpdate(connmysql, True)

                            msgbox_title = "Database Created!"
                            msgbox_message = "Database has been created successfully."
                            MessageBox.Show(msgbox_message, _
                                            msgbox_title, _
                                            MessageBoxButtons.OK, _
                                            MessageBoxIcon.Information)
                        End If
                    Else
                        ' In silent mode the script runs straight away whenever the named database
                        ' cannot be opened.
                        Call modCommon.ExecuteSqlScriptUpdate(connmysql, True)
                    End If
                End If
            Else
                'If mysql connection fail
                If Not aDoNotShowMessageBox Then
                    msgbox_message = "Connection failed to the target MySQL database server." & vbNewLine
                    msgbox_message &= "Please check the network connection and retry." & vbNewLine & vbNewLine
                    ' Each line pairs a label's text with the value the user typed, so the failure
                    ' message shows the exact server and port that were tried.
                    msgbox_message &= String.Format("{0} {1}", Me.lblServerIp.Text.Trim, Me.txtServerIp.Text.Trim) & vbNewLine
                    msgbox_message &= String.Format("{0} {1}", Me.lblPort.Text.Trim, Me.txtPort.Text.Trim)

                    msgbox_title = "Test Connection Failed!"
                    MessageBox.Show(msgbox_message, _
                                    msgbox_title, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning)
                End If
            End If
        Catch ex As Exception
            ' Rethrown as a plain Exception carrying the message and inner exception.
            ' Button_Click, reached through the Execute methods, reports it.
            Throw New System.Exception(ex.Message, ex.InnerException)
        Finally

            msgbox_title = vbNullString
            conn_string = vbNullString

            ' Runs whether or not a connection was made, so it can be called while connmysql is
            ' still Nothing.
            Call modCommon.MysqlConnection_Dispose(connmysql)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the five boxes from the config XML. The stored password is treated as ciphertext and
    ''' decrypted only when it is non-blank after trimming, so an empty password stays empty.
    ''' </summary>
    Private Sub DisplayExistingData()
        Dim objDecrypt As Decrypt = Nothing

        Try
            ' Each assignment raises TextChanged and sets the dirty flag; frmDBSetting_Load relies
            ' on ScreenInit running afterwards to clear it.
            Me.txtDbName.Text = modXML.ReadConfigXML(_XmlFields.dbname.ToString)
            Me.txtPort.Text = modXML.ReadConfigXML(_XmlFields.portno.ToString)
            Me.txtServerIp.Text = modXML.ReadConfigXML(_XmlFields.serverip.ToString)
            Me.txtUserId.Text = modXML.ReadConfigXML(_XmlFields.userid.ToString)
            Me.txtUserPwd.Text = modXML.ReadConfigXML(_XmlFields.userpwd.ToString)

            If String.Compare(Me.txtUserPwd.Text.Trim, String.Empty) = 0 Then
                'if password is empty, do nothing
            Else
                objDecrypt = New Decrypt

                'decrypt the password 
                objDecrypt.StartDecryption(Me.txtUserPwd.Text.Trim)

                'decryption has completed, so show to user in plainly readable form
                Me.txtUserPwd.Text = objDecrypt.DecryptedValue
            End If

        Catch ex As Exception
            ' Propagates to frmDBSetting_Load, which shows the error. Boxes already filled before
            ' the failure keep their values.
            Throw New System.Exception(ex.Message, ex.InnerException)
        Finally
            objDecrypt = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Steps run in order: validate, call ExecuteCreateDB silently, then test the named database.
    ''' The config is written only when that test connects, so settings that failed to connect are
    ''' never saved. A blank password is written as an empty string; any other password is written
    ''' in encrypted form.
    ''' </summary>
    Private Sub ExecuteSave()
        Dim objEncrypt As Encrypt = Nothing
        Dim msgbox_title As String = vbNullString
        Dim msgbox_message As String = vbNullString

        Try
            If ValidateUserInput() Then
                ' ExecuteCreateDB returns nothing, so the TestMySQLConnection call that follows
                ' decides whether the save goes ahead.
                Call ExecuteCreateDB(True)

                If Me.TestMySQLConnection Then
                    ' The password is checked after trimming, the same way the connection strings
                    ' use it, so what gets saved matches what was just tested.
                    If String.Compare(Me.txtUserPwd.Text.Trim, String.Empty) = 0 Then
                        'if password is empty, no need to encrpyt, just write to file
                        Call modXML.WriteConfigXML(Me.txtServerIp.Text.Trim, Me.txtDbName.Text.Trim, Me.txtUserId.Text.Trim, Me.txtUserPwd.Text.Trim, Me.txtPort.Text.Trim)
                    Else
                        'encrypt the password
                        objEncrypt = New Encrypt
                        ' The trimmed password is encrypted, matching the trimmed value that
                        ' DisplayExistingData later decrypts and shows.
                        objEncrypt.StartEncryption(Me.txtUserPwd.Text.Trim)

                        'encrpytion has completed. save to file
                        Call modXML.WriteConfigXML(Me.txtServerIp.Text.Trim, Me.txtDbName.Text.Trim, Me.txtUserId.Text.Trim, objEncrypt.EncryptedValue, Me.txtPort.Text.Trim)
                    End If

                    msgbox_message = "Database settings has been saved successfully." & vbNewLine
                    msgbox_message &= "Please click OK to close this form."
                    msgbox_title = "Save Done!"

                    MessageBox.Show(msgbox_message, _
                                    msgbox_title, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)

                    ' Cleared before Close so that FormClosing does not ask about discarding
                    ' changes that have just been saved.
                    Me._ChangesDetected = False

                    'Close the form.
                    Me.Close()
                Else
                    ' On this branch nothing is written to the config, and the form stays open for
                    ' correction.
                    msgbox_message = "Connection failed to the target MySQL database server." & vbNewLine
                    msgbox_message &= "Please check the network connection and retry." & vbNewLine & vbNewLine
                    msgbox_message &= String.Format("{0} {1}", Me.lblServerIp.Text.Trim, Me.txtServerIp.Text.Trim) & vbNewLine
                    msgbox_message &= String.Format("{0} {1}", Me.lblPort.Text.Trim, Me.txtPort.Text.Trim)

                    msgbox_title = "Test Connection Failed!"
                    MessageBox.Show(msgbox_message, _
                                    msgbox_title, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning)
                End If
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message, ex.InnerException)
        Finally
            objEncrypt = Nothing

            msgbox_title = vbNullString
        End Try
    End Sub

    ''' <summary>
    ''' Validates the input and then only reports whether the named database accepts the connection;
    ''' it writes nothing and leaves the dirty flag unchanged.
    ''' </summary>
    Private Sub ExecuteTest()
        Dim msgbox_message As String = vbNullString
        Dim msgbox_title As String = vbNullString

        Try
            If ValidateUserInput() Then
                If Me.TestMySQLConnection Then
                    msgbox_message = "Test connection done successfully." & vbNewLine
                    msgbox_message &= "You may click the [Save] button to save the changes."

                    msgbox_title = "Test Connection OK!"
                    MessageBox.Show(msgbox_message, _
                                    msgbox_title, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                Else
                    msgbox_message = "Test connection failed to the target MySQL database server." & vbNewLine
                    msgbox_message &= "Please check the network connection and retry." & vbNewLine & vbNewLine
                    msgbox_message &= String.Format("{0} {1}", Me.lblServerIp.Text.Trim, Me.txtServerIp.Text.Trim) & vbNewLine
                    msgbox_message &= String.Format("{0} {1}", Me.lblPort.Text.Trim, Me.txtPort.Text.Trim)

                    msgbox_title = "Test Connection Failed!"
                    MessageBox.Show(msgbox_message, _
                                    msgbox_title, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning)
                End If
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message, ex.InnerException)
        Finally
            msgbox_title = vbNullString
        End Try
    End Sub

    ''' <summary>
    ''' Finds the clicked button by comparing the sender's Name with each button's Name. This is the
    ''' single place where exceptions rethrown by ExecuteCreateDB, ExecuteSave and ExecuteTest are
    ''' shown to the user.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, _
                             ByVal e As System.EventArgs)

        Dim fn_name As String = "Button_Click"
        Dim control As Button = Nothing
        Dim control_name As String = vbNullString

        Try
            ' Only Button controls are wired to this handler, so the cast holds for every sender
            ' it receives.
            control = CType(sender, Button)
            control_name = control.Name

            Select Case control_name
                Case Me.btnClose.Name
                    Call Me.Close()
                ' btnCreateDB is hidden by ScreenInit, so this case can be reached only if the
                ' button is made visible again.
                Case Me.btnCreateDB.Name
                    Call Me.ExecuteCreateDB()
                Case Me.btnSave.Name
                    Call Me.ExecuteSave()
                Case Me.btnTest.Name
                    Call Me.ExecuteTest()
            End Select
        Catch ex As Exception
            Call modCommon.Show_ErrorMessage(_ModuleName, fn_name, ex, False)
        Finally
            fn_name = vbNullString
        End Try
    End Sub

    ''' <summary>
    ''' Sets the flag on every text change, including a change back to the original value. There is
    ''' no comparison with the saved settings.
    ''' </summary>
    Private Sub TextBox_TextChanged(ByVal sender As Object, _
                                    ByVal e As System.EventArgs)

        Dim fn_name As String = "TextBox_TextChanged"

        Try
            Me._ChangesDetected = True
        Catch ex As Exception
            Call modCommon.Show_ErrorMessage(_ModuleName, fn_name, ex, False)
        Finally
            fn_name = vbNullString
        End Try
    End Sub

    ''' <summary>
    ''' Handles only Enter (carriage return, Chr(13)). Focus moves server to port to database name
    ''' to user id to password to btnTest. Other keys pass through untouched, and e.Handled is not
    ''' set.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim fn_name As String = "TextBox_KeyPress"
        Dim control As TextBox = Nothing
        Dim control_name As String = vbNullString

        Try
            If e.KeyChar = Chr(13) Then
                control = CType(sender, TextBox)
                control_name = control.Name

                Select Case control_name
                    Case Me.txtDbName.Name
                        Me.txtUserId.Focus()
                    Case Me.txtPort.Name
                        Me.txtDbName.Focus()
                    Case Me.txtServerIp.Name
                        Me.txtPort.Focus()
                    Case Me.txtUserId.Name
                        Me.txtUserPwd.Focus()
                    Case Me.txtUserPwd.Name
                        Me.btnTest.Focus()
                    Case Else
                        'Do Nothing
                End Select
            End If
        Catch ex As Exception
            Call modCommon.Show_ErrorMessage(_ModuleName, fn_name, ex, False)
        Finally
            fn_name = vbNullString
        End Try
    End Sub
#End Region

#Region "Private Functions"
    ''' <summary>
    ''' Sets the window caption and title label, and loads the icon and button images from an images
    ''' folder under the application startup path. Each image is applied only if its file exists, so
    ''' missing files leave the designer defaults in place.
    ''' </summary>
    Private Sub ScreenInit()
        Dim cust_icon As String = vbNullString
        Dim cust_close_image As String = vbNullString
        Dim cust_save_image As String = vbNullString
        Dim cust_test_image As String = vbNullString
        Dim cust_add_image As String = vbNullString

        Try
            Me.Text = "MySQL Database Settings"
            Me.lblTitle.Text = Me.Text

            'icon
            cust_icon = Application.StartupPath & "\images\accounting_icon.ico"

            'close image
            cust_close_image = Application.StartupPath & "\images\close.png"

            'save image 
            cust_save_image = Application.StartupPath & "\images\save.png"

            'test image 
            cust_test_image = Application.StartupPath & "\images\test.png"

            'create image
            cust_add_image = Application.StartupPath & "\images\add.png"

            If IO.File.Exists(cust_icon) Then
                Me.Icon = New Icon(cust_icon)
            End If

            If IO.File.Exists(cust_close_image) Then
                Me.btnClose.Image = New Bitmap(cust_close_image)
            End If

            If IO.File.Exists(cust_save_image) Then
                Me.btnSave.Image = New Bitmap(cust_save_image)
            End If

            If IO.File.Exists(cust_test_image) Then
                Me.btnTest.Image = New Bitmap(cust_test_image)
            End If

            If IO.File.Exists(cust_add_image) Then
                Me.btnCreateDB.Image = New Bitmap(cust_add_image)
            End If

            ' Must run after DisplayExistingData so that the text filled during load does not
            ' count as unsaved changes.
            Me._ChangesDetected = False

            'hide for now
            Me.btnCreateDB.Visible = False
        Catch ex As Exception
            Throw New System.Exception(ex.Message, ex.InnerException)
        Finally
            cust_icon = vbNullString
            cust_close_image = vbNullString
            cust_save_image = vbNullString
            cust_test_image = vbNullString
            cust_add_image = vbNullString
        End Try
    End Sub

    ''' <summary>
    ''' Builds a connection string for the database named in txtDbName and returns what
    ''' EstablishMySqlConnection reports. The connection is disposed in Finally on every path, so
    ''' this only checks that the connection can be made.
    ''' </summary>
    Private Function TestMySQLConnection() As Boolean
        Dim connMysql As MySqlConnection = Nothing
        Dim conn_string As String = vbNullString

        Try
            conn_string = "Server=" & Me.txtServerIp.Text.Trim & ";"
            conn_string &= "Port=" & Me.txtPort.Text.Trim & ";"
            ' This is the only difference from ExecuteCreateDB's connection string: here the
            ' database is the one the user typed, not mysql.
            conn_string &= "Database=" & Me.txtDbName.Text.Trim & ";"
            conn_string &= "Uid=" & Me.txtUserId.Text.Trim & ";"
            conn_string &= "Pwd=" & Me.txtUserPwd.Text.Trim & ";"

            If EstablishMySqlConnection(connMysql, conn_string, False) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message, ex.InnerException)
        Finally
            conn_string = vbNullString

            Call modCommon.MysqlConnection_Dispose(connMysql)
        End Try
    End Function

    ''' <summary>
    ''' Checks the required boxes in a fixed order: server, port, database name, user id. It stops
    ''' at the first one that is blank after trimming, warns, focuses it and returns False. The
    ''' password is not checked, so a blank password passes, matching ExecuteSave's empty-password
    ''' branch. The port is only checked for being non-blank.
    ''' </summary>
    Private Function ValidateUserInput() As Boolean
        Dim msgbox_message As String = vbNullString
        Dim msgbox_title As String = vbNullString

        Try
            If String.Compare(Me.txtServerIp.Text.Trim, String.Empty) = 0 Then
                ' Colons are stripped from the label text. For a label reading "Port:", the
                ' message is "Please enter the Port." and the title is "Unknown Port!".
                msgbox_message = String.Format("Please enter the {0}.", Me.lblServerIp.Text.Replace(":", ""))
                msgbox_title = String.Format("Unknown {0}!", Me.lblServerIp.Text.Replace(":", ""))

                MessageBox.Show(msgbox_message, _
                                msgbox_title, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)

                Me.txtServerIp.Focus()

                Return False
            ElseIf String.Compare(Me.txtPort.Text.Trim, String.Empty) = 0 Then
                msgbox_message = String.Format("Please enter the {0}.", Me.lblPort.Text.Replace(":", ""))
                msgbox_title = String.Format("Unknown {0}!", Me.lblPort.Text.Replace(":", ""))

                MessageBox.Show(msgbox_message, _
                                msgbox_title, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)

                Me.txtPort.Focus()

                Return False
            ElseIf String.Compare(Me.txtDbName.Text.Trim, String.Empty) = 0 Then
                msgbox_message = String.Format("Please enter the {0}.", Me.lblDbName.Text.Replace(":", ""))
                msgbox_title = String.Format("Unknown {0}!", Me.lblDbName.Text.Replace(":", ""))

                MessageBox.Show(msgbox_message, _
                                msgbox_title, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)

                Me.txtDbName.Focus()

                Return False
            ElseIf String.Compare(Me.txtUserId.Text.Trim, String.Empty) = 0 Then
                msgbox_message = String.Format("Please enter the {0}.", Me.lblUserId.Text.Replace(":", ""))
                msgbox_title = String.Format("Unknown {0}!", Me.lblUserId.Text.Replace(":", ""))

                MessageBox.Show(msgbox_message, _
                                msgbox_title, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)

                Me.txtUserId.Focus()

                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            ' Propagates to Button_Click through ExecuteSave or ExecuteTest.
            Throw New System.Exception(ex.Message, ex.InnerException)
        Finally
            msgbox_title = vbNullString
        End Try
    End Function
#End Region

End Class
