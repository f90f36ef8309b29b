<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDBSetting
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.txtServerIp = New System.Windows.Forms.TextBox()
        Me.lblServerIp = New System.Windows.Forms.Label()
        Me.lblDbName = New System.Windows.Forms.Label()
        Me.lblUserId = New System.Windows.Forms.Label()
        Me.lblUserPwd = New System.Windows.Forms.Label()
        Me.txtDbName = New System.Windows.Forms.TextBox()
        Me.txtUserId = New System.Windows.Forms.TextBox()
        Me.txtUserPwd = New System.Windows.Forms.TextBox()
        Me.btnCreateDB = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Gray
        Me.lblTitle.Location = New System.Drawing.Point(8, 101)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(187, 16)
        Me.lblTitle.TabIndex = 13
        Me.lblTitle.Text = "MySQL Database Settings"
        '
        'btnTest
        '
        Me.btnTest.BackColor = System.Drawing.Color.White
        Me.btnTest.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTest.Location = New System.Drawing.Point(154, 8)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(67, 70)
        Me.btnTest.TabIndex = 12
        Me.btnTest.TabStop = False
        Me.btnTest.Text = "Test"
        Me.btnTest.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTest.UseVisualStyleBackColor = False
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.White
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSave.Location = New System.Drawing.Point(81, 8)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(67, 70)
        Me.btnSave.TabIndex = 11
        Me.btnSave.TabStop = False
        Me.btnSave.Text = "Save"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnClose.Location = New System.Drawing.Point(8, 8)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(67, 70)
        Me.btnClose.TabIndex = 9
        Me.btnClose.TabStop = False
        Me.btnClose.Text = "Close"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(161, 172)
        Me.txtPort.MaxLength = 10
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(229, 22)
        Me.txtPort.TabIndex = 1
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(8, 172)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(85, 16)
        Me.lblPort.TabIndex = 10
        Me.lblPort.Text = "Port Number:"
        '
        'txtServerIp
        '
        Me.txtServerIp.Location = New System.Drawing.Point(161, 140)
        Me.txtServerIp.MaxLength = 30
        Me.txtServerIp.Name = "txtServerIp"
        Me.txtServerIp.Size = New System.Drawing.Size(229, 22)
        Me.txtServerIp.TabIndex = 0
        '
        'lblServerIp
        '
        Me.lblServerIp.AutoSize = True
        Me.lblServerIp.Location = New System.Drawing.Point(8, 140)
        Me.lblServerIp.Name = "lblServerIp"
        Me.lblServerIp.Size = New System.Drawing.Size(115, 16)
        Me.lblServerIp.TabIndex = 7
        Me.lblServerIp.Text = "Server IP Address:"
        '
        'lblDbName
        '
        Me.lblDbName.AutoSize = True
        Me.lblDbName.Location = New System.Drawing.Point(8, 204)
        Me.lblDbName.Name = "lblDbName"
        Me.lblDbName.Size = New System.Drawing.Size(105, 16)
        Me.lblDbName.TabIndex = 14
        Me.lblDbName.Text = "Database Name:"
        '
        'lblUserId
        '
        Me.lblUserId.AutoSize = True
        Me.lblUserId.Location = New System.Drawing.Point(8, 236)
        Me.lblUserId.Name = "lblUserId"
        Me.lblUserId.Size = New System.Drawing.Size(55, 16)
        Me.lblUserId.TabIndex = 15
        Me.lblUserId.Text = "User ID:"
        '
        'lblUserPwd
        '
        Me.lblUserPwd.AutoSize = True
        Me.lblUserPwd.Location = New System.Drawing.Point(8, 268)
        Me.lblUserPwd.Name = "lblUserPwd"
        Me.lblUserPwd.Size = New System.Drawing.Size(100, 16)
        Me.lblUserPwd.TabIndex = 16
        Me.lblUserPwd.Text = "User Password:"
        '
        'txtDbName
        '
        Me.txtDbName.Location = New System.Drawing.Point(161, 204)
        Me.txtDbName.MaxLength = 20
        Me.txtDbName.Name = "txtDbName"
        Me.txtDbName.ReadOnly = True
        Me.txtDbName.Size = New System.Drawing.Size(229, 22)
        Me.txtDbName.TabIndex = 2
        Me.txtDbName.Text = "sagegdt"
        '
        'txtUserId
        '
        Me.txtUserId.Location = New System.Drawing.Point(161, 236)
        Me.txtUserId.MaxLength = 20
        Me.txtUserId.Name = "txtUserId"
        Me.txtUserId.Size = New System.Drawing.Size(229, 22)
        Me.txtUserId.TabIndex = 3
        '
        'txtUserPwd
        '
        Me.txtUserPwd.Location = New System.Drawing.Point(161, 268)
        Me.txtUserPwd.MaxLength = 20
        Me.txtUserPwd.Name = "txtUserPwd"
        Me.txtUserPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(64)
        Me.txtUserPwd.Size = New System.Drawing.Size(229, 22)
        Me.txtUserPwd.TabIndex = 4
        '
        'btnCreateDB
        '
        Me.btnCreateDB.BackColor = System.Drawing.Color.White
        Me.btnCreateDB.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCreateDB.Location = New System.Drawing.Point(227, 8)
        Me.btnCreateDB.Name = "btnCreateDB"
        Me.btnCreateDB.Size = New System.Drawing.Size(67, 70)
        Me.btnCreateDB.TabIndex = 17
        Me.btnCreateDB.TabStop = False
        Me.btnCreateDB.Text = "Create"
        Me.btnCreateDB.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCreateDB.UseVisualStyleBackColor = False
        '
        'frmDBSetting
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(405, 314)
        Me.Controls.Add(Me.btnCreateDB)
        Me.Controls.Add(Me.txtUserPwd)
        Me.Controls.Add(Me.txtUserId)
        Me.Controls.Add(Me.txtDbName)
        Me.Controls.Add(Me.lblUserPwd)
        Me.Controls.Add(Me.lblUserId)
        Me.Controls.Add(Me.lblDbName)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.txtPort)
        Me.Controls.Add(Me.lblPort)
        Me.Controls.Add(Me.txtServerIp)
        Me.Controls.Add(Me.lblServerIp)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDBSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MySQL Database Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents txtServerIp As System.Windows.Forms.TextBox
    Friend WithEvents lblServerIp As System.Windows.Forms.Label
    Friend WithEvents lblDbName As System.Windows.Forms.Label
    Friend WithEvents lblUserId As System.Windows.Forms.Label
    Friend WithEvents lblUserPwd As System.Windows.Forms.Label
    Friend WithEvents txtDbName As System.Windows.Forms.TextBox
    Friend WithEvents txtUserId As System.Windows.Forms.TextBox
    Friend WithEvents txtUserPwd As System.Windows.Forms.TextBox
    Friend WithEvents btnCreateDB As System.Windows.Forms.Button
End Class
