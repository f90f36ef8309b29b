' Imports a pipe-delimited GAF 1.0 text file into the database line by line, under one batch file
' record, using the connection and transaction the caller supplies. ImportGafTxtVer1 creates the
' batch and routes each line by its first character to a company, purchase, supply, ledger or
' footer handler. Each problem is recorded against the batch through CaptureBatchFileError, and
' progress is shown on the form as it goes. The ledger and supply handlers split the line, check
' the column count and the fields, log each failed check, then still build and insert a record.
' Caller and handlers share a string convention: a numeric string means success and any other text
' is an error message. The running problem count is passed by reference, so per-field errors add
' to the caller's total.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports zaldarixCrypt
Imports rennoVex
Imports lormeVio
Imports MySql.Data.MySqlClient

Partial Public Class frmGafInfo
    Inherits System.Windows.Forms.Form

#Region "GAF 1.0 OR TXT File Reading - Add On 22 July 2020"
    ''' <summary>
    ''' Returns the new batch file id as a string when the whole file was walked; otherwise it
    ''' returns a message, such as the batch-creation error, the GAF 2.0 rejection or an exception
    ''' message. Callers tell the two apart with IsNumeric. All database work goes through aCnn and
    ''' aTrxns, so committing or rolling back stays with the caller.
    ''' </summary>
    Private Function ImportGafTxtVer1(ByRef aCnn As MySqlConnection, ByRef aTrxns As MySqlTransaction) As String
        ' Passed to Show_ErrorMessage so a runtime error names this routine.
        Dim l_FuncName As String = "ImportGafTxtVer1"
        ' The GAF 2.0 company header, kept in lower case because the line is lower-cased before the
        ' comparison. The trailing pipe is part of the text.
        Dim l_Format2Header As String = "c|c2_companyname|c3_companybrn|c4_companygstno|c5_periodstart|c6_periodend|c7_gafcreationdate|c8_softwareversion|c9_gafversion|"

        Dim l_Line As String = Nothing
        Dim l_UISummaryInfo As String = Nothing
        Dim l_UIDetailInfo As String = Nothing
        Dim l_Delimiter As String = Nothing
        Dim l_StatusMsg As String = Nothing
        Dim l_Message As String = Nothing

        Dim l_TotalLineCount As Integer = 0
        Dim l_CurrentLineCount As Integer = 0
        Dim l_ErrLineCount As Integer = 0

        Dim l_BatchFileId As Integer = 0

        Dim l_RecordType As String = Nothing

        Dim l_CompanyDataIsAdded As Boolean = False
        Dim l_FooterDataIsAdded As Boolean = False

        Dim l_Reader As StreamReader = Nothing
        Try
            ' Every handler below gets this delimiter, so the column counts they expect assume
            ' pipe-separated fields.
            l_Delimiter = "|"

            l_CurrentLineCount = 0
            l_ErrLineCount = 0
            ' The file is read once in full just to count its lines, which gives the total for the
            ' progress bar and the percentage. It is then read again below, one line at a time. An
            ' empty file gives 0 here, and the loop below never runs because Peek returns -1 at
            ' once.
            l_TotalLineCount = File.ReadAllLines(txtGafFileLocation.Text.Trim()).Length

            ' Resets the progress display to a maximum of the line count before any line is read.
            ProgressUI(True, l_TotalLineCount, 0, String.Empty, String.Empty)
            ScreenInit(4)

            ' The reader is disposed in the Finally block, so the file is closed on every exit
            ' path, including the early return for GAF 2.0.
            l_Reader = New StreamReader(txtGafFileLocation.Text.Trim(), Encoding.UTF8)

            ' The batch must exist before any line is read, because every error row and every
            ' inserted record carries its id. A non-numeric result is an error text; it stays in
            ' l_Message and is returned at the end without reading the file.
            l_Message = CreateBatchFile(aCnn, aTrxns)
            If IsNumeric(l_Message) Then
                l_BatchFileId = CInt(l_Message)
                ' A numeric but non-positive id is treated as a failed creation. Lines are read
                ' only when the id is above zero.
                If l_BatchFileId > 0 Then
                    Do While l_Reader.Peek() <> -1

                        ' The loop runs on the form's thread, so pumping messages here lets the
                        ' progress display repaint between lines.
                        Application.DoEvents()

                        ' The counter is raised before the read, so it is the 1-based line number
                        ' used in every message and error row.
                        l_CurrentLineCount = l_CurrentLineCount + 1
                        l_Line = l_Reader.ReadLine()

                        ' A blank or whitespace-only line counts as one problem and is logged, and
                        ' reading then goes on. It does not end the import.
                        If String.Compare(l_Line.Trim(), String.Empty) = 0 Then
                            l_ErrLineCount = l_ErrLineCount + 1
                            l_StatusMsg = String.Format("Line {0}: Record line should not be empty.", l_CurrentLineCount)
                            l_Message = l_StatusMsg
                            CaptureBatchFileError(aCnn, aTrxns, l_BatchFileId, l_CurrentLineCount, l_StatusMsg, l_Line)
                        Else
                            ' A trimmed, lower-cased line equal to the GAF 2.0 header aborts the
                            ' whole import here, wherever in the file it appears. UpdateBatchFile
                            ' is then skipped for this batch, and the returned text is
                            ' non-numeric, so the caller sees a failure.
                            If String.Compare(l_Line.Trim().ToLower(), l_Format2Header) = 0 Then
                                l_Message = "The selected file does not match GAF 1.0 format."

                                MessageBox.Show(l_Message, "Invalid File Format!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                ScreenInit(6)

                                Return l_Message
                            Else
                                ' The record type is the first raw character of the untrimmed
                                ' line, so routing depends on the line's first column. The
                                ' comparisons below lower-case it, so "C" and "c" are handled
                                ' alike.
                                l_RecordType = l_Line.Substring(0, 1) 'Variable.ToString, (0 = start-character, 1 = (start-character + 1)-character
                                If String.Compare(l_RecordType.ToLower().Trim(), "c") = 0 Then
                                    ' Only the first company line is captured. The flag is set
                                    ' before the capture runs, so a first company line that fails
                                    ' validation still blocks later company lines, and those are
                                    ' logged as duplicates.
                                    If l_CompanyDataIsAdded = False Then
                                        l_CompanyDataIsAdded = True
                                        ' l_ErrLineCount is passed by reference, so any problems
                                        ' the handler logs for single fields are added to this
                                        ' running total as they happen.
                                        l_Message = CaptureGafTxtLineCompany(aCnn, aTrxns, l_ErrLineCount, l_BatchFileId, l_CurrentLineCount, l_Line, l_Delimiter)
                                        ' A non-numeric result is the handler's error text. It is
                                        ' logged as one more problem on top of any field errors
                                        ' the handler already recorded.
                                        If Not IsNumeric(l_Message) Then
                                            l_ErrLineCount = l_ErrLineCount + 1
                                            CaptureBatchFileError(aCnn, aTrxns, l_BatchFileId, l_CurrentLineCount, l_Message, l_Line)
                                        End If
                                    Else
                                        l_ErrLineCount = l_ErrLineCount + 1
                                        l_StatusMsg = String.Format("Line {0}: Data type {1} is detected for more than one time.", l_CurrentLineCount, "Company")
                                        l_Message = l_StatusMsg
                                        CaptureBatchFileError(aCnn, aTrxns, l_BatchFileId, l_CurrentLineCount, l_StatusMsg, l_Line)
                                    End If
                                ElseIf String.Compare(l_RecordType.ToLower().Trim(), "p") = 0 Then
                                    ' Purchase, supply and ledger lines may repeat freely, and
                                    ' each goes through its own handler with the same success
                                    ' test.
                                    l_Message = CaptureGafTxtVer1LinePurchase(aCnn, aTrxns, l_ErrLineCount, l_BatchFileId, l_CurrentLineCount, l_Line, l_Delimiter)
                                    If Not IsNumeric(l_Message) Then
                                        l_ErrLineCount = l_ErrLineCount + 1
                                        CaptureBatchFileError(aCnn, aTrxns, l_BatchFileId, l_CurrentLineCount, l_Message, l_Line)
                                    End If
                                ElseIf String.Compare(l_RecordType.ToLower().Trim(), "s") = 0 Then
                                    l_Message = CaptureGafTxtVer1LineSupply(aCnn, aTrxns, l_ErrLineCount, l_BatchFileId, l_CurrentLineCount, l_Line, l_Delimiter)
                                    If Not IsNumeric(l_Message) Then
                                        l_ErrLineCount = l_ErrLineCount + 1
                                        CaptureBatchFileError(aCnn, aTrxns, l_BatchFileId, l_CurrentLineCount, l_Message, l_Line)
                                    End If
                                ElseIf String.Compare(l_RecordType.ToLower().Trim(), "l") = 0 Then
                                    l_Message = CaptureGafTxtVer1LineLedger(aCnn, aTrxns, l_ErrLineCount, l_BatchFileId, l_CurrentLineCount, l_Line, l_Delimiter)
                                    If Not IsNumeric(l_Message) Then
                                        l_ErrLineCount = l_ErrLineCount + 1
                                        CaptureBatchFileError(aCnn, aTrxns, l_BatchFileId, l_CurrentLineCount, l_Message, l_Line)
                                    End If
                                ElseIf String.Compare(l_RecordType.ToLower().Trim(), "f") = 0 Then
                                    ' The footer follows the same rule as the company line: only
                                    ' the first is captured and later ones are logged as
                                    ' duplicates. Lines after a footer are still read and
                                    ' processed.
                                    If l_FooterDataIsAdded = False Then
                                        l_FooterDataIsAdded = True
                                        l_Message = CaptureGafTxtLineFooter(aCnn, aTrxns, l_ErrLineCount, l_BatchFileId, l_CurrentLineCount, l_Line, l_Delimiter)
                                        If Not IsNumeric(l_Message) Then
                                            l_ErrLineCount = l_ErrLineCount + 1
                                            CaptureBatchFileError(aCnn, aTrxns, l_BatchFileId, l_CurrentLineCount, l_Message, l_Line)
                                        End If
                                    Else
                                        l_ErrLineCount = l_ErrLineCount + 1
                                        l_StatusMsg = String.Format("Line {0}: Data type {1} is detected for more than one time.", l_CurrentLineCount, "Footer")
                                        l_Message = l_StatusMsg
                                        CaptureBatchFileError(aCnn, aTrxns, l_BatchFileId, l_CurrentLineCount, l_StatusMsg, l_Line)
                                    End If
                                Else
                                    ' Any first character other than c, p, s, l or f is logged as
                                    ' an unknown record type, and the line is otherwise ignored.
                                    l_ErrLineCount = l_ErrLineCount + 1
                                    l_StatusMsg = String.Format("Line {0}: Unknown record type detected.", l_CurrentLineCount)
                                    l_Message = l_StatusMsg
                                    CaptureBatchFileError(aCnn, aTrxns, l_BatchFileId, l_CurrentLineCount, l_StatusMsg, l_Line)
                                End If
                            End If
                        End If

                        'Display processing status...
                        l_UISummaryInfo = String.Format("Reading record at line {0} of {1}... Please wait. {2}%", l_CurrentLineCount.ToString(pFormatInteger), l_TotalLineCount.ToString(pFormatInteger), ((l_CurrentLineCount / l_TotalLineCount) * 100).ToString(pFormatInteger))

                        ' The detail text appears only once at least one problem has been counted.
                        ' That count includes field-level errors added by the handlers, so it can
                        ' be higher than the number of bad lines.
                        If l_ErrLineCount > 0 Then
                            l_UIDetailInfo = String.Format("{0} problem(s) detected..", l_ErrLineCount.ToString(pFormatInteger))
                        Else
                            l_UIDetailInfo = String.Empty
                        End If

                        ProgressUI(False, l_TotalLineCount, l_CurrentLineCount, l_UISummaryInfo, l_UIDetailInfo)
                    Loop

                    ' Runs only after the last line has been read, because the early return for
                    ' GAF 2.0 skips it.
                    ScreenInit(1)

                    'Update BatchFile as most of the required information should have been updated accordingly...
                    UpdateBatchFile(aCnn, aTrxns, 3, l_BatchFileId, 0, 0, l_ErrLineCount)
                    ' The whole file is read, so a problem on its last line does not fail the import.
                    l_Message = l_BatchFileId.ToString
                Else
                    ' Reached when CreateBatchFile returned a number of zero or less. The text is
                    ' non-numeric, so the final check returns it as a failure.
                    l_Message = "System encountered unexpected error when trying to create batch file."
                    l_Message = l_Message & vbNewLine
                    l_Message = l_Message & "Please report this issue to support@helpdesk.example with the affected file."
                End If
            End If

            ' Returns the id itself rather than whatever numeric text l_Message holds, so callers
            ' always get the batch id on success.
            If IsNumeric(l_Message) Then
                Return l_BatchFileId.ToString
            Else
                Return l_Message
            End If
        Catch ex As Exception
            ' The exception message is returned as the result. In the usual case it is
            ' non-numeric, so callers treat it as a failed import.
            Show_ErrorMessage(_ModuleName, l_FuncName, ex, False)
            l_Message = ex.Message()
            Return l_Message
        Finally
            ' Apart from disposing the reader, the resets below only clear locals that go out of
            ' scope anyway.
            l_FuncName = Nothing

            l_Line = Nothing
            l_StatusMsg = Nothing
            l_UISummaryInfo = Nothing
            l_UIDetailInfo = Nothing
            l_Message = Nothing
            l_Delimiter = Nothing

            l_TotalLineCount = Nothing
            l_CurrentLineCount = Nothing
            l_ErrLineCount = Nothing

            l_BatchFileId = Nothing

            l_RecordType = Nothing

            l_CompanyDataIsAdded = Nothing
            l_FooterDataIsAdded = Nothing

            If l_Reader IsNot Nothing Then
                l_Reader.Dispose()
                l_Reader = Nothing
            End If
        End Try
    End Function

#Region "Capture Detail Line - Ledger"
    ''' <summary>
    ''' Validates one ledger line and inserts it as a GstGaf1Ledger record. It returns the insert
    ''' result, a column-count message, or an "RTE" message if an exception occurs. Each failed
    ''' field check is logged as its own error row and adds one to aErrCount, but the record is
    ''' still built and inserted afterwards. A single line can therefore add several problems and
    ''' still be saved.
    ''' </summary>
    Private Function CaptureGafTxtVer1LineLedger(ByRef aCnn As MySqlConnection, ByRef aTrxns As MySqlTransaction, ByRef aErrCount As Integer, ByVal aBatchFileId As Integer, ByVal aLineNo As Integer, ByVal aLine As String, ByVal aDelimiter As String) As String
        Dim l_FuncName As String = "CaptureGafTxtVer1LineLedger"

        Dim l_Msg As String = Nothing
        Dim l_Fields As String() = Nothing
        Dim l_ColumnsCount As Integer = 0

        Dim l_GafLedger As GstGaf1Ledger = Nothing

        Try
            ' Twelve data columns: identifier, date, account id, account name, description, entity
            ' name, transaction id, source document id, source type, debit, credit and balance.
            l_ColumnsCount = 12

            ' The line is expected to end with the delimiter, so splitting yields one extra empty
            ' element. For example, "L|a|b|...|x|" with twelve fields gives 13 elements, and 13 -
            ' 1 = 12 passes the check below. A line without the trailing pipe gives 12 - 1 = 11
            ' and is rejected with the column-count message.
            l_Fields = aLine.Split(aDelimiter)
            If l_Fields.Length - 1 = l_ColumnsCount Then
                ' Only the length of the identifier is checked, not its letter, because the
                ' dispatcher already routed the line on its first character. "L" passes, while
                ' "LX" fails.
                If l_Fields.GetValue(0).ToString().Trim().Length > 1 Then
                    l_Msg = "Record identifier for Ledger record must be L."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                End If

                If String.Compare(l_Fields.GetValue(1).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Transaction Date is empty. Please check your journal entry record."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                Else
                    ' Date checks run in order and stop at the first failure: the date must be
                    ' non-empty, must contain a slash, and must then pass IsDateValid. So one bad
                    ' date logs exactly one error.
                    If l_Fields.GetValue(1).ToString().Trim().Contains("/") = False Then
                        l_Msg = "Transaction Date must be in format of dd/MM/yyyy."

                        aErrCount = aErrCount + 1
                        CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                    Else
                        If Not IsDateValid(l_Fields.GetValue(1).ToString().Trim()) Then
                            l_Msg = "Transaction Date must be a valid date value."

                            aErrCount = aErrCount + 1
                            CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                        End If
                    End If
                End If

                If String.Compare(l_Fields.GetValue(2).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Account ID is empty. This should be the General Ledger code for individual account."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                End If

                If String.Compare(l_Fields.GetValue(3).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Account Name is empty. This should be the name of individual General Ledger account."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                End If

                If String.Compare(l_Fields.GetValue(4).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Transaction Description is empty. Please check your journal entry record."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                End If

                ' Opening balance and brought-forward rows (matched without regard to case) are
                ' exempt from needing a transaction id, source document id and source type. Every
                ' other description, including an empty one, requires all three.
                If String.Compare(l_Fields.GetValue(4).ToString().Trim().ToLower(), "opening balance") <> 0 Then
                    If String.Compare(l_Fields.GetValue(4).ToString().Trim().ToLower(), "balance b/f") <> 0 Then
                        If String.Compare(l_Fields.GetValue(6).ToString().Trim(), String.Empty) = 0 Then
                            l_Msg = "Transaction ID is empty. This should be the unique group number that related with double entries."

                            aErrCount = aErrCount + 1
                            CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                        End If

                        If String.Compare(l_Fields.GetValue(7).ToString().Trim(), String.Empty) = 0 Then
                            l_Msg = "Source Document ID is empty. This should be the source document number to which line relates. " &
                                    "For example: Invoice number, cheque number, credit note number, trust receipt number."

                            aErrCount = aErrCount + 1
                            CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                        End If

                        If String.Compare(l_Fields.GetValue(8).ToString().Trim(), String.Empty) = 0 Then
                            l_Msg = "Source Type is empty. This should be the type of transaction, such as AR, AP, Inventory, Sales Purchases, Cash Disbursement, Cash Receipt, General Journal and etc."

                            aErrCount = aErrCount + 1
                            CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                        End If
                    End If
                End If

                ' Debit, credit and balance must each be non-empty and numeric. Zero must be
                ' written as 0, because an empty amount is an error.
                If String.Compare(l_Fields.GetValue(9).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Debit Amount is empty. Zero amount shall be represented by 0."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                Else
                    If Not IsNumeric(l_Fields.GetValue(9).ToString().Trim()) Then
                        l_Msg = "Debit Amount must be a valid numeric value."

                        aErrCount = aErrCount + 1
                        CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                    End If
                End If

                If String.Compare(l_Fields.GetValue(10).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Credit Amount is empty. Zero amount shall be represented by 0."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                Else
                    If Not IsNumeric(l_Fields.GetValue(10).ToString().Trim()) Then
                        l_Msg = "Credit Amount must be a valid numeric value."

                        aErrCount = aErrCount + 1
                        CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                    End If
                End If

                If String.Compare(l_Fields.GetValue(11).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Balance Amount is empty. Zero amount shall be represented by 0."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                Else
                    If Not IsNumeric(l_Fields.GetValue(11).ToString().Trim()) Then
                        l_Msg = "Balance Amount must be a valid numeric value."

                        aErrCount = aErrCount + 1
                        CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                    End If
                End If

                ' The record is built even when checks above have failed, so field conversion can
                ' meet invalid text. Any exception raised there or during the insert is reported
                ' through the Catch block as an RTE message for this line.
                l_GafLedger = New GstGaf1Ledger()

                With l_GafLedger
                    .BatchFileId = aBatchFileId
                    .RecordIdentifier = l_Fields.GetValue(0).ToString().Trim()
                    .TransactionDate = FormatDateValueToString(l_Fields.GetValue(1).ToString().Trim())
                    .AccountId = l_Fields.GetValue(2).ToString().Trim()
                    .AccountName = l_Fields.GetValue(3).ToString().Trim()
                    .TransactionDescription = l_Fields.GetValue(4).ToString().Trim()
                    ' The entity name is copied without any check, so it may be empty.
                    .EntityName = l_Fields.GetValue(5).ToString().Trim()
                    .TransactionId = l_Fields.GetValue(6).ToString().Trim()
                    .SourceDocumentId = l_Fields.GetValue(7).ToString().Trim()
                    .SourceType = l_Fields.GetValue(8).ToString().Trim()
                    .DebitAmount = FormatValueToDecimal(l_Fields.GetValue(9).ToString().Trim())
                    .CreditAmount = FormatValueToDecimal(l_Fields.GetValue(10).ToString().Trim())
                    .RunningBalance = FormatValueToDecimal(l_Fields.GetValue(11).ToString().Trim())


                    ' Every inserted row is stamped with the signed-in user's id and status 1.
                    .UserId = pUser.UserId
                    .StatusId = 1

                    ' The insert's return text is handed straight back to the caller. The caller
                    ' logs it as a further error unless it is numeric.
                    l_Msg = .G1LedgerInsert(aCnn, aTrxns)

                    Return l_Msg
                End With
            Else
                ' Reports the count actually found, after the trailing element is removed, so a
                ' line with 13 real fields and a trailing pipe reads "13 ... should be 12". No
                ' field checks run and nothing is inserted for such a line.
                l_Msg = String.Format("Line {0}: There are {1} columns detected in this record line. Expected number of columns should be {2}.", aLineNo, l_Fields.Length - 1, l_ColumnsCount)

                Return l_Msg
            End If
        Catch ex As Exception
            ' The error is shown without stopping the import. The caller receives a non-numeric
            ' "Line n with RTE" message and logs it against the batch.
            Show_ErrorMessage(_ModuleName, l_FuncName, ex, False)
            l_Msg = String.Format("Line {0} with RTE: {1}.", aLineNo, ex.Message())
            Return l_Msg
        Finally
            l_FuncName = Nothing

            l_Msg = Nothing
            l_Fields = Nothing
            l_ColumnsCount = Nothing

            l_GafLedger = Nothing
        End Try
    End Function
#End Region

#Region "Capture Detail Line - Supply"
    ''' <summary>
    ''' Validates one supply line and inserts it as a Gaf1Supply record, following the same flow as
    ''' the ledger handler. Failed checks are logged one by one and added to aErrCount, the record
    ''' is still built and inserted, and the result or a message is returned. What differs is the
    ''' column layout and a currency rule tied to the foreign amounts.
    ''' </summary>
    Private Function CaptureGafTxtVer1LineSupply(ByRef aCnn As MySqlConnection, ByRef aTrxns As MySqlTransaction, ByRef aErrCount As Integer, ByVal aBatchFileId As Integer, ByVal aLineNo As Integer, ByVal aLine As String, ByVal aDelimiter As String) As String
        Dim l_FuncName As String = "CaptureGafTxtVer1LineSupply"

        Dim l_Msg As String = Nothing
        Dim l_Fields As String() = Nothing
        Dim l_ColumnsCount As Integer = 0

        Dim l_GafSupply As Gaf1Supply = Nothing

        Try
            ' Fourteen data columns. Customer BRN (index 2) and country name (index 10) are never
            ' checked. The currency code (index 11) is required only when a foreign amount is
            ' non-zero.
            l_ColumnsCount = 14

            ' As with ledger lines, a trailing delimiter is expected, so a valid line splits into
            ' 15 elements, and 15 - 1 = 14.
            l_Fields = aLine.Split(aDelimiter)
            If l_Fields.Length - 1 = l_ColumnsCount Then
                ' Only the identifier's length is checked; its letter was already fixed by the
                ' dispatcher.
                If l_Fields.GetValue(0).ToString().Trim().Length > 1 Then
                    l_Msg = "Record identifier for Supply record must be S."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                End If

                If String.Compare(l_Fields.GetValue(1).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Sales Customer Name is empty. Please check your billing record, this should be the name of your customer."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                End If

                ' Index 2 is skipped on purpose in these checks, so a missing customer BRN is
                ' never reported. The invoice date then goes through the same three-step check as
                ' the ledger date.
                If String.Compare(l_Fields.GetValue(3).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Sales Invoice Date is empty. Please check your billing record."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                Else
                    If l_Fields.GetValue(3).ToString().Trim().Contains("/") = False Then
                        l_Msg = "Sales Invoice Date must be in format of dd/MM/yyyy."

                        aErrCount = aErrCount + 1
                        CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                    Else
                        If Not IsDateValid(l_Fields.GetValue(3).ToString().Trim()) Then
                            l_Msg = "Sales Invoice Date must be a valid date value."

                            aErrCount = aErrCount + 1
                            CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                        End If
                    End If
                End If

                If String.Compare(l_Fields.GetValue(4).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Sales Invoice Number is empty. Please check your billing record."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                End If

                If String.Compare(l_Fields.GetValue(5).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Sales Line Number is empty. Please check your billing record."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                End If

                If String.Compare(l_Fields.GetValue(6).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Sales Product Description is empty. This should be the description of the product being sold."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                End If

                ' Ringgit value and GST amount must both be present and numeric, with zero written
                ' as 0.
                If String.Compare(l_Fields.GetValue(7).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Sales Value In MYR is empty. Zero amount shall be represented by 0."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                Else
                    If Not IsNumeric(l_Fields.GetValue(7).ToString().Trim()) Then
                        l_Msg = "Sales Value In MYR must be a valid numeric value."

                        aErrCount = aErrCount + 1
                        CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                    End If
                End If

                If String.Compare(l_Fields.GetValue(8).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Sales Value GST Amount is empty. Zero amount shall be represented by 0."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                Else
                    If Not IsNumeric(l_Fields.GetValue(8).ToString().Trim()) Then
                        l_Msg = "Sales Value GST Amount must be a valid numeric value."

                        aErrCount = aErrCount + 1
                        CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                    End If
                End If

                If String.Compare(l_Fields.GetValue(9).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Sales Tax Code is empty. Please check your billing record."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                End If

                ' The currency check runs only after IsNumeric has passed, so the CDec below
                ' cannot meet non-numeric text. For example, "0" needs no currency code, while
                ' "12.50" with an empty code logs an error.
                If String.Compare(l_Fields.GetValue(12).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Foreign Currency Sales Amount is empty. Zero amount shall be represented by 0."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                Else
                    If Not IsNumeric(l_Fields.GetValue(12).ToString().Trim()) Then
                        l_Msg = "Foreign Currency Sales Amount must be a valid numeric value."

                        aErrCount = aErrCount + 1
                        CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                    Else
                        If CDec(l_Fields.GetValue(12).ToString().Trim()) <> 0 Then
                            If String.Compare(l_Fields.GetValue(11).ToString().Trim(), String.Empty) = 0 Then
                                l_Msg = String.Format("Sales Foreign Currency Code is empty since Foreign Currency Sales Amount is {0}.", l_Fields.GetValue(12).ToString().Trim())

                                aErrCount = aErrCount + 1
                                CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                            End If
                        End If
                    End If
                End If

                ' Same rule for the foreign GST amount. If both foreign amounts are non-zero and
                ' the code is empty, two separate errors are logged for the one missing code.
                If String.Compare(l_Fields.GetValue(13).ToString().Trim(), String.Empty) = 0 Then
                    l_Msg = "Foreign Currency Sales GST Amount is empty. Zero amount shall be represented by 0."

                    aErrCount = aErrCount + 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                Else
                    If Not IsNumeric(l_Fields.GetValue(13).ToString().Trim()) Then
                        l_Msg = "Foreign Currency Sales GST Amount must be a valid numeric value."
                        aErrCount = aErrCount + 1
                        CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                    Else
                        If CDec(l_Fields.GetValue(13).ToString().Trim()) <> 0 Then
                            If String.Compare(l_Fields.GetValue(11).ToString().Trim(), String.Empty) = 0 Then
                                l_Msg = String.Format("Sales Foreign Currency Code is empty since Foreign Currency Sales GST Amount is {0}.", l_Fields.GetValue(13).ToString().Trim())

                                aErrCount = aErrCount + 1
                                CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, l_Msg, aLine)
                            End If
                        End If
                    End If
                End If

                ' As in the ledger handler, the record is built and inserted even after failed
                ' checks. A conversion or insert exception becomes an RTE message through the
                ' Catch block.
                l_GafSupply = New Gaf1Supply()

                With l_GafSupply
                    .BatchFileId = aBatchFileId
                    .RecordIdentifier = l_Fields.GetValue(0).ToString().Trim()
                    .CustomerName = l_Fields.GetValue(1).ToString().Trim()
                    .CustomerBrn = l_Fields.GetValue(2).ToString().Trim()
                    .InvoiceDate = FormatDateValueToString(l_Fields.GetValue(3).ToString().Trim())
                    .InvoiceNumber = l_Fields.GetValue(4).ToString().Trim()
                    .LineNumber = l_Fields.GetValue(5).ToString().Trim()
                    .ProductDescription = l_Fields.GetValue(6).ToString().Trim()
                    .SupplyValueMyr = FormatValueToDecimal(l_Fields.GetValue(7).ToString().Trim())
                    .SupplyGstAmount = FormatValueToDecimal(l_Fields.GetValue(8).ToString().Trim())
                    .TaxCode = l_Fields.GetValue(9).ToString().Trim()
                    ' Country name and currency code are stored as given, with only whitespace
                    ' trimmed.
                    .CountryName = l_Fields.GetValue(10).ToString().Trim()
                    .ForeignCurrencyCode = l_Fields.GetValue(11).ToString().Trim()
                    .ForeignCurrencySupplyValue = FormatValueToDecimal(l_Fields.GetValue(12).ToString().Trim())
                    .ForeignCurrencySupplyGstAmount = FormatValueToDecimal(l_Fields.GetValue(13).ToString().Trim())

                    .UserId = pUser.UserId
                    .StatusId = 1

                    ' The insert's return text is the handler's result; the caller treats only a
                    ' numeric value as success.
                    l_Msg = .G1SupplyInsert(aCnn, aTrxns)

                    Return l_Msg
                End With
            Else
                ' A line with the wrong number of columns gets no field checks and is not
                ' inserted. The caller logs this message as a single problem.
                l_Msg = String.Format("Line {0}: There are {1} columns detected in this record line. Expected number of columns should be {2}.", aLineNo, l_Fields.Length - 1, l_ColumnsCount)

                Return l_Msg
            End If
        Catch ex As Exception
            ' As in the ledger handler, the exception is shown and then turned into a non-numeric
            ' line message, so the import goes on to the next line.
            Show_ErrorMessage(_ModuleName, l_FuncName, ex, False)
            l_Msg = String.Format("Line {0} with RTE: {1}.", aLineNo, ex.Message())
            Return l_Msg
        Finally
            l_FuncName = Nothing

            l_Msg = Nothing
            l_Fields = Nothing
            l_ColumnsCount = Nothing

            l_GafSupply = Nothing
        End Try
    End Function
#End Region

#End Region

End Class
