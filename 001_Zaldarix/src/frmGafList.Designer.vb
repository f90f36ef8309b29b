<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGafList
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
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.gbSearch = New System.Windows.Forms.GroupBox()
        Me.lblSoftVer = New System.Windows.Forms.Label()
        Me.txtSoftVer = New System.Windows.Forms.TextBox()
        Me.lblCompanyName = New System.Windows.Forms.Label()
        Me.txtCompanyName = New System.Windows.Forms.TextBox()
        Me.lblRecordCount = New System.Windows.Forms.Label()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.dgvGAFs = New System.Windows.Forms.DataGridView()
        Me.gbSearch.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        CType(Me.dgvGAFs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnNew
        '
        Me.btnNew.BackColor = System.Drawing.Color.White
        Me.btnNew.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNew.Location = New System.Drawing.Point(227, 8)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(67, 70)
        Me.btnNew.TabIndex = 25
        Me.btnNew.TabStop = False
        Me.btnNew.Text = "New"
        Me.btnNew.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNew.UseVisualStyleBackColor = False
        '
        'btnRefresh
        '
        Me.btnRefresh.BackColor = System.Drawing.Color.White
        Me.btnRefresh.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRefresh.Location = New System.Drawing.Point(154, 8)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(67, 70)
        Me.btnRefresh.TabIndex = 24
        Me.btnRefresh.TabStop = False
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRefresh.UseVisualStyleBackColor = False
        '
        'btnReset
        '
        Me.btnReset.BackColor = System.Drawing.Color.White
        Me.btnReset.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnReset.Location = New System.Drawing.Point(81, 8)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(67, 70)
        Me.btnReset.TabIndex = 23
        Me.btnReset.TabStop = False
        Me.btnReset.Text = "Reset"
        Me.btnReset.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnReset.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.White
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnClose.Location = New System.Drawing.Point(8, 8)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(67, 70)
        Me.btnClose.TabIndex = 22
        Me.btnClose.TabStop = False
        Me.btnClose.Text = "Close"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'gbSearch
        '
        Me.gbSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbSearch.Controls.Add(Me.lblSoftVer)
        Me.gbSearch.Controls.Add(Me.txtSoftVer)
        Me.gbSearch.Controls.Add(Me.lblCompanyName)
        Me.gbSearch.Controls.Add(Me.txtCompanyName)
        Me.gbSearch.Controls.Add(Me.lblRecordCount)
        Me.gbSearch.Controls.Add(Me.txtFileName)
        Me.gbSearch.Controls.Add(Me.lblFileName)
        Me.gbSearch.Controls.Add(Me.lblTitle)
        Me.gbSearch.Location = New System.Drawing.Point(8, 84)
        Me.gbSearch.Name = "gbSearch"
        Me.gbSearch.Size = New System.Drawing.Size(1334, 141)
        Me.gbSearch.TabIndex = 26
        Me.gbSearch.TabStop = False
        '
        'lblSoftVer
        '
        Me.lblSoftVer.AutoSize = True
        Me.lblSoftVer.Location = New System.Drawing.Point(463, 51)
        Me.lblSoftVer.Name = "lblSoftVer"
        Me.lblSoftVer.Size = New System.Drawing.Size(109, 16)
        Me.lblSoftVer.TabIndex = 30
        Me.lblSoftVer.Text = "Software Version:"
        '
        'txtSoftVer
        '
        Me.txtSoftVer.Location = New System.Drawing.Point(578, 51)
        Me.txtSoftVer.MaxLength = 255
        Me.txtSoftVer.Name = "txtSoftVer"
        Me.txtSoftVer.Size = New System.Drawing.Size(297, 22)
        Me.txtSoftVer.TabIndex = 2
        '
        'lblCompanyName
        '
        Me.lblCompanyName.AutoSize = True
        Me.lblCompanyName.Location = New System.Drawing.Point(14, 79)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(105, 16)
        Me.lblCompanyName.TabIndex = 28
        Me.lblCompanyName.Text = "Company Name:"
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Location = New System.Drawing.Point(125, 79)
        Me.txtCompanyName.MaxLength = 255
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Size = New System.Drawing.Size(297, 22)
        Me.txtCompanyName.TabIndex = 1
        '
        'lblRecordCount
        '
        Me.lblRecordCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRecordCount.AutoSize = True
        Me.lblRecordCount.Location = New System.Drawing.Point(14, 115)
        Me.lblRecordCount.Name = "lblRecordCount"
        Me.lblRecordCount.Size = New System.Drawing.Size(95, 16)
        Me.lblRecordCount.TabIndex = 3
        Me.lblRecordCount.Text = "Record Count.."
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(125, 51)
        Me.txtFileName.MaxLength = 255
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(297, 22)
        Me.txtFileName.TabIndex = 0
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Location = New System.Drawing.Point(14, 51)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(71, 16)
        Me.lblFileName.TabIndex = 1
        Me.lblFileName.Text = "File Name:"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Gray
        Me.lblTitle.Location = New System.Drawing.Point(14, 20)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(152, 16)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "GST Audit Files Listing"
        '
        'pnlGrid
        '
        Me.pnlGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlGrid.Controls.Add(Me.dgvGAFs)
        Me.pnlGrid.Location = New System.Drawing.Point(8, 231)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(1334, 490)
        Me.pnlGrid.TabIndex = 27
        '
        'dgvGAFs
        '
        Me.dgvGAFs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGAFs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvGAFs.Location = New System.Drawing.Point(0, 0)
        Me.dgvGAFs.Name = "dgvGAFs"
        Me.dgvGAFs.Size = New System.Drawing.Size(1334, 490)
        Me.dgvGAFs.TabIndex = 300
        Me.dgvGAFs.TabStop = False
        '
        'frmGafList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(1350, 729)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.gbSearch)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGafList"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.gbSearch.ResumeLayout(False)
        Me.gbSearch.PerformLayout()
        Me.pnlGrid.ResumeLayout(False)
        CType(Me.dgvGAFs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnNew As Button
    Friend WithEvents btnRefresh As Button
    Friend WithEvents btnReset As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents gbSearch As GroupBox
    Friend WithEvents lblRecordCount As Label
    Friend WithEvents txtFileName As TextBox
    Friend WithEvents lblFileName As Label
    Friend WithEvents lblTitle As Label
    Friend WithEvents pnlGrid As Panel
    Friend WithEvents dgvGAFs As DataGridView
    Friend WithEvents lblCompanyName As Label
    Friend WithEvents txtCompanyName As TextBox
    Friend WithEvents lblSoftVer As Label
    Friend WithEvents txtSoftVer As TextBox
End Class
