' Shows one section of a GAF diagnostic result for a batch file in a read-only DevExpress grid. A
' caller first calls SetProperty, which stores the batch file id, picks purchase or supply mode,
' and sets the section label and window layout. The Load handler then opens a MySQL connection,
' and DataSetGet runs the query for that section, binds it and formats the columns. The text held
' in lblSection is what query selection, column formatting, cell colouring and Excel export file
' names compare against, so each of them depends on it matching the exact strings used here.
' Clicking a hyperlinked cell opens frmGafDetails for that row.
Imports System.ComponentModel
Imports System.IO
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports MySql.Data.MySqlClient
Imports zaldarixCrypt
Imports zaldarixBanner
Imports rennoVex
Imports zalneDor

Public Class frmGafSummary

#Region " Class Members "
    ''' <summary>
    ''' Module name passed to Show_ErrorMessage so that error reports identify this form.
    ''' </summary>
    Private Const _ModuleName As String = "frmGafSummary"
    ''' <summary>
    ''' Batch file row id set by SetProperty. Load only queries when it is greater than zero, so 0
    ''' means there is nothing to load.
    ''' </summary>
    Private _FileId As Integer = 0
    ''' <summary>
    ''' Mode passed to the batch file queries as DoWhat: 1 for purchase check sections and 2 for
    ''' supply check sections. The line count comparison and summary sections do not set it.
    ''' </summary>
    Private _DoWhat As Integer = 0
    ''' <summary>
    ''' True for the six purchase and supply invoice check sections. It switches the grid into list
    ''' mode: the find panel and group panel are shown, the footer is hidden and editors may open.
    ''' It also skips the Amount hyperlink setup. False gives summary mode, with a summed Amount
    ''' footer.
    ''' </summary>
    Private _HideAmtField As Boolean = False
#End Region

#Region " Class Properties "

#End Region

#Region " Class Events "

#End Region

#Region " Constructors And Destructors "

    Public Sub New()

        ' This call is required by the designer.
        Dim procName As String = "New"

        ' Handlers are attached after InitializeComponent because the controls only exist once it
        ' has run. A failure is reported to the user instead of being thrown to the caller.
        Try
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            AddHandler btnExport.Click, AddressOf Button_Click

            ' KeyPress on the default view and EditorKeyPress on the control both end in
            ' GridView_KeyPress. That method swallows every key, so typing reaches neither the
            ' grid nor an open cell editor.
            AddHandler gcSummary.DefaultView.KeyPress, AddressOf GridView_KeyPress
            AddHandler gcSummary.EditorKeyPress, AddressOf GridControl_EditorKeyPress
            ' MouseDown drives the drill-down to frmGafDetails, RowCellStyle colours problem
            ' columns per section, and ShowingEditor decides whether cell editors may open.
            AddHandler gvSummary.MouseDown, AddressOf GridView_MouseDown
            AddHandler gvSummary.RowCellStyle, AddressOf GridView_RowCellStyle
            AddHandler gvSummary.ShowingEditor, AddressOf GridView_ShowingEditor
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, procName, ex, False)
            Return
        End Try
    End Sub

#End Region

#Region " Base Class Override Methods "

#End Region

#Region " Class Methods "

    Private Sub frmGafSummary_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim procName As String = "frmGafSummary_FormClosing"

        ' Because the fields are cleared here, a form instance that is shown again needs
        ' SetProperty called anew before Load can find a file id.
        Try
            ' Reset variables.
            _FileId = 0
            _DoWhat = 0
            _HideAmtField = False
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, procName, ex, False)
            Return
        Finally
            procName = Nothing
        End Try
    End Sub

    Private Sub frmGafSummary_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim procName As String = "frmGafSummary_Load"
        Dim cnn As MySqlConnection = Nothing

        ' ScreenInit runs first, so the icon and button image are set even when there is nothing
        ' to load. Without a file id from SetProperty, no connection is opened and the grid stays
        ' empty.
        Try
            ' Initialize the interface.
            ScreenInit()

            If _FileId > 0 Then
                ' Open database connection.
                If Not EstablishMySqlConnection(cnn, Nothing, False) Then
                    Return
                End If

                ' DataSetGet picks its query from the lblSection text, so SetProperty must have
                ' run before the form loads.
                DataSetGet(cnn, gcSummary, _FileId)
            End If
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, procName, ex, False)
            Return
        Finally
            procName = Nothing

            ' Disposal sits in Finally so that the connection is released whether the query
            ' succeeded, failed or the load returned early.
            MysqlConnection_Dispose(cnn)
        End Try
    End Sub

    ''' <summary>
    ''' Must be called before the form is shown. aSection becomes both the window title and
    ''' lblSection, the text the later handlers match against. aGafLineAmt fills lblAmt, but for the
    ''' six invoice check sections DataSetGet later overwrites it with a result message. Any
    ''' exception is rethrown with the same message and inner exception for the caller to handle.
    ''' </summary>
    Public Sub SetProperty(aBatchFileId As Integer, aSection As String, aGafLineAmt As String)

        Try
            Me.Text = aSection

            ' Only can export this two section.
            btnExport.Visible = False

            ' String.Compare without options is case-sensitive, so a section text that differs in
            ' case or spacing falls through to the summary branch.
            If String.Compare(aSection, "Detect Invalid Tax Codes at Purchase") = 0 Or
                String.Compare(aSection, "Find Duplicate Invoice at Purchase") = 0 Or
                String.Compare(aSection, "Find Purchase Invoice Not Listed In Ledger") = 0 Then

                btnExport.Visible = True
                _FileId = aBatchFileId
                _DoWhat = 1 ' Purchase.
                lblSection.Text = aSection
                lblAmt.Text = aGafLineAmt
                _HideAmtField = True
                ' Invoice list sections fill the primary screen. Position and size are set to its
                ' working area, the window is then maximized, and the border is fixed.
                Me.FormBorderStyle = FormBorderStyle.FixedDialog
                Me.Location = New Point(0, 0)
                Me.Size = Screen.PrimaryScreen.WorkingArea.Size
                Me.WindowState = FormWindowState.Maximized

            ElseIf String.Compare(aSection, "Detect Invalid Tax Codes at Supply") = 0 Or
                    String.Compare(aSection, "Find Duplicate Invoice at Supply") = 0 Or
                    String.Compare(aSection, "Find Supply Invoice Not Listed In Ledger") = 0 Then

                btnExport.Visible = True
                _FileId = aBatchFileId
                _DoWhat = 2 ' Supply.
                lblSection.Text = aSection
                lblAmt.Text = aGafLineAmt
                _HideAmtField = True
                Me.FormBorderStyle = FormBorderStyle.FixedDialog
                Me.Location = New Point(0, 0)
                Me.Size = Screen.PrimaryScreen.WorkingArea.Size
                Me.WindowState = FormWindowState.Maximized

            ElseIf String.Compare(aSection, "Compare GAF Line Count With Footer Count") = 0 Then

                ' The line count comparison can be exported and uses summary mode, but it keeps
                ' the designer size. It does not set _DoWhat, since GetCompareRecordCount is
                ' called without it.
                btnExport.Visible = True
                _FileId = aBatchFileId
                lblSection.Text = aSection
                lblAmt.Text = aGafLineAmt
                _HideAmtField = False
                Me.FormBorderStyle = FormBorderStyle.FixedDialog

            Else
                ' Every other section is a summary view. Export stays hidden for these, matching
                ' Button_Click, which has no branch for them.
                _FileId = aBatchFileId
                lblSection.Text = aSection
                lblAmt.Text = aGafLineAmt
                _HideAmtField = False

                ' For the two GST payable and claimable sections, the grid panel is hidden and the
                ' form height is cut to twice the panel's top offset. For example, a panel whose
                ' top sits at Y = 120 gives a form 240 pixels high.
                If (String.Compare(aSection, "GST Amount Payable (5b - 6b or Output Tax - Input Tax)") = 0 Or
                    String.Compare(aSection, "GST Amount Claimable (6b - 5b or Input Tax - Output Tax)") = 0) Then

                    pnlSummary.Visible = False
                    Me.Height = pnlSummary.Location.Y * 2
                End If
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Colours cells per section: pink marks the column holding the problem value, and yellow marks
    ''' columns that help identify the record. The section is read from lblSection on every call,
    ''' because this event fires for each cell drawn.
    ''' </summary>
    Private Sub GridView_RowCellStyle(sender As Object, e As RowCellStyleEventArgs)
        Dim procName As String = "GridView_RowCellStyle"

        Try
            If CType(sender, GridView).Name = gvSummary.Name Then ' ColumnView grid view.

                If String.Compare(lblSection.Text.Trim, "Detect Invalid Tax Codes at Purchase") = 0 Then
                    If String.Compare(e.Column.FieldName, "Tax Code") = 0 Then
                        e.Appearance.BackColor = Color.Pink
                    End If

                    If String.Compare(e.Column.FieldName, "Invoice No.") = 0 Then
                        e.Appearance.BackColor = Color.Yellow
                    End If
                ElseIf String.Compare(lblSection.Text.Trim, "Detect Invalid Tax Codes at Supply") = 0 Then
                    If String.Compare(e.Column.FieldName, "Tax Code") = 0 Then
                        e.Appearance.BackColor = Color.Pink
                    End If

                    If String.Compare(e.Column.FieldName, "Invoice No.") = 0 Then
                        e.Appearance.BackColor = Color.Yellow
                    End If
                ElseIf String.Compare(lblSection.Text.Trim, "Find Duplicate Invoice at Purchase") = 0 Then
                    If String.Compare(e.Column.FieldName, "Invoice No.") = 0 Then
                        e.Appearance.BackColor = Color.Pink
                    End If

                    If String.Compare(e.Column.FieldName, "Invoice Date") = 0 Then
                        e.Appearance.BackColor = Color.Yellow
                    End If

                    If String.Compare(e.Column.FieldName, "Supplier Name") = 0 Then
                        e.Appearance.BackColor = Color.Yellow
                    End If

                    If String.Compare(e.Column.FieldName, "Supplier BRN") = 0 Then
                        e.Appearance.BackColor = Color.Yellow
                    End If

                    If String.Compare(e.Column.FieldName, "Supplier GST No.") = 0 Then
                        e.Appearance.BackColor = Color.Yellow
                    End If
                ElseIf String.Compare(lblSection.Text.Trim, "Find Purchase Invoice Not Listed In Ledger") = 0 _
                    Or String.Compare(lblSection.Text.Trim, "Find Supply Invoice Not Listed In Ledger") = 0 Then

                    If String.Compare(e.Column.FieldName, "Invoice No.") = 0 Then
                        e.Appearance.BackColor = Color.Pink
                    End If
                ElseIf String.Compare(lblSection.Text.Trim, "Find Duplicate Invoice at Supply") = 0 Then
                    If String.Compare(e.Column.FieldName, "Invoice No.") = 0 Then
                        e.Appearance.BackColor = Color.Pink
                    End If

                    If String.Compare(e.Column.FieldName, "Invoice Date") = 0 Then
                        e.Appearance.BackColor = Color.Yellow
                    End If

                    If String.Compare(e.Column.FieldName, "Customer Name") = 0 Then
                        e.Appearance.BackColor = Color.Yellow
                    End If
                ElseIf String.Compare(lblSection.Text.Trim, "Compare GAF Line Count With Footer Count") = 0 Then
                    ' Difference is compared by its display text, which uses the n0 format set in
                    ' SetGridViewFormat. A row whose Difference displays as 2 is not "0" and turns
                    ' pink, while a row showing "0" keeps the default colour.
                    If String.Compare(e.Column.FieldName, "Difference") = 0 Then
                        If String.Compare(CType(sender, GridView).GetRowCellDisplayText(e.RowHandle, CType(sender, GridView).Columns("Difference")).Trim, "0") <> 0 Then
                            e.Appearance.BackColor = Color.Pink
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, procName, ex, False)
            Return
        Finally
            procName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Marks every key as handled, so no text is typed into the grid even when an editor is open.
    ''' Together with the read-only columns, this keeps the data view-only.
    ''' </summary>
    Private Sub GridView_KeyPress(sender As Object, e As KeyPressEventArgs)
        Dim procName As String = "GridView_KeyPress"

        Try
            ' Set Handled flag to True for all keys to prevent
            ' users from entering values in the editor.
            e.Handled = True
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, procName, ex, False)
            Return
        Finally
            procName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Key presses from an open cell editor arrive on the GridControl rather than the view. They
    ''' are forwarded to GridView_KeyPress so they are swallowed the same way.
    ''' </summary>
    Private Sub GridControl_EditorKeyPress(sender As Object, e As KeyPressEventArgs)
        Dim procName As String = "GridControl_EditorKeyPress"
        Dim grid As GridControl = Nothing

        Try
            grid = DirectCast(sender, GridControl)

            ' Handle the cell editor's keyboard input
            ' to make the GridView.KeyPress event occur
            GridView_KeyPress(grid.DefaultView, e)
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, procName, ex, False)
            Return
        Finally
            grid = Nothing
            procName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Editors may open only in list mode (_HideAmtField true), where the keyboard handling and
    ''' read-only columns still block changes. In summary mode, editor activation is cancelled. The
    ''' Amount drill-down still works because it uses MouseDown hit testing, which needs no open
    ''' editor.
    ''' </summary>
    Private Sub GridView_ShowingEditor(sender As Object, e As CancelEventArgs)
        Dim procName As String = "GridView_ShowingEditor"

        Try
            e.Cancel = Not _HideAmtField
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, procName, ex, False)
            Return
        Finally
            procName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Only a click inside a cell whose column uses a hyperlink editor opens the drill-down. That
    ''' is the Amount column in summary mode, set up in SetGridViewFormat. It opens frmGafDetails
    ''' with the file id, section, the row's Tax Code and the clicked value.
    ''' </summary>
    Private Sub GridView_MouseDown(sender As Object, e As MouseEventArgs)
        Dim procName As String = "GridView_MouseDown"
        Dim sTaxCode As String = Nothing
        Dim sInvoiceNo As String = Nothing
        Dim dInvoiceNo As Decimal = 0
        Dim hitInfo As GridHitInfo = Nothing

        Dim frmGafDetails As frmGafDetails = Nothing

        Try
            hitInfo = CType(sender, GridView).CalcHitInfo(New Point(e.X, e.Y))
            If hitInfo.InRowCell Then
                If TypeOf hitInfo.Column.ColumnEdit Is RepositoryItemHyperLinkEdit Then
                    sInvoiceNo = CType(sender, GridView).GetRowCellValue(hitInfo.RowHandle, hitInfo.Column).ToString
                    ' A numeric value is converted to Decimal and re-rendered with pFormatDecimal,
                    ' so the details form receives it in that format rather than as the raw cell
                    ' text.
                    If IsNumeric(sInvoiceNo) Then
                        dInvoiceNo = CDec(sInvoiceNo)
                        sInvoiceNo = dInvoiceNo.ToString(pFormatDecimal)
                    End If

                    ' A blank value or a blank Tax Code opens nothing. Both checks trim first, so
                    ' cells holding only whitespace count as blank.
                    If String.Compare(sInvoiceNo.Trim, String.Empty) <> 0 Then
                        sTaxCode = CType(sender, GridView).GetRowCellValue(hitInfo.RowHandle, "Tax Code").ToString
                        If String.Compare(sTaxCode.Trim, String.Empty) <> 0 Then
                            Form_Init(frmGafDetails, _FileId, lblSection.Text, sTaxCode, sInvoiceNo, True)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, procName, ex, False)
            Return
        Finally
            hitInfo = Nothing
            dInvoiceNo = Nothing
            sInvoiceNo = Nothing
            sTaxCode = Nothing
            procName = Nothing
            ' The frmGafDetails variable is passed to Form_Dispose here on every path, including
            ' when no form was opened.
            Form_Dispose(frmGafDetails)
        End Try
    End Sub

    ''' <summary>
    ''' Only the export button is wired to this handler. The file name passed to ExportToExcelFile
    ''' is chosen from the section label, and a section without a branch exports nothing.
    ''' SetProperty makes the button visible only for the seven sections listed here.
    ''' </summary>
    Private Sub Button_Click(sender As Object, e As EventArgs)
        Dim procName As String = "Button_Click"

        Try
            If CType(sender, Button).Name = btnExport.Name Then
                If String.Compare(lblSection.Text.Trim(), "Detect Invalid Tax Codes at Purchase") = 0 Then
                    ExportToExcelFile(gvSummary, "Invalid-Tax-Codes-Purchase", True)
                ElseIf String.Compare(lblSection.Text.Trim(), "Find Duplicate Invoice at Purchase") = 0 Then
                    ExportToExcelFile(gvSummary, "Duplicate-Invoice-Purchase", True)
                ElseIf String.Compare(lblSection.Text.Trim(), "Find Purchase Invoice Not Listed In Ledger") = 0 Then
                    ExportToExcelFile(gvSummary, "Purchase-Invoice-Not-Ledgered", True)
                ElseIf String.Compare(lblSection.Text.Trim(), "Detect Invalid Tax Codes at Supply") = 0 Then
                    ExportToExcelFile(gvSummary, "Invalid-Tax-Codes-Supply", True)
                ElseIf String.Compare(lblSection.Text.Trim(), "Find Duplicate Invoice at Supply") = 0 Then
                    ExportToExcelFile(gvSummary, "Duplicate-Invoice-Supply", True)
                ElseIf String.Compare(lblSection.Text.Trim(), "Find Supply Invoice Not Listed In Ledger") = 0 Then
                    ExportToExcelFile(gvSummary, "Supply-Invoice-Not-Ledgered", True)
                ElseIf String.Compare(lblSection.Text.Trim(), "Compare GAF Line Count With Footer Count") = 0 Then
                    ExportToExcelFile(gvSummary, "Compare-GAF-Line-Count-With-Footer-Count", True)
                End If
            End If
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, procName, ex, False)
            Return
        Finally
            procName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Applies column settings after binding. The lookups by field name assume the bound table has
    ''' those columns; otherwise the failure is rethrown to the caller.
    ''' </summary>
    Private Sub SetGridViewFormat(ByRef aGridView As GridView)
        Dim GridEdit As RepositoryItemHyperLinkEdit = Nothing
        Dim iIndex As Integer = 0

        Try
            ' Set all column with readonly.
            For iIndex = 0 To aGridView.Columns.Count - 1
                aGridView.Columns(iIndex).OptionsColumn.ReadOnly = True
            Next

            ' Set specific column set at here!
            If aGridView.Name = gvSummary.Name Then
                With aGridView
                    ' List mode gets the find panel and group panel for searching and grouping
                    ' records. Summary mode gets the footer, so the Amount total can show.
                    .OptionsFind.AlwaysVisible = _HideAmtField
                    .OptionsView.ShowFooter = Not _HideAmtField
                    .OptionsView.ShowGroupPanel = _HideAmtField

                    If Not _HideAmtField Then
                        If String.Compare(lblSection.Text.Trim, "Compare GAF Line Count With Footer Count") = 0 Then
                            ' The count columns are right-aligned and shown as whole numbers with
                            ' group separators, so 12345 displays as 12,345 under a culture that
                            ' uses commas.
                            .Columns("GAF Line Count").AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                            .Columns("GAF Line Count").BestFit()
                            .Columns("GAF Line Count").DisplayFormat.FormatType = FormatType.Numeric
                            .Columns("GAF Line Count").DisplayFormat.FormatString = "{0:n0}"

                            .Columns("GAF Footer Count").AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                            .Columns("GAF Footer Count").BestFit()
                            .Columns("GAF Footer Count").DisplayFormat.FormatType = FormatType.Numeric
                            .Columns("GAF Footer Count").DisplayFormat.FormatString = "{0:n0}"

                            .Columns("Difference").AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                            .Columns("Difference").BestFit()
                            .Columns("Difference").DisplayFormat.FormatType = FormatType.Numeric
                            .Columns("Difference").DisplayFormat.FormatString = "{0:n0}"
                        Else
                            ' A new hyperlink editor makes Amount the clickable column that
                            ' GridView_MouseDown looks for. The footer sums Amount over all rows
                            ' with two decimals; for example, rows of 100.5 and 20.25 give 120.75.
                            GridEdit = New RepositoryItemHyperLinkEdit()

                            .Columns("Amount").AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                            .Columns("Amount").BestFit()
                            .Columns("Amount").ColumnEdit = GridEdit

                            .Columns("Amount").SummaryItem.DisplayFormat = "{0:n2}"
                            .Columns("Amount").SummaryItem.SummaryType = SummaryItemType.Sum

                            .Columns("Amount").DisplayFormat.FormatType = FormatType.Numeric
                            .Columns("Amount").DisplayFormat.FormatString = "{0:n2}"
                        End If
                    Else
                        ' In list mode, only the key columns are widened to fit their content, and
                        ' other columns keep their width.
                        If String.Compare(lblSection.Text.Trim, "Find Purchase Invoice Not Listed In Ledger") = 0 _
                            Or String.Compare(lblSection.Text.Trim, "Find Supply Invoice Not Listed In Ledger") = 0 _
                            Or String.Compare(lblSection.Text.Trim, "Find Duplicate Invoice at Supply") = 0 Then

                            .Columns("Invoice No.").BestFit()
                        ElseIf String.Compare(lblSection.Text.Trim, "Detect Invalid Tax Codes at Purchase") = 0 _
                            Or String.Compare(lblSection.Text.Trim, "Detect Invalid Tax Codes at Supply") = 0 Then

                            .Columns("Invoice No.").BestFit()
                            .Columns("Tax Code").BestFit()
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            iIndex = Nothing
            GridEdit = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Binds only the first table. gvSummary is reassigned to the control's default view so that
    ''' the formatting, and the name checks in the event handlers, refer to the view actually
    ''' showing the data.
    ''' </summary>
    Private Sub BindDataGridView(ByRef aGridControl As GridControl, ByRef aDS As DataSet)
        Try
            aGridControl.DataSource = aDS.Tables(0)
            If aGridControl.Name = gcSummary.Name Then
                gvSummary = CType(aGridControl.DefaultView, GridView)
                SetGridViewFormat(gvSummary)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the query from the section label. The six check sections call DetectInvalidTaxCode,
    ''' DetectDuplicateInvoice or DetectUnledgerInvoice with RowId and _DoWhat. The line count
    ''' section calls GetCompareRecordCount, and any other section calls GetCompareSummary with the
    ''' section name. Each result is copied before use.
    ''' </summary>
    Private Sub DataSetGet(ByRef aCnn As MySqlConnection, ByRef aGridControl As GridControl, aBatchFileId As Integer)
        Dim oDS As DataSet = Nothing
        Dim oBatchFile As GstDiagnosticToolBatchFiles = Nothing
        Dim sMsg As String = Nothing

        Try
            ' Initialize Dataset.
            oDS = New DataSet

            If aGridControl.Name = gcSummary.Name Then
                oBatchFile = New GstDiagnosticToolBatchFiles
                If String.Compare(lblSection.Text.Trim(), "Detect Invalid Tax Codes at Purchase") = 0 Then
                    oBatchFile.RowId = aBatchFileId
                    oBatchFile.DoWhat = _DoWhat
                    oDS = oBatchFile.DetectInvalidTaxCode(aCnn).Copy()

                    ' For the check sections, the returned row count decides the message shown in
                    ' lblAmt, replacing the text from SetProperty. For example, 3 rows give
                    ' "Ooops! You have 3 invalid tax code(s) in Purchase records...", and 0 rows
                    ' give the congratulation text.
                    If oDS.Tables(0).Rows.Count > 0 Then
                        sMsg = String.Format("Ooops! You have {0} invalid tax code(s) in Purchase records. Please check your billing entry.", oDS.Tables(0).Rows.Count)
                    Else
                        sMsg = "Congratulations! You do not have invalid tax code in Purchase records."
                    End If
                    lblAmt.Text = sMsg
                ElseIf String.Compare(lblSection.Text.Trim(), "Detect Invalid Tax Codes at Supply") = 0 Then
                    oBatchFile.RowId = aBatchFileId
                    oBatchFile.DoWhat = _DoWhat
                    oDS = oBatchFile.DetectInvalidTaxCode(aCnn).Copy()

                    If oDS.Tables(0).Rows.Count > 0 Then
                        sMsg = String.Format("Ooops! You have {0} invalid tax code(s) in Supply records. Please check your billing entry.", oDS.Tables(0).Rows.Count)
                    Else
                        sMsg = "Congratulations! You do not have invalid tax code in Supply records."
                    End If
                    lblAmt.Text = sMsg
                ElseIf String.Compare(lblSection.Text.Trim(), "Find Duplicate Invoice at Purchase") = 0 Then
                    oBatchFile.RowId = aBatchFileId
                    oBatchFile.DoWhat = _DoWhat
                    oDS = oBatchFile.DetectDuplicateInvoice(aCnn).Copy()

                    ' The duplicate and ledger messages do not include the row count; they only
                    ' reflect whether any row came back.
                    If oDS.Tables(0).Rows.Count > 0 Then
                        sMsg = "Ooops! You have duplicate invoice in Purchase records. Please check your billing entry."
                    Else
                        sMsg = "Congratulations! You do not have duplicate invoice in Purchase records."
                    End If
                    lblAmt.Text = sMsg
                ElseIf String.Compare(lblSection.Text.Trim(), "Find Duplicate Invoice at Supply") = 0 Then
                    oBatchFile.RowId = aBatchFileId
                    oBatchFile.DoWhat = _DoWhat
                    oDS = oBatchFile.DetectDuplicateInvoice(aCnn).Copy()

                    If oDS.Tables(0).Rows.Count > 0 Then
                        sMsg = "Ooops! You have duplicate invoice in Supply records. Please check your billing entry."
                    Else
                        sMsg = "Congratulations! You do not have duplicate invoice in Supply records."
                    End If
                    lblAmt.Text = sMsg
                ElseIf String.Compare(lblSection.Text.Trim(), "Find Purchase Invoice Not Listed In Ledger") = 0 Then
                    oBatchFile.RowId = aBatchFileId
                    oBatchFile.DoWhat = _DoWhat
                    oDS = oBatchFile.DetectUnledgerInvoice(aCnn).Copy()

                    If oDS.Tables(0).Rows.Count > 0 Then
                        sMsg = "Ooops! You have Purchase invoice which not listed in Ledger. Please make sure you have posted those Purchase invoice records to accounting."
                    Else
                        sMsg = "Congratulations! All your Purchase invoices are listed in Ledger."
                    End If
                    lblAmt.Text = sMsg
                ElseIf String.Compare(lblSection.Text.Trim(), "Find Supply Invoice Not Listed In Ledger") = 0 Then
                    oBatchFile.RowId = aBatchFileId
                    oBatchFile.DoWhat = _DoWhat
                    oDS = oBatchFile.DetectUnledgerInvoice(aCnn).Copy()

                    If oDS.Tables(0).Rows.Count > 0 Then
                        sMsg = "Ooops! You have Supply invoice which not listed in Ledger. Please make sure you have posted those Supply invoice records to accounting."
                    Else
                        sMsg = "Congratulations! All your Supply invoices are listed in Ledger."
                    End If
                    lblAmt.Text = sMsg
                ElseIf String.Compare(lblSection.Text.Trim(), "Compare GAF Line Count With Footer Count") = 0 Then
                    ' Only RowId is set for this query, so the mode held in _DoWhat plays no part
                    ' here.
                    oBatchFile.RowId = aBatchFileId
                    oDS = oBatchFile.GetCompareRecordCount(aCnn).Copy()
                Else
                    oBatchFile.RowId = aBatchFileId
                    oBatchFile.Section = lblSection.Text.Trim.Replace("&&", "&") ' Issue raised for the section name when it has "&" inside. It gave "&" and "&&" as return values while querying.
                    oDS = oBatchFile.GetCompareSummary(aCnn).Copy()
                End If
            End If

            ' A result with no tables leaves the grid unbound and unformatted.
            If oDS.Tables.Count > 0 Then
                BindDataGridView(aGridControl, oDS)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            oBatchFile = Nothing
            sMsg = Nothing
            DataSet_Dispose(oDS, False)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the window icon and the export button image from the images folder under the
    ''' application's startup path. Each is applied only when its file exists, so missing files
    ''' leave the designer defaults.
    ''' </summary>
    Private Sub ScreenInit()
        Dim sPathIcon As String = Nothing
        Dim sPathImage As String = Nothing

        Try
            sPathIcon = Application.StartupPath + "\images\accounting_icon.ico"
            sPathImage = Application.StartupPath + "\images\export_excel.png"

            ' Errors raised while loading either file are rethrown to the Load handler, which
            ' reports them through Show_ErrorMessage.
            If File.Exists(sPathIcon) Then Me.Icon = New Icon(sPathIcon)
            If File.Exists(sPathImage) Then btnExport.Image = New Bitmap(sPathImage)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            sPathIcon = Nothing
            sPathImage = Nothing
        End Try
    End Sub
#End Region

End Class
