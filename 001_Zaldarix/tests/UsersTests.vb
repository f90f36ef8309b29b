''' <summary>
''' Drives user management through the list window, starting from one user after the reset. New
''' opens the user window in create mode, where four saves meet an empty name, a taken name and a
''' mismatched retype before "clerk" is created. Filtering on "cle" and double-clicking opens the
''' same window in edit mode, where a password change is refused twice before it succeeds, and then
''' the user is deleted. oSeen and the ordered captions pin each step.
''' </summary>
Public Class UsersTests

    <Fact>
    Public Sub Users_CreateFilterChangePasswordAndDelete_WithTheirRefusals()
        Db.Reset()
        Db.SignIn("admin")
        Dim oSeen As New List(Of String)
        Dim iCreate As Integer = 0, iEdit As Integer = 0
        Dim oUi As New Ui
        oUi.OnForm(Of frmUserInfo)(
            Sub(f)
                ' The hidden old-password box marks create mode; in edit mode the box is visible.
                If Not f.txtOldPassword.Visible Then
                    f.btnSave.PerformClick()
                    ' The taken name is only reported after the "Create New User Record Now?"
                    ' confirmation, as the "Unexpected Error!" that follows it.
                    f.txtUserName.Text = "admin"
                    f.txtNewPassword.Text = "one"
                    f.txtReTypeNewPassword.Text = "one"
                    f.btnSave.PerformClick()
                    f.txtUserName.Text = "clerk"
                    f.txtReTypeNewPassword.Text = "two"
                    f.btnSave.PerformClick()
                    f.txtReTypeNewPassword.Text = "one"
                    f.btnSave.PerformClick()
                Else
                    oSeen.Add(f.txtUserName.Text & "|" & f.txtCreatedBy.Text & "|" & f.btnDelete.Visible)
                    f.txtNewPassword.Text = "three"
                    f.txtReTypeNewPassword.Text = "three"
                    f.btnSave.PerformClick()
                    ' A wrong old password also passes the confirmation first and then fails as
                    ' "Unexpected Error!", while a blank one is refused before any question.
                    f.txtOldPassword.Text = "wrong"
                    f.btnSave.PerformClick()
                    f.txtOldPassword.Text = "one"
                    f.btnSave.PerformClick()
                    f.btnDelete.PerformClick()
                End If
            End Sub)
        oUi.OnForm(Of frmUsersList)(
            Sub(f)
                oSeen.Add(f.lblRecordCount.Text & "|" & f.dgvUsers.Rows.Count)
                f.btnNew.PerformClick()
                f.txtUserName.Text = "cle"
                f.btnRefresh.PerformClick()
                oSeen.Add(f.lblRecordCount.Text & "|" & f.dgvUsers.Rows(0).Cells(1).Value.ToString)
                Ui.DoubleClickRow(f.dgvUsers, 0)
                ' After the edit window closes, the list shows 0 users while the "cle" filter is
                ' still set, so the deletion has already taken effect.
                oSeen.Add(f.lblRecordCount.Text)
                f.btnClose.PerformClick()
            End Sub)
        Dim oList As frmUsersList = Nothing
        oUi.Run(Sub() Form_Init(oList, True))

        Assert.Equal({"1 user(s) found in the database.|1", "1 user(s) found in the database.|clerk", "clerk|admin|True", "0 user(s) found in the database."}, oSeen)
        Assert.Contains("Unexpected Error!: The user name is already taken.", oUi.Messages)
        Assert.Equal({"Unknown User Name!", "Create New User Record Now?", "Unexpected Error!", "Unmatched New Password Detected!", "Create New User Record Now?", "Create New User Done!",
                      "Unknown Old Password!", "Update User Record Now?", "Unexpected Error!", "Update User Record Now?", "Update User Done!",
                      "Delete User Record Now?", "Delete User Done!"},
                     oUi.Messages.Select(Function(m) m.Substring(0, m.IndexOf(": "))))
        ' Only rows with statusId 1 are counted, so the check holds whether the delete removes the
        ' row or only changes its status.
        Assert.Equal(0L, Db.Scalar("SELECT COUNT(*) FROM users WHERE userName = 'clerk' AND statusId = 1"))
    End Sub

End Class
