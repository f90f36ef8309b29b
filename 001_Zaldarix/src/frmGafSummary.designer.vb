<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGafSummary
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
        Me.lblSection = New System.Windows.Forms.Label()
        Me.lblAmt = New System.Windows.Forms.Label()
        Me.pnlSummary = New System.Windows.Forms.Panel()
        Me.gcSummary = New DevExpress.XtraGrid.GridControl()
        Me.gvSummary = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.pnlSummary.SuspendLayout()
        CType(Me.gcSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSection
        '
        Me.lblSection.AutoSize = True
        Me.lblSection.Location = New System.Drawing.Point(15, 15)
        Me.lblSection.Name = "lblSection"
        Me.lblSection.Size = New System.Drawing.Size(126, 16)
        Me.lblSection.TabIndex = 0
        Me.lblSection.Text = "This is the section."
        '
        'lblAmt
        '
        Me.lblAmt.AutoSize = True
        Me.lblAmt.Location = New System.Drawing.Point(15, 48)
        Me.lblAmt.Name = "lblAmt"
        Me.lblAmt.Size = New System.Drawing.Size(104, 16)
        Me.lblAmt.TabIndex = 1
        Me.lblAmt.Text = "This is the Amt."
        '
        'pnlSummary
        '
        Me.pnlSummary.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlSummary.Controls.Add(Me.gcSummary)
        Me.pnlSummary.Location = New System.Drawing.Point(15, 104)
        Me.pnlSummary.Name = "pnlSummary"
        Me.pnlSummary.Size = New System.Drawing.Size(732, 319)
        Me.pnlSummary.TabIndex = 2
        '
        'gcSummary
        '
        Me.gcSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcSummary.Location = New System.Drawing.Point(0, 0)
        Me.gcSummary.MainView = Me.gvSummary
        Me.gcSummary.Name = "gcSummary"
        Me.gcSummary.Size = New System.Drawing.Size(732, 319)
        Me.gcSummary.TabIndex = 0
        Me.gcSummary.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvSummary})
        '
        'gvSummary
        '
        Me.gvSummary.GridControl = Me.gcSummary
        Me.gvSummary.Name = "gvSummary"
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.BackColor = System.Drawing.Color.White
        Me.btnExport.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExport.Location = New System.Drawing.Point(680, 15)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(67, 70)
        Me.btnExport.TabIndex = 34
        Me.btnExport.TabStop = False
        Me.btnExport.Text = "Export"
        Me.btnExport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExport.UseVisualStyleBackColor = False
        '
        'frmGafSummary
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(763, 453)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.pnlSummary)
        Me.Controls.Add(Me.lblAmt)
        Me.Controls.Add(Me.lblSection)
        Me.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGafSummary"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GAF Summary"
        Me.pnlSummary.ResumeLayout(False)
        CType(Me.gcSummary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSection As System.Windows.Forms.Label
    Friend WithEvents lblAmt As System.Windows.Forms.Label
    Friend WithEvents pnlSummary As System.Windows.Forms.Panel
    Friend WithEvents gcSummary As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvSummary As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnExport As System.Windows.Forms.Button
End Class
