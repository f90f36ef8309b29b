<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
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
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.txtUserPass = New System.Windows.Forms.TextBox()
        Me.lblUserPass = New System.Windows.Forms.Label()
        Me.btnSignIn = New System.Windows.Forms.Button()
        Me.lblProduct = New System.Windows.Forms.Label()
        Me.lblDefault = New System.Windows.Forms.Label()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.hlcMysqlSetting = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.hlcLicenseSetting = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.hlcUserGuide = New DevExpress.XtraEditors.HyperlinkLabelControl()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblUserName
        '
        Me.lblUserName.Location = New System.Drawing.Point(8, 58)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(77, 16)
        Me.lblUserName.TabIndex = 0
        Me.lblUserName.Text = "User Name:"
        Me.lblUserName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(91, 58)
        Me.txtUserName.MaxLength = 20
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(300, 22)
        Me.txtUserName.TabIndex = 0
        '
        'txtUserPass
        '
        Me.txtUserPass.Location = New System.Drawing.Point(91, 86)
        Me.txtUserPass.MaxLength = 20
        Me.txtUserPass.Name = "txtUserPass"
        Me.txtUserPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtUserPass.Size = New System.Drawing.Size(300, 22)
        Me.txtUserPass.TabIndex = 1
        '
        'lblUserPass
        '
        Me.lblUserPass.Location = New System.Drawing.Point(8, 86)
        Me.lblUserPass.Name = "lblUserPass"
        Me.lblUserPass.Size = New System.Drawing.Size(77, 16)
        Me.lblUserPass.TabIndex = 3
        Me.lblUserPass.Text = "Password:"
        Me.lblUserPass.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnSignIn
        '
        Me.btnSignIn.Location = New System.Drawing.Point(316, 114)
        Me.btnSignIn.Name = "btnSignIn"
        Me.btnSignIn.Size = New System.Drawing.Size(75, 31)
        Me.btnSignIn.TabIndex = 2
        Me.btnSignIn.TabStop = False
        Me.btnSignIn.Text = "Sign In"
        Me.btnSignIn.UseVisualStyleBackColor = False
        '
        'lblProduct
        '
        Me.lblProduct.AutoSize = True
        Me.lblProduct.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProduct.Location = New System.Drawing.Point(8, 190)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.Size = New System.Drawing.Size(109, 14)
        Me.lblProduct.TabIndex = 8
        Me.lblProduct.Text = "Product details here.."
        '
        'lblDefault
        '
        Me.lblDefault.AutoSize = True
        Me.lblDefault.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefault.ForeColor = System.Drawing.Color.Gray
        Me.lblDefault.Location = New System.Drawing.Point(8, 117)
        Me.lblDefault.Name = "lblDefault"
        Me.lblDefault.Size = New System.Drawing.Size(139, 28)
        Me.lblDefault.TabIndex = 9
        Me.lblDefault.Text = "Default user name = admin" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Default " & _
    "password = sage" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblCopyright
        '
        Me.lblCopyright.AutoSize = True
        Me.lblCopyright.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.Location = New System.Drawing.Point(8, 210)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(39, 14)
        Me.lblCopyright.TabIndex = 10
        Me.lblCopyright.Text = "Label1"
        '
        'picLogo
        '
        Me.picLogo.Location = New System.Drawing.Point(161, 12)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(93, 40)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLogo.TabIndex = 11
        Me.picLogo.TabStop = False
        '
        'hlcMysqlSetting
        '
        Me.hlcMysqlSetting.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hlcMysqlSetting.Location = New System.Drawing.Point(91, 160)
        Me.hlcMysqlSetting.Name = "hlcMysqlSetting"
        Me.hlcMysqlSetting.Size = New System.Drawing.Size(124, 13)
        Me.hlcMysqlSetting.TabIndex = 12
        Me.hlcMysqlSetting.Text = "MySQL Database Settings"
        '
        'hlcLicenseSetting
        '
        Me.hlcLicenseSetting.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hlcLicenseSetting.Location = New System.Drawing.Point(238, 160)
        Me.hlcLicenseSetting.Name = "hlcLicenseSetting"
        Me.hlcLicenseSetting.Size = New System.Drawing.Size(77, 13)
        Me.hlcLicenseSetting.TabIndex = 13
        Me.hlcLicenseSetting.Text = "License Settings"
        '
        'hlcUserGuide
        '
        Me.hlcUserGuide.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hlcUserGuide.Location = New System.Drawing.Point(338, 160)
        Me.hlcUserGuide.Name = "hlcUserGuide"
        Me.hlcUserGuide.Size = New System.Drawing.Size(52, 13)
        Me.hlcUserGuide.TabIndex = 14
        Me.hlcUserGuide.Text = "User Guide"
        '
        'frmLogin
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(403, 231)
        Me.Controls.Add(Me.hlcUserGuide)
        Me.Controls.Add(Me.hlcLicenseSetting)
        Me.Controls.Add(Me.hlcMysqlSetting)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.lblDefault)
        Me.Controls.Add(Me.lblProduct)
        Me.Controls.Add(Me.btnSignIn)
        Me.Controls.Add(Me.lblUserPass)
        Me.Controls.Add(Me.txtUserPass)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.lblUserName)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login"
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtUserPass As System.Windows.Forms.TextBox
    Friend WithEvents lblUserPass As System.Windows.Forms.Label
    Friend WithEvents btnSignIn As System.Windows.Forms.Button
    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents lblDefault As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents picLogo As PictureBox
    Friend WithEvents hlcMysqlSetting As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents hlcLicenseSetting As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents hlcUserGuide As DevExpress.XtraEditors.HyperlinkLabelControl

End Class
