Imports MySql.Data.MySqlClient

''' <summary>
''' Edits the application setting "must-have-tap": whether a GAF import needs a TAP file by
''' default. Closing with unsaved changes asks first.
''' </summary>
Public Class frmAppSet

    Const _ModuleName As String = "frmAppSet"
    ''' <summary>
    ''' The same key is used to read the setting at Load and to write it in ExecuteSave.
    ''' frmGafInfo's SetCheckBoxValue reads the same key.
    ''' </summary>
    Const _MustHaveTap As String = "must-have-tap"

    ''' <summary>
    ''' Set by any change to the checkbox. FormClosing asks before discarding changes only while
    ''' this is True. It is reset after Load, after a save and when the user agrees to abort.
    ''' </summary>
    Dim _ChangesDetected As Boolean = False

    Public Sub New()

        Dim strProcName As String = "New"

        Try
            InitializeComponent()

            AddHandler btnClose.Click, AddressOf Button_Click
            AddHandler btnSave.Click, AddressOf Button_Click
            ' The handler is attached before Load sets Checked, so loading the stored value raises
            ' CheckedChanged and sets the flag. frmAppSet_Load clears it again afterwards.
            AddHandler chkMustHaveTapFile.CheckedChanged, AddressOf CheckBox_CheckedChanged
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        End Try

    End Sub

    Private Sub frmAppSet_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Dim strProcName As String = "frmAppSet_FormClosing"

        Try
            If _ChangesDetected Then
                Dim strPrompt As String = "System detected that you have made some changes but yet to save." & vbNewLine &
                                          "Do you want to abort those changes and close this form?" & vbNewLine & vbNewLine &
                                          "Yes: To abort those changes and close this form." & vbNewLine &
                                          "No: To stay in this form."
                ' Button2 (No) is the default, so pressing Enter keeps the form open with its
                ' edits.
                If MessageBox.Show(strPrompt, "Abort Changes Now?", MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                   MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    e.Cancel = True
                Else
                    ' On Yes the close goes ahead and the flag is cleared.
                    _ChangesDetected = False
                End If
            End If
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing
        End Try

    End Sub

    Private Sub frmAppSet_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim strProcName As String = "frmAppSet_Load"
        Dim oCnn As MySqlConnection = Nothing
        Dim oDs As DataSet = Nothing

        Try
            ' If no connection is made, the checkbox keeps its designer value and no message is
            ' shown.
            If EstablishMySqlConnection(oCnn, Nothing, False) Then
                Dim oAppConfig As New rennoVex.GstDiagnosticToolAppConfig
                ' DoWhat 2 with this key is the same lookup that frmGafInfo.SetCheckBoxValue
                ' makes.
                oAppConfig.DoWhat = 2
                oAppConfig.AppKey = _MustHaveTap
                oDs = oAppConfig.GetAppConfig(oCnn).Copy
                ' The box is checked only when the first column of the first row, trimmed, is
                ' exactly "1". No table, no row, or a value such as "true" leaves it unchecked.
                chkMustHaveTapFile.Checked = oDs.Tables.Count > 0 AndAlso oDs.Tables(0).Rows.Count > 0 AndAlso
                                             String.Compare(oDs.Tables(0).Rows(0).Item(0).ToString.Trim, "1") = 0
            End If
            ' Needed because setting Checked above raised CheckedChanged and flagged a change the
            ' user never made.
            _ChangesDetected = False

        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing
            DataSet_Dispose(oDs, True)
            MysqlConnection_Dispose(oCnn)
        End Try

    End Sub

    Private Sub ExecuteSave()

        Dim oCnn As MySqlConnection = Nothing
        Dim oTrx As MySqlTransaction = Nothing

        Try
            ' On a failed connection the form stays open and the flag stays set, so closing still
            ' asks.
            If Not EstablishMySqlConnection(oCnn, Nothing, False) Then
                MessageBox.Show("Connection is not established to the database.", "Connection Failed!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' The write runs in a transaction that is committed only after AppConfigInsertUpdate
            ' returns without error.
            oTrx = oCnn.BeginTransaction
            Dim oAppConfig As New rennoVex.GstDiagnosticToolAppConfig
            oAppConfig.AppKey = _MustHaveTap
            ' Stored as "1" or "0". Load treats only "1" as checked.
            oAppConfig.AppValue = If(chkMustHaveTapFile.Checked, "1", "0")
            oAppConfig.UserId = pUser.UserId
            oAppConfig.AppConfigInsertUpdate(oCnn, oTrx)
            oTrx.Commit()

            MessageBox.Show("Application settings has been saved successfully." & vbNewLine & "Please click OK to close this form.",
                            "Save Done!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Cleared before Me.Close so that FormClosing does not ask about changes that were
            ' just saved.
            _ChangesDetected = False
            Me.Close()

        Catch ex As Exception
            ' On failure the write is rolled back and the error is rethrown to Button_Click, which
            ' shows it. The form stays open with the flag still set.
            MysqlTransaction_Rollback(oTrx)
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            MysqlTransaction_Dispose(oTrx)
            MysqlConnection_Dispose(oCnn)
        End Try

    End Sub

    Private Sub Button_Click(sender As Object, e As EventArgs)

        Dim strProcName As String = "Button_Click"

        Try
            Select Case DirectCast(sender, Button).Name
                Case btnClose.Name
                    Me.Close()

                Case btnSave.Name
                    Call ExecuteSave()
            End Select
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing
        End Try

    End Sub

    Private Sub CheckBox_CheckedChanged(sender As Object, e As EventArgs)
        _ChangesDetected = True
    End Sub

End Class
