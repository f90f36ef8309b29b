<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDoubleEntry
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
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pgcView = New DevExpress.XtraPivotGrid.PivotGridControl()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.gbFilter = New System.Windows.Forms.GroupBox()
        Me.btnApplyFilter = New System.Windows.Forms.Button()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtInvoiceNo = New System.Windows.Forms.TextBox()
        Me.lblInvoiceNo = New System.Windows.Forms.Label()
        Me.pnlMain.SuspendLayout()
        CType(Me.pgcView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlMain.Controls.Add(Me.pgcView)
        Me.pnlMain.Location = New System.Drawing.Point(23, 148)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(1302, 556)
        Me.pnlMain.TabIndex = 1
        '
        'pgcView
        '
        Me.pgcView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgcView.Location = New System.Drawing.Point(0, 0)
        Me.pgcView.Name = "pgcView"
        Me.pgcView.Size = New System.Drawing.Size(1302, 556)
        Me.pgcView.TabIndex = 1
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.BackColor = System.Drawing.Color.White
        Me.btnExport.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExport.Location = New System.Drawing.Point(1258, 12)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(67, 70)
        Me.btnExport.TabIndex = 34
        Me.btnExport.TabStop = False
        Me.btnExport.Text = "Export"
        Me.btnExport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExport.UseVisualStyleBackColor = False
        '
        'gbFilter
        '
        Me.gbFilter.Controls.Add(Me.btnApplyFilter)
        Me.gbFilter.Controls.Add(Me.lblName)
        Me.gbFilter.Controls.Add(Me.txtName)
        Me.gbFilter.Controls.Add(Me.txtInvoiceNo)
        Me.gbFilter.Controls.Add(Me.lblInvoiceNo)
        Me.gbFilter.Location = New System.Drawing.Point(23, 12)
        Me.gbFilter.Name = "gbFilter"
        Me.gbFilter.Size = New System.Drawing.Size(535, 118)
        Me.gbFilter.TabIndex = 39
        Me.gbFilter.TabStop = False
        Me.gbFilter.Text = "Filter Criteria"
        '
        'btnApplyFilter
        '
        Me.btnApplyFilter.BackColor = System.Drawing.Color.White
        Me.btnApplyFilter.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnApplyFilter.Location = New System.Drawing.Point(452, 30)
        Me.btnApplyFilter.Name = "btnApplyFilter"
        Me.btnApplyFilter.Size = New System.Drawing.Size(67, 70)
        Me.btnApplyFilter.TabIndex = 43
        Me.btnApplyFilter.TabStop = False
        Me.btnApplyFilter.Text = "Apply"
        Me.btnApplyFilter.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnApplyFilter.UseVisualStyleBackColor = False
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(16, 58)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(97, 16)
        Me.lblName.TabIndex = 42
        Me.lblName.Text = "Supplier Name:"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(131, 58)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(305, 22)
        Me.txtName.TabIndex = 41
        '
        'txtInvoiceNo
        '
        Me.txtInvoiceNo.Location = New System.Drawing.Point(131, 30)
        Me.txtInvoiceNo.Name = "txtInvoiceNo"
        Me.txtInvoiceNo.Size = New System.Drawing.Size(305, 22)
        Me.txtInvoiceNo.TabIndex = 40
        '
        'lblInvoiceNo
        '
        Me.lblInvoiceNo.AutoSize = True
        Me.lblInvoiceNo.Location = New System.Drawing.Point(16, 30)
        Me.lblInvoiceNo.Name = "lblInvoiceNo"
        Me.lblInvoiceNo.Size = New System.Drawing.Size(71, 16)
        Me.lblInvoiceNo.TabIndex = 39
        Me.lblInvoiceNo.Text = "Invoice No."
        '
        'frmDoubleEntry
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(1350, 729)
        Me.Controls.Add(Me.gbFilter)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.pnlMain)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDoubleEntry"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Double Entry View"
        Me.pnlMain.ResumeLayout(False)
        CType(Me.pgcView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFilter.ResumeLayout(False)
        Me.gbFilter.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlMain As Panel
    Friend WithEvents pgcView As DevExpress.XtraPivotGrid.PivotGridControl
    Friend WithEvents btnExport As Button
    Friend WithEvents gbFilter As GroupBox
    Friend WithEvents btnApplyFilter As Button
    Friend WithEvents lblName As Label
    Friend WithEvents txtName As TextBox
    Friend WithEvents txtInvoiceNo As TextBox
    Friend WithEvents lblInvoiceNo As Label
End Class
