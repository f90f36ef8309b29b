' Checks and stores the footer and company lines of a delimited GAF text file, alongside helpers
' that convert field text, create the batch file row and check the form's inputs. Each line parser
' splits its line on the first character of the delimiter and checks the column count. It then
' checks each field: a failed check adds one to the caller's ByRef error counter and logs a row
' through CaptureBatchFileError, but parsing goes on and the insert is still attempted. All
' database calls use the connection and transaction handed in by the caller. Failures inside a
' parser come back as a returned message, while the small helpers rethrow to it.
Partial Public Class frmGafInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks one footer line, logs each bad field, then inserts a GafFooter built from it. On the
    ''' normal path it returns what GFooterInsert returns. A wrong split size returns a column-count
    ''' message, and any exception returns a "Line n with RTE" message. The column-count failure
    ''' returns early without incrementing aErrCount or logging a batch error.
    ''' </summary>
    Private Function CaptureGafTxtLineFooter(ByRef aCnn As MySql.Data.MySqlClient.MySqlConnection, ByRef aTrxns As MySql.Data.MySqlClient.MySqlTransaction, ByRef aErrCount As Integer, _
                                             ByVal aBatchFileId As Integer, ByVal aLineNo As Integer, ByVal aLine As String, ByVal aDelimiter As String) As String
        ' Passed to Show_ErrorMessage in the Catch block to name where the exception happened.
        Dim _ThisFunc As String = "CaptureGafTxtLineFooter"
        Dim aReturnValue As String = Nothing
        Dim aSplitValues() As String = Nothing
        Dim aExpectedNumberOfColumns As Integer = 0
        Try
            ' Eleven footer fields, indexed 0 to 10 as listed below.
            aExpectedNumberOfColumns = 11

            ' CType of a String to Char takes its first character, so only the first character of
            ' aDelimiter is used to split the line.
            aSplitValues = aLine.Split(CType(aDelimiter, Char))
            ' Length minus one is compared because a well-formed line ends with a trailing
            ' delimiter, which adds one extra piece. For example
            ' F|10|1000.00|60.00|5|500.00|30.00|20|800.00|800.00|0.00| splits into 12 pieces and
            ' counts as 11. The same line without the final delimiter gives 11 pieces, counts as
            ' 10 and is rejected.
            If aExpectedNumberOfColumns <> (aSplitValues.Length - 1) Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "There are {1} columns detected in this record line. Expected number of columns should be {2}.", aLineNo, aSplitValues.Length - 1, aExpectedNumberOfColumns)
                ' Returned before any field check, so nothing is logged and no footer row is
                ' written for this line.
                Return aReturnValue
            End If

            '0          F           Record Identifier (Footer)
            '1          Numeric     Purchase Count
            '2          Numeric     Sum of Purchase Amount
            '3          Numeric     Sum of Purchase GST Amount
            '4          Numeric     Supply Count
            '5          Numeric     Sum of Supply Amount
            '6          Numeric     Sum of Supply GST Amount
            '7          Numeric     Ledger Count
            '8          Numeric     Sum of Debit Amount
            '9          Numeric     Sum of Credit Amount
            '10         Numeric     Sum of Closing Balance

            If aSplitValues.GetValue(0).ToString.Trim.Length > 1 Then
                ' An identifier longer than one character is logged as an error; the remaining
                ' fields are still checked either way.
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Record identifier for Footer record must be F.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            ' Each numeric field gets the same two-step check: empty text is one error and
            ' non-numeric text is another. The ElseIf makes them exclusive, so a field adds at
            ' most one to aErrCount, and a whole footer line can add up to 11.
            If String.Compare(aSplitValues.GetValue(1).ToString.Trim, String.Empty) = 0 Then
                ' aReturnValue serves only as the message buffer for CaptureBatchFileError here.
                ' It is overwritten later by the insert result, so these messages reach the caller
                ' only through the logged batch error rows.
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Purchase Count is empty. Zero count shall be represented by 0.")
                aErrCount += 1
                ' The raw line is handed over with the message, together with the caller's
                ' connection and transaction.
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            ElseIf Not IsNumeric(aSplitValues.GetValue(1).ToString.Trim) Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Purchase Count must be a valid numeric value.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            ' Amounts pass through IsNumeric, which accepts group separators, so a value such as
            ' 1,234.50 passes when the current culture uses a comma for grouping.
            If String.Compare(aSplitValues.GetValue(2).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Sum of Purchase Amount is empty. Zero amount shall be represented by 0.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            ElseIf Not IsNumeric(aSplitValues.GetValue(2).ToString.Trim) Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Sum of Purchase Amount must be a valid numeric value.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            If String.Compare(aSplitValues.GetValue(3).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Sum of Purchase GST Amount is empty. Zero amount shall be represented by 0.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            ElseIf Not IsNumeric(aSplitValues.GetValue(3).ToString.Trim) Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Sum of Purchase GST Amount must be a valid numeric value.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            ' Counts are checked the same way as amounts. A fractional count such as 2.5 passes
            ' IsNumeric and is only rounded later in FormatValueToInteger.
            If String.Compare(aSplitValues.GetValue(4).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Supply Count is empty. Zero count shall be represented by 0.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            ElseIf Not IsNumeric(aSplitValues.GetValue(4).ToString.Trim) Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Supply Count must be a valid numeric value.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            If String.Compare(aSplitValues.GetValue(5).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Sum of Supply Amount is empty. Zero amount shall be represented by 0.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            ElseIf Not IsNumeric(aSplitValues.GetValue(5).ToString.Trim) Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Sum of Supply Amount must be a valid numeric value.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            If String.Compare(aSplitValues.GetValue(6).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Sum of Supply GST Amount is empty. Zero amount shall be represented by 0.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            ElseIf Not IsNumeric(aSplitValues.GetValue(6).ToString.Trim) Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Sum of Supply GST Amount must be a valid numeric value.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            ' Ledger count and the debit, credit and closing balance sums follow the same pattern.
            ' None of the counts or sums is compared with other lines of the file here.
            If String.Compare(aSplitValues.GetValue(7).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Ledger Count is empty. Zero count shall be represented by 0.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            ElseIf Not IsNumeric(aSplitValues.GetValue(7).ToString.Trim) Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Ledger Count must be a valid numeric value.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            If String.Compare(aSplitValues.GetValue(8).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Sum of Debit Amount is empty. Zero amount shall be represented by 0.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            ElseIf Not IsNumeric(aSplitValues.GetValue(8).ToString.Trim) Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Sum of Debit Amount must be a valid numeric value.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            If String.Compare(aSplitValues.GetValue(9).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Sum of Credit Amount is empty. Zero amount shall be represented by 0.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            ElseIf Not IsNumeric(aSplitValues.GetValue(9).ToString.Trim) Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Sum of Credit Amount must be a valid numeric value.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            ' Closing balance is the last field checked; the piece after the trailing delimiter at
            ' index 11 is never read.
            If String.Compare(aSplitValues.GetValue(10).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Sum of Closing Balance is empty. Zero balance shall be represented by 0.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            ElseIf Not IsNumeric(aSplitValues.GetValue(10).ToString.Trim) Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Sum of Closing Balance must be a valid numeric value.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            ' The footer is built even when checks above failed. FormatValueToInteger and
            ' FormatValueToDecimal turn empty or non-numeric text into 0, so a bad field is stored
            ' as zero rather than stopping the insert.
            Dim aGFooter As New rennoVex.GafFooter With {.BatchFileId = aBatchFileId, .RecordIdentifier = aSplitValues.GetValue(0).ToString.Trim, _
                .PurchaseCount = FormatValueToInteger(aSplitValues.GetValue(1).ToString.Trim), .SumPurchaseAmount = FormatValueToDecimal(aSplitValues.GetValue(2).ToString.Trim), _
                .SumPurchaseGstAmount = FormatValueToDecimal(aSplitValues.GetValue(3).ToString.Trim), .SupplyCount = FormatValueToInteger(aSplitValues.GetValue(4).ToString.Trim), _
                .SumSupplyAmount = FormatValueToDecimal(aSplitValues.GetValue(5).ToString.Trim), .SumSupplyGstAmount = FormatValueToDecimal(aSplitValues.GetValue(6).ToString.Trim), _
                .LedgerCount = FormatValueToInteger(aSplitValues.GetValue(7).ToString.Trim), .SumDebitAmount = FormatValueToDecimal(aSplitValues.GetValue(8).ToString.Trim), _
                .SumCreditAmount = FormatValueToDecimal(aSplitValues.GetValue(9).ToString.Trim), .SumClosingBalance = FormatValueToDecimal(aSplitValues.GetValue(10).ToString.Trim), _
                .UserId = pUser.UserId, .StatusId = 1}
            ' The insert result replaces any validation message still held in aReturnValue and
            ' becomes the function's result.
            aReturnValue = aGFooter.GFooterInsert(aCnn, aTrxns)
            Return aReturnValue
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, _ThisFunc, ex, False)
            ' The caller receives the exception text prefixed with the line number instead of an
            ' exception.
            aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Line {0} with RTE: {1}.", aLineNo, ex.Message)
            Return aReturnValue
        Finally
            ' Return has already captured aReturnValue before Finally runs, so clearing it here
            ' does not change what the caller receives.
            _ThisFunc = Nothing
            aReturnValue = Nothing
            aSplitValues = Nothing
            aExpectedNumberOfColumns = 0
        End Try
    End Function

    ''' <summary>
    ''' Checks one company line and logs each bad field. It then saves the company and software
    ''' rows, inserts the GafCompany record and updates the batch file. It returns GCompanyInsert's
    ''' result on the normal path, a column-count message on a wrong split size, or a "Line n with
    ''' RTE" message on any exception.
    ''' </summary>
    Private Function CaptureGafTxtLineCompany(ByRef aCnn As MySql.Data.MySqlClient.MySqlConnection, ByRef aTrxns As MySql.Data.MySqlClient.MySqlTransaction, ByRef aErrCount As Integer, _
                                              ByVal aBatchFileId As Integer, ByVal aLineNo As Integer, ByVal aLine As String, ByVal aDelimiter As String) As String
        Dim _ThisFunc As String = "CaptureGafTxtLineCompany"
        Dim aReturnValue As String = Nothing
        Dim aSplitValues() As String = Nothing
        Dim aExpectedNumberOfColumns As Integer = 0
        Dim aBatchCompanyId As Integer = 0
        Dim aBatchSoftwareId As Integer = 0
        Dim aBatchCompany As rennoVex.BatchCompanies = Nothing
        Dim aBatchSoftware As rennoVex.BatchSoftware = Nothing
        Try
            ' Nine company fields, indexed 0 to 8, with a trailing delimiter expected after the
            ' last one just as in the footer.
            aExpectedNumberOfColumns = 9

            aSplitValues = aLine.Split(CType(aDelimiter, Char))
            ' Same trailing-delimiter rule as the footer: nine fields need ten split pieces.
            ' Unlike the footer message, this one starts with the line number.
            If aExpectedNumberOfColumns <> (aSplitValues.Length - 1) Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Line {0}: There are {1} columns detected in this record line. Expected number of columns should be {2}.", aLineNo, aSplitValues.Length - 1, aExpectedNumberOfColumns)
                Return aReturnValue
            End If

            '0          C           Record Identifier (Company)
            '1                      Company Name
            '2                      Company Business Registration No
            '3                      Company GST Number
            '4          dd/MM/yyyy  Period Start
            '5          dd/MM/yyyy  Period End
            '6          dd/MM/yyyy  File Creation Date
            '7                      Product Version
            '8                      Corresponding GAF Version

            If aSplitValues.GetValue(0).ToString.Trim.Length > 1 Then
                ' Only the identifier's length is tested; processing continues after logging.
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Record identifier for Company record must be C.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            ' Name, BRN and GST number only have to be non-empty; their text is not otherwise
            ' checked before it is saved.
            If String.Compare(aSplitValues.GetValue(1).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Company Name is empty. Please check the company profile in your accounting software.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            If String.Compare(aSplitValues.GetValue(2).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Company BRN is empty. Please check the company profile in your accounting software.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            If String.Compare(aSplitValues.GetValue(3).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Company GST Number is empty. Please check the company profile in your accounting software.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            ' Each date field is checked in three steps, stopping at the first failure: empty,
            ' then no slash at all, then IsDateValid. A value like 2015-01-31 fails at the slash
            ' test, while 31/02/2015 contains slashes and is left to IsDateValid.
            If String.Compare(aSplitValues.GetValue(4).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Period Start is empty.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            ElseIf Not aSplitValues.GetValue(4).ToString.Trim.Contains("/") Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Period Start must be in format of dd/MM/yyyy.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            ElseIf Not IsDateValid(aSplitValues.GetValue(4).ToString.Trim) Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Period Start must be a valid date value.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            If String.Compare(aSplitValues.GetValue(5).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Period End is empty.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            ElseIf Not aSplitValues.GetValue(5).ToString.Trim.Contains("/") Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Period End must be in format of dd/MM/yyyy.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            ElseIf Not IsDateValid(aSplitValues.GetValue(5).ToString.Trim) Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Period End must be a valid date value.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            If String.Compare(aSplitValues.GetValue(6).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "File Creation Date is empty.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            ElseIf Not aSplitValues.GetValue(6).ToString.Trim.Contains("/") Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "File Creation Date must be in format of dd/MM/yyyy.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            ElseIf Not IsDateValid(aSplitValues.GetValue(6).ToString.Trim) Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "File Creation Date must be a valid date value.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            ' Product version is saved with the software row and GAF version with the GafCompany
            ' row; both are checked only for emptiness.
            If String.Compare(aSplitValues.GetValue(7).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Product Version is empty.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            If String.Compare(aSplitValues.GetValue(8).ToString.Trim, String.Empty) = 0 Then
                aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "GAF Version is empty.")
                aErrCount += 1
                Call CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, aReturnValue, aLine)
            End If

            ' From here on the line is saved even if fields above failed, using the raw trimmed
            ' text.
            aBatchCompany = New rennoVex.BatchCompanies
            aBatchSoftware = New rennoVex.BatchSoftware
            Dim aGCompany As New rennoVex.GafCompany
            aBatchCompany.CompanyBRN = aSplitValues.GetValue(2).ToString.Trim
            aBatchCompany.CompanyGstNumber = aSplitValues.GetValue(3).ToString.Trim
            aBatchCompany.CompanyName = aSplitValues.GetValue(1).ToString.Trim
            aBatchCompany.UserId = pUser.UserId
            aBatchCompany.StatusId = 1
            ' The insert-or-update result is taken as the company id only when it is numeric. Any
            ' other text leaves aBatchCompanyId at 0, and that 0 is still written to the
            ' GafCompany row and the batch file.
            aReturnValue = aBatchCompany.BatchCompanyInsertUpdate(aCnn, aTrxns)
            If IsNumeric(aReturnValue) Then aBatchCompanyId = CType(aReturnValue, Integer)

            ' The software row gets only the product version text from column 7. Its id follows
            ' the same numeric-result rule.
            aBatchSoftware.SoftwareVersion = aSplitValues.GetValue(7).ToString.Trim
            aBatchSoftware.UserId = pUser.UserId
            aBatchSoftware.StatusId = 1
            aReturnValue = aBatchSoftware.BatchSoftwareInsertUpdate(aCnn, aTrxns)
            If IsNumeric(aReturnValue) Then aBatchSoftwareId = CType(aReturnValue, Integer)

            ' Both ids must be known at this point, which is why the company and software rows are
            ' written first.
            aGCompany.BatchCompanyId = aBatchCompanyId
            aGCompany.BatchSoftwareId = aBatchSoftwareId
            aGCompany.BatchFileId = aBatchFileId
            aGCompany.RecordIdentifier = aSplitValues.GetValue(0).ToString.Trim
            ' Dates are cut to their first ten characters, the length of dd/MM/yyyy, so 31/01/2015
            ' 00:00:00 is stored as 31/01/2015.
            aGCompany.PeriodStart = FormatDateValueToString(aSplitValues.GetValue(4).ToString.Trim)
            aGCompany.PeriodEnd = FormatDateValueToString(aSplitValues.GetValue(5).ToString.Trim)
            aGCompany.GafCreationDate = FormatDateValueToString(aSplitValues.GetValue(6).ToString.Trim)
            aGCompany.GafVersion = aSplitValues.GetValue(8).ToString.Trim
            aGCompany.UserId = pUser.UserId
            aGCompany.StatusId = 1
            ' This return value is kept as the function's result; the UpdateBatchFile call below
            ' does not change it.
            aReturnValue = aGCompany.GCompanyInsert(aCnn, aTrxns)

            ' Records the company and software ids against the batch file. The literal arguments 2
            ' and 0 are passed through as they stand.
            Call UpdateBatchFile(aCnn, aTrxns, 2, aBatchFileId, aBatchCompanyId, aBatchSoftwareId, 0)
            Return aReturnValue
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, _ThisFunc, ex, False)
            aReturnValue = String.Format(Globalization.CultureInfo.CurrentCulture, "Line {0} with RTE: {1}.", aLineNo, ex.Message)
            Return aReturnValue
        Finally
            ' As in the footer parser, Return has already taken aReturnValue, so these resets do
            ' not affect the result.
            _ThisFunc = Nothing
            aReturnValue = Nothing
            aSplitValues = Nothing
            aExpectedNumberOfColumns = 0
            aBatchCompanyId = 0
            aBatchSoftwareId = 0
            aBatchCompany = Nothing
            aBatchSoftware = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Trims the value and keeps its first ten characters when it is longer than ten. Otherwise it
    ''' returns the value as given, untrimmed. A Nothing value throws on Trim, and that exception is
    ''' rethrown.
    ''' </summary>
    Private Function FormatDateValueToString(ByVal aValue As String) As String
        Try
            If aValue.Trim.Length > 10 Then
                Return aValue.Trim.Substring(0, 10)
            Else
                Return aValue
            End If
        Catch ex As Exception
            ' Rethrows as a plain Exception carrying the message and the original's inner
            ' exception. Callers therefore see the message but not the original exception type.
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Function

    ''' <summary>
    ''' Maps exactly "1", after trimming, to 1. Anything else, including "true", "Y" or an empty
    ''' string, maps to 0.
    ''' </summary>
    Private Function FormatBooleanToInteger(ByVal aValue As String) As Integer
        Try
            If String.Compare(aValue.Trim, "1") = 0 Then
                Return 1
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Function

    Private Function FormatValueToInteger(ByVal aValue As String) As Integer
        Try
            ' IsNumeric and the CType conversion both read the text under the current culture, so
            ' separators are interpreted by regional settings.
            If IsNumeric(aValue) Then
                ' Conversion from String goes through Double and rounds to even, so 2.5 becomes 2
                ' and 3.5 becomes 4. Numeric text outside the Integer range, such as 3000000000,
                ' throws OverflowException here.
                Return CType(aValue, Integer)
            Else
                Return 0
            End If
        Catch ex As Exception
            ' The rethrown exception reaches the line parser's Catch, which turns it into a "Line
            ' n with RTE" message instead of inserting the row.
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Function

    ''' <summary>
    ''' Empty or non-numeric text becomes 0D, which is how a bad amount ends up stored as zero in
    ''' the footer row.
    ''' </summary>
    Private Function FormatValueToDecimal(ByVal aValue As String) As Decimal
        Try
            If IsNumeric(aValue) Then
                ' No rounding happens here, unlike the integer helper, so 1000.505 keeps its three
                ' decimals.
                Return CType(aValue, Decimal)
            Else
                Return 0D
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Function

    ''' <summary>
    ''' Builds a batch file record from the chosen GAF path and the file type radio buttons, and
    ''' returns whatever BatchFileInsertUpdate returns. It uses the connection and transaction
    ''' passed in by the caller.
    ''' </summary>
    Private Function CreateBatchFile(ByRef aCnn As MySql.Data.MySqlClient.MySqlConnection, ByRef aTrxns As MySql.Data.MySqlClient.MySqlTransaction) As String
        Try
            Dim aGstDiagnosticToolBatchFile As New rennoVex.GstDiagnosticToolBatchFiles

            aGstDiagnosticToolBatchFile.DoWhat = 1
            ' Only the file name part of the path is stored, so C:\data\gaf.txt is saved as
            ' gaf.txt.
            aGstDiagnosticToolBatchFile.FileName = IO.Path.GetFileName(txtGafFileLocation.Text.Trim)
            ' The text and XML version 1 buttons both give FileVersion 1, and the version 2
            ' buttons give 2. If none of the four is checked, FileVersion keeps whatever value the
            ' new object starts with.
            If rbFileTypeTxt1.Checked Or rbFileTypeXml1.Checked Then
                aGstDiagnosticToolBatchFile.FileVersion = 1D
            ElseIf rbFileTypeTxt2.Checked Or rbFileTypeXml2.Checked Then
                aGstDiagnosticToolBatchFile.FileVersion = 2D
            End If

            aGstDiagnosticToolBatchFile.UserId = pUser.UserId
            Dim aReturnValue As String = aGstDiagnosticToolBatchFile.BatchFileInsertUpdate(aCnn, aTrxns)
            aGstDiagnosticToolBatchFile = Nothing
            Return aReturnValue
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Checks the form before processing: a GAF path is always required, and a TAP path only when
    ''' chkMustHaveTapFile is ticked. On the first missing path it shows a warning, moves focus to
    ''' the matching browse button and returns False. Only non-empty text is checked, not whether
    ''' the file exists.
    ''' </summary>
    Private Function ValidateUserInput() As Boolean
        Dim aTitle As String = Nothing
        Try
            If String.Compare(txtGafFileLocation.Text.Trim, String.Empty) = 0 Then
                aTitle = "Unknown GAF File!"
                MessageBox.Show("Please select a GAF file.", aTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                btnGafFile.Focus()
                Return False
            End If

            If chkMustHaveTapFile.Checked Then
                If String.Compare(txtTapFileLocation.Text.Trim, String.Empty) = 0 Then
                    aTitle = "Unknown TAP File!"
                    MessageBox.Show("Please select a TAP file.", aTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    btnTapFile.Focus()
                    Return False
                End If
            End If

            ' Reached only when every required path box has text.
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            aTitle = Nothing
        End Try
    End Function
End Class
