<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGafDetails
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
        Me.pnlDetails = New System.Windows.Forms.Panel()
        Me.gcDetails = New DevExpress.XtraGrid.GridControl()
        Me.gvDetails = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblAmt = New System.Windows.Forms.Label()
        Me.lblSection = New System.Windows.Forms.Label()
        Me.lblTaxCode = New System.Windows.Forms.Label()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.pnlDetails.SuspendLayout()
        CType(Me.gcDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlDetails
        '
        Me.pnlDetails.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDetails.Controls.Add(Me.gcDetails)
        Me.pnlDetails.Location = New System.Drawing.Point(15, 120)
        Me.pnlDetails.Name = "pnlDetails"
        Me.pnlDetails.Size = New System.Drawing.Size(1157, 425)
        Me.pnlDetails.TabIndex = 5
        '
        'gcDetails
        '
        Me.gcDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcDetails.Location = New System.Drawing.Point(0, 0)
        Me.gcDetails.MainView = Me.gvDetails
        Me.gcDetails.Name = "gcDetails"
        Me.gcDetails.Size = New System.Drawing.Size(1157, 425)
        Me.gcDetails.TabIndex = 0
        Me.gcDetails.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvDetails})
        '
        'gvDetails
        '
        Me.gvDetails.GridControl = Me.gcDetails
        Me.gvDetails.Name = "gvDetails"
        '
        'lblAmt
        '
        Me.lblAmt.AutoSize = True
        Me.lblAmt.Location = New System.Drawing.Point(15, 81)
        Me.lblAmt.Name = "lblAmt"
        Me.lblAmt.Size = New System.Drawing.Size(99, 16)
        Me.lblAmt.TabIndex = 4
        Me.lblAmt.Text = "This is the Amt."
        '
        'lblSection
        '
        Me.lblSection.AutoSize = True
        Me.lblSection.Location = New System.Drawing.Point(15, 15)
        Me.lblSection.Name = "lblSection"
        Me.lblSection.Size = New System.Drawing.Size(118, 16)
        Me.lblSection.TabIndex = 3
        Me.lblSection.Text = "This is the section."
        '
        'lblTaxCode
        '
        Me.lblTaxCode.AutoSize = True
        Me.lblTaxCode.Location = New System.Drawing.Point(15, 48)
        Me.lblTaxCode.Name = "lblTaxCode"
        Me.lblTaxCode.Size = New System.Drawing.Size(104, 16)
        Me.lblTaxCode.TabIndex = 6
        Me.lblTaxCode.Text = "This is Tax Code"
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.BackColor = System.Drawing.Color.White
        Me.btnExport.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExport.Location = New System.Drawing.Point(1105, 15)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(67, 70)
        Me.btnExport.TabIndex = 33
        Me.btnExport.TabStop = False
        Me.btnExport.Text = "Export"
        Me.btnExport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExport.UseVisualStyleBackColor = False
        '
        'frmGafDetails
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(1184, 561)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.lblTaxCode)
        Me.Controls.Add(Me.pnlDetails)
        Me.Controls.Add(Me.lblAmt)
        Me.Controls.Add(Me.lblSection)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGafDetails"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Section Details By Tax Code"
        Me.pnlDetails.ResumeLayout(False)
        CType(Me.gcDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlDetails As System.Windows.Forms.Panel
    Friend WithEvents gcDetails As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvDetails As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lblAmt As Label
    Friend WithEvents lblSection As Label
    Friend WithEvents lblTaxCode As Label
    Friend WithEvents btnExport As System.Windows.Forms.Button
End Class
