' Provides a form that creates, edits or deletes one user record held in MySQL. The caller sets
' the record id through SetRowId before the form loads: zero means a new user and a positive id
' means an existing one. Load uses ScreenInit stages to choose which controls are shown, and for
' an existing id it fills the fields through DisplayExistingData. All button clicks go through one
' handler to ExecuteSave or ExecuteDelete. Each of these asks for confirmation, opens a connection
' and a transaction, and calls SaveRecord or DeleteRecord, committing only when the returned
' string is numeric. _RowId is the shared state read by nearly every method and is reset to zero
' on closing.
Imports MySql.Data.MySqlClient
Imports zaldarixCrypt
Imports zalneDor

Public Class frmUserInfo

    ''' <summary>
    ''' Passed to Show_ErrorMessage so that error reports name this form as their source.
    ''' </summary>
    Private Const _ModuleName As String = "frmUserInfo"

    ''' <summary>
    ''' Id of the user being edited, where 0 means create mode; Load reads it once to pick the
    ''' layout, so it must be set before the form is shown.
    ''' </summary>
    Private _RowId As Integer = 0

#Region "**************** Form Level Functions/Procedures ****************"

#Region "Form Designer: Events"

    ''' <summary>
    ''' Wires the three buttons to one click handler and the four text boxes to one key handler, and
    ''' both dispatch on the sender's Name; errors here are shown rather than thrown.
    ''' </summary>
    Public Sub New()

        Dim xProcedureName As String = "New"

        Try
            InitializeComponent()                 'This call is required by the designer.

            ' Because the handler is shared, a new button also needs a Case in Button_Click, or
            ' its clicks do nothing.
            AddHandler btnClose.Click, AddressOf Button_Click
            AddHandler btnDelete.Click, AddressOf Button_Click
            AddHandler btnSave.Click, AddressOf Button_Click
            '
            AddHandler txtNewPassword.KeyPress, AddressOf TextBox_KeyPress
            AddHandler txtOldPassword.KeyPress, AddressOf TextBox_KeyPress
            AddHandler txtReTypeNewPassword.KeyPress, AddressOf TextBox_KeyPress
            AddHandler txtUserName.KeyPress, AddressOf TextBox_KeyPress
            '
        Catch ex As Exception
            modCommon.Show_ErrorMessage(_ModuleName, xProcedureName, ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' Resetting _RowId means a reused instance falls back to create mode unless SetRowId is called
    ''' again before it is shown.
    ''' </summary>
    Private Sub frmUserInfo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Dim xProcedureName As String = "frmUserInfo_FormClosing"

        Try
            _RowId = 0

        Catch ex As Exception
            modCommon.Show_ErrorMessage(_ModuleName, xProcedureName, ex, False)
        Finally
            xProcedureName = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Stage 0 always runs first. For _RowId = 7, stage 2 shows the old-password fields; stage 4
    ''' then shows Delete if 7 differs from pUser.UserId, and stage 3 hides it if they match. For
    ''' _RowId = 0, stages 1 and 3 hide both the old-password fields and Delete.
    ''' </summary>
    Private Sub frmUserInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim xProcedureName As String = "frmUserInfo_Load"
        Dim cnnMysql As MySqlConnection = Nothing

        Try
            ScreenInit(0)
            If _RowId > 0 Then
                ScreenInit(2)
                If pUser.UserId <> _RowId Then
                    ScreenInit(4)
                Else
                    ScreenInit(3)
                End If
                ' Fields are filled only if the connection opens; otherwise they stay blank and no
                ' error is raised here, and the connection is disposed in Finally either way.
                If modCommon.EstablishMySqlConnection(cnnMysql, Nothing, False) = True Then
                    DisplayExistingData(cnnMysql)
                End If
            Else
                ScreenInit(1)
                ScreenInit(3)
            End If

        Catch ex As Exception
            modCommon.Show_ErrorMessage(_ModuleName, xProcedureName, ex, False)
        Finally
            xProcedureName = Nothing
            modCommon.MysqlConnection_Dispose(cnnMysql)
        End Try

    End Sub

#End Region

#Region "Form Level Functions/Procedures"

    ''' <summary>
    ''' Must be called before the form's Load event; any value of 0 or below leaves the form in
    ''' create mode.
    ''' </summary>
    Public Overloads Sub SetRowId(ByVal aUserId As Integer)

        Try
            _RowId = aUserId

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the row by column position: 0 is the user name, 2 is created by and 3 is updated by,
    ''' so a change in column order would put values in the wrong boxes. The name is made read-only
    ''' so an edit cannot rename the user.
    ''' </summary>
    Private Overloads Sub DisplayExistingData(ByRef aCnn As MySqlConnection)

        Dim xDs As DataSet = Nothing
        Dim xDt As DataTable = Nothing

        Try
            Dim xUsers As New GstDiagToolUsers
            xUsers.DoWhat = 2
            xUsers.UserId = _RowId
            xUsers.UserName = Nothing
            ' The copy belongs to this method, and DataSet_Dispose releases it in Finally even if
            ' reading the row throws.
            xDs = xUsers.GetUsers(aCnn).Copy
            xUsers = Nothing

            xDt = xDs.Tables(0)
            ' If no row comes back, the fields keep their current values and the name stays
            ' editable.
            If xDt.Rows.Count > 0 Then
                txtUserName.Text = xDt.Rows(0).Item(0).ToString         'User Name
                txtUserName.ReadOnly = True
                txtCreatedBy.Text = xDt.Rows(0).Item(2).ToString        'Create By
                txtUpdatedBy.Text = xDt.Rows(0).Item(3).ToString        'Updated By
            End If
            xDt = Nothing

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            modCommon.DataSet_Dispose(xDs, True)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes inside a transaction after a Yes/No prompt. DeleteRecord's string decides the
    ''' outcome: "1" is numeric and commits, while any other text is rolled back and shown as the
    ''' error message. The form closes only after a commit.
    ''' </summary>
    Private Sub ExecuteDelete()

        Dim xTitle As String = Nothing
        Dim xMessage As String = Nothing
        Dim xResult As String = Nothing
        Dim cnnMysql As MySqlConnection = Nothing
        Dim trsnMysql As MySqlTransaction = Nothing

        Try
            xTitle = "Delete User Record Now?"
            xMessage = "Are you sure to delete the user record now?"
            ' Button2 makes No the default, so pressing Enter on the prompt cancels the delete.
            If MessageBox.Show(xMessage, xTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                If modCommon.EstablishMySqlConnection(cnnMysql, Nothing, False) = True Then
                    trsnMysql = cnnMysql.BeginTransaction
                    xResult = DeleteRecord(cnnMysql, trsnMysql)
                    If IsNumeric(xResult) = True Then
                        trsnMysql.Commit()
                        xTitle = "Delete User Done!"
                        xMessage = "The user record has been deleted successfully."
                        MessageBox.Show(xMessage, xTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.Close()
                    Else
                        modCommon.MysqlTransaction_Rollback(trsnMysql)
                        xTitle = "Unexpected Error!"
                        xMessage = xResult
                        MessageBox.Show(xMessage, xTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If

        Catch ex As Exception
            ' The exception is rethrown to Button_Click, which shows it; the rollback here covers
            ' failures raised after BeginTransaction.
            modCommon.MysqlTransaction_Rollback(trsnMysql)
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            xTitle = Nothing
            xMessage = Nothing
            xResult = Nothing
            ' Runs on every path, including a cancelled prompt; the transaction is disposed before
            ' the connection it belongs to.
            modCommon.MysqlTransaction_Dispose(trsnMysql)
            modCommon.MysqlConnection_Dispose(cnnMysql)
        End Try

    End Sub

    ''' <summary>
    ''' Validates first, and stops before any prompt if a field fails. The prompt and success
    ''' wording depend on whether _RowId is positive, and the commit follows the same numeric-result
    ''' rule as ExecuteDelete.
    ''' </summary>
    Private Sub ExecuteSave()

        Dim xTitle As String = Nothing
        Dim xMessage As String = Nothing
        Dim xResult As String = Nothing
        Dim cnnMysql As MySqlConnection = Nothing
        Dim trsnMysql As MySqlTransaction = Nothing

        Try
            If ValidateUserInput() = True Then
                If _RowId > 0 Then
                    xTitle = "Update User Record Now?"
                    xMessage = "Are you sure to update the user record now?"
                Else
                    xTitle = "Create New User Record Now?"
                    xMessage = "Are you sure to create new user record now?"
                End If
                If MessageBox.Show(xMessage, xTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    If modCommon.EstablishMySqlConnection(cnnMysql, Nothing, False) = True Then
                        trsnMysql = cnnMysql.BeginTransaction
                        xResult = SaveRecord(cnnMysql, trsnMysql)
                        If IsNumeric(xResult) = True Then
                            trsnMysql.Commit()
                            If _RowId > 0 Then
                                xTitle = "Update User Done!"
                                xMessage = "The user record has been updated successfully."
                            Else
                                xTitle = "Create New User Done!"
                                xMessage = "The user record has been created successfully."
                            End If
                            MessageBox.Show(xMessage, xTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            ' After a create the form closes. After an update it stays open with
                            ' _RowId unchanged, so a second Save is again an update and again
                            ' needs the old password.
                            If _RowId = 0 Then Me.Close()
                        Else
                            modCommon.MysqlTransaction_Rollback(trsnMysql)
                            xTitle = "Unexpected Error!"
                            xMessage = xResult
                            MessageBox.Show(xMessage, xTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            modCommon.MysqlTransaction_Rollback(trsnMysql)
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            xTitle = Nothing
            xMessage = Nothing
            xResult = Nothing
            modCommon.MysqlTransaction_Dispose(trsnMysql)
            modCommon.MysqlConnection_Dispose(cnnMysql)
        End Try

    End Sub

    ''' <summary>
    ''' Enter moves focus along the entry order: user name, then old password when editing (the
    ''' field is hidden otherwise), new password, retype, then Save. Other keys pass through
    ''' untouched.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim xProcedureName As String = "TextBox_KeyPress"

        Try
            If e.KeyChar = ChrW(13) Then
                ' DirectCast assumes the sender is a TextBox; only text boxes are wired to this
                ' handler in New.
                Select Case DirectCast(sender, TextBox).Name
                    Case txtNewPassword.Name
                        txtReTypeNewPassword.Focus()
                    Case txtOldPassword.Name
                        txtNewPassword.Focus()
                    Case txtReTypeNewPassword.Name
                        btnSave.Focus()
                    Case txtUserName.Name
                        If _RowId > 0 Then
                            txtOldPassword.Focus()
                        Else
                            txtNewPassword.Focus()
                        End If
                End Select
            End If

        Catch ex As Exception
            modCommon.Show_ErrorMessage(_ModuleName, xProcedureName, ex, False)
        Finally
            xProcedureName = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Exceptions rethrown by ExecuteSave and ExecuteDelete end here and are shown by
    ''' Show_ErrorMessage instead of escaping the event.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim xProcedureName As String = "Button_Click"

        Try
            Select Case DirectCast(sender, Button).Name
                Case btnClose.Name      'Close
                    Me.Close()
                Case btnDelete.Name     'Delete
                    ExecuteDelete()
                Case btnSave.Name       'Save
                    ExecuteSave()
            End Select

        Catch ex As Exception
            modCommon.Show_ErrorMessage(_ModuleName, xProcedureName, ex, False)
        Finally
            xProcedureName = Nothing
        End Try

    End Sub

    '1st Run, Screen Initialization
    '0=Select Everything
    '1=New Mode
    '2=Existing Mode
    '3=Update/Save Button Mode
    '4=Delete Mode
    Private Sub ScreenInit(ByVal aStage As Integer)

        Dim xIconFile As String = Nothing
        Dim xCloseImage As String = Nothing
        Dim xSaveImage As String = Nothing
        Dim xDeleteImage As String = Nothing

        Try
            ' Stages 1 and 2 undo each other, as do stages 3 and 4, so Load applies one of each
            ' pair after stage 0; values outside 0 to 4 change nothing.
            If aStage = 0 Then
                Me.Text = "User Information"
                lblTitle.Text = Me.Text
                '
                'Set icon, images
                xIconFile = Application.StartupPath & "\images\accounting_icon.ico"
                xCloseImage = Application.StartupPath & "\images\close.png"
                xSaveImage = Application.StartupPath & "\images\save.png"
                xDeleteImage = Application.StartupPath & "\images\delete.png"
                '
                If System.IO.File.Exists(xIconFile) = True Then Me.Icon = New Icon(xIconFile)
                If System.IO.File.Exists(xCloseImage) = True Then btnClose.Image = New Bitmap(xCloseImage)
                If System.IO.File.Exists(xSaveImage) = True Then btnSave.Image = New Bitmap(xSaveImage)
                If System.IO.File.Exists(xDeleteImage) = True Then btnDelete.Image = New Bitmap(xDeleteImage)
            ElseIf aStage = 1 Then
                txtOldPassword.Visible = False
                lblOldPassword.Visible = False
                lblMandateOldPassword.Visible = False
            ElseIf aStage = 2 Then
                txtOldPassword.Visible = True
                lblOldPassword.Visible = True
                lblMandateOldPassword.Visible = True
            ElseIf aStage = 3 Then
                btnDelete.Visible = False
            ElseIf aStage = 4 Then
                btnDelete.Visible = True
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            xIconFile = Nothing
            xCloseImage = Nothing
            xSaveImage = Nothing
            xDeleteImage = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' The returned string goes unchanged to ExecuteDelete, which commits or rolls back on
    ''' IsNumeric; the current user's id is sent as UpdatedBy.
    ''' </summary>
    Private Overloads Function DeleteRecord(ByRef aCnn As MySqlConnection, ByRef aTrxns As MySqlTransaction) As String

        Try
            Dim xUser As New GstDiagToolUsers
            xUser.UserId = _RowId
            xUser.UpdatedBy = pUser.UserId
            Return xUser.DeleteUser(aCnn, aTrxns)

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
        End Try

    End Function

    ''' <summary>
    ''' One Encrypt instance is used for both passwords, so EncryptedValue must be read right after
    ''' each StartEncryption. Reading it after the second call would give the old password's value
    ''' for both. A create sends an empty OldPassword, and StatusId is always set to 1.
    ''' </summary>
    Private Overloads Function SaveRecord(ByRef aCnn As MySqlConnection, ByRef aTrxns As MySqlTransaction) As String

        Dim xEncrypt As Encrypt = Nothing

        Try
            Dim xUser As New GstDiagToolUsers
            xEncrypt = New Encrypt
            With xUser
                .UserId = _RowId
                .UserName = txtUserName.Text.Trim
                '
                xEncrypt.StartEncryption(txtNewPassword.Text.Trim)
                .UserPassword = xEncrypt.EncryptedValue
                If _RowId > 0 Then
                    xEncrypt.StartEncryption(txtOldPassword.Text.Trim)
                    .OldPassword = xEncrypt.EncryptedValue
                Else
                    .OldPassword = String.Empty
                End If
                .StatusId = 1
                .UpdatedBy = pUser.UserId
                '
                Return .InsertUpdateUser(aCnn, aTrxns)
            End With

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            xEncrypt = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Checks fields in a fixed order and stops at the first failure: user name, old password (edit
    ''' only), new password, retype, then whether they match. Each message is built from the field's
    ''' label with colons removed, so a label "New Password:" gives the title "Unknown New
    ''' Password!". The failing box then gets focus.
    ''' </summary>
    Private Function ValidateUserInput() As Boolean

        Dim xTitle As String = Nothing

        Try
            If String.Compare(txtUserName.Text.Trim, String.Empty) = 0 Then
                xTitle = String.Format("Unknown {0}!", lblUserName.Text.Trim.Replace(":", String.Empty))
                MessageBox.Show(String.Format("Please enter the {0}.", lblUserName.Text.Trim.Replace(":", String.Empty)), xTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtUserName.Focus()
                Return False
            ElseIf _RowId > 0 Then              'Existing record
                If String.Compare(txtOldPassword.Text.Trim, String.Empty) = 0 Then
                    xTitle = String.Format("Unknown {0}!", lblOldPassword.Text.Trim.Replace(":", String.Empty))
                    MessageBox.Show(String.Format("Please enter the {0}.", lblOldPassword.Text.Trim.Replace(":", String.Empty)), xTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtOldPassword.Focus()
                    Return False
                End If
            End If
            If String.Compare(txtNewPassword.Text.Trim, String.Empty) = 0 Then
                xTitle = String.Format("Unknown {0}!", lblNewPassword.Text.Trim.Replace(":", String.Empty))
                MessageBox.Show(String.Format("Please enter the {0}.", lblNewPassword.Text.Trim.Replace(":", String.Empty)), xTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtNewPassword.Focus()
                Return False
            ElseIf String.Compare(txtReTypeNewPassword.Text.Trim, String.Empty) = 0 Then
                xTitle = String.Format("Unknown {0}!", lblReTypeNewPassword.Text.Trim.Replace(":", String.Empty))
                MessageBox.Show(String.Format("Please enter the {0}.", lblReTypeNewPassword.Text.Trim.Replace(":", String.Empty)), xTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtReTypeNewPassword.Focus()
                Return False
            ElseIf String.Compare(txtNewPassword.Text.Trim, txtReTypeNewPassword.Text.Trim) <> 0 Then
                xTitle = "Unmatched New Password Detected!"
                MessageBox.Show(String.Format("Please make sure your {0} is always same as {1}.", lblNewPassword.Text.Trim.Replace(":", String.Empty), lblReTypeNewPassword.Text.Trim.Replace(":", String.Empty)), xTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtReTypeNewPassword.Focus()
                Return False
            End If
            Return True

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            xTitle = Nothing
        End Try

    End Function

#End Region

#End Region

End Class
