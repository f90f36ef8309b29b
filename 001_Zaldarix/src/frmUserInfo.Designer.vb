<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserInfo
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
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.txtOldPassword = New System.Windows.Forms.TextBox()
        Me.lblOldPassword = New System.Windows.Forms.Label()
        Me.lblNewPassword = New System.Windows.Forms.Label()
        Me.lblReTypeNewPassword = New System.Windows.Forms.Label()
        Me.txtNewPassword = New System.Windows.Forms.TextBox()
        Me.txtReTypeNewPassword = New System.Windows.Forms.TextBox()
        Me.lblMandateUserName = New System.Windows.Forms.Label()
        Me.lblMandateOldPassword = New System.Windows.Forms.Label()
        Me.lblMandateNewPassword = New System.Windows.Forms.Label()
        Me.lblMandateReTypeNewPassword = New System.Windows.Forms.Label()
        Me.lblCreatedBy = New System.Windows.Forms.Label()
        Me.lblUpdatedBy = New System.Windows.Forms.Label()
        Me.txtUpdatedBy = New System.Windows.Forms.TextBox()
        Me.txtCreatedBy = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.White
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSave.Location = New System.Drawing.Point(81, 8)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(67, 70)
        Me.btnSave.TabIndex = 21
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
        Me.btnClose.TabIndex = 20
        Me.btnClose.TabStop = False
        Me.btnClose.Text = "Close"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.White
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDelete.Location = New System.Drawing.Point(154, 8)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(67, 70)
        Me.btnDelete.TabIndex = 22
        Me.btnDelete.TabStop = False
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Gray
        Me.lblTitle.Location = New System.Drawing.Point(8, 102)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(113, 16)
        Me.lblTitle.TabIndex = 23
        Me.lblTitle.Text = "User Information"
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(163, 144)
        Me.txtUserName.MaxLength = 20
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(297, 22)
        Me.txtUserName.TabIndex = 0
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(8, 144)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(77, 16)
        Me.lblUserName.TabIndex = 24
        Me.lblUserName.Text = "User Name:"
        '
        'txtOldPassword
        '
        Me.txtOldPassword.Location = New System.Drawing.Point(163, 172)
        Me.txtOldPassword.MaxLength = 20
        Me.txtOldPassword.Name = "txtOldPassword"
        Me.txtOldPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(64)
        Me.txtOldPassword.Size = New System.Drawing.Size(297, 22)
        Me.txtOldPassword.TabIndex = 1
        '
        'lblOldPassword
        '
        Me.lblOldPassword.AutoSize = True
        Me.lblOldPassword.Location = New System.Drawing.Point(8, 172)
        Me.lblOldPassword.Name = "lblOldPassword"
        Me.lblOldPassword.Size = New System.Drawing.Size(93, 16)
        Me.lblOldPassword.TabIndex = 27
        Me.lblOldPassword.Text = "Old Password:"
        '
        'lblNewPassword
        '
        Me.lblNewPassword.AutoSize = True
        Me.lblNewPassword.Location = New System.Drawing.Point(8, 200)
        Me.lblNewPassword.Name = "lblNewPassword"
        Me.lblNewPassword.Size = New System.Drawing.Size(98, 16)
        Me.lblNewPassword.TabIndex = 28
        Me.lblNewPassword.Text = "New Password:"
        '
        'lblReTypeNewPassword
        '
        Me.lblReTypeNewPassword.AutoSize = True
        Me.lblReTypeNewPassword.Location = New System.Drawing.Point(8, 228)
        Me.lblReTypeNewPassword.Name = "lblReTypeNewPassword"
        Me.lblReTypeNewPassword.Size = New System.Drawing.Size(149, 16)
        Me.lblReTypeNewPassword.TabIndex = 29
        Me.lblReTypeNewPassword.Text = "Re-Type New Password:"
        '
        'txtNewPassword
        '
        Me.txtNewPassword.Location = New System.Drawing.Point(163, 200)
        Me.txtNewPassword.MaxLength = 20
        Me.txtNewPassword.Name = "txtNewPassword"
        Me.txtNewPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(64)
        Me.txtNewPassword.Size = New System.Drawing.Size(297, 22)
        Me.txtNewPassword.TabIndex = 2
        '
        'txtReTypeNewPassword
        '
        Me.txtReTypeNewPassword.Location = New System.Drawing.Point(163, 228)
        Me.txtReTypeNewPassword.MaxLength = 20
        Me.txtReTypeNewPassword.Name = "txtReTypeNewPassword"
        Me.txtReTypeNewPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(64)
        Me.txtReTypeNewPassword.Size = New System.Drawing.Size(297, 22)
        Me.txtReTypeNewPassword.TabIndex = 3
        '
        'lblMandateUserName
        '
        Me.lblMandateUserName.AutoSize = True
        Me.lblMandateUserName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMandateUserName.ForeColor = System.Drawing.Color.Red
        Me.lblMandateUserName.Location = New System.Drawing.Point(466, 144)
        Me.lblMandateUserName.Name = "lblMandateUserName"
        Me.lblMandateUserName.Size = New System.Drawing.Size(13, 16)
        Me.lblMandateUserName.TabIndex = 30
        Me.lblMandateUserName.Text = "*"
        '
        'lblMandateOldPassword
        '
        Me.lblMandateOldPassword.AutoSize = True
        Me.lblMandateOldPassword.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMandateOldPassword.ForeColor = System.Drawing.Color.Red
        Me.lblMandateOldPassword.Location = New System.Drawing.Point(466, 172)
        Me.lblMandateOldPassword.Name = "lblMandateOldPassword"
        Me.lblMandateOldPassword.Size = New System.Drawing.Size(13, 16)
        Me.lblMandateOldPassword.TabIndex = 31
        Me.lblMandateOldPassword.Text = "*"
        '
        'lblMandateNewPassword
        '
        Me.lblMandateNewPassword.AutoSize = True
        Me.lblMandateNewPassword.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMandateNewPassword.ForeColor = System.Drawing.Color.Red
        Me.lblMandateNewPassword.Location = New System.Drawing.Point(466, 200)
        Me.lblMandateNewPassword.Name = "lblMandateNewPassword"
        Me.lblMandateNewPassword.Size = New System.Drawing.Size(13, 16)
        Me.lblMandateNewPassword.TabIndex = 32
        Me.lblMandateNewPassword.Text = "*"
        '
        'lblMandateReTypeNewPassword
        '
        Me.lblMandateReTypeNewPassword.AutoSize = True
        Me.lblMandateReTypeNewPassword.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMandateReTypeNewPassword.ForeColor = System.Drawing.Color.Red
        Me.lblMandateReTypeNewPassword.Location = New System.Drawing.Point(466, 228)
        Me.lblMandateReTypeNewPassword.Name = "lblMandateReTypeNewPassword"
        Me.lblMandateReTypeNewPassword.Size = New System.Drawing.Size(13, 16)
        Me.lblMandateReTypeNewPassword.TabIndex = 33
        Me.lblMandateReTypeNewPassword.Text = "*"
        '
        'lblCreatedBy
        '
        Me.lblCreatedBy.AutoSize = True
        Me.lblCreatedBy.Location = New System.Drawing.Point(8, 256)
        Me.lblCreatedBy.Name = "lblCreatedBy"
        Me.lblCreatedBy.Size = New System.Drawing.Size(77, 16)
        Me.lblCreatedBy.TabIndex = 34
        Me.lblCreatedBy.Text = "Created By:"
        '
        'lblUpdatedBy
        '
        Me.lblUpdatedBy.AutoSize = True
        Me.lblUpdatedBy.Location = New System.Drawing.Point(8, 284)
        Me.lblUpdatedBy.Name = "lblUpdatedBy"
        Me.lblUpdatedBy.Size = New System.Drawing.Size(80, 16)
        Me.lblUpdatedBy.TabIndex = 35
        Me.lblUpdatedBy.Text = "Updated By:"
        '
        'txtUpdatedBy
        '
        Me.txtUpdatedBy.Location = New System.Drawing.Point(163, 284)
        Me.txtUpdatedBy.MaxLength = 20
        Me.txtUpdatedBy.Name = "txtUpdatedBy"
        Me.txtUpdatedBy.ReadOnly = True
        Me.txtUpdatedBy.Size = New System.Drawing.Size(297, 22)
        Me.txtUpdatedBy.TabIndex = 36
        Me.txtUpdatedBy.TabStop = False
        '
        'txtCreatedBy
        '
        Me.txtCreatedBy.Location = New System.Drawing.Point(163, 256)
        Me.txtCreatedBy.MaxLength = 20
        Me.txtCreatedBy.Name = "txtCreatedBy"
        Me.txtCreatedBy.ReadOnly = True
        Me.txtCreatedBy.Size = New System.Drawing.Size(297, 22)
        Me.txtCreatedBy.TabIndex = 37
        Me.txtCreatedBy.TabStop = False
        '
        'frmUserInfo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(1350, 729)
        Me.Controls.Add(Me.txtCreatedBy)
        Me.Controls.Add(Me.txtUpdatedBy)
        Me.Controls.Add(Me.lblUpdatedBy)
        Me.Controls.Add(Me.lblCreatedBy)
        Me.Controls.Add(Me.lblMandateReTypeNewPassword)
        Me.Controls.Add(Me.lblMandateNewPassword)
        Me.Controls.Add(Me.lblMandateOldPassword)
        Me.Controls.Add(Me.lblMandateUserName)
        Me.Controls.Add(Me.txtReTypeNewPassword)
        Me.Controls.Add(Me.txtNewPassword)
        Me.Controls.Add(Me.lblReTypeNewPassword)
        Me.Controls.Add(Me.lblNewPassword)
        Me.Controls.Add(Me.lblOldPassword)
        Me.Controls.Add(Me.txtOldPassword)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.lblUserName)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUserInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnSave As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents btnDelete As Button
    Friend WithEvents lblTitle As Label
    Friend WithEvents txtUserName As TextBox
    Friend WithEvents lblUserName As Label
    Friend WithEvents txtOldPassword As TextBox
    Friend WithEvents lblOldPassword As Label
    Friend WithEvents lblNewPassword As Label
    Friend WithEvents lblReTypeNewPassword As Label
    Friend WithEvents txtNewPassword As TextBox
    Friend WithEvents txtReTypeNewPassword As TextBox
    Friend WithEvents lblMandateUserName As Label
    Friend WithEvents lblMandateOldPassword As Label
    Friend WithEvents lblMandateNewPassword As Label
    Friend WithEvents lblMandateReTypeNewPassword As Label
    Friend WithEvents lblCreatedBy As Label
    Friend WithEvents lblUpdatedBy As Label
    Friend WithEvents txtUpdatedBy As TextBox
    Friend WithEvents txtCreatedBy As TextBox
End Class
