' Imports a pipe-delimited GAF 2.0 text file into the database, using the MySQL connection and
' transaction the caller passes in. ImportGafTxtVer2 creates a batch file record and reads the
' file line by line. It skips exact header lines and sends each data line, by its first letter, to
' a per-record capture function. Each capture function splits the line, checks the column count
' and validates fields one by one. Every failed field is logged against the batch and line number
' and adds to a problem count that it shares by reference with the importer. The record is then
' inserted; throughout, a numeric return string means success and any other string is an error
' message the caller logs.
Imports System.IO

Partial Public Class frmGafInfo
    Inherits System.Windows.Forms.Form

#Region "Forms Cross-Reference"

#End Region

#Region "GAF 2.0"
#Region "File Import"
    ''' <summary>
    ''' Validates one purchase line of fourteen columns and inserts it as a Gaf1Purchase. Field
    ''' failures are logged straight away through CaptureBatchFileError and counted in aErrCount,
    ''' which is ByRef and so raises the caller's problem count directly. They do not stop the
    ''' insert. The string returned is only the insert result, a column-count message, or an
    ''' exception message.
    ''' </summary>
    Private Function CaptureGafTxtVer1LinePurchase(ByRef aCnn As MySql.Data.MySqlClient.MySqlConnection, _
                                                ByRef aTrxns As MySql.Data.MySqlClient.MySqlTransaction, _
                                                ByRef aErrCount As Integer, _
                                                ByVal aBatchFileId As Integer, _
                                                ByVal aLineNo As Integer, _
                                                ByVal aLine As String, _
                                                ByVal aDelimiter As String) As String
        Dim cFunctionName As String = "CaptureGafTxtVer1LinePurchase"
        Dim cErrMsg As String = Nothing
        Dim cRec() As String = Nothing
        Dim cColCount As Integer = 0

        Try
            Dim cGaf1Purchase As rennoVex.Gaf1Purchase
            ' A line ends with a trailing delimiter, as the header strings in ImportGafTxtVer2 do.
            ' So fourteen fields followed by "|" split into fifteen elements, and Length - 1 gives
            ' 14.
            cColCount = 14
            ' Fields are addressed by position from here on, so the column order in the file must
            ' match the indexes below.
            cRec = aLine.Split(aDelimiter)
            'Checking total column count
            If cRec.Length - 1 = cColCount Then
                'GAF file data requires filtering.
                If cRec.GetValue(0).ToString.Trim.Length > 1 Then 'Record identifier M3
                    cErrMsg = "Record identifier for Purchase record must be P."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                If String.Compare(cRec.GetValue(1).ToString.Trim, String.Empty) = 0 Then 'Supplier Name M21
                    cErrMsg = "Supplier Name is empty. Please check your billing record, this should be the name of your supplier."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                ' Supplier BRN is required only when a tax code (column 10) is present. With an
                ' empty tax code, an empty BRN raises no BRN error, though the tax-code check
                ' further down still fires.
                If String.Compare(cRec.GetValue(10).ToString.Trim, String.Empty) <> 0 _
                    AndAlso String.Compare(cRec.GetValue(2).ToString.Trim, String.Empty) = 0 Then 'Supplier BRN M23
                    cErrMsg = "Supplier BRN is empty."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                ' The three date checks run in order and stop at the first failure: empty, then no
                ' "/" separator, then IsDateValid. A date like "2024-01-31" is reported only as a
                ' format error.
                If String.Compare(cRec.GetValue(3).ToString.Trim, String.Empty) = 0 Then 'Purchase Invoice Date M24
                    cErrMsg = "Purchase Invoice Date is empty. Please check your billing record."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                ElseIf Not cRec.GetValue(3).ToString.Trim.Contains("/") Then 'dd/MM/yyyy
                    cErrMsg = "Purchase Invoice Date must be in format of dd/MM/yyyy."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                ElseIf Not IsDateValid(cRec.GetValue(3).ToString.Trim) Then
                    cErrMsg = "Purchase Invoice Date must be a valid date value."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                If String.Compare(cRec.GetValue(4).ToString.Trim, String.Empty) = 0 Then 'Purchase Invoice Number M25
                    cErrMsg = "Purchase Invoice Number is empty. Please check your billing record."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                If String.Compare(cRec.GetValue(6).ToString.Trim, String.Empty) = 0 Then 'Purchase Line Number M31
                    cErrMsg = "Purchase Line Number is empty. Please check your billing record."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                If String.Compare(cRec.GetValue(7).ToString.Trim, String.Empty) = 0 Then 'Purchase Product Description M32
                    cErrMsg = "Purchase Product Description is empty. This should be the description of the product being purchased."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                ' Amount fields must be present and pass IsNumeric; the messages require 0 for a
                ' zero amount rather than a blank field.
                If String.Compare(cRec.GetValue(8).ToString.Trim, String.Empty) = 0 Then 'Purchase Value In MYR M33
                    cErrMsg = "Purchase Value In MYR is empty. Zero amount shall be represented by 0."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                ElseIf Not IsNumeric(cRec.GetValue(8).ToString.Trim) Then
                    cErrMsg = "Purchase Value In MYR must be a valid numeric value."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                If String.Compare(cRec.GetValue(9).ToString.Trim, String.Empty) = 0 Then 'Purchase Value GST Amount M34
                    cErrMsg = "Purchase Value GST Amount is empty. Zero amount shall be represented by 0."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                ElseIf Not IsNumeric(cRec.GetValue(9).ToString.Trim) Then
                    cErrMsg = "Purchase Value GST Amount must be a valid numeric value."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                If String.Compare(cRec.GetValue(10).ToString.Trim, String.Empty) = 0 Then 'Purchase Tax Code M35
                    cErrMsg = "Purchase Tax Code is empty. Please check your billing record."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                If String.Compare(cRec.GetValue(12).ToString.Trim, String.Empty) = 0 Then 'Foreign Currency Purchase Amount M37
                    cErrMsg = "Foreign Currency Purchase Amount is empty. Zero amount shall be represented by 0."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                ElseIf Not IsNumeric(cRec.GetValue(12).ToString.Trim) Then
                    cErrMsg = "Foreign Currency Purchase Amount must be a valid numeric value."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                If String.Compare(cRec.GetValue(13).ToString.Trim, String.Empty) = 0 Then 'Foreign Currency Purchase GST Amount M38
                    cErrMsg = "Foreign Currency Purchase GST Amount is empty. Zero amount shall be represented by 0."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                ElseIf Not IsNumeric(cRec.GetValue(13).ToString.Trim) Then
                    cErrMsg = "Foreign Currency Purchase GST Amount must be a valid numeric value."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                ' The record is built and inserted even when checks above have failed. Column 5
                ' (import declaration number) and column 11 (currency code) are copied without any
                ' check.
                cGaf1Purchase = New rennoVex.Gaf1Purchase
                With cGaf1Purchase
                    .BatchFileId = aBatchFileId
                    .RecordIdentifier = cRec.GetValue(0).ToString.Trim
                    .SupplierName = cRec.GetValue(1).ToString.Trim
                    .SupplierBrn = cRec.GetValue(2).ToString.Trim
                    ' Dates are converted by FormatDateValueToString and amounts by
                    ' FormatValueToDecimal before storage, so the stored forms depend on those
                    ' helpers.
                    .InvoiceDate = FormatDateValueToString(cRec.GetValue(3).ToString.Trim)
                    .InvoiceNumber = cRec.GetValue(4).ToString.Trim
                    .ImportDeclarationNumber = cRec.GetValue(5).ToString.Trim
                    .LineNumber = cRec.GetValue(6).ToString.Trim
                    .ProductDescription = cRec.GetValue(7).ToString.Trim
                    .PurchaseValueMyr = FormatValueToDecimal(cRec.GetValue(8).ToString.Trim)
                    .PurchaseGstAmount = FormatValueToDecimal(cRec.GetValue(9).ToString.Trim)
                    .TaxCode = cRec.GetValue(10).ToString.Trim
                    .ForeignCurrencyCode = cRec.GetValue(11).ToString.Trim
                    .ForeignCurrencyPurchaseValue = FormatValueToDecimal(cRec.GetValue(12).ToString.Trim)
                    .ForeignCurrencyPurchaseGstAmount = FormatValueToDecimal(cRec.GetValue(13).ToString.Trim)
                    .UserId = pUser.UserId
                    .StatusId = 1
                End With
                ' This overwrites any validation message in cErrMsg, so the return value reflects
                ' only the insert. ImportGafTxtVer2 treats a numeric result as success.
                cErrMsg = cGaf1Purchase.G1PurchaseInsert(aCnn, aTrxns)
            Else
                ' With the wrong column count, nothing is inserted and nothing is logged here. The
                ' message is returned instead, and the caller logs it and counts one problem
                ' because it is not numeric.
                cErrMsg = String.Format("Line {0}: There are {1} columns detected in this record line. Expected number of columns should be {2}.",
                                        aLineNo,
                                        cRec.Length - 1,
                                        cColCount)
            End If

            Return cErrMsg
        Catch ex As Exception
            ' Any exception becomes a non-numeric "RTE" message carrying the line number, so the
            ' caller records it like any other line error.
            Show_ErrorMessage(_ModuleName, cFunctionName, ex, False)
            cErrMsg = String.Format("Line {0} with RTE: {1}.", aLineNo, ex.Message)

            Return cErrMsg
        Finally
            ' These resets run after the Return value has already been evaluated, so they do not
            ' change what the function returns.
            cFunctionName = Nothing
            cErrMsg = Nothing
            cRec = Nothing
            cColCount = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs the whole GAF 2.0 import. It creates a batch file record, walks the file once, and
    ''' returns the batch id as a string on success or an error message otherwise. Header lines,
    ''' blank lines, duplicate headers and duplicate company or footer records are handled here;
    ''' field-level checks are left to the capture functions. Every problem is logged against the
    ''' batch id and line number.
    ''' </summary>
    Private Function ImportGafTxtVer2(ByRef aCnn As MySql.Data.MySqlClient.MySqlConnection, _
                                      ByRef aTrxns As MySql.Data.MySqlClient.MySqlTransaction) As String
        Dim cFunctionName As String = "ImportGafTxtVer2"
        ' Header lines are matched as whole strings after the input line is trimmed and
        ' lowercased. These constants must therefore stay lowercase, and must include the trailing
        ' "|", for a header line to be recognised.
        Dim cHeaderCompany As String = "c" & _
                                         "|" & "c2_companyname" & _
                                         "|" & "c3_companybrn" & _
                                         "|" & "c4_companygstno" & _
                                         "|" & "c5_periodstart" & _
                                         "|" & "c6_periodend" & _
                                         "|" & "c7_gafcreationdate" & _
                                         "|" & "c8_softwareversion" & _
                                         "|" & "c9_gafversion" & _
                                         "|"
        Dim cHeaderPurchase As String = "p" & _
                                            "|" & "p2_suppliername" & _
                                            "|" & "p3_supplierbrn" & _
                                            "|" & "p4_suppliergstno" & _
                                            "|" & "p5_invoicedate" & _
                                            "|" & "p6_postingdate" & _
                                            "|" & "p7_invoiceno" & _
                                            "|" & "p8_importk1no" & _
                                            "|" & "p9_lineno" & _
                                            "|" & "p10_productdescription" & _
                                            "|" & "p11_pvaluemyr" & _
                                            "|" & "p12_pgstvaluemyr" & _
                                            "|" & "p13_taxcode" & _
                                            "|" & "p14_fcycode" & _
                                            "|" & "p15_pvaluefcy" & _
                                            "|" & "p16_pgstvaluefcy" & _
                                            "|"
        Dim cHeaderSupply As String = "s" & _
                                        "|" & "s2_customername" & _
                                        "|" & "s3_customerbrn" & _
                                        "|" & "s4_customergstno" & _
                                        "|" & "s5_invoicedate" & _
                                        "|" & "s6_invoiceno" & _
                                        "|" & "s7_exportk2no" & _
                                        "|" & "s8_lineno" & _
                                        "|" & "s9_productdescription" & _
                                        "|" & "s10_svaluemyr" & _
                                        "|" & "s11_sgstvaluemyr" & _
                                        "|" & "s12_taxcode" & _
                                        "|" & "s13_country" & _
                                        "|" & "s14_fcycode" & _
                                        "|" & "s15_svaluefcy" & _
                                        "|" & "s16_sgstvaluefcy" & _
                                        "|"
        Dim cHeaderLedger As String = "l" & _
                                        "|" & "l2_transactiondate" & _
                                        "|" & "l3_accountid" & _
                                        "|" & "l4_accounttype" & _
                                        "|" & "l5_accountname" & _
                                        "|" & "l6_transactiondescription" & _
                                        "|" & "l7_entityname" & _
                                        "|" & "l8_transactionid" & _
                                        "|" & "l9_sourcedocid" & _
                                        "|" & "l10_sourcetype" & _
                                        "|" & "l11_debit" & _
                                        "|" & "l12_credit" & _
                                        "|" & "l13_runningbalance" & _
                                        "|"
        Dim cHeaderFooter As String = "f" & _
                                        "|" & "f2_countprecord" & _
                                        "|" & "f3_sumpvaluemyr" & _
                                        "|" & "f4_sumpgstvaluemyr" & _
                                        "|" & "f5_countsrecord" & _
                                        "|" & "f6_sumsvaluemyr" & _
                                        "|" & "f7_sumsgstvaluemyr" & _
                                        "|" & "f8_countlrecord" & _
                                        "|" & "f9_sumldebit" & _
                                        "|" & "f10_sumlcredit" & _
                                        "|" & "f11_sumlclosebalance" & _
                                        "|"
        ' The same delimiter is passed to every capture function, and their column-count checks
        ' assume it.
        Dim cDelimiter As String = "|"
        Dim cLine As String = Nothing
        Dim cCaption As String = Nothing
        Dim cErrMsg As String = Nothing
        Dim cRecType As String = Nothing
        Dim cResult As String = Nothing
        Dim cTotalLineCount As Integer = 0
        Dim cReadLine As Integer = 0
        Dim cProblemCount As Integer = 0
        Dim cBatchFileId As Integer = 0
        ' The "Found" flags track data records, where company and footer may each appear once. The
        ' "Detected" flags track header lines, where each of the five may appear once.
        Dim cHeaderCompanyFound As Boolean = False
        Dim cHeaderFooterFound As Boolean = False
        Dim cHeaderCompanyDetected As Boolean = False
        Dim cHeaderPurchaseDetected As Boolean = False
        Dim cHeaderSupplyDetected As Boolean = False
        Dim cHeaderLedgerDetected As Boolean = False
        Dim cHeaderFooterDetected As Boolean = False
        'For reading text file
        Dim cSR As System.IO.StreamReader = Nothing

        Try
            cReadLine = 0 'Reset value
            cProblemCount = 0
            ' This reads the file once just to count lines for the progress bar; the StreamReader
            ' below then reads it a second time.
            cTotalLineCount = File.ReadAllLines(txtGafFileLocation.Text.Trim).Length ' Get total line count within the selected file
            ProgressUI(True, cTotalLineCount, 0, String.Empty, String.Empty) 'Progress Bar
            ScreenInit(4)
            ' The reader is disposed in the Finally block on every exit, including the early
            ' return for a missing company header.
            cSR = New System.IO.StreamReader(txtGafFileLocation.Text.Trim, System.Text.Encoding.UTF8) 'Open GAF text file
            ' CreateBatchFile returns either a numeric batch id or a message. When it is not
            ' numeric, nothing is read, and that message falls through to the final check and is
            ' returned.
            cResult = CreateBatchFile(aCnn, aTrxns)
            If IsNumeric(cResult) Then

                cBatchFileId = CInt(cResult)

                ' A batch id of zero or less is treated as a failed create, and no lines are read.
                If cBatchFileId > 0 Then
                    ' Peek returns -1 at end of file, so an empty file skips the loop. In that
                    ' case cTotalLineCount stays 0 and is never divided by.
                    Do While cSR.Peek <> -1 '-1 = EOF
                        ' Lets the form handle pending messages between lines so the progress bar
                        ' repaints. It also means other UI events can run while the import is in
                        ' progress.
                        Application.DoEvents() 'https://msdn.microsoft.com/en-us/library/system.windows.forms.application.doevents(v=vs.80).aspx
                        cReadLine = cReadLine + 1
                        cLine = cSR.ReadLine() 'Read and capture each line.
                        ' A blank or whitespace-only line is counted and logged as a problem, and
                        ' reading continues.
                        If String.Compare(cLine.Trim, String.Empty) = 0 Then
                            cProblemCount = cProblemCount + 1
                            cErrMsg = String.Format("Line {0}: Record line should not be empty.",
                                                    cReadLine)
                            cResult = cErrMsg
                            CaptureBatchFileError(aCnn, aTrxns, cBatchFileId, cReadLine, cErrMsg, cLine)
                        ElseIf String.Compare(cLine.Trim.ToLower, cHeaderCompany) = 0 Then
                            If cHeaderCompanyDetected = False Then
                                cHeaderCompanyDetected = True
                            Else
                                cProblemCount = cProblemCount + 1
                                cErrMsg = String.Format("Line {0}: Header for data type {1} is detected for more than one time.",
                                                    cReadLine,
                                                    "Company")
                                cResult = cErrMsg
                                CaptureBatchFileError(aCnn, aTrxns, cBatchFileId, cReadLine, cErrMsg, cLine)
                            End If
                        ElseIf String.Compare(cLine.Trim.ToLower, cHeaderPurchase) = 0 Then
                            If cHeaderPurchaseDetected = False Then
                                cHeaderPurchaseDetected = True
                            Else
                                cProblemCount = cProblemCount + 1
                                cErrMsg = String.Format("Line {0}: Header for data type {1} is detected for more than one time.",
                                                    cReadLine,
                                                    "Purchase")
                                cResult = cErrMsg
                                CaptureBatchFileError(aCnn, aTrxns, cBatchFileId, cReadLine, cErrMsg, cLine)
                            End If
                        ElseIf String.Compare(cLine.Trim.ToLower, cHeaderSupply) = 0 Then
                            If cHeaderSupplyDetected = False Then
                                cHeaderSupplyDetected = True
                            Else
                                cProblemCount = cProblemCount + 1
                                cErrMsg = String.Format("Line {0}: Header for data type {1} is detected for more than one time.",
                                                    cReadLine,
                                                    "Supply")
                                cResult = cErrMsg
                                CaptureBatchFileError(aCnn, aTrxns, cBatchFileId, cReadLine, cErrMsg, cLine)
                            End If
                        ElseIf String.Compare(cLine.Trim.ToLower, cHeaderLedger) = 0 Then
                            If cHeaderLedgerDetected = False Then
                                cHeaderLedgerDetected = True
                            Else
                                cProblemCount = cProblemCount + 1
                                cErrMsg = String.Format("Line {0}: Header for data type {1} is detected for more than one time.",
                                                    cReadLine,
                                                    "Ledger")
                                cResult = cErrMsg
                                CaptureBatchFileError(aCnn, aTrxns, cBatchFileId, cReadLine, cErrMsg, cLine)
                            End If
                        ElseIf String.Compare(cLine.Trim.ToLower, cHeaderFooter) = 0 Then
                            If cHeaderFooterDetected = False Then
                                cHeaderFooterDetected = True
                            Else
                                cProblemCount = cProblemCount + 1
                                cErrMsg = String.Format("Line {0}: Header for data type {1} is detected for more than one time.",
                                                    cReadLine,
                                                    "Footer")
                                cResult = cErrMsg
                                CaptureBatchFileError(aCnn, aTrxns, cBatchFileId, cReadLine, cErrMsg, cLine)
                            End If
                        Else
                            'Gaf data record
                            If cHeaderCompanyDetected = False Then
                                cResult = "The selected file does not match GAF 2.0 format."
                                MessageBox.Show(cResult,
                                                "Invalid File Format!",
                                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                ScreenInit(6)
                                Return cResult
                            End If
                            'Now, determine record data identifier
                            cRecType = cLine.Substring(0, 1)
                            If String.Compare(cRecType.ToLower.Trim, "c") = 0 Then
                                'Data type: Company
                                If cHeaderCompanyFound = False Then
                                    cHeaderCompanyFound = True
                                    ' cProblemCount is passed ByRef, so field errors the capture
                                    ' function logs add to the count here. A non-numeric return
                                    ' then adds one more.
                                    cResult = CaptureGafTxtLineCompany(aCnn, aTrxns, cProblemCount, cBatchFileId, cReadLine, cLine, cDelimiter)
                                    If Not IsNumeric(cResult) Then
                                        cProblemCount = cProblemCount + 1
                                        CaptureBatchFileError(aCnn, aTrxns, cBatchFileId, cReadLine, cResult, cLine)
                                    End If
                                Else
                                    cProblemCount = cProblemCount + 1
                                    cErrMsg = String.Format("Line {0}: Data type {1} is detected for more than one time.",
                                                        cReadLine,
                                                        "Company")
                                    cResult = cErrMsg
                                    CaptureBatchFileError(aCnn, aTrxns, cBatchFileId, cReadLine, cErrMsg, cLine)
                                End If
                            ElseIf String.Compare(cRecType.ToLower.Trim, "p") = 0 Then
                                'Data type: Purchase (Ver2)
                                cResult = CaptureGafTxtVer2LinePurchase(aCnn, aTrxns, cProblemCount, cBatchFileId, cReadLine, cLine, cDelimiter)
                                If Not IsNumeric(cResult) Then
                                    cProblemCount = cProblemCount + 1
                                    CaptureBatchFileError(aCnn, aTrxns, cBatchFileId, cReadLine, cResult, cLine)
                                End If
                            ElseIf String.Compare(cRecType.ToLower.Trim, "s") = 0 Then
                                'Data type: Supply (Ver2)
                                cResult = CaptureGafTxtVer2LineSupply(aCnn, aTrxns, cProblemCount, cBatchFileId, cReadLine, cLine, cDelimiter)
                                If Not IsNumeric(cResult) Then
                                    cProblemCount = cProblemCount + 1
                                    CaptureBatchFileError(aCnn, aTrxns, cBatchFileId, cReadLine, cResult, cLine)
                                End If
                            ElseIf String.Compare(cRecType.ToLower.Trim, "l") = 0 Then
                                'Data type: Ledger
                                cResult = CaptureGafTxtVer2LineLedger(aCnn, aTrxns, cProblemCount, cBatchFileId, cReadLine, cLine, cDelimiter)
                                If Not IsNumeric(cResult) Then
                                    cProblemCount = cProblemCount + 1
                                    CaptureBatchFileError(aCnn, aTrxns, cBatchFileId, cReadLine, cResult, cLine)
                                End If
                            ElseIf String.Compare(cRecType.ToLower.Trim, "f") = 0 Then
                                'Data type: Footer
                                If cHeaderFooterFound = False Then
                                    cHeaderFooterFound = True
                                    cResult = CaptureGafTxtLineFooter(aCnn, aTrxns, cProblemCount, cBatchFileId, cReadLine, cLine, cDelimiter)
                                    If Not IsNumeric(cResult) Then
                                        cProblemCount = cProblemCount + 1
                                        CaptureBatchFileError(aCnn, aTrxns, cBatchFileId, cReadLine, cResult, cLine)
                                    End If
                                Else
                                    cProblemCount = cProblemCount + 1
                                    cErrMsg = String.Format("Line {0}: Data type {1} is detected for more than one time.",
                                                        cReadLine,
                                                        "Footer")
                                    cResult = cErrMsg
                                    CaptureBatchFileError(aCnn, aTrxns, cBatchFileId, cReadLine, cErrMsg, cLine)
                                End If
                            Else
                                'Data record line is not recognizable.
                                cProblemCount = cProblemCount + 1
                                cErrMsg = String.Format("Line {0}: Unknown record type detected.",
                                                    cReadLine)
                                cResult = cErrMsg
                                CaptureBatchFileError(aCnn, aTrxns, cBatchFileId, cReadLine, cErrMsg, cLine)
                            End If
                        End If
                        'Progress Bar information
                        cCaption = String.Format("Reading record at line {0} of {1}... Please wait. {2}%",
                                                cReadLine.ToString(pFormatInteger),
                                                cTotalLineCount.ToString(pFormatInteger),
                                                ((cReadLine / cTotalLineCount) * 100).ToString(pFormatInteger))
                        ' The problem text is shown only once at least one problem has been
                        ' counted; otherwise it is cleared.
                        If cProblemCount > 0 Then
                            cErrMsg = String.Format("{0} problem(s) detected..",
                                                       cProblemCount.ToString(pFormatInteger))
                        Else
                            cErrMsg = String.Empty
                        End If
                        ProgressUI(False, cTotalLineCount, cReadLine, cCaption, cErrMsg)
                    Loop

                    ' Reached only after every line has been read. The batch record is then
                    ' updated with the final problem count.
                    ScreenInit(1)
                    UpdateBatchFile(aCnn, aTrxns, 3, cBatchFileId, 0, 0, cProblemCount)
                    ' A numeric cResult makes the final check below return the batch id, even if
                    ' problems were counted. Callers must check the batch's problem count to tell
                    ' a clean import from a faulty one.
                    cResult = cBatchFileId.ToString
                Else
                    ' This message, like any other non-numeric cResult, is returned as the error.
                    cResult = "System encountered unexpected error when trying to create batch file."
                    cResult &= vbCrLf
                    cResult &= "Please report this issue to support@gafvendor.example with the affected file."
                End If
            End If
            ' cResult holds the batch id once the whole file is read, or the message of a failed
            ' create. The batch id is returned only when this is numeric.
            If IsNumeric(cResult) Then
                Return cBatchFileId.ToString 'Return masterfile Batch ID
            Else
                Return cResult 'Return error message
            End If
        Catch ex As Exception
            ' Exceptions are shown to the user without stopping the application, and the exception
            ' message is returned as the non-numeric error result.
            Show_ErrorMessage(_ModuleName, cFunctionName, ex, False)
            cResult = ex.Message

            Return cResult
        Finally
            cFunctionName = Nothing
            cHeaderCompany = Nothing
            cHeaderPurchase = Nothing
            cHeaderSupply = Nothing
            cHeaderLedger = Nothing
            cHeaderFooter = Nothing
            cLine = Nothing
            cErrMsg = Nothing
            cCaption = Nothing
            cRecType = Nothing
            cResult = Nothing
            cDelimiter = Nothing
            cProblemCount = Nothing
            cReadLine = Nothing
            cTotalLineCount = Nothing
            cBatchFileId = Nothing
            cHeaderCompanyFound = Nothing
            cHeaderFooterFound = Nothing
            cHeaderCompanyDetected = Nothing
            cHeaderPurchaseDetected = Nothing
            cHeaderSupplyDetected = Nothing
            cHeaderLedgerDetected = Nothing
            cHeaderFooterDetected = Nothing
            ' Disposing the reader here is the only reset in this block that has an effect outside
            ' the method; it releases the file handle on every path.
            If cSR IsNot Nothing Then
                cSR.Dispose()
                cSR = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Validates one ledger line of thirteen columns and inserts it as a Gaf2Ledger. It follows the
    ''' same pattern as the purchase capture: each failed field is logged and counted in the
    ''' caller's ByRef problem count, the insert still runs, and the return value is the insert
    ''' result or an error message.
    ''' </summary>
    Private Function CaptureGafTxtVer2LineLedger(ByRef aCnn As MySql.Data.MySqlClient.MySqlConnection, _
                                                 ByRef aTrxns As MySql.Data.MySqlClient.MySqlTransaction, _
                                                 ByRef aErrCount As Integer, _
                                                 ByVal aBatchFileId As Integer, _
                                                 ByVal aLineNo As Integer, _
                                                 ByVal aLine As String, _
                                                 ByVal aDelimiter As String) As String
        Dim cFunctionName As String = "CaptureGafTxtVer2LineLedger"
        Dim cErrMsg As String = Nothing
        Dim cRec() As String = Nothing
        Dim cColCount As Integer = 0

        Try
            Dim cGaf2Ledger As rennoVex.Gaf2Ledger
            ' Thirteen fields plus the trailing delimiter split into fourteen elements, so Length
            ' - 1 must equal 13.
            cColCount = 13
            cRec = aLine.Split(aDelimiter)
            'Checking total column count
            If cRec.Length - 1 = cColCount Then
                'GAF file data requires filtering.
                If cRec.GetValue(0).ToString.Trim.Length > 1 Then 'Record identifier M11
                    cErrMsg = "Record identifier for Ledger record must be L."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                ' The date checks short-circuit in order (empty, no "/", then IsDateValid), so at
                ' most one date error is logged per line.
                If String.Compare(cRec.GetValue(1).ToString.Trim, String.Empty) = 0 Then 'Transaction Date
                    cErrMsg = "Transaction Date is empty. Please check your journal entry record."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                ElseIf Not cRec.GetValue(1).ToString.Trim.Contains("/") Then 'dd/MM/yyyy
                    cErrMsg = "Transaction Date must be in format of dd/MM/yyyy."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                ElseIf Not IsDateValid(cRec.GetValue(1).ToString.Trim) Then
                    cErrMsg = "Transaction Date must be a valid date value."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                If String.Compare(cRec.GetValue(2).ToString.Trim, String.Empty) = 0 Then 'Account ID
                    cErrMsg = "Account ID is empty. This should be the General Ledger code for individual account."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                If String.Compare(cRec.GetValue(3).ToString.Trim, String.Empty) = 0 Then 'Account Type
                    cErrMsg = "Account Type is empty. This should be type of account. Example: Profit and Loss, Balance Sheet or Retained Earning."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                If String.Compare(cRec.GetValue(4).ToString.Trim, String.Empty) = 0 Then 'Account Name
                    cErrMsg = "Account Name is empty. This should be the name of individual General Ledger account."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                If String.Compare(cRec.GetValue(5).ToString.Trim, String.Empty) = 0 Then 'Transaction Description
                    cErrMsg = "Transaction Description is empty. Please check your journal entry record."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                ' Transaction ID, Source Document ID and Source Type (columns 7 to 9) may be empty
                ' only when the description is "opening balance" or "balance b/f". The match is
                ' done after trim and lowercase, so "Opening Balance" is exempt but "Opening Bal"
                ' is not.
                If String.Compare(cRec.GetValue(5).ToString.Trim.ToLower, "opening balance") <> 0 _
                        AndAlso String.Compare(cRec.GetValue(5).ToString.Trim.ToLower, "balance b/f") <> 0 _
                        AndAlso String.Compare(cRec.GetValue(7).ToString.Trim, String.Empty) = 0 Then 'Transaction ID
                    cErrMsg = "Transaction ID is empty. This should be the unique group number that related with double entries."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                If String.Compare(cRec.GetValue(5).ToString.Trim.ToLower, "opening balance") <> 0 _
                        AndAlso String.Compare(cRec.GetValue(5).ToString.Trim.ToLower, "balance b/f") <> 0 _
                        AndAlso String.Compare(cRec.GetValue(8).ToString.Trim, String.Empty) = 0 Then 'Source Document ID 
                    cErrMsg = "Source Document ID is empty. This should be the source document number to which line relates. For example: Invoice number, cheque number, credit note number, trust receipt number."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                If String.Compare(cRec.GetValue(5).ToString.Trim.ToLower, "opening balance") <> 0 _
                        AndAlso String.Compare(cRec.GetValue(5).ToString.Trim.ToLower, "balance b/f") <> 0 _
                        AndAlso String.Compare(cRec.GetValue(9).ToString.Trim, String.Empty) = 0 Then 'Source Type 
                    cErrMsg = "Source Type is empty. This should be the type of transaction, such as AR, AP, Inventory, Sales Purchases, Cash Disbursement, Cash Receipt, General Journal and etc."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                ' Debit, credit and running balance must each be present and numeric; a blank
                ' amount is an error, not zero.
                If String.Compare(cRec.GetValue(10).ToString.Trim, String.Empty) = 0 Then 'Debit Amount
                    cErrMsg = "Debit Amount is empty. Zero amount shall be represented by 0."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                ElseIf Not IsNumeric(cRec.GetValue(10).ToString.Trim) Then
                    cErrMsg = "Debit Amount must be a valid numeric value."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                If String.Compare(cRec.GetValue(11).ToString.Trim, String.Empty) = 0 Then 'Credit Amount
                    cErrMsg = "Credit Amount is empty. Zero amount shall be represented by 0."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                ElseIf Not IsNumeric(cRec.GetValue(11).ToString.Trim) Then
                    cErrMsg = "Credit Amount must be a valid numeric value."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                If String.Compare(cRec.GetValue(12).ToString.Trim, String.Empty) = 0 Then 'Running Balance
                    cErrMsg = "Running Balance is empty. Zero amount shall be represented by 0."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                ElseIf Not IsNumeric(cRec.GetValue(12).ToString.Trim) Then
                    cErrMsg = "Running Balance must be a valid numeric value."
                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, cErrMsg, aLine)
                End If
                ' Entity name (column 6) has no check and may be empty; all fields are stored
                ' trimmed.
                cGaf2Ledger = New rennoVex.Gaf2Ledger
                With cGaf2Ledger
                    .BatchFileId = aBatchFileId
                    .RecordIdentifier = cRec.GetValue(0).ToString.Trim
                    .TransactionDate = FormatDateValueToString(cRec.GetValue(1).ToString.Trim)
                    .AccountId = cRec.GetValue(2).ToString.Trim
                    .AccountType = cRec.GetValue(3).ToString.Trim
                    .AccountName = cRec.GetValue(4).ToString.Trim
                    .TransactionDescription = cRec.GetValue(5).ToString.Trim
                    .EntityName = cRec.GetValue(6).ToString.Trim
                    .TransactionId = cRec.GetValue(7).ToString.Trim
                    .SourceDocumentId = cRec.GetValue(8).ToString.Trim
                    .SourceType = cRec.GetValue(9).ToString.Trim
                    .DebitAmount = FormatValueToDecimal(cRec.GetValue(10).ToString.Trim)
                    .CreditAmount = FormatValueToDecimal(cRec.GetValue(11).ToString.Trim)
                    .RunningBalance = FormatValueToDecimal(cRec.GetValue(12).ToString.Trim)
                    .UserId = pUser.UserId
                    .StatusId = 1
                End With
                ' The return value reflects only this insert, whatever validation errors were
                ' logged above. A numeric result is what ImportGafTxtVer2 treats as success.
                cErrMsg = cGaf2Ledger.G2LedgerInsert(aCnn, aTrxns)
            Else
                ' Nothing is inserted for a line with the wrong column count. The caller logs this
                ' message as one problem.
                cErrMsg = String.Format("Line {0}: There are {1} columns detected in this record line. Expected number of columns should be {2}.",
                                        aLineNo,
                                        cRec.Length - 1,
                                        cColCount)
            End If

            Return cErrMsg
        Catch ex As Exception
            ' The exception is turned into a line-numbered message so the importer logs it and
            ' keeps reading the remaining lines.
            Show_ErrorMessage(_ModuleName, cFunctionName, ex, False)
            cErrMsg = String.Format("Line {0} with RTE: {1}.", aLineNo, ex.Message)

            Return cErrMsg
        Finally
            ' These resets happen after the return value is fixed and do not affect it.
            cFunctionName = Nothing
            cErrMsg = Nothing
            cRec = Nothing
            cColCount = Nothing
        End Try
    End Function
#End Region
#End Region
End Class
