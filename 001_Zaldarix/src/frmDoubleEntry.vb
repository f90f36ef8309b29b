' Shows one batch file's invoice lines against their ledger debit and credit entries in a pivot
' grid, in purchase mode (record type 1) or supply mode (record type 2). The caller must call
' SetProperty before the form loads, because Load queries only when a positive file id is already
' stored. Load opens a MySQL connection, fetches a dataset through
' GstDiagnosticToolBatchFiles.DetectLedgerInvoice and binds pivot fields chosen by the mode. Both
' buttons share one click handler, which either applies a text prefilter built from the invoice
' and name boxes or exports the grid to Excel. The file id and mode are shared state that is
' cleared when the form closes.
Option Strict On
Option Explicit On
Option Infer Off

Imports DevExpress.XtraPivotGrid
Imports MySql.Data.MySqlClient
Imports System.IO
Imports rennoVex

Public Class frmDoubleEntry
    ''' <summary>
    ''' Passed to Show_ErrorMessage so reported errors name this form.
    ''' </summary>
    Private Const _ModuleName As String = "frmDoubleEntry"

    ''' <summary>
    ''' Batch file row id; zero means none was given, and Load then skips the query.
    ''' </summary>
    Private _FileId As Integer = 0
    ''' <summary>
    ''' Mode: 1 is purchase, 2 is supply; any other value sets no captions, fields, filters or
    ''' export.
    ''' </summary>
    Private _RecordType As Integer = 0

    ''' <summary>
    ''' Both buttons go to one handler that dispatches on the button name; a failure during setup is
    ''' shown to the user rather than thrown.
    ''' </summary>
    Public Sub New()
        Dim sFUNCTION_NAME As String
        sFUNCTION_NAME = "New"

        Try
            InitializeComponent()

            AddHandler btnApplyFilter.Click, AddressOf Button_Click
            AddHandler btnExport.Click, AddressOf Button_Click
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, sFUNCTION_NAME, ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Clearing the id and mode means any later Load on this instance skips the query until
    ''' SetProperty supplies them again.
    ''' </summary>
    Private Sub frmDoubleEntry_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim sFUNCTION_NAME As String
        sFUNCTION_NAME = "frmDoubleEntry_FormClosing"

        Try
            _FileId = 0
            _RecordType = 0
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, sFUNCTION_NAME, ex, False)
        Finally
            sFUNCTION_NAME = Nothing
        End Try
    End Sub

    Private Sub frmDoubleEntry_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim sFUNCTION_NAME As String
        Dim oCnn As MySqlConnection = Nothing
        sFUNCTION_NAME = "frmDoubleEntry_Load"

        Try
            ' Runs before the file id check, so icons and button images load even when no data is
            ' queried.
            Call ScreenInit()

            If _FileId > 0 Then
                ' EstablishMySqlConnection fills oCnn by reference; unless it returns True the
                ' grid stays unbound.
                If EstablishMySqlConnection(oCnn, Nothing, False) = True Then
                    Call DataSetGet(oCnn, pgcView, _FileId)
                End If
            End If
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, sFUNCTION_NAME, ex, False)
        Finally
            sFUNCTION_NAME = Nothing
            ' Runs in Finally so the connection is handed to MysqlConnection_Dispose whether or
            ' not DataSetGet threw.
            MysqlConnection_Dispose(oCnn)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the window and label captions for the mode and stores both values for Load; a mode
    ''' other than 1 or 2 is still stored but keeps the designer captions.
    ''' </summary>
    Public Sub SetProperty(ByVal aBatchFileId As Integer, ByVal aRecordType As Integer)
        Try
            If aRecordType = 1 Then
                Me.Text = "Match Purchase Invoice with Ledger"
                Me.lblName.Text = "Supplier Name:"
            ElseIf aRecordType = 2 Then
                Me.Text = "Match Supply Invoice with Ledger"
                Me.lblName.Text = "Customer Name:"
            End If

            _FileId = aBatchFileId
            _RecordType = aRecordType
        Catch ex As Exception
            ' The caller gets a new Exception carrying the original message and that exception's
            ' inner exception.
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a DevExpress criteria string on pgcView. With both boxes filled, rows match either
    ''' term (OR): invoice "A'1" and name "abc" in mode 1 give "[invNo column] Like '%A''1%' OR
    ''' [suppName column] Like '%abc%'". If both boxes are blank, no branch runs and the previous
    ''' prefilter stays in force.
    ''' </summary>
    Private Sub ApplyFilterCriteria()
        Try
            If String.Compare(Me.txtInvoiceNo.Text.Trim, String.Empty) <> 0 _
            And String.Compare(Me.txtName.Text.Trim, String.Empty) <> 0 Then
                If _RecordType = 1 Then
                    ' Single quotes are doubled so the typed text cannot end the quoted literal
                    ' early; PrefilterColumnName supplies the column name the prefilter uses for
                    ' the field.
                    pgcView.Prefilter.CriteriaString = "[" & pgcView.Fields("invNo").PrefilterColumnName & "] Like '%" & Me.txtInvoiceNo.Text.Trim.Replace("'", "''") & "%' OR " _
                    & "[" & pgcView.Fields("suppName").PrefilterColumnName & "] Like '%" & Me.txtName.Text.Trim.Replace("'", "''") & "%'"
                ElseIf _RecordType = 2 Then
                    pgcView.Prefilter.CriteriaString = "[" & pgcView.Fields("invNo").PrefilterColumnName & "] Like '%" & Me.txtInvoiceNo.Text.Trim.Replace("'", "''") & "%' OR " _
                    & "[" & pgcView.Fields("custName").PrefilterColumnName & "] Like '%" & Me.txtName.Text.Trim.Replace("'", "''") & "%'"
                End If
            ElseIf String.Compare(Me.txtInvoiceNo.Text.Trim, String.Empty) <> 0 Then
                ' Matching on invoice number alone does not depend on the mode.
                pgcView.Prefilter.CriteriaString = "[" & pgcView.Fields("invNo").PrefilterColumnName & "] Like '%" & Me.txtInvoiceNo.Text.Trim.Replace("'", "''") & "%'"
            ElseIf String.Compare(Me.txtName.Text.Trim, String.Empty) <> 0 Then
                ' Name only: the column is suppName or custName by mode, and any other mode leaves
                ' the filter unchanged.
                If _RecordType = 1 Then
                    pgcView.Prefilter.CriteriaString = "[" & pgcView.Fields("suppName").PrefilterColumnName & "] Like '%" & Me.txtName.Text.Trim.Replace("'", "''") & "%'"
                ElseIf _RecordType = 2 Then
                    pgcView.Prefilter.CriteriaString = "[" & pgcView.Fields("custName").PrefilterColumnName & "] Like '%" & Me.txtName.Text.Trim.Replace("'", "''") & "%'"
                End If
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    Private Sub Button_Click(sender As Object, e As EventArgs)
        Dim sFUNCTION_NAME As String
        sFUNCTION_NAME = "Button_Click"

        Try
            ' Only the two buttons are wired to this handler, so the sender is always a Button.
            Dim btn As Button = CType(sender, Button)

            Select Case btn.Name
                Case Me.btnApplyFilter.Name
                    Call ApplyFilterCriteria()
                Case Me.btnExport.Name
                    ' The export name depends on the mode; with any other mode nothing is
                    ' exported.
                    If _RecordType = 1 Then
                        Call ExportToExcelFile(pgcView, "Purchase-vs-Ledger")
                    ElseIf _RecordType = 2 Then
                        Call ExportToExcelFile(pgcView, "Supply-vs-Ledger")
                    End If
            End Select
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, sFUNCTION_NAME, ex, False)
        Finally
            sFUNCTION_NAME = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Only acts when given pgcView. It binds the first table, then adds fields: product in the
    ''' filter area, account id name as columns, debit and credit as data, and invoice date, party
    ''' name, invoice number, tax code, value and GST as rows. The party, value and GST fields are
    ''' the supplier/purchase set in mode 1 and the customer/supply set in mode 2. Fields are
    ''' appended to whatever the grid already holds.
    ''' </summary>
    Private Sub BindPivotGridView(ByRef aPivotGridControl As PivotGridControl _
                                  , ByRef aDS As DataSet)
        Dim pgfDebit As PivotGridField = Nothing
        Dim pgfCredit As PivotGridField = Nothing
        Dim pgfProduct As PivotGridField = Nothing
        Dim pgfSupplierName As PivotGridField = Nothing
        Dim pgfInvNo As PivotGridField = Nothing
        Dim pgfTaxCode As PivotGridField = Nothing
        Dim pgfPurchaseGstAmt As PivotGridField = Nothing
        Dim pgfPurchaseValueMyr As PivotGridField = Nothing
        Dim pgfInvDate As PivotGridField = Nothing
        Dim pgfCustomerName As PivotGridField = Nothing
        Dim pgfSupplyGstAmt As PivotGridField = Nothing
        Dim pgfSupplyValueMyr As PivotGridField = Nothing
        Dim pgfAcctIdName As PivotGridField = Nothing

        Try
            If String.Compare(aPivotGridControl.Name, pgcView.Name) = 0 Then
                'Bind Pivot Grid Control.
                aPivotGridControl.DataSource = aDS.Tables(0)

                pgfProduct = New PivotGridField("prodDesc", PivotArea.FilterArea)
                With pgfProduct
                    .Caption = "Product"
                End With

                pgfInvDate = New PivotGridField("invDate", PivotArea.RowArea)
                With pgfInvDate
                    .Caption = "Invoice Date"
                End With

                pgfInvNo = New PivotGridField("invNo", PivotArea.RowArea)
                With pgfInvNo
                    .Caption = "Invoice No."
                End With

                pgfTaxCode = New PivotGridField("taxCode", PivotArea.RowArea)
                With pgfTaxCode
                    .Caption = "Tax Code"
                End With

                pgfAcctIdName = New PivotGridField("acctIdName", PivotArea.ColumnArea)
                With pgfAcctIdName
                    .Caption = "Account ID Name"
                End With

                pgfCredit = New PivotGridField("creditAmt", PivotArea.DataArea)
                With pgfCredit
                    .Caption = "Credit"
                    ' "n2" shows two decimals with group separators, e.g. 1234.5 appears as
                    ' 1,234.50.
                    .CellFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    .CellFormat.FormatString = "n2"
                End With

                pgfDebit = New PivotGridField("debitAmt", PivotArea.DataArea)
                With pgfDebit
                    .Caption = "Debit"
                    .CellFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    .CellFormat.FormatString = "n2"
                End With

                ' In any mode other than 1 or 2 neither branch adds fields, so the grid gets a
                ' data source but no fields.
                If _RecordType = 1 Then '-- purchase
                    pgfSupplierName = New PivotGridField("suppName", PivotArea.RowArea)
                    With pgfSupplierName
                        .Caption = "Supplier Name"
                    End With

                    pgfPurchaseValueMyr = New PivotGridField("purchaseValueMyr", PivotArea.RowArea)
                    With pgfPurchaseValueMyr
                        .Caption = "Purchase Value MYR"
                        .CellFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        .CellFormat.FormatString = "({n10})"
                    End With

                    pgfPurchaseGstAmt = New PivotGridField("purchaseGstAmt", PivotArea.RowArea)
                    With pgfPurchaseGstAmt
                        .Caption = "GST Amt"
                        .CellFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        .CellFormat.FormatString = "({n10})"
                    End With

                    aPivotGridControl.Fields.AddRange(New PivotGridField() _
                                                  {pgfAcctIdName, pgfDebit, pgfCredit _
                                                   , pgfInvDate, pgfSupplierName, pgfInvNo, pgfTaxCode _
                                                   , pgfPurchaseValueMyr, pgfPurchaseGstAmt, pgfProduct})
                ElseIf _RecordType = 2 Then '-- sale
                    pgfCustomerName = New PivotGridField("custName", PivotArea.RowArea)
                    With pgfCustomerName
                        .Caption = "Customer Name"
                    End With

                    pgfSupplyValueMyr = New PivotGridField("supplyValueMyr", PivotArea.RowArea)
                    With pgfSupplyValueMyr
                        .Caption = "Sales Value MYR"
                        .CellFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        .CellFormat.FormatString = "({n10})"
                    End With

                    pgfSupplyGstAmt = New PivotGridField("supplyGstAmt", PivotArea.RowArea)
                    With pgfSupplyGstAmt
                        .Caption = "GST Amt"
                        .CellFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        .CellFormat.FormatString = "({n10})"
                    End With

                    aPivotGridControl.Fields.AddRange(New PivotGridField() _
                                                  {pgfAcctIdName, pgfDebit, pgfCredit _
                                                   , pgfInvDate, pgfCustomerName, pgfInvNo, pgfTaxCode _
                                                   , pgfSupplyValueMyr, pgfSupplyGstAmt, pgfProduct})
                End If

                ' Field values that differ only in letter case are treated as equal in the grid.
                aPivotGridControl.OptionsData.CaseSensitive = False
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            ' Clearing the locals does not remove the fields, which the grid still holds.
            pgfProduct = Nothing
            pgfDebit = Nothing
            pgfCredit = Nothing
            pgfInvDate = Nothing
            pgfSupplierName = Nothing
            pgfInvNo = Nothing
            pgfTaxCode = Nothing
            pgfPurchaseValueMyr = Nothing
            pgfPurchaseGstAmt = Nothing
            pgfCustomerName = Nothing
            pgfSupplyValueMyr = Nothing
            pgfSupplyGstAmt = Nothing
            pgfAcctIdName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Fetches the dataset for the stored _FileId and _RecordType and binds it; nothing happens
    ''' unless the grid passed in is pgcView.
    ''' </summary>
    Private Sub DataSetGet(ByRef aCnn As MySqlConnection _
                           , ByRef aPivotGridControl As PivotGridControl _
                           , ByVal aBatchFileId As Integer)
        Dim dsView As DataSet = Nothing

        Try
            If String.Compare(aPivotGridControl.Name, pgcView.Name) = 0 Then
                dsView = New DataSet

                With New GstDiagnosticToolBatchFiles
                    .RowId = _FileId
                    ' DoWhat carries the mode, so DetectLedgerInvoice returns the purchase or the
                    ' supply matching set.
                    .DoWhat = _RecordType 'set matching type

                    ' The form works on a copy of the returned dataset, and that copy is later
                    ' passed to DataSet_Dispose.
                    dsView = .DetectLedgerInvoice(aCnn).Copy
                End With

                ' If no table comes back, the grid is left unbound and no error is raised.
                If dsView.Tables.Count > 0 Then
                    BindPivotGridView(pgcView, dsView)
                End If
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            Call DataSet_Dispose(dsView, False)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the form icon and button images from the images folder under the startup path; a
    ''' missing file leaves that default in place without an error. Focus then goes to the invoice
    ''' number box.
    ''' </summary>
    Private Sub ScreenInit()
        Dim sICON_FILE As String = Nothing
        Dim sEXPORT_FILE As String = Nothing
        Dim sFIND_FILE As String = Nothing

        Try
            sICON_FILE = Application.StartupPath & "\images\accounting_icon.ico"
            sEXPORT_FILE = Application.StartupPath & "\images\export_excel.png"
            sFIND_FILE = Application.StartupPath & "\images\find.png"

            If File.Exists(sICON_FILE) = True Then
                Me.Icon = New Icon(sICON_FILE)
            End If

            If File.Exists(sEXPORT_FILE) = True Then
                Me.btnExport.Image = New Bitmap(sEXPORT_FILE)
            End If

            If File.Exists(sFIND_FILE) = True Then
                Me.btnApplyFilter.Image = New Bitmap(sFIND_FILE)
            End If

            txtInvoiceNo.Focus()
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            sICON_FILE = Nothing
            sFIND_FILE = Nothing
            sEXPORT_FILE = Nothing
        End Try
    End Sub
End Class
