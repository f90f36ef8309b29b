''' <summary>
''' A settings form that loads the license server address and port from the license XML, lets the
''' user test them against a license check and, only when that check passes, writes them back. Load
''' fills the two text boxes and then styles the screen. Manually wired handlers send the three
''' buttons and both text boxes through shared routines that tell controls apart by their Name. A
''' single dirty flag is raised by any text edit and cleared by setup, a successful save or a
''' confirmed close. FormClosing reads that flag to decide whether to ask before discarding edits.
''' </summary>
Public Class frmLicenseSetting

    ''' <summary>
    ''' Passed to Show_ErrorMessage with each procedure name so that a reported error shows which
    ''' form and routine raised it.
    ''' </summary>
    Const _ModuleName As String = "frmLicenseSetting"

    ''' <summary>
    ''' Dirty flag read by FormClosing. Every TextChanged sets it to True. ScreenInit, a successful
    ''' save and a confirmed close set it back to False.
    ''' </summary>
    Dim _ChangesDetected As Boolean = False

    Public Sub New()

        Dim strProcName As String = "New"

        Try
            ' This call is required by the designer.            
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            AddHandler btnClose.Click, AddressOf Button_Click
            ' All three buttons share one handler that picks an action from the sender's Name, so
            ' a new button must also get a case in Button_Click.
            AddHandler btnSave.Click, AddressOf Button_Click
            AddHandler btnTest.Click, AddressOf Button_Click

            ' Enter-key navigation is handled in TextBox_KeyPress for both boxes.
            AddHandler txtLicenseServerIP.KeyPress, AddressOf TextBox_KeyPress
            AddHandler txtPort.KeyPress, AddressOf TextBox_KeyPress

            ' Both boxes feed the dirty flag. Filling them during Load also fires this event,
            ' which ScreenInit later undoes.
            AddHandler txtLicenseServerIP.TextChanged, AddressOf TextBox_TextChanged
            AddHandler txtPort.TextChanged, AddressOf TextBox_TextChanged
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        End Try

    End Sub

    Private Sub frmLicenseSetting_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Dim strProcName As String = "frmLicenseSetting_FormClosing"
        Dim strTitle As String = Nothing

        Try

            ' Only unsaved edits trigger the prompt. With the flag False the close goes ahead
            ' without asking.
            If (_ChangesDetected = True) Then
                Dim strPrompt As String = "System detected that you have made some changes but yet to save." & vbNewLine &
                                          "Do you want to abort those changes and close this form?" & vbNewLine & vbNewLine &
                                          "Yes: To abort those changes and close this form." & vbNewLine &
                                          "No: To stay in this form."
                strTitle = "Abort Changes Now?"
                ' Button2 (No) is the default, so pressing Enter keeps the form open. Answering No
                ' cancels the close, and Yes clears the flag and lets it finish.
                If (MessageBox.Show(strPrompt,
                                    strTitle,
                                    MessageBoxButtons.YesNo,
                                    MessageBoxIcon.Question,
                                    MessageBoxDefaultButton.Button2).Equals(DialogResult.No)) Then
                    e.Cancel = True
                Else
                    _ChangesDetected = False
                    e.Cancel = False
                End If
            End If

        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName,
                                   strProcName,
                                   ex,
                                   False)

        Finally
            strProcName = Nothing
            strTitle = Nothing
        End Try

    End Sub

    Private Sub frmLicenseSetting_Load(sender As Object,
                                       e As EventArgs) Handles MyBase.Load

        Dim strProcName As String = "frmLicenseSetting_Load"

        Try
            ' The order matters. Filling the text boxes raises TextChanged and sets the dirty
            ' flag, and ScreenInit clears it at its end. Reversing these calls would make an
            ' untouched form ask for confirmation on close.
            Call DisplayExistingData()
            Call ScreenInit()

        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing

        End Try

    End Sub

    Private Sub DisplayExistingData()

        Try

            ' Both values come from ReadLicenseXML keyed by the enum member names. Any exception
            ' is rethrown with its message and inner exception and reported by the Load handler.
            txtLicenseServerIP.Text = ReadLicenseXML(_XmlFields.serverip.ToString)
            txtPort.Text = ReadLicenseXML(_XmlFields.portno.ToString)

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)

        End Try

    End Sub

    Private Sub ExecuteSave()

        Dim strTitle As String = Nothing

        Try

            ' Blank fields stop the save here after ValidateUserInput has shown its own warning,
            ' so the license check is not run.
            If (ValidateUserInput()) Then

                ' The trimmed server and port are checked first, and the file is written only when
                ' the call returns 1. Any other result leaves the stored settings untouched and
                ' shows the failure message.
                If (ValidateSageProductLicense(False,
                                               txtLicenseServerIP.Text.Trim,
                                               txtPort.Text.Trim) = 1) Then
                    Call WriteLicenseXML(txtLicenseServerIP.Text.Trim,
                                         txtPort.Text.Trim)
                    Dim strPrompt As String = "License settings file has been saved successfully." & vbNewLine &
                                              "Please click OK to close this form."
                    strTitle = "Save Done!"
                    MessageBox.Show(strPrompt,
                                    strTitle,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Information)
                    ' The flag is cleared before Close so that FormClosing does not ask to abort
                    ' changes that were just saved.
                    _ChangesDetected = False
                    Me.Close()
                Else
                    ' Each detail line joins the label caption and the trimmed value with a space.
                    ' For example, a label "Port:" and a box holding " 5000 " give "Port: 5000".
                    Dim strPrompt As String = "There is no valid accounting license detected or the server information is incorrect." & vbNewLine & vbNewLine &
                                              String.Format("{0} {1}",
                                                            lblLicenseServerIP.Text.Trim,
                                                            txtLicenseServerIP.Text.Trim) & vbNewLine &
                                              String.Format("{0} {1}",
                                                            lblPort.Text.Trim,
                                                            txtPort.Text.Trim)
                    strTitle = "Test Failed!"
                    MessageBox.Show(strPrompt,
                                    strTitle,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)
                End If
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)

        Finally
            strTitle = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' This runs the same input validation and license check as ExecuteSave but never writes the
    ''' file or touches the dirty flag. A passing test therefore still leaves unsaved edits to be
    ''' confirmed on close.
    ''' </summary>
    Private Sub ExecuteTest()

        Dim strTitle As String = Nothing

        Try

            If (ValidateUserInput()) Then

                If (ValidateSageProductLicense(False,
                                               txtLicenseServerIP.Text.Trim,
                                               txtPort.Text.Trim) = 1) Then
                    Dim strPrompt As String = "System able to detect valid accounting license at the target license server." & vbNewLine &
                                              "Test result is OK."
                    strTitle = "Test OK!"
                    MessageBox.Show(strPrompt,
                                    strTitle,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Information)
                Else

                    Dim strPrompt As String = "There is no valid accounting license detected or the server information is incorrect." & vbNewLine & vbNewLine &
                                              String.Format("{0} {1}",
                                                            lblLicenseServerIP.Text.Trim,
                                                            txtLicenseServerIP.Text.Trim) & vbNewLine &
                                              String.Format("{0} {1}",
                                                            lblPort.Text.Trim,
                                                            txtPort.Text.Trim)
                    strTitle = "Test Failed!"
                    MessageBox.Show(strPrompt,
                                    strTitle,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)
                End If
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)

        Finally
            strTitle = Nothing

        End Try

    End Sub

    Private Sub Button_Click(sender As Object,
                             e As EventArgs)

        Dim strProcName As String = "Button_Click"

        Try

            ' The sender is cast to Button and matched by Name. A sender whose name matches none
            ' of the three cases does nothing, and a non-Button sender throws, which the Catch
            ' below reports.
            Select Case DirectCast(sender, Button).Name
                Case Me.btnClose.Name
                    Me.Close()

                Case Me.btnSave.Name
                    Call ExecuteSave()

                Case Me.btnTest.Name
                    Call ExecuteTest()

            End Select

        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)

        Finally
            strProcName = Nothing

        End Try

    End Sub

    Private Sub TextBox_TextChanged(sender As Object,
                                    e As EventArgs)

        Dim strProcName As String = "TextBox_TextChanged"

        Try
            ' Any edit marks the form dirty, even one that restores the original text. No
            ' comparison with the loaded values is made.
            _ChangesDetected = True

        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)

        Finally
            strProcName = Nothing

        End Try

    End Sub

    Private Sub TextBox_KeyPress(sender As Object,
                                 e As KeyPressEventArgs)

        Dim strProcName As String = "TextBox_KeyPress"

        Try

            ' Chr(13) is the Enter key. It moves focus from the server box to the port box and
            ' then to the Test button. The key is not marked handled.
            If (e.KeyChar = Chr(13)) Then
                Select Case DirectCast(sender, TextBox).Name
                    Case Me.txtLicenseServerIP.Name
                        txtPort.Focus()

                    Case Me.txtPort.Name
                        btnTest.Focus()

                End Select
            End If

        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)

        Finally
            strProcName = Nothing

        End Try

    End Sub

    Private Sub ScreenInit()

        Dim strIcon As String = Nothing
        Dim strCloseBtnIcon As String = Nothing
        Dim strSaveBtnIcon As String = Nothing
        Dim strTestBtnIcon As String = Nothing

        Try
            Me.Text = "License Settings"
            Me.lblTitle.Text = Me.Text

            ' Image paths are relative to the application's startup folder. Each file is loaded
            ' only if it exists, so a missing image leaves the designer's default icon or button
            ' image in place.
            strIcon = Application.StartupPath & "\images\accounting_icon.ico"
            strCloseBtnIcon = Application.StartupPath & "\images\close.png"
            strSaveBtnIcon = Application.StartupPath & "\images\save.png"
            strTestBtnIcon = Application.StartupPath & "\images\test.png"

            If (IO.File.Exists(strIcon)) Then
                Me.Icon = New Icon(strIcon)
            End If

            If (IO.File.Exists(strCloseBtnIcon)) Then
                btnClose.Image = New Bitmap(strCloseBtnIcon)
            End If

            If (IO.File.Exists(strSaveBtnIcon)) Then
                btnSave.Image = New Bitmap(strSaveBtnIcon)
            End If

            If (IO.File.Exists(strTestBtnIcon)) Then
                btnTest.Image = New Bitmap(strTestBtnIcon)
            End If

            ' This resets the flag raised when DisplayExistingData filled the text boxes, so the
            ' form starts clean.
            _ChangesDetected = False

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)

        Finally
            strIcon = Nothing
            strCloseBtnIcon = Nothing
            strSaveBtnIcon = Nothing
            strTestBtnIcon = Nothing

        End Try

    End Sub

#Region "Validation"

    ''' <summary>
    ''' The fields are checked in order, server first and then port. Only the first blank field is
    ''' reported and given focus, and False is returned. Whitespace-only text counts as blank
    ''' because it is trimmed first. The port is not checked for being numeric.
    ''' </summary>
    Private Function ValidateUserInput() As Boolean

        Dim strTitle As String = Nothing

        Try

            'Server Name cannot be blank
            If (String.Compare(txtLicenseServerIP.Text.Trim, String.Empty) = 0) Then
                ' Colons are stripped from the label caption to build the message. For example, a
                ' caption "Server IP:" gives "Please enter the Server IP." with the title "Unknown
                ' Server IP!".
                Dim strPrompt As String = String.Format("Please enter the {0}.", lblLicenseServerIP.Text.Replace(":", ""))
                strTitle = String.Format("Unknown {0}!", lblLicenseServerIP.Text.Replace(":", ""))
                MessageBox.Show(strPrompt,
                                strTitle,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
                txtLicenseServerIP.Focus()
                Return False
            End If

            'Port Number cannot be blank
            If (String.Compare(txtPort.Text.Trim, String.Empty) = 0) Then
                Dim strPrompt As String = String.Format("Please enter the {0}.", lblPort.Text.Replace(":", ""))
                strTitle = String.Format("Unknown {0}!", lblPort.Text.Replace(":", ""))
                MessageBox.Show(strPrompt,
                                strTitle,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
                txtPort.Focus()
                Return False
            End If

            ' True here means only that both fields are non-blank. Whether the server and port are
            ' reachable is left to the license check.
            Return True

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)

        Finally
            strTitle = Nothing

        End Try

    End Function

#End Region

End Class
