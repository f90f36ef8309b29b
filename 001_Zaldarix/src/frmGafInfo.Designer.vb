Partial Class frmGafInfo
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.tcGafInfo = New System.Windows.Forms.TabControl()
        Me.tpImportYourGAF = New System.Windows.Forms.TabPage()
        Me.gbSelectFile = New System.Windows.Forms.GroupBox()
        Me.lblErrorCount = New System.Windows.Forms.Label()
        Me.lblProgressCount = New System.Windows.Forms.Label()
        Me.pbReadFile = New System.Windows.Forms.ProgressBar()
        Me.txtTapFileLocation = New System.Windows.Forms.TextBox()
        Me.btnTapFile = New System.Windows.Forms.Button()
        Me.lblTapFileLocation = New System.Windows.Forms.Label()
        Me.chkMustHaveTapFile = New System.Windows.Forms.CheckBox()
        Me.btnGafFile = New System.Windows.Forms.Button()
        Me.txtGafFileLocation = New System.Windows.Forms.TextBox()
        Me.lblGafFileLocation = New System.Windows.Forms.Label()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.gbGafFileTypeOptions = New System.Windows.Forms.GroupBox()
        Me.rbFileTypeXml2 = New System.Windows.Forms.RadioButton()
        Me.rbFileTypeXml1 = New System.Windows.Forms.RadioButton()
        Me.rbFileTypeTxt1 = New System.Windows.Forms.RadioButton()
        Me.rbFileTypeTxt2 = New System.Windows.Forms.RadioButton()
        Me.tpResultComparisons = New System.Windows.Forms.TabPage()
        Me.lblComparison = New System.Windows.Forms.Label()
        Me.pnlComparison = New System.Windows.Forms.Panel()
        Me.gcComparison = New DevExpress.XtraGrid.GridControl()
        Me.gvComparison = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tpProblemSummary = New System.Windows.Forms.TabPage()
        Me.lblProblemSummary = New System.Windows.Forms.Label()
        Me.pnlProblemSummary = New System.Windows.Forms.Panel()
        Me.gcProblemSummary = New DevExpress.XtraGrid.GridControl()
        Me.gvProblemSummary = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tpProblemDetails = New System.Windows.Forms.TabPage()
        Me.txtLine = New System.Windows.Forms.TextBox()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.pnlProblemDetails = New System.Windows.Forms.Panel()
        Me.gcProblemDetails = New DevExpress.XtraGrid.GridControl()
        Me.gvProblemDetails = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblProblemDetails = New System.Windows.Forms.Label()
        Me.tpRowCompany = New System.Windows.Forms.TabPage()
        Me.pnlCompany = New System.Windows.Forms.Panel()
        Me.gcCompany = New DevExpress.XtraGrid.GridControl()
        Me.gvCompany = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.tpRowPurchase = New System.Windows.Forms.TabPage()
        Me.hlcFindInvalidTaxCodePurchase = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.hlcMatchInvoiceLedgerPurchase = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.hlcFindUnledgerInvoicePurchase = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.hlcFindDuplicateInvoicePurchase = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.pnlPurchase = New System.Windows.Forms.Panel()
        Me.gcPurchase = New DevExpress.XtraGrid.GridControl()
        Me.gvPurchase = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblPurchase = New System.Windows.Forms.Label()
        Me.tpRowSupply = New System.Windows.Forms.TabPage()
        Me.hlcFindInvalidTaxCodeSupply = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.hlcMatchInvoiceLedgerSupply = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.hlcFindUnledgerInvoiceSupply = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.hlcFindDuplicateInvoiceSupply = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.pnlSupply = New System.Windows.Forms.Panel()
        Me.gcSupply = New DevExpress.XtraGrid.GridControl()
        Me.gvSupply = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblSupply = New System.Windows.Forms.Label()
        Me.tpRowLedger = New System.Windows.Forms.TabPage()
        Me.hlcFindNoSourceLedgerRecord = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.pnlLedger = New System.Windows.Forms.Panel()
        Me.gcLedger = New DevExpress.XtraGrid.GridControl()
        Me.gvLedger = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblLedger = New System.Windows.Forms.Label()
        Me.tpRowFooter = New System.Windows.Forms.TabPage()
        Me.hlcCheckCount = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.pnlFooter = New System.Windows.Forms.Panel()
        Me.gcFooter = New DevExpress.XtraGrid.GridControl()
        Me.gvFooter = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblFooter = New System.Windows.Forms.Label()
        Me.tpTapReturns = New System.Windows.Forms.TabPage()
        Me.pnlTapHidden = New System.Windows.Forms.Panel()
        Me.gcTapHidden = New DevExpress.XtraGrid.GridControl()
        Me.gvTapHidden = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.pnlTapReturns02 = New System.Windows.Forms.Panel()
        Me.gcTapReturns02 = New DevExpress.XtraGrid.GridControl()
        Me.gvTapReturns02 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.pnlTapReturns01 = New System.Windows.Forms.Panel()
        Me.gcTapReturns01 = New DevExpress.XtraGrid.GridControl()
        Me.gvTapReturns01 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblTapReturns = New System.Windows.Forms.Label()
        Me.txtTapFile = New System.Windows.Forms.TextBox()
        Me.txtGafFile = New System.Windows.Forms.TextBox()
        Me.lblTapFile = New System.Windows.Forms.Label()
        Me.lblGafFile = New System.Windows.Forms.Label()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.tcGafInfo.SuspendLayout()
        Me.tpImportYourGAF.SuspendLayout()
        Me.gbSelectFile.SuspendLayout()
        Me.gbGafFileTypeOptions.SuspendLayout()
        Me.tpResultComparisons.SuspendLayout()
        Me.pnlComparison.SuspendLayout()
        CType(Me.gcComparison, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvComparison, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpProblemSummary.SuspendLayout()
        Me.pnlProblemSummary.SuspendLayout()
        CType(Me.gcProblemSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvProblemSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpProblemDetails.SuspendLayout()
        Me.pnlProblemDetails.SuspendLayout()
        CType(Me.gcProblemDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvProblemDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpRowCompany.SuspendLayout()
        Me.pnlCompany.SuspendLayout()
        CType(Me.gcCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpRowPurchase.SuspendLayout()
        Me.pnlPurchase.SuspendLayout()
        CType(Me.gcPurchase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPurchase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpRowSupply.SuspendLayout()
        Me.pnlSupply.SuspendLayout()
        CType(Me.gcSupply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvSupply, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpRowLedger.SuspendLayout()
        Me.pnlLedger.SuspendLayout()
        CType(Me.gcLedger, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvLedger, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpRowFooter.SuspendLayout()
        Me.pnlFooter.SuspendLayout()
        CType(Me.gcFooter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvFooter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpTapReturns.SuspendLayout()
        Me.pnlTapHidden.SuspendLayout()
        CType(Me.gcTapHidden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvTapHidden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTapReturns02.SuspendLayout()
        CType(Me.gcTapReturns02, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvTapReturns02, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTapReturns01.SuspendLayout()
        CType(Me.gcTapReturns01, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvTapReturns01, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Gray
        Me.lblTitle.Location = New System.Drawing.Point(8, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(177, 16)
        Me.lblTitle.TabIndex = 26
        Me.lblTitle.Text = "GST Audit File Information"
        '
        'tcGafInfo
        '
        Me.tcGafInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tcGafInfo.Controls.Add(Me.tpImportYourGAF)
        Me.tcGafInfo.Controls.Add(Me.tpResultComparisons)
        Me.tcGafInfo.Controls.Add(Me.tpProblemSummary)
        Me.tcGafInfo.Controls.Add(Me.tpProblemDetails)
        Me.tcGafInfo.Controls.Add(Me.tpRowCompany)
        Me.tcGafInfo.Controls.Add(Me.tpRowPurchase)
        Me.tcGafInfo.Controls.Add(Me.tpRowSupply)
        Me.tcGafInfo.Controls.Add(Me.tpRowLedger)
        Me.tcGafInfo.Controls.Add(Me.tpRowFooter)
        Me.tcGafInfo.Controls.Add(Me.tpTapReturns)
        Me.tcGafInfo.Location = New System.Drawing.Point(8, 96)
        Me.tcGafInfo.Name = "tcGafInfo"
        Me.tcGafInfo.SelectedIndex = 0
        Me.tcGafInfo.Size = New System.Drawing.Size(1337, 621)
        Me.tcGafInfo.TabIndex = 30
        Me.tcGafInfo.TabStop = False
        '
        'tpImportYourGAF
        '
        Me.tpImportYourGAF.Controls.Add(Me.gbSelectFile)
        Me.tpImportYourGAF.Controls.Add(Me.gbGafFileTypeOptions)
        Me.tpImportYourGAF.Location = New System.Drawing.Point(4, 25)
        Me.tpImportYourGAF.Name = "tpImportYourGAF"
        Me.tpImportYourGAF.Padding = New System.Windows.Forms.Padding(3)
        Me.tpImportYourGAF.Size = New System.Drawing.Size(1329, 592)
        Me.tpImportYourGAF.TabIndex = 0
        Me.tpImportYourGAF.Text = "Import Your GAF"
        Me.tpImportYourGAF.UseVisualStyleBackColor = True
        '
        'gbSelectFile
        '
        Me.gbSelectFile.Controls.Add(Me.lblErrorCount)
        Me.gbSelectFile.Controls.Add(Me.lblProgressCount)
        Me.gbSelectFile.Controls.Add(Me.pbReadFile)
        Me.gbSelectFile.Controls.Add(Me.txtTapFileLocation)
        Me.gbSelectFile.Controls.Add(Me.btnTapFile)
        Me.gbSelectFile.Controls.Add(Me.lblTapFileLocation)
        Me.gbSelectFile.Controls.Add(Me.chkMustHaveTapFile)
        Me.gbSelectFile.Controls.Add(Me.btnGafFile)
        Me.gbSelectFile.Controls.Add(Me.txtGafFileLocation)
        Me.gbSelectFile.Controls.Add(Me.lblGafFileLocation)
        Me.gbSelectFile.Controls.Add(Me.btnImport)
        Me.gbSelectFile.Location = New System.Drawing.Point(472, 15)
        Me.gbSelectFile.Name = "gbSelectFile"
        Me.gbSelectFile.Size = New System.Drawing.Size(739, 215)
        Me.gbSelectFile.TabIndex = 33
        Me.gbSelectFile.TabStop = False
        Me.gbSelectFile.Text = "2. Select Files"
        '
        'lblErrorCount
        '
        Me.lblErrorCount.AutoSize = True
        Me.lblErrorCount.Location = New System.Drawing.Point(138, 181)
        Me.lblErrorCount.Name = "lblErrorCount"
        Me.lblErrorCount.Size = New System.Drawing.Size(88, 16)
        Me.lblErrorCount.TabIndex = 42
        Me.lblErrorCount.Text = "Error {0} of {1}"
        '
        'lblProgressCount
        '
        Me.lblProgressCount.AutoSize = True
        Me.lblProgressCount.Location = New System.Drawing.Point(138, 155)
        Me.lblProgressCount.Name = "lblProgressCount"
        Me.lblProgressCount.Size = New System.Drawing.Size(147, 16)
        Me.lblProgressCount.TabIndex = 41
        Me.lblProgressCount.Text = "Reading record {0} of {1}"
        '
        'pbReadFile
        '
        Me.pbReadFile.Location = New System.Drawing.Point(138, 123)
        Me.pbReadFile.Name = "pbReadFile"
        Me.pbReadFile.Size = New System.Drawing.Size(460, 23)
        Me.pbReadFile.TabIndex = 40
        '
        'txtTapFileLocation
        '
        Me.txtTapFileLocation.Location = New System.Drawing.Point(138, 86)
        Me.txtTapFileLocation.Name = "txtTapFileLocation"
        Me.txtTapFileLocation.ReadOnly = True
        Me.txtTapFileLocation.Size = New System.Drawing.Size(532, 22)
        Me.txtTapFileLocation.TabIndex = 39
        Me.txtTapFileLocation.TabStop = False
        '
        'btnTapFile
        '
        Me.btnTapFile.BackColor = System.Drawing.Color.White
        Me.btnTapFile.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTapFile.Location = New System.Drawing.Point(676, 86)
        Me.btnTapFile.Name = "btnTapFile"
        Me.btnTapFile.Size = New System.Drawing.Size(40, 23)
        Me.btnTapFile.TabIndex = 8
        Me.btnTapFile.Text = "..."
        Me.btnTapFile.UseVisualStyleBackColor = False
        '
        'lblTapFileLocation
        '
        Me.lblTapFileLocation.AutoSize = True
        Me.lblTapFileLocation.Location = New System.Drawing.Point(15, 86)
        Me.lblTapFileLocation.Name = "lblTapFileLocation"
        Me.lblTapFileLocation.Size = New System.Drawing.Size(114, 16)
        Me.lblTapFileLocation.TabIndex = 37
        Me.lblTapFileLocation.Text = "TAP File Location:"
        '
        'chkMustHaveTapFile
        '
        Me.chkMustHaveTapFile.AutoSize = True
        Me.chkMustHaveTapFile.Checked = True
        Me.chkMustHaveTapFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMustHaveTapFile.Location = New System.Drawing.Point(138, 60)
        Me.chkMustHaveTapFile.Name = "chkMustHaveTapFile"
        Me.chkMustHaveTapFile.Size = New System.Drawing.Size(431, 20)
        Me.chkMustHaveTapFile.TabIndex = 7
        Me.chkMustHaveTapFile.Text = "Tick this means you must import TAP file for better result comparison."
        Me.chkMustHaveTapFile.UseVisualStyleBackColor = True
        '
        'btnGafFile
        '
        Me.btnGafFile.BackColor = System.Drawing.Color.White
        Me.btnGafFile.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGafFile.Location = New System.Drawing.Point(676, 32)
        Me.btnGafFile.Name = "btnGafFile"
        Me.btnGafFile.Size = New System.Drawing.Size(40, 23)
        Me.btnGafFile.TabIndex = 6
        Me.btnGafFile.Text = "..."
        Me.btnGafFile.UseVisualStyleBackColor = False
        '
        'txtGafFileLocation
        '
        Me.txtGafFileLocation.Location = New System.Drawing.Point(138, 32)
        Me.txtGafFileLocation.Name = "txtGafFileLocation"
        Me.txtGafFileLocation.ReadOnly = True
        Me.txtGafFileLocation.Size = New System.Drawing.Size(532, 22)
        Me.txtGafFileLocation.TabIndex = 34
        Me.txtGafFileLocation.TabStop = False
        '
        'lblGafFileLocation
        '
        Me.lblGafFileLocation.AutoSize = True
        Me.lblGafFileLocation.Location = New System.Drawing.Point(15, 32)
        Me.lblGafFileLocation.Name = "lblGafFileLocation"
        Me.lblGafFileLocation.Size = New System.Drawing.Size(117, 16)
        Me.lblGafFileLocation.TabIndex = 33
        Me.lblGafFileLocation.Text = "GAF File Location:"
        '
        'btnImport
        '
        Me.btnImport.BackColor = System.Drawing.Color.White
        Me.btnImport.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnImport.Location = New System.Drawing.Point(649, 123)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(67, 70)
        Me.btnImport.TabIndex = 32
        Me.btnImport.TabStop = False
        Me.btnImport.Text = "Import"
        Me.btnImport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnImport.UseVisualStyleBackColor = False
        '
        'gbGafFileTypeOptions
        '
        Me.gbGafFileTypeOptions.Controls.Add(Me.rbFileTypeXml2)
        Me.gbGafFileTypeOptions.Controls.Add(Me.rbFileTypeXml1)
        Me.gbGafFileTypeOptions.Controls.Add(Me.rbFileTypeTxt1)
        Me.gbGafFileTypeOptions.Controls.Add(Me.rbFileTypeTxt2)
        Me.gbGafFileTypeOptions.Location = New System.Drawing.Point(15, 15)
        Me.gbGafFileTypeOptions.Name = "gbGafFileTypeOptions"
        Me.gbGafFileTypeOptions.Size = New System.Drawing.Size(428, 150)
        Me.gbGafFileTypeOptions.TabIndex = 31
        Me.gbGafFileTypeOptions.TabStop = False
        Me.gbGafFileTypeOptions.Text = "1. GAF File Type Options"
        '
        'rbFileTypeXml2
        '
        Me.rbFileTypeXml2.AutoSize = True
        Me.rbFileTypeXml2.Enabled = False
        Me.rbFileTypeXml2.Location = New System.Drawing.Point(15, 110)
        Me.rbFileTypeXml2.Name = "rbFileTypeXml2"
        Me.rbFileTypeXml2.Size = New System.Drawing.Size(213, 20)
        Me.rbFileTypeXml2.TabIndex = 5
        Me.rbFileTypeXml2.TabStop = True
        Me.rbFileTypeXml2.Text = "XML version 2.0 (Coming soon..)"
        Me.rbFileTypeXml2.UseVisualStyleBackColor = True
        '
        'rbFileTypeXml1
        '
        Me.rbFileTypeXml1.AutoSize = True
        Me.rbFileTypeXml1.Enabled = False
        Me.rbFileTypeXml1.Location = New System.Drawing.Point(15, 84)
        Me.rbFileTypeXml1.Name = "rbFileTypeXml1"
        Me.rbFileTypeXml1.Size = New System.Drawing.Size(213, 20)
        Me.rbFileTypeXml1.TabIndex = 4
        Me.rbFileTypeXml1.TabStop = True
        Me.rbFileTypeXml1.Text = "XML version 1.0 (Coming soon..)"
        Me.rbFileTypeXml1.UseVisualStyleBackColor = True
        '
        'rbFileTypeTxt1
        '
        Me.rbFileTypeTxt1.AutoSize = True
        Me.rbFileTypeTxt1.Checked = True
        Me.rbFileTypeTxt1.Location = New System.Drawing.Point(15, 32)
        Me.rbFileTypeTxt1.Name = "rbFileTypeTxt1"
        Me.rbFileTypeTxt1.Size = New System.Drawing.Size(113, 20)
        Me.rbFileTypeTxt1.TabIndex = 2
        Me.rbFileTypeTxt1.TabStop = True
        Me.rbFileTypeTxt1.Text = "TXT version 1.0"
        Me.rbFileTypeTxt1.UseVisualStyleBackColor = True
        '
        'rbFileTypeTxt2
        '
        Me.rbFileTypeTxt2.AutoSize = True
        Me.rbFileTypeTxt2.Location = New System.Drawing.Point(15, 58)
        Me.rbFileTypeTxt2.Name = "rbFileTypeTxt2"
        Me.rbFileTypeTxt2.Size = New System.Drawing.Size(113, 20)
        Me.rbFileTypeTxt2.TabIndex = 3
        Me.rbFileTypeTxt2.TabStop = True
        Me.rbFileTypeTxt2.Text = "TXT version 2.0"
        Me.rbFileTypeTxt2.UseVisualStyleBackColor = True
        '
        'tpResultComparisons
        '
        Me.tpResultComparisons.Controls.Add(Me.lblComparison)
        Me.tpResultComparisons.Controls.Add(Me.pnlComparison)
        Me.tpResultComparisons.Location = New System.Drawing.Point(4, 25)
        Me.tpResultComparisons.Name = "tpResultComparisons"
        Me.tpResultComparisons.Size = New System.Drawing.Size(1329, 592)
        Me.tpResultComparisons.TabIndex = 4
        Me.tpResultComparisons.Text = "GAF vs TAP"
        Me.tpResultComparisons.UseVisualStyleBackColor = True
        '
        'lblComparison
        '
        Me.lblComparison.AutoSize = True
        Me.lblComparison.Location = New System.Drawing.Point(15, 15)
        Me.lblComparison.Name = "lblComparison"
        Me.lblComparison.Size = New System.Drawing.Size(328, 16)
        Me.lblComparison.TabIndex = 38
        Me.lblComparison.Text = "The result comparisons based on GAF file and TAP file."
        '
        'pnlComparison
        '
        Me.pnlComparison.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlComparison.Controls.Add(Me.gcComparison)
        Me.pnlComparison.Location = New System.Drawing.Point(15, 50)
        Me.pnlComparison.Name = "pnlComparison"
        Me.pnlComparison.Size = New System.Drawing.Size(1292, 441)
        Me.pnlComparison.TabIndex = 37
        '
        'gcComparison
        '
        Me.gcComparison.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcComparison.Location = New System.Drawing.Point(0, 0)
        Me.gcComparison.MainView = Me.gvComparison
        Me.gcComparison.Name = "gcComparison"
        Me.gcComparison.Size = New System.Drawing.Size(1292, 441)
        Me.gcComparison.TabIndex = 0
        Me.gcComparison.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvComparison})
        '
        'gvComparison
        '
        Me.gvComparison.GridControl = Me.gcComparison
        Me.gvComparison.Name = "gvComparison"
        '
        'tpProblemSummary
        '
        Me.tpProblemSummary.Controls.Add(Me.lblProblemSummary)
        Me.tpProblemSummary.Controls.Add(Me.pnlProblemSummary)
        Me.tpProblemSummary.Location = New System.Drawing.Point(4, 25)
        Me.tpProblemSummary.Name = "tpProblemSummary"
        Me.tpProblemSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.tpProblemSummary.Size = New System.Drawing.Size(1329, 592)
        Me.tpProblemSummary.TabIndex = 1
        Me.tpProblemSummary.Text = "GAF Problem Summary"
        Me.tpProblemSummary.UseVisualStyleBackColor = True
        '
        'lblProblemSummary
        '
        Me.lblProblemSummary.AutoSize = True
        Me.lblProblemSummary.Location = New System.Drawing.Point(15, 15)
        Me.lblProblemSummary.Name = "lblProblemSummary"
        Me.lblProblemSummary.Size = New System.Drawing.Size(719, 16)
        Me.lblProblemSummary.TabIndex = 1
        Me.lblProblemSummary.Text = "We have found {0} problems in your GAF files. Please double-click the Problem Sum" &
    "mary line to go to the Problem Details."
        '
        'pnlProblemSummary
        '
        Me.pnlProblemSummary.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlProblemSummary.Controls.Add(Me.gcProblemSummary)
        Me.pnlProblemSummary.Location = New System.Drawing.Point(15, 50)
        Me.pnlProblemSummary.Name = "pnlProblemSummary"
        Me.pnlProblemSummary.Size = New System.Drawing.Size(1292, 441)
        Me.pnlProblemSummary.TabIndex = 0
        '
        'gcProblemSummary
        '
        Me.gcProblemSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcProblemSummary.Location = New System.Drawing.Point(0, 0)
        Me.gcProblemSummary.MainView = Me.gvProblemSummary
        Me.gcProblemSummary.Name = "gcProblemSummary"
        Me.gcProblemSummary.Size = New System.Drawing.Size(1292, 441)
        Me.gcProblemSummary.TabIndex = 0
        Me.gcProblemSummary.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvProblemSummary})
        '
        'gvProblemSummary
        '
        Me.gvProblemSummary.GridControl = Me.gcProblemSummary
        Me.gvProblemSummary.Name = "gvProblemSummary"
        '
        'tpProblemDetails
        '
        Me.tpProblemDetails.Controls.Add(Me.txtLine)
        Me.tpProblemDetails.Controls.Add(Me.lblLine)
        Me.tpProblemDetails.Controls.Add(Me.pnlProblemDetails)
        Me.tpProblemDetails.Controls.Add(Me.lblProblemDetails)
        Me.tpProblemDetails.Location = New System.Drawing.Point(4, 25)
        Me.tpProblemDetails.Name = "tpProblemDetails"
        Me.tpProblemDetails.Size = New System.Drawing.Size(1329, 592)
        Me.tpProblemDetails.TabIndex = 2
        Me.tpProblemDetails.Text = "GAF Problem Details"
        Me.tpProblemDetails.UseVisualStyleBackColor = True
        '
        'txtLine
        '
        Me.txtLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLine.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLine.Location = New System.Drawing.Point(89, 445)
        Me.txtLine.Multiline = True
        Me.txtLine.Name = "txtLine"
        Me.txtLine.ReadOnly = True
        Me.txtLine.Size = New System.Drawing.Size(1218, 72)
        Me.txtLine.TabIndex = 44
        Me.txtLine.TabStop = False
        '
        'lblLine
        '
        Me.lblLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblLine.AutoSize = True
        Me.lblLine.Location = New System.Drawing.Point(15, 445)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(68, 16)
        Me.lblLine.TabIndex = 43
        Me.lblLine.Text = "GAF Row:"
        '
        'pnlProblemDetails
        '
        Me.pnlProblemDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlProblemDetails.Controls.Add(Me.gcProblemDetails)
        Me.pnlProblemDetails.Location = New System.Drawing.Point(15, 50)
        Me.pnlProblemDetails.Name = "pnlProblemDetails"
        Me.pnlProblemDetails.Size = New System.Drawing.Size(1292, 374)
        Me.pnlProblemDetails.TabIndex = 42
        '
        'gcProblemDetails
        '
        Me.gcProblemDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcProblemDetails.Location = New System.Drawing.Point(0, 0)
        Me.gcProblemDetails.MainView = Me.gvProblemDetails
        Me.gcProblemDetails.Name = "gcProblemDetails"
        Me.gcProblemDetails.Size = New System.Drawing.Size(1292, 374)
        Me.gcProblemDetails.TabIndex = 0
        Me.gcProblemDetails.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvProblemDetails})
        '
        'gvProblemDetails
        '
        Me.gvProblemDetails.GridControl = Me.gcProblemDetails
        Me.gvProblemDetails.Name = "gvProblemDetails"
        '
        'lblProblemDetails
        '
        Me.lblProblemDetails.AutoSize = True
        Me.lblProblemDetails.Location = New System.Drawing.Point(15, 15)
        Me.lblProblemDetails.Name = "lblProblemDetails"
        Me.lblProblemDetails.Size = New System.Drawing.Size(413, 16)
        Me.lblProblemDetails.TabIndex = 37
        Me.lblProblemDetails.Text = "The detailed line(s) for the selected problem at Problem Summary tab."
        '
        'tpRowCompany
        '
        Me.tpRowCompany.Controls.Add(Me.pnlCompany)
        Me.tpRowCompany.Controls.Add(Me.lblCompany)
        Me.tpRowCompany.Location = New System.Drawing.Point(4, 25)
        Me.tpRowCompany.Name = "tpRowCompany"
        Me.tpRowCompany.Size = New System.Drawing.Size(1329, 592)
        Me.tpRowCompany.TabIndex = 5
        Me.tpRowCompany.Text = "GAF Company"
        Me.tpRowCompany.UseVisualStyleBackColor = True
        '
        'pnlCompany
        '
        Me.pnlCompany.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlCompany.Controls.Add(Me.gcCompany)
        Me.pnlCompany.Location = New System.Drawing.Point(15, 50)
        Me.pnlCompany.Name = "pnlCompany"
        Me.pnlCompany.Size = New System.Drawing.Size(1297, 441)
        Me.pnlCompany.TabIndex = 44
        '
        'gcCompany
        '
        Me.gcCompany.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcCompany.Location = New System.Drawing.Point(0, 0)
        Me.gcCompany.MainView = Me.gvCompany
        Me.gcCompany.Name = "gcCompany"
        Me.gcCompany.Size = New System.Drawing.Size(1297, 441)
        Me.gcCompany.TabIndex = 0
        Me.gcCompany.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvCompany})
        '
        'gvCompany
        '
        Me.gvCompany.GridControl = Me.gcCompany
        Me.gvCompany.Name = "gvCompany"
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.Location = New System.Drawing.Point(15, 15)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(306, 16)
        Me.lblCompany.TabIndex = 41
        Me.lblCompany.Text = "The COMPANY result line for the selected GAF file."
        '
        'tpRowPurchase
        '
        Me.tpRowPurchase.Controls.Add(Me.hlcFindInvalidTaxCodePurchase)
        Me.tpRowPurchase.Controls.Add(Me.hlcMatchInvoiceLedgerPurchase)
        Me.tpRowPurchase.Controls.Add(Me.hlcFindUnledgerInvoicePurchase)
        Me.tpRowPurchase.Controls.Add(Me.hlcFindDuplicateInvoicePurchase)
        Me.tpRowPurchase.Controls.Add(Me.pnlPurchase)
        Me.tpRowPurchase.Controls.Add(Me.lblPurchase)
        Me.tpRowPurchase.Location = New System.Drawing.Point(4, 25)
        Me.tpRowPurchase.Name = "tpRowPurchase"
        Me.tpRowPurchase.Size = New System.Drawing.Size(1329, 592)
        Me.tpRowPurchase.TabIndex = 6
        Me.tpRowPurchase.Text = "GAF Purchase"
        Me.tpRowPurchase.UseVisualStyleBackColor = True
        '
        'hlcFindInvalidTaxCodePurchase
        '
        Me.hlcFindInvalidTaxCodePurchase.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hlcFindInvalidTaxCodePurchase.Appearance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hlcFindInvalidTaxCodePurchase.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hlcFindInvalidTaxCodePurchase.Location = New System.Drawing.Point(498, 509)
        Me.hlcFindInvalidTaxCodePurchase.Name = "hlcFindInvalidTaxCodePurchase"
        Me.hlcFindInvalidTaxCodePurchase.Size = New System.Drawing.Size(165, 18)
        Me.hlcFindInvalidTaxCodePurchase.TabIndex = 52
        Me.hlcFindInvalidTaxCodePurchase.Tag = ""
        Me.hlcFindInvalidTaxCodePurchase.Text = "Detect Invalid Tax Code"
        '
        'hlcMatchInvoiceLedgerPurchase
        '
        Me.hlcMatchInvoiceLedgerPurchase.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hlcMatchInvoiceLedgerPurchase.Appearance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hlcMatchInvoiceLedgerPurchase.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hlcMatchInvoiceLedgerPurchase.Location = New System.Drawing.Point(733, 509)
        Me.hlcMatchInvoiceLedgerPurchase.Name = "hlcMatchInvoiceLedgerPurchase"
        Me.hlcMatchInvoiceLedgerPurchase.Size = New System.Drawing.Size(184, 18)
        Me.hlcMatchInvoiceLedgerPurchase.TabIndex = 51
        Me.hlcMatchInvoiceLedgerPurchase.Tag = ""
        Me.hlcMatchInvoiceLedgerPurchase.Text = "Match Invoice With Ledger"
        Me.hlcMatchInvoiceLedgerPurchase.Visible = False
        '
        'hlcFindUnledgerInvoicePurchase
        '
        Me.hlcFindUnledgerInvoicePurchase.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hlcFindUnledgerInvoicePurchase.Appearance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hlcFindUnledgerInvoicePurchase.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hlcFindUnledgerInvoicePurchase.Location = New System.Drawing.Point(219, 509)
        Me.hlcFindUnledgerInvoicePurchase.Name = "hlcFindUnledgerInvoicePurchase"
        Me.hlcFindUnledgerInvoicePurchase.Size = New System.Drawing.Size(228, 18)
        Me.hlcFindUnledgerInvoicePurchase.TabIndex = 50
        Me.hlcFindUnledgerInvoicePurchase.Tag = ""
        Me.hlcFindUnledgerInvoicePurchase.Text = "Find Invoice Not Listed In Ledger"
        '
        'hlcFindDuplicateInvoicePurchase
        '
        Me.hlcFindDuplicateInvoicePurchase.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hlcFindDuplicateInvoicePurchase.Appearance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hlcFindDuplicateInvoicePurchase.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hlcFindDuplicateInvoicePurchase.Location = New System.Drawing.Point(15, 509)
        Me.hlcFindDuplicateInvoicePurchase.Name = "hlcFindDuplicateInvoicePurchase"
        Me.hlcFindDuplicateInvoicePurchase.Size = New System.Drawing.Size(153, 18)
        Me.hlcFindDuplicateInvoicePurchase.TabIndex = 49
        Me.hlcFindDuplicateInvoicePurchase.Tag = ""
        Me.hlcFindDuplicateInvoicePurchase.Text = "Find Duplicate Invoice"
        '
        'pnlPurchase
        '
        Me.pnlPurchase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlPurchase.Controls.Add(Me.gcPurchase)
        Me.pnlPurchase.Location = New System.Drawing.Point(15, 50)
        Me.pnlPurchase.Name = "pnlPurchase"
        Me.pnlPurchase.Size = New System.Drawing.Size(1297, 441)
        Me.pnlPurchase.TabIndex = 48
        '
        'gcPurchase
        '
        Me.gcPurchase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcPurchase.Location = New System.Drawing.Point(0, 0)
        Me.gcPurchase.MainView = Me.gvPurchase
        Me.gcPurchase.Name = "gcPurchase"
        Me.gcPurchase.Size = New System.Drawing.Size(1297, 441)
        Me.gcPurchase.TabIndex = 0
        Me.gcPurchase.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPurchase})
        '
        'gvPurchase
        '
        Me.gvPurchase.GridControl = Me.gcPurchase
        Me.gvPurchase.Name = "gvPurchase"
        '
        'lblPurchase
        '
        Me.lblPurchase.AutoSize = True
        Me.lblPurchase.Location = New System.Drawing.Point(15, 15)
        Me.lblPurchase.Name = "lblPurchase"
        Me.lblPurchase.Size = New System.Drawing.Size(320, 16)
        Me.lblPurchase.TabIndex = 45
        Me.lblPurchase.Text = "The PURCHASE result lines for the selected GAF file."
        '
        'tpRowSupply
        '
        Me.tpRowSupply.Controls.Add(Me.hlcFindInvalidTaxCodeSupply)
        Me.tpRowSupply.Controls.Add(Me.hlcMatchInvoiceLedgerSupply)
        Me.tpRowSupply.Controls.Add(Me.hlcFindUnledgerInvoiceSupply)
        Me.tpRowSupply.Controls.Add(Me.hlcFindDuplicateInvoiceSupply)
        Me.tpRowSupply.Controls.Add(Me.pnlSupply)
        Me.tpRowSupply.Controls.Add(Me.lblSupply)
        Me.tpRowSupply.Location = New System.Drawing.Point(4, 25)
        Me.tpRowSupply.Name = "tpRowSupply"
        Me.tpRowSupply.Size = New System.Drawing.Size(1329, 592)
        Me.tpRowSupply.TabIndex = 7
        Me.tpRowSupply.Text = "GAF Supply"
        Me.tpRowSupply.UseVisualStyleBackColor = True
        '
        'hlcFindInvalidTaxCodeSupply
        '
        Me.hlcFindInvalidTaxCodeSupply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hlcFindInvalidTaxCodeSupply.Appearance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hlcFindInvalidTaxCodeSupply.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hlcFindInvalidTaxCodeSupply.Location = New System.Drawing.Point(498, 509)
        Me.hlcFindInvalidTaxCodeSupply.Name = "hlcFindInvalidTaxCodeSupply"
        Me.hlcFindInvalidTaxCodeSupply.Size = New System.Drawing.Size(165, 18)
        Me.hlcFindInvalidTaxCodeSupply.TabIndex = 55
        Me.hlcFindInvalidTaxCodeSupply.Tag = ""
        Me.hlcFindInvalidTaxCodeSupply.Text = "Detect Invalid Tax Code"
        '
        'hlcMatchInvoiceLedgerSupply
        '
        Me.hlcMatchInvoiceLedgerSupply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hlcMatchInvoiceLedgerSupply.Appearance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hlcMatchInvoiceLedgerSupply.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hlcMatchInvoiceLedgerSupply.Location = New System.Drawing.Point(733, 509)
        Me.hlcMatchInvoiceLedgerSupply.Name = "hlcMatchInvoiceLedgerSupply"
        Me.hlcMatchInvoiceLedgerSupply.Size = New System.Drawing.Size(184, 18)
        Me.hlcMatchInvoiceLedgerSupply.TabIndex = 54
        Me.hlcMatchInvoiceLedgerSupply.Tag = ""
        Me.hlcMatchInvoiceLedgerSupply.Text = "Match Invoice With Ledger"
        Me.hlcMatchInvoiceLedgerSupply.Visible = False
        '
        'hlcFindUnledgerInvoiceSupply
        '
        Me.hlcFindUnledgerInvoiceSupply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hlcFindUnledgerInvoiceSupply.Appearance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hlcFindUnledgerInvoiceSupply.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hlcFindUnledgerInvoiceSupply.Location = New System.Drawing.Point(219, 509)
        Me.hlcFindUnledgerInvoiceSupply.Name = "hlcFindUnledgerInvoiceSupply"
        Me.hlcFindUnledgerInvoiceSupply.Size = New System.Drawing.Size(228, 18)
        Me.hlcFindUnledgerInvoiceSupply.TabIndex = 53
        Me.hlcFindUnledgerInvoiceSupply.Tag = ""
        Me.hlcFindUnledgerInvoiceSupply.Text = "Find Invoice Not Listed In Ledger"
        '
        'hlcFindDuplicateInvoiceSupply
        '
        Me.hlcFindDuplicateInvoiceSupply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hlcFindDuplicateInvoiceSupply.Appearance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hlcFindDuplicateInvoiceSupply.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hlcFindDuplicateInvoiceSupply.Location = New System.Drawing.Point(15, 509)
        Me.hlcFindDuplicateInvoiceSupply.Name = "hlcFindDuplicateInvoiceSupply"
        Me.hlcFindDuplicateInvoiceSupply.Size = New System.Drawing.Size(153, 18)
        Me.hlcFindDuplicateInvoiceSupply.TabIndex = 52
        Me.hlcFindDuplicateInvoiceSupply.Tag = ""
        Me.hlcFindDuplicateInvoiceSupply.Text = "Find Duplicate Invoice"
        '
        'pnlSupply
        '
        Me.pnlSupply.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlSupply.Controls.Add(Me.gcSupply)
        Me.pnlSupply.Location = New System.Drawing.Point(15, 50)
        Me.pnlSupply.Name = "pnlSupply"
        Me.pnlSupply.Size = New System.Drawing.Size(1297, 441)
        Me.pnlSupply.TabIndex = 48
        '
        'gcSupply
        '
        Me.gcSupply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcSupply.Location = New System.Drawing.Point(0, 0)
        Me.gcSupply.MainView = Me.gvSupply
        Me.gcSupply.Name = "gcSupply"
        Me.gcSupply.Size = New System.Drawing.Size(1297, 441)
        Me.gcSupply.TabIndex = 0
        Me.gcSupply.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvSupply})
        '
        'gvSupply
        '
        Me.gvSupply.GridControl = Me.gcSupply
        Me.gvSupply.Name = "gvSupply"
        '
        'lblSupply
        '
        Me.lblSupply.AutoSize = True
        Me.lblSupply.Location = New System.Drawing.Point(15, 15)
        Me.lblSupply.Name = "lblSupply"
        Me.lblSupply.Size = New System.Drawing.Size(299, 16)
        Me.lblSupply.TabIndex = 45
        Me.lblSupply.Text = "The SUPPLY result lines for the selected GAF file."
        '
        'tpRowLedger
        '
        Me.tpRowLedger.Controls.Add(Me.hlcFindNoSourceLedgerRecord)
        Me.tpRowLedger.Controls.Add(Me.pnlLedger)
        Me.tpRowLedger.Controls.Add(Me.lblLedger)
        Me.tpRowLedger.Location = New System.Drawing.Point(4, 25)
        Me.tpRowLedger.Name = "tpRowLedger"
        Me.tpRowLedger.Size = New System.Drawing.Size(1329, 592)
        Me.tpRowLedger.TabIndex = 8
        Me.tpRowLedger.Text = "GAF Ledger"
        Me.tpRowLedger.UseVisualStyleBackColor = True
        '
        'hlcFindNoSourceLedgerRecord
        '
        Me.hlcFindNoSourceLedgerRecord.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hlcFindNoSourceLedgerRecord.Appearance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hlcFindNoSourceLedgerRecord.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hlcFindNoSourceLedgerRecord.Location = New System.Drawing.Point(15, 509)
        Me.hlcFindNoSourceLedgerRecord.Name = "hlcFindNoSourceLedgerRecord"
        Me.hlcFindNoSourceLedgerRecord.Size = New System.Drawing.Size(389, 18)
        Me.hlcFindNoSourceLedgerRecord.TabIndex = 53
        Me.hlcFindNoSourceLedgerRecord.Tag = ""
        Me.hlcFindNoSourceLedgerRecord.Text = "Find Source Document Not Listed In Purchase or Supply"
        '
        'pnlLedger
        '
        Me.pnlLedger.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlLedger.Controls.Add(Me.gcLedger)
        Me.pnlLedger.Location = New System.Drawing.Point(15, 50)
        Me.pnlLedger.Name = "pnlLedger"
        Me.pnlLedger.Size = New System.Drawing.Size(1297, 441)
        Me.pnlLedger.TabIndex = 48
        '
        'gcLedger
        '
        Me.gcLedger.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcLedger.Location = New System.Drawing.Point(0, 0)
        Me.gcLedger.MainView = Me.gvLedger
        Me.gcLedger.Name = "gcLedger"
        Me.gcLedger.Size = New System.Drawing.Size(1297, 441)
        Me.gcLedger.TabIndex = 0
        Me.gcLedger.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvLedger})
        '
        'gvLedger
        '
        Me.gvLedger.GridControl = Me.gcLedger
        Me.gvLedger.Name = "gvLedger"
        '
        'lblLedger
        '
        Me.lblLedger.AutoSize = True
        Me.lblLedger.Location = New System.Drawing.Point(15, 15)
        Me.lblLedger.Name = "lblLedger"
        Me.lblLedger.Size = New System.Drawing.Size(301, 16)
        Me.lblLedger.TabIndex = 45
        Me.lblLedger.Text = "The LEDGER result lines for the selected GAF file."
        '
        'tpRowFooter
        '
        Me.tpRowFooter.Controls.Add(Me.hlcCheckCount)
        Me.tpRowFooter.Controls.Add(Me.pnlFooter)
        Me.tpRowFooter.Controls.Add(Me.lblFooter)
        Me.tpRowFooter.Location = New System.Drawing.Point(4, 25)
        Me.tpRowFooter.Name = "tpRowFooter"
        Me.tpRowFooter.Size = New System.Drawing.Size(1329, 592)
        Me.tpRowFooter.TabIndex = 9
        Me.tpRowFooter.Text = "GAF Footer"
        Me.tpRowFooter.UseVisualStyleBackColor = True
        '
        'hlcCheckCount
        '
        Me.hlcCheckCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hlcCheckCount.Appearance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hlcCheckCount.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hlcCheckCount.Location = New System.Drawing.Point(15, 509)
        Me.hlcCheckCount.Name = "hlcCheckCount"
        Me.hlcCheckCount.Size = New System.Drawing.Size(304, 18)
        Me.hlcCheckCount.TabIndex = 50
        Me.hlcCheckCount.Tag = ""
        Me.hlcCheckCount.Text = "Compare GAF Line Count With Footer Count"
        '
        'pnlFooter
        '
        Me.pnlFooter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlFooter.Controls.Add(Me.gcFooter)
        Me.pnlFooter.Location = New System.Drawing.Point(15, 50)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Size = New System.Drawing.Size(1297, 441)
        Me.pnlFooter.TabIndex = 48
        '
        'gcFooter
        '
        Me.gcFooter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcFooter.Location = New System.Drawing.Point(0, 0)
        Me.gcFooter.MainView = Me.gvFooter
        Me.gcFooter.Name = "gcFooter"
        Me.gcFooter.Size = New System.Drawing.Size(1297, 441)
        Me.gcFooter.TabIndex = 0
        Me.gcFooter.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvFooter})
        '
        'gvFooter
        '
        Me.gvFooter.GridControl = Me.gcFooter
        Me.gvFooter.Name = "gvFooter"
        '
        'lblFooter
        '
        Me.lblFooter.AutoSize = True
        Me.lblFooter.Location = New System.Drawing.Point(15, 15)
        Me.lblFooter.Name = "lblFooter"
        Me.lblFooter.Size = New System.Drawing.Size(294, 16)
        Me.lblFooter.TabIndex = 45
        Me.lblFooter.Text = "The FOOTER result line for the selected GAF file."
        '
        'tpTapReturns
        '
        Me.tpTapReturns.Controls.Add(Me.pnlTapHidden)
        Me.tpTapReturns.Controls.Add(Me.pnlTapReturns02)
        Me.tpTapReturns.Controls.Add(Me.pnlTapReturns01)
        Me.tpTapReturns.Controls.Add(Me.lblTapReturns)
        Me.tpTapReturns.Location = New System.Drawing.Point(4, 25)
        Me.tpTapReturns.Name = "tpTapReturns"
        Me.tpTapReturns.Size = New System.Drawing.Size(1329, 592)
        Me.tpTapReturns.TabIndex = 10
        Me.tpTapReturns.Text = "TAP Contents"
        Me.tpTapReturns.UseVisualStyleBackColor = True
        '
        'pnlTapHidden
        '
        Me.pnlTapHidden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlTapHidden.Controls.Add(Me.gcTapHidden)
        Me.pnlTapHidden.Location = New System.Drawing.Point(15, 144)
        Me.pnlTapHidden.Name = "pnlTapHidden"
        Me.pnlTapHidden.Size = New System.Drawing.Size(1289, 152)
        Me.pnlTapHidden.TabIndex = 54
        '
        'gcTapHidden
        '
        Me.gcTapHidden.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcTapHidden.Location = New System.Drawing.Point(0, 0)
        Me.gcTapHidden.MainView = Me.gvTapHidden
        Me.gcTapHidden.Name = "gcTapHidden"
        Me.gcTapHidden.Size = New System.Drawing.Size(1289, 152)
        Me.gcTapHidden.TabIndex = 1
        Me.gcTapHidden.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvTapHidden})
        '
        'gvTapHidden
        '
        Me.gvTapHidden.GridControl = Me.gcTapHidden
        Me.gvTapHidden.Name = "gvTapHidden"
        '
        'pnlTapReturns02
        '
        Me.pnlTapReturns02.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTapReturns02.Controls.Add(Me.gcTapReturns02)
        Me.pnlTapReturns02.Location = New System.Drawing.Point(15, 234)
        Me.pnlTapReturns02.Name = "pnlTapReturns02"
        Me.pnlTapReturns02.Size = New System.Drawing.Size(1297, 159)
        Me.pnlTapReturns02.TabIndex = 53
        '
        'gcTapReturns02
        '
        Me.gcTapReturns02.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcTapReturns02.Location = New System.Drawing.Point(0, 0)
        Me.gcTapReturns02.MainView = Me.gvTapReturns02
        Me.gcTapReturns02.Name = "gcTapReturns02"
        Me.gcTapReturns02.Size = New System.Drawing.Size(1297, 159)
        Me.gcTapReturns02.TabIndex = 0
        Me.gcTapReturns02.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvTapReturns02})
        '
        'gvTapReturns02
        '
        Me.gvTapReturns02.GridControl = Me.gcTapReturns02
        Me.gvTapReturns02.Name = "gvTapReturns02"
        '
        'pnlTapReturns01
        '
        Me.pnlTapReturns01.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTapReturns01.Controls.Add(Me.gcTapReturns01)
        Me.pnlTapReturns01.Location = New System.Drawing.Point(15, 48)
        Me.pnlTapReturns01.Name = "pnlTapReturns01"
        Me.pnlTapReturns01.Size = New System.Drawing.Size(1297, 162)
        Me.pnlTapReturns01.TabIndex = 52
        '
        'gcTapReturns01
        '
        Me.gcTapReturns01.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcTapReturns01.Location = New System.Drawing.Point(0, 0)
        Me.gcTapReturns01.MainView = Me.gvTapReturns01
        Me.gcTapReturns01.Name = "gcTapReturns01"
        Me.gcTapReturns01.Size = New System.Drawing.Size(1297, 162)
        Me.gcTapReturns01.TabIndex = 0
        Me.gcTapReturns01.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvTapReturns01})
        '
        'gvTapReturns01
        '
        Me.gvTapReturns01.GridControl = Me.gcTapReturns01
        Me.gvTapReturns01.Name = "gvTapReturns01"
        '
        'lblTapReturns
        '
        Me.lblTapReturns.AutoSize = True
        Me.lblTapReturns.Location = New System.Drawing.Point(15, 15)
        Me.lblTapReturns.Name = "lblTapReturns"
        Me.lblTapReturns.Size = New System.Drawing.Size(224, 16)
        Me.lblTapReturns.TabIndex = 49
        Me.lblTapReturns.Text = "The contents of the selected TAP file."
        '
        'txtTapFile
        '
        Me.txtTapFile.Location = New System.Drawing.Point(80, 65)
        Me.txtTapFile.Name = "txtTapFile"
        Me.txtTapFile.ReadOnly = True
        Me.txtTapFile.Size = New System.Drawing.Size(800, 22)
        Me.txtTapFile.TabIndex = 46
        Me.txtTapFile.TabStop = False
        '
        'txtGafFile
        '
        Me.txtGafFile.Location = New System.Drawing.Point(80, 37)
        Me.txtGafFile.Name = "txtGafFile"
        Me.txtGafFile.ReadOnly = True
        Me.txtGafFile.Size = New System.Drawing.Size(800, 22)
        Me.txtGafFile.TabIndex = 45
        Me.txtGafFile.TabStop = False
        '
        'lblTapFile
        '
        Me.lblTapFile.AutoSize = True
        Me.lblTapFile.Location = New System.Drawing.Point(10, 65)
        Me.lblTapFile.Name = "lblTapFile"
        Me.lblTapFile.Size = New System.Drawing.Size(61, 16)
        Me.lblTapFile.TabIndex = 44
        Me.lblTapFile.Text = "TAP File:"
        '
        'lblGafFile
        '
        Me.lblGafFile.AutoSize = True
        Me.lblGafFile.Location = New System.Drawing.Point(10, 37)
        Me.lblGafFile.Name = "lblGafFile"
        Me.lblGafFile.Size = New System.Drawing.Size(64, 16)
        Me.lblGafFile.TabIndex = 43
        Me.lblGafFile.Text = "GAF File:"
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.BackColor = System.Drawing.Color.White
        Me.btnExport.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnExport.Location = New System.Drawing.Point(1274, 8)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(67, 70)
        Me.btnExport.TabIndex = 47
        Me.btnExport.TabStop = False
        Me.btnExport.Text = "Export"
        Me.btnExport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExport.UseVisualStyleBackColor = False
        '
        'frmGafInfo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(1350, 729)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.txtTapFile)
        Me.Controls.Add(Me.txtGafFile)
        Me.Controls.Add(Me.lblTapFile)
        Me.Controls.Add(Me.lblGafFile)
        Me.Controls.Add(Me.tcGafInfo)
        Me.Controls.Add(Me.lblTitle)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = _ModuleName
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.tcGafInfo.ResumeLayout(False)
        Me.tpImportYourGAF.ResumeLayout(False)
        Me.gbSelectFile.ResumeLayout(False)
        Me.gbSelectFile.PerformLayout()
        Me.gbGafFileTypeOptions.ResumeLayout(False)
        Me.gbGafFileTypeOptions.PerformLayout()
        Me.tpResultComparisons.ResumeLayout(False)
        Me.tpResultComparisons.PerformLayout()
        Me.pnlComparison.ResumeLayout(False)
        CType(Me.gcComparison, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvComparison, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpProblemSummary.ResumeLayout(False)
        Me.tpProblemSummary.PerformLayout()
        Me.pnlProblemSummary.ResumeLayout(False)
        CType(Me.gcProblemSummary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvProblemSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpProblemDetails.ResumeLayout(False)
        Me.tpProblemDetails.PerformLayout()
        Me.pnlProblemDetails.ResumeLayout(False)
        CType(Me.gcProblemDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvProblemDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpRowCompany.ResumeLayout(False)
        Me.tpRowCompany.PerformLayout()
        Me.pnlCompany.ResumeLayout(False)
        CType(Me.gcCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvCompany, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpRowPurchase.ResumeLayout(False)
        Me.tpRowPurchase.PerformLayout()
        Me.pnlPurchase.ResumeLayout(False)
        CType(Me.gcPurchase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPurchase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpRowSupply.ResumeLayout(False)
        Me.tpRowSupply.PerformLayout()
        Me.pnlSupply.ResumeLayout(False)
        CType(Me.gcSupply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvSupply, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpRowLedger.ResumeLayout(False)
        Me.tpRowLedger.PerformLayout()
        Me.pnlLedger.ResumeLayout(False)
        CType(Me.gcLedger, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvLedger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpRowFooter.ResumeLayout(False)
        Me.tpRowFooter.PerformLayout()
        Me.pnlFooter.ResumeLayout(False)
        CType(Me.gcFooter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvFooter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpTapReturns.ResumeLayout(False)
        Me.tpTapReturns.PerformLayout()
        Me.pnlTapHidden.ResumeLayout(False)
        CType(Me.gcTapHidden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvTapHidden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTapReturns02.ResumeLayout(False)
        CType(Me.gcTapReturns02, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvTapReturns02, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTapReturns01.ResumeLayout(False)
        CType(Me.gcTapReturns01, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvTapReturns01, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
