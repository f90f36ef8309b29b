' Validates and stores delimited lines from two kinds of uploaded files for this form: version-2
' GAF text supply and purchase records, and a single-line TAP returns file. The two GAF line
' functions split a line into pieces and log each field problem through CaptureBatchFileError
' against the batch file and line number. Each problem also adds to the caller's error counter.
' They then still build a record object and insert it using the caller's connection and
' transaction. ReadTapReturnsFile hands the first line of the file at txtTapFileLocation to
' CaptureTapReturns, logs every further line as an error, then passes the error count to
' UpdateBatchFile. All three return a result string and report exceptions through
' Show_ErrorMessage instead of rethrowing.
Imports System.IO
Imports MySql.Data.MySqlClient
Imports rennoVex

Partial Public Class frmGafInfo
    Inherits System.Windows.Forms.Form

#Region "GAF Text Ver 2"
    ''' <summary>
    ''' Checks one supply line field by field and then inserts it. A field error does not stop the
    ''' insert. Each error is written by CaptureBatchFileError and counted in aErrCount, which is
    ''' ByRef, so the caller's total grows. aCnn and aTrxns come from the caller, so the error rows
    ''' and the insert go through the same connection and transaction. Returns the insert result, a
    ''' column-count message or a runtime error message.
    ''' </summary>
    Private Function CaptureGafTxtVer2LineSupply(ByRef aCnn As MySqlConnection, ByRef aTrxns As MySqlTransaction, _
                                                 ByRef aErrCount As Integer, aBatchFileId As Integer, aLineNo As Integer, _
                                                 aLine As String, aDelimiter As String) As String
        ' Names this function to Show_ErrorMessage in the Catch block.
        Dim mThisFuncName As String = "CaptureGafTxtVer2LineSupply"
        Dim mResult As String = Nothing
        Dim mStrArr() As String = Nothing
        Dim mColumnsCount As Integer = 0

        Try
            ' This counts delimiters, not fields: a valid line splits into 17 pieces (indexes 0 to
            ' 16), so Length - 1 must equal 16. For example, 16 values followed by a trailing
            ' delimiter give 17 pieces and pass. The same 16 values without the trailing delimiter
            ' give 16 pieces, count as 15, and fall to the Else branch. Index 16 is never read.
            mColumnsCount = 16
            ' CChar keeps only the first character of aDelimiter, so a multi-character delimiter
            ' splits on its first character alone.
            mStrArr = aLine.Split(CChar(aDelimiter)) 'Reads current line
            If (mStrArr.Length - 1) = mColumnsCount Then
                ' Only the length is tested here. An identifier longer than one character is
                ' logged, while any single character or an empty value passes.
                If mStrArr.GetValue(0).ToString.Trim.Length > 1 Then
                    mResult = "Record identifier for Supply record must be S."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                ' Each check below logs its own message, so one line can add several errors to
                ' aErrCount and several rows to the error log. mResult keeps only the latest
                ' message.
                If String.Compare(mStrArr.GetValue(1).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Sales Customer Name is empty. Please check your billing record, this should be the name of your customer."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                ' The ElseIf chain reports only the first problem found for the date, checking in
                ' order: empty, then no slash, then IsDateValid. A value written with dashes fails
                ' the slash test and is logged as a format error, so IsDateValid is never called
                ' for it.
                If String.Compare(mStrArr.GetValue(4).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Sales Invoice Date is empty. Please check your billing record."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not mStrArr.GetValue(4).ToString.Trim.Contains("/") Then
                    mResult = "Sales Invoice Date must be in format of dd/MM/yyyy."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsDateValid(mStrArr.GetValue(4).ToString.Trim) Then
                    mResult = "Sales Invoice Date must be a valid date value."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                If String.Compare(mStrArr.GetValue(5).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Sales Invoice Number is empty. Please check your billing record."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                ' Index 6 (export declaration number) has no check and may be empty.
                If String.Compare(mStrArr.GetValue(7).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Sales Line Number is empty. Please check your billing record."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                If String.Compare(mStrArr.GetValue(8).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Sales Product Description is empty. This should be the description of the product being sold."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                ' IsNumeric runs only for a non-empty value, so an empty amount is reported as
                ' empty rather than as non-numeric.
                If String.Compare(mStrArr.GetValue(9).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Sales Value In MYR is empty. Zero amount shall be represented by 0."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mStrArr.GetValue(9).ToString.Trim) Then
                    mResult = "Sales Value In MYR must be a valid numeric value."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                If String.Compare(mStrArr.GetValue(10).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Sales Value GST Amount is empty. Zero amount shall be represented by 0."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mStrArr.GetValue(10).ToString.Trim) Then
                    mResult = "Sales Value GST Amount must be a valid numeric value."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                If String.Compare(mStrArr.GetValue(11).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Sales Tax Code is empty. Please check your billing record."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                ' Indexes 12 (country name) and 13 (currency code) have no checks of their own.
                ' The code at 13 is required only through the foreign amounts.
                If String.Compare(mStrArr.GetValue(14).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Foreign Currency Sales Amount is empty. Zero amount shall be represented by 0."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mStrArr.GetValue(14).ToString.Trim) Then
                    mResult = "Foreign Currency Sales Amount must be a valid numeric value."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf CDec(mStrArr.GetValue(14).ToString.Trim) <> 0 _
                        AndAlso String.Compare(mStrArr.GetValue(13).ToString.Trim, String.Empty) = 0 Then
                    mResult = String.Format("Sales Foreign Currency Code is empty since Foreign Currency Sales Amount is {0}.", _
                                              mStrArr.GetValue(14).ToString.Trim)
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                If String.Compare(mStrArr.GetValue(15).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Foreign Currency Sales GST Amount is empty. Zero amount shall be represented by 0."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mStrArr.GetValue(15).ToString.Trim) Then
                    mResult = "Foreign Currency Sales GST Amount must be a valid numeric value."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf CDec(mStrArr.GetValue(15).ToString.Trim) <> 0 _
                        AndAlso String.Compare(mStrArr.GetValue(13).ToString.Trim, String.Empty) = 0 Then
                    mResult = String.Format("Sales Foreign Currency Code is empty since Foreign Currency Sales GST Amount is {0}.", _
                                              mStrArr.GetValue(15).ToString.Trim)
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                ' The record is built and inserted whether or not any check above failed. The
                ' errors are only recorded beside it.
                Dim mG2Supply As Gaf2Supply = New Gaf2Supply
                mG2Supply.BatchFileId = aBatchFileId
                mG2Supply.RecordIdentifier = mStrArr.GetValue(0).ToString.Trim
                mG2Supply.CustomerName = mStrArr.GetValue(1).ToString.Trim
                mG2Supply.CustomerBrn = mStrArr.GetValue(2).ToString.Trim
                mG2Supply.CustomerGstNumber = mStrArr.GetValue(3).ToString.Trim
                ' Dates and amounts go through FormatDateValueToString and FormatValueToDecimal
                ' even when the checks above logged them as invalid.
                mG2Supply.InvoiceDate = FormatDateValueToString(mStrArr.GetValue(4).ToString.Trim)
                mG2Supply.InvoiceNumber = mStrArr.GetValue(5).ToString.Trim
                mG2Supply.ExportDeclarationNumber = mStrArr.GetValue(6).ToString.Trim
                mG2Supply.LineNumber = mStrArr.GetValue(7).ToString.Trim
                mG2Supply.ProductDescription = mStrArr.GetValue(8).ToString.Trim
                mG2Supply.SupplyValueMyr = FormatValueToDecimal(mStrArr.GetValue(9).ToString.Trim)
                mG2Supply.SupplyGstAmount = FormatValueToDecimal(mStrArr.GetValue(10).ToString.Trim)
                mG2Supply.TaxCode = mStrArr.GetValue(11).ToString.Trim
                mG2Supply.CountryName = mStrArr.GetValue(12).ToString.Trim
                mG2Supply.ForeignCurrencyCode = mStrArr.GetValue(13).ToString.Trim
                mG2Supply.ForeignCurrencySupplyValue = FormatValueToDecimal(mStrArr.GetValue(14).ToString.Trim)
                mG2Supply.ForeignCurrencySupplyGstAmount = FormatValueToDecimal(mStrArr.GetValue(15).ToString.Trim)
                ' The row is stamped with the user held in pUser. StatusId is set to 1 for every
                ' row inserted here.
                mG2Supply.UserId = pUser.UserId
                mG2Supply.StatusId = 1
                ' This overwrites any field error message left in mResult, so the function
                ' returns the insert result even after errors were logged for this line.
                mResult = mG2Supply.G2SupplyInsert(aCnn, aTrxns)
            Else
                ' The message reports Length - 1, the same delimiter count tested above. Nothing
                ' is logged or counted in this branch; the message only goes back to the caller.
                mResult = String.Format("Line {0}: There are {1} columns detected in this record line. Expected number of columns should be {2}.", _
                                aLineNo, (mStrArr.Length - 1), mColumnsCount)
            End If

            CaptureGafTxtVer2LineSupply = mResult
        Catch ex As Exception
            ' The exception is shown without rethrowing, and aErrCount is not changed. The caller
            ' receives a message beginning "Line n with RTE".
            Call Show_ErrorMessage(_ModuleName, mThisFuncName, ex, False)
            mResult = String.Format("Line {0} with RTE: {1}.", aLineNo, ex.Message)
            CaptureGafTxtVer2LineSupply = mResult
        Finally
            ' Clearing mResult here does not change the returned value, which is already held in
            ' the function-name variable.
            mThisFuncName = Nothing
            mResult = Nothing
            mStrArr = Nothing
            mColumnsCount = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Follows the same flow as the supply function for a purchase line, but the columns shift.
    ''' Index 5 is a posting date, the invoice number moves to 6, and the import declaration number
    ''' moves to 7. The tax code sits at 12, and there is no country column.
    ''' </summary>
    Private Function CaptureGafTxtVer2LinePurchase(ByRef aCnn As MySqlConnection, ByRef aTrxns As MySqlTransaction, _
                                                   ByRef aErrCount As Integer, aBatchFileId As Integer, aLineNo As Integer, _
                                                   aLine As String, aDelimiter As String) As String
        Dim mThisFuncName As String = "CaptureGafTxtVer2LinePurchase"
        Dim mResult As String = Nothing
        Dim mStrArr() As String = Nothing
        Dim mColumnsCount As Integer = 0

        Try
            mColumnsCount = 16
            mStrArr = aLine.Split(CChar(aDelimiter)) 'Reads current line
            If (mStrArr.Length - 1) = mColumnsCount Then
                ' As for supply, only the length of the identifier is checked, not its letter.
                If mStrArr.GetValue(0).ToString.Trim.Length > 1 Then
                    mResult = "Record identifier for Purchase record must be P."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                If String.Compare(mStrArr.GetValue(1).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Supplier Name is empty. Please check your billing record, this should be the name of your supplier."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                ' Supplier BRN and GST number are required only when the tax code at index 12 is
                ' present. With an empty tax code these two go unchecked, and only the empty tax
                ' code is logged further down.
                If String.Compare(mStrArr.GetValue(12).ToString.Trim, String.Empty) <> 0 Then
                    If String.Compare(mStrArr.GetValue(2).ToString.Trim, String.Empty) = 0 Then
                        mResult = "Supplier BRN is empty."
                        aErrCount += 1
                        CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                    End If

                    If String.Compare(mStrArr.GetValue(3).ToString.Trim, String.Empty) = 0 Then
                        mResult = "Supplier GST Number is empty."
                        aErrCount += 1
                        CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                    End If
                End If

                ' Both the invoice date and the posting date go through the same chain: empty,
                ' then slash, then IsDateValid. Each date logs at most one message.
                If String.Compare(mStrArr.GetValue(4).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Purchase Invoice Date is empty. Please check your billing record."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not mStrArr.GetValue(4).ToString.Trim.Contains("/") Then
                    mResult = "Purchase Invoice Date must be in format of dd/MM/yyyy."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsDateValid(mStrArr.GetValue(4).ToString.Trim) Then
                    mResult = "Purchase Invoice Date must be a valid date value."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                If String.Compare(mStrArr.GetValue(5).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Purchase Posting Date is empty. Please check your billing record."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not mStrArr.GetValue(5).ToString.Trim.Contains("/") Then
                    mResult = "Purchase Posting Date must be in format of dd/MM/yyyy."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsDateValid(mStrArr.GetValue(5).ToString.Trim) Then
                    mResult = "Purchase Posting Date must be a valid date value."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                If String.Compare(mStrArr.GetValue(6).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Purchase Invoice Number is empty. Please check your billing record."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                ' Index 7 (import declaration number) has no check and may be empty.
                If String.Compare(mStrArr.GetValue(8).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Purchase Line Number is empty. Please check your billing record."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                If String.Compare(mStrArr.GetValue(9).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Purchase Product Description is empty. This should be the description of the product being purchased."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                If String.Compare(mStrArr.GetValue(10).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Purchase Value In MYR is empty. Zero amount shall be represented by 0."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mStrArr.GetValue(10).ToString.Trim) Then
                    mResult = "Purchase Value In MYR must be a valid numeric value."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                If String.Compare(mStrArr.GetValue(11).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Purchase Value GST Amount is empty. Zero amount shall be represented by 0."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mStrArr.GetValue(11).ToString.Trim) Then
                    mResult = "Purchase Value GST Amount must be a valid numeric value."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                ' This is the same index 12 that decided above whether BRN and GST number were
                ' required.
                If String.Compare(mStrArr.GetValue(12).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Purchase Tax Code is empty. Please check your billing record."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                If String.Compare(mStrArr.GetValue(14).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Foreign Currency Purchase Amount is empty. Zero amount shall be represented by 0."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mStrArr.GetValue(14).ToString.Trim) Then
                    mResult = "Foreign Currency Purchase Amount must be a valid numeric value."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf CDec(mStrArr.GetValue(14).ToString.Trim) <> 0 _
                        AndAlso String.Compare(mStrArr.GetValue(13).ToString.Trim, String.Empty) = 0 Then
                    mResult = String.Format("Foreign Currency Code is empty since Foreign Currency Purchase Amount is {0}.", _
                                              mStrArr.GetValue(14).ToString.Trim)
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                If String.Compare(mStrArr.GetValue(15).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Foreign Currency Purchase GST Amount is empty. Zero amount shall be represented by 0."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mStrArr.GetValue(15).ToString.Trim) Then
                    mResult = "Foreign Currency Purchase GST Amount must be a valid numeric value."
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf CDec(mStrArr.GetValue(15).ToString.Trim) <> 0 _
                        AndAlso String.Compare(mStrArr.GetValue(13).ToString.Trim, String.Empty) = 0 Then
                    mResult = String.Format("Foreign Currency Code is empty since Foreign Currency Purchase GST Amount is {0}.", _
                                              mStrArr.GetValue(15).ToString.Trim)
                    aErrCount += 1
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                ' As with supply, the purchase row is inserted even after field errors. Its insert
                ' result replaces any field message in mResult.
                Dim mG2Purchase As Gaf2Purchase = New Gaf2Purchase
                mG2Purchase.BatchFileId = aBatchFileId
                mG2Purchase.RecordIdentifier = mStrArr.GetValue(0).ToString.Trim
                mG2Purchase.SupplierName = mStrArr.GetValue(1).ToString.Trim
                mG2Purchase.SupplierBrn = mStrArr.GetValue(2).ToString.Trim
                mG2Purchase.SupplierGstNumber = mStrArr.GetValue(3).ToString.Trim
                mG2Purchase.InvoiceDate = FormatDateValueToString(mStrArr.GetValue(4).ToString.Trim)
                mG2Purchase.PostingDate = FormatDateValueToString(mStrArr.GetValue(5).ToString.Trim)
                mG2Purchase.InvoiceNumber = mStrArr.GetValue(6).ToString.Trim
                mG2Purchase.ImportDeclarationNumber = mStrArr.GetValue(7).ToString.Trim
                mG2Purchase.LineNumber = mStrArr.GetValue(8).ToString.Trim
                mG2Purchase.ProductDescription = mStrArr.GetValue(9).ToString.Trim
                mG2Purchase.PurchaseValueMyr = FormatValueToDecimal(mStrArr.GetValue(10).ToString.Trim)
                mG2Purchase.PurchaseGstAmount = FormatValueToDecimal(mStrArr.GetValue(11).ToString.Trim)
                mG2Purchase.TaxCode = mStrArr.GetValue(12).ToString.Trim
                mG2Purchase.ForeignCurrencyCode = mStrArr.GetValue(13).ToString.Trim
                mG2Purchase.ForeignCurrencyPurchaseValue = FormatValueToDecimal(mStrArr.GetValue(14).ToString.Trim)
                mG2Purchase.ForeignCurrencyPurchaseGstAmount = FormatValueToDecimal(mStrArr.GetValue(15).ToString.Trim)
                mG2Purchase.UserId = pUser.UserId
                mG2Purchase.StatusId = 1
                mResult = mG2Purchase.G2PurchaseInsert(aCnn, aTrxns)
            Else
                mResult = String.Format("Line {0}: There are {1} columns detected in this record line. Expected number of columns should be {2}.", _
                                aLineNo, (mStrArr.Length - 1), mColumnsCount)
            End If

            CaptureGafTxtVer2LinePurchase = mResult
        Catch ex As Exception
            ' Exceptions from splitting, CDec, the helper calls or the insert all end here, and
            ' the line is reported as a runtime error.
            Call Show_ErrorMessage(_ModuleName, mThisFuncName, ex, False)
            mResult = String.Format("Line {0} with RTE: {1}.", aLineNo, ex.Message)
            CaptureGafTxtVer2LinePurchase = mResult

        Finally
            mThisFuncName = Nothing
            mResult = Nothing
            mStrArr = Nothing
            mColumnsCount = Nothing
        End Try
    End Function
#End Region
#Region "TAP Returns"
    ''' <summary>
    ''' Reads the TAP file named in txtTapFileLocation, which must hold exactly one data line, and
    ''' passes that line to CaptureTapReturns with the caller's connection and transaction. Returns
    ''' the result of the last line handled, or the exception message.
    ''' </summary>
    Private Function ReadTapReturnsFile(ByRef aCnn As MySqlConnection, ByRef aTrxns As MySqlTransaction) As String
        Dim mThisFuncName As String = "ReadTapReturnsFile"
        ' The pipe is handed to CaptureTapReturns as the field delimiter.
        Dim mDelimiter As String = "|"
        Dim mResult As String = Nothing
        Dim msg As String = Nothing
        Dim mData As String = Nothing
        Dim mLineNo As Integer = 0
        Dim mErrCount As Integer = 0
        Dim sReader As StreamReader = Nothing

        Try
            mLineNo = 0
            mErrCount = 0
            ' The path is trimmed before opening. A missing or unreadable file throws into the
            ' Catch below, and UpdateBatchFile is then not called.
            sReader = New IO.StreamReader(txtTapFileLocation.Text.Trim, System.Text.Encoding.UTF8)
            ' Peek returns -1 at the end of the stream. An empty file therefore skips the loop,
            ' leaves mResult as Nothing and still records zero errors.
            Do While sReader.Peek() <> -1
                ' DoEvents lets the form repaint and respond while the file is being read.
                Application.DoEvents()
                mLineNo += 1
                mData = sReader.ReadLine
                If mLineNo = 1 Then
                    ' A blank first line is logged as an error, and nothing is sent to
                    ' CaptureTapReturns.
                    If String.Compare(mData.Trim, String.Empty) = 0 Then
                        mErrCount += 1
                        msg = String.Format("Line {0}: TAP record line should not be empty.", mLineNo)
                        mResult = msg
                        Call CaptureBatchFileError(aCnn, aTrxns, _FileId, mLineNo, msg, mData)
                    Else
                        mResult = CaptureTapReturns(aCnn, aTrxns, mErrCount, _FileId, mLineNo, mData, mDelimiter)

                        ' Only a numeric result counts as success. Any other text is treated as an
                        ' error message, counted once and logged with the raw line.
                        If Not IsNumeric(mResult) Then
                            mErrCount += 1
                            Call CaptureBatchFileError(aCnn, aTrxns, _FileId, mLineNo, mResult, mData)
                        End If
                    End If
                ElseIf mLineNo > 1 Then
                    mErrCount += 1
                    msg = String.Format("Line {0}: TAP file should not have more than one line.", mLineNo)
                    mResult = msg
                    Call CaptureBatchFileError(aCnn, aTrxns, _FileId, mLineNo, msg, mData)
                End If
            Loop

            ' Runs after the loop so the batch file row receives the final error count. The 4 and
            ' the two zeros are the same for every TAP file.
            Call UpdateBatchFile(aCnn, aTrxns, 4, _FileId, 0, 0, mErrCount)

            ' mResult is overwritten for each line, so the returned text describes the last line
            ' read, not the first.
            ReadTapReturnsFile = mResult
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, mThisFuncName, ex, False)
            mResult = ex.Message
            ReadTapReturnsFile = mResult
        Finally
            mThisFuncName = Nothing
            mDelimiter = Nothing
            mResult = Nothing
            msg = Nothing
            mData = Nothing
            mLineNo = Nothing
            mErrCount = Nothing
            ' The reader is disposed on every path, including after an exception, so the file
            ' handle is released.
            If sReader IsNot Nothing Then
                sReader.Dispose()
                sReader = Nothing
            End If
        End Try
    End Function
#End Region
End Class
