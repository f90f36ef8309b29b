<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Me.ssMain = New System.Windows.Forms.StatusStrip()
        Me.tssUserName = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssLoginDT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tssLicenseNo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnUsersList = New System.Windows.Forms.Button()
        Me.btnGafList = New System.Windows.Forms.Button()
        Me.btnMyUbs = New System.Windows.Forms.Button()
        Me.btnAbout = New System.Windows.Forms.Button()
        Me.btnConfig = New System.Windows.Forms.Button()
        Me.btnLogOut = New System.Windows.Forms.Button()
        Me.pnlRight = New System.Windows.Forms.Panel()
        Me.hlcPartner = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.lblDescPartner = New System.Windows.Forms.Label()
        Me.hlcSupport = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.lblDescSupport = New System.Windows.Forms.Label()
        Me.hlcKnowledgebase = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.lblDescKB = New System.Windows.Forms.Label()
        Me.lblNeedHelp = New System.Windows.Forms.Label()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.pbBanner = New System.Windows.Forms.PictureBox()
        Me.timBanner = New System.Windows.Forms.Timer(Me.components)
        Me.btnUserGuide = New System.Windows.Forms.Button()
        Me.ssMain.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.pnlLeft.SuspendLayout()
        CType(Me.pbBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ssMain
        '
        Me.ssMain.BackColor = System.Drawing.Color.White
        Me.ssMain.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ssMain.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ssMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssUserName, Me.tssLoginDT, Me.tssLicenseNo})
        Me.ssMain.Location = New System.Drawing.Point(0, 707)
        Me.ssMain.Name = "ssMain"
        Me.ssMain.Size = New System.Drawing.Size(1350, 22)
        Me.ssMain.TabIndex = 0
        '
        'tssUserName
        '
        Me.tssUserName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tssUserName.Name = "tssUserName"
        Me.tssUserName.Size = New System.Drawing.Size(0, 17)
        '
        'tssLoginDT
        '
        Me.tssLoginDT.Name = "tssLoginDT"
        Me.tssLoginDT.Size = New System.Drawing.Size(0, 17)
        '
        'tssLicenseNo
        '
        Me.tssLicenseNo.Name = "tssLicenseNo"
        Me.tssLicenseNo.Size = New System.Drawing.Size(0, 17)
        '
        'btnUsersList
        '
        Me.btnUsersList.BackColor = System.Drawing.Color.White
        Me.btnUsersList.Location = New System.Drawing.Point(28, 28)
        Me.btnUsersList.Name = "btnUsersList"
        Me.btnUsersList.Size = New System.Drawing.Size(116, 97)
        Me.btnUsersList.TabIndex = 12
        Me.btnUsersList.TabStop = False
        Me.btnUsersList.Text = "Users Listing"
        Me.btnUsersList.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUsersList.UseVisualStyleBackColor = False
        '
        'btnGafList
        '
        Me.btnGafList.BackColor = System.Drawing.Color.White
        Me.btnGafList.Location = New System.Drawing.Point(164, 28)
        Me.btnGafList.Name = "btnGafList"
        Me.btnGafList.Size = New System.Drawing.Size(116, 97)
        Me.btnGafList.TabIndex = 13
        Me.btnGafList.TabStop = False
        Me.btnGafList.Text = "GAF Listing"
        Me.btnGafList.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnGafList.UseVisualStyleBackColor = False
        '
        'btnMyUbs
        '
        Me.btnMyUbs.BackColor = System.Drawing.Color.White
        Me.btnMyUbs.Location = New System.Drawing.Point(300, 28)
        Me.btnMyUbs.Name = "btnMyUbs"
        Me.btnMyUbs.Size = New System.Drawing.Size(116, 97)
        Me.btnMyUbs.TabIndex = 14
        Me.btnMyUbs.TabStop = False
        Me.btnMyUbs.Text = "Coming Soon"
        Me.btnMyUbs.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnMyUbs.UseVisualStyleBackColor = False
        '
        'btnAbout
        '
        Me.btnAbout.BackColor = System.Drawing.Color.White
        Me.btnAbout.Location = New System.Drawing.Point(572, 28)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(116, 97)
        Me.btnAbout.TabIndex = 15
        Me.btnAbout.TabStop = False
        Me.btnAbout.Text = "About"
        Me.btnAbout.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbout.UseVisualStyleBackColor = False
        '
        'btnConfig
        '
        Me.btnConfig.BackColor = System.Drawing.Color.White
        Me.btnConfig.Location = New System.Drawing.Point(436, 28)
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.Size = New System.Drawing.Size(116, 97)
        Me.btnConfig.TabIndex = 16
        Me.btnConfig.TabStop = False
        Me.btnConfig.Text = "Configurations"
        Me.btnConfig.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnConfig.UseVisualStyleBackColor = False
        '
        'btnLogOut
        '
        Me.btnLogOut.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLogOut.Location = New System.Drawing.Point(1263, 28)
        Me.btnLogOut.Name = "btnLogOut"
        Me.btnLogOut.Size = New System.Drawing.Size(75, 31)
        Me.btnLogOut.TabIndex = 17
        Me.btnLogOut.TabStop = False
        Me.btnLogOut.Text = "Log Out"
        Me.btnLogOut.UseVisualStyleBackColor = False
        '
        'pnlRight
        '
        Me.pnlRight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlRight.BackColor = System.Drawing.SystemColors.Control
        Me.pnlRight.Controls.Add(Me.hlcPartner)
        Me.pnlRight.Controls.Add(Me.lblDescPartner)
        Me.pnlRight.Controls.Add(Me.hlcSupport)
        Me.pnlRight.Controls.Add(Me.lblDescSupport)
        Me.pnlRight.Controls.Add(Me.hlcKnowledgebase)
        Me.pnlRight.Controls.Add(Me.lblDescKB)
        Me.pnlRight.Controls.Add(Me.lblNeedHelp)
        Me.pnlRight.Location = New System.Drawing.Point(943, 154)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(395, 540)
        Me.pnlRight.TabIndex = 20
        '
        'hlcPartner
        '
        Me.hlcPartner.Appearance.Font = New System.Drawing.Font("Arial Narrow", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hlcPartner.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.hlcPartner.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.hlcPartner.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hlcPartner.Location = New System.Drawing.Point(5, 344)
        Me.hlcPartner.Name = "hlcPartner"
        Me.hlcPartner.Size = New System.Drawing.Size(373, 58)
        Me.hlcPartner.TabIndex = 6
        Me.hlcPartner.Tag = "http://www.contoso.example/en-my/partners/find-a-partner"
        Me.hlcPartner.Text = "http://www.contoso.example/en-my/partners/find-a-partner"
        '
        'lblDescPartner
        '
        Me.lblDescPartner.AutoSize = True
        Me.lblDescPartner.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescPartner.Location = New System.Drawing.Point(0, 314)
        Me.lblDescPartner.Name = "lblDescPartner"
        Me.lblDescPartner.Size = New System.Drawing.Size(246, 29)
        Me.lblDescPartner.TabIndex = 5
        Me.lblDescPartner.Text = "Find a Contoso Partner:"
        '
        'hlcSupport
        '
        Me.hlcSupport.Appearance.Font = New System.Drawing.Font("Arial Narrow", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hlcSupport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hlcSupport.Location = New System.Drawing.Point(5, 222)
        Me.hlcSupport.Name = "hlcSupport"
        Me.hlcSupport.Size = New System.Drawing.Size(335, 29)
        Me.hlcSupport.TabIndex = 4
        Me.hlcSupport.Tag = "http://www.contoso.example/en-my/contactus/"
        Me.hlcSupport.Text = "http://www.contoso.example/en-my/contactus/"
        '
        'lblDescSupport
        '
        Me.lblDescSupport.AutoSize = True
        Me.lblDescSupport.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescSupport.Location = New System.Drawing.Point(0, 192)
        Me.lblDescSupport.Name = "lblDescSupport"
        Me.lblDescSupport.Size = New System.Drawing.Size(208, 29)
        Me.lblDescSupport.TabIndex = 3
        Me.lblDescSupport.Text = "Need more help?"
        '
        'hlcKnowledgebase
        '
        Me.hlcKnowledgebase.Appearance.Font = New System.Drawing.Font("Arial Narrow", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hlcKnowledgebase.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hlcKnowledgebase.Location = New System.Drawing.Point(5, 107)
        Me.hlcKnowledgebase.Name = "hlcKnowledgebase"
        Me.hlcKnowledgebase.Size = New System.Drawing.Size(220, 29)
        Me.hlcKnowledgebase.TabIndex = 2
        Me.hlcKnowledgebase.Tag = "http://knowledge.contoso.example"
        Me.hlcKnowledgebase.Text = "http://knowledge.contoso.example"
        '
        'lblDescKB
        '
        Me.lblDescKB.AutoSize = True
        Me.lblDescKB.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescKB.Location = New System.Drawing.Point(0, 45)
        Me.lblDescKB.Name = "lblDescKB"
        Me.lblDescKB.Size = New System.Drawing.Size(312, 54)
        Me.lblDescKB.TabIndex = 1
        Me.lblDescKB.Text = "Find out answers shared on" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "our knowledgebase:"
        '
        'lblNeedHelp
        '
        Me.lblNeedHelp.AutoSize = True
        Me.lblNeedHelp.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNeedHelp.Location = New System.Drawing.Point(0, 0)
        Me.lblNeedHelp.Name = "lblNeedHelp"
        Me.lblNeedHelp.Size = New System.Drawing.Size(354, 29)
        Me.lblNeedHelp.TabIndex = 0
        Me.lblNeedHelp.Text = "Need help on Contoso products?"
        '
        'pnlLeft
        '
        Me.pnlLeft.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlLeft.Controls.Add(Me.pbBanner)
        Me.pnlLeft.Location = New System.Drawing.Point(28, 154)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(899, 540)
        Me.pnlLeft.TabIndex = 21
        '
        'pbBanner
        '
        Me.pbBanner.BackColor = System.Drawing.SystemColors.Control
        Me.pbBanner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbBanner.Location = New System.Drawing.Point(0, 0)
        Me.pbBanner.Name = "pbBanner"
        Me.pbBanner.Size = New System.Drawing.Size(899, 540)
        Me.pbBanner.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbBanner.TabIndex = 0
        Me.pbBanner.TabStop = False
        '
        'timBanner
        '
        Me.timBanner.Enabled = True
        Me.timBanner.Interval = 15000
        '
        'btnUserGuide
        '
        Me.btnUserGuide.BackColor = System.Drawing.Color.White
        Me.btnUserGuide.Location = New System.Drawing.Point(708, 28)
        Me.btnUserGuide.Name = "btnUserGuide"
        Me.btnUserGuide.Size = New System.Drawing.Size(116, 97)
        Me.btnUserGuide.TabIndex = 22
        Me.btnUserGuide.TabStop = False
        Me.btnUserGuide.Text = "User Guide"
        Me.btnUserGuide.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUserGuide.UseVisualStyleBackColor = False
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(1350, 729)
        Me.Controls.Add(Me.btnUserGuide)
        Me.Controls.Add(Me.pnlLeft)
        Me.Controls.Add(Me.pnlRight)
        Me.Controls.Add(Me.btnLogOut)
        Me.Controls.Add(Me.btnConfig)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.btnMyUbs)
        Me.Controls.Add(Me.btnGafList)
        Me.Controls.Add(Me.btnUsersList)
        Me.Controls.Add(Me.ssMain)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ssMain.ResumeLayout(False)
        Me.ssMain.PerformLayout()
        Me.pnlRight.ResumeLayout(False)
        Me.pnlRight.PerformLayout()
        Me.pnlLeft.ResumeLayout(False)
        CType(Me.pbBanner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ssMain As System.Windows.Forms.StatusStrip
    Friend WithEvents tssUserName As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssLoginDT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssLicenseNo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnUsersList As System.Windows.Forms.Button
    Friend WithEvents btnGafList As System.Windows.Forms.Button
    Friend WithEvents btnMyUbs As System.Windows.Forms.Button
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents btnConfig As System.Windows.Forms.Button
    Friend WithEvents btnLogOut As System.Windows.Forms.Button
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents lblNeedHelp As System.Windows.Forms.Label
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents pbBanner As System.Windows.Forms.PictureBox
    Friend WithEvents timBanner As System.Windows.Forms.Timer
    Friend WithEvents hlcKnowledgebase As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents lblDescKB As System.Windows.Forms.Label
    Friend WithEvents lblDescSupport As System.Windows.Forms.Label
    Friend WithEvents hlcSupport As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents hlcPartner As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents lblDescPartner As System.Windows.Forms.Label
    Friend WithEvents btnUserGuide As System.Windows.Forms.Button

End Class
