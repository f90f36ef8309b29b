' Validates and stores one delimited line of a tax-return upload, and provides two helpers that
' read other line formats. CaptureTapReturns splits a line into 25 fields and checks the mandatory
' amounts, the 0/1 carry-forward flag and five industry code/value pairs. It logs each failed
' check through CaptureBatchFileError on the caller's connection and transaction and adds it to
' the caller's ByRef error total. It then builds a GstTapReturns record from every field and
' inserts it under that same transaction. IsDateValid tests a string against a fixed
' day/month/year pattern. GetReferenceNumberFromLine picks a reference field from a pipe-delimited
' line, using its leading record letter and whichever file-type radio button is checked.
Imports System.IO
Imports MySql.Data.MySqlClient

Partial Public Class frmGafInfo
    Inherits Form

#Region " Methods "
    ''' <summary>
    ''' Returns one message string for the line. With the right field count it is whatever the
    ''' insert returns, otherwise a column-count message, and a "Line N with RTE" message when
    ''' anything throws. aErrCount belongs to the caller and only ever grows here, by one per failed
    ''' check, so one line can add several errors. For example, an empty Output Tax together with a
    ''' Carry Forward of 2 adds two and logs two rows under the same aLineNo.
    ''' </summary>
    Private Function CaptureTapReturns(ByRef aCnn As MySqlConnection, _
                                       ByRef aTrxns As MySqlTransaction, _
                                       ByRef aErrCount As Integer, _
                                       ByVal aBatchFileId As Integer, _
                                       ByVal aLineNo As Integer, _
                                       ByVal aLine As String, _
                                       ByVal aDelimiter As String) As String

        ' Used only to tag the error report raised from the Catch block.
        Dim mThisFuncName As String = "CaptureTapReturns"
        Dim mResult As String = Nothing
        Dim mArr() As String = Nothing
        Dim mNumColumns As Integer = 0

        Try
            '0. Standard Rated Supply,
            '1. Output Tax,
            '2. Standard Rated Acquisition,
            '3. Input Tax,
            '4. Carry Forward,
            '5. Local Supplies,
            '6. Export Supplies,
            '7. Exempt Supplies,
            '8. Supplies GST Relief,
            '9. Goods Imported Under ATS,
            '10. Other Supplies,
            '11. Capital Goods Acquired,
            '12. Bad Debt Relief,
            '13. Bad Debt Recovered,
            '14. Major Industry Code 1,
            '15. Major Industry Code 1a,
            '16. Major Industry Code 2,
            '17. Major Industry Code 2a,
            '18. Major Industry Code 3,
            '19. Major Industry Code 3a,
            '20. Major Industry Code 4,
            '21. Major Industry Code 4a,
            '22. Major Industry Code 5,
            '23. Major Industry Code 5a,
            '24. Others
            mNumColumns = 24

            ' Each field is trimmed again at every use rather than once here, so padding such as "
            ' 12.50 " between delimiters is accepted by the checks and by the stored values alike.
            mArr = aLine.Split(aDelimiter)
            ' mNumColumns is the highest index, not the count. A line of 25 fields (indices 0 to
            ' 24) gives Length 25, and 25 - 1 = 24 passes. A line of 24 or 26 fields takes the
            ' Else branch: nothing is logged, aErrCount is not changed and nothing is saved, and
            ' the message reports the field count against the 25 expected.
            If mArr.Length - 1 = mNumColumns Then
                'OK we should have number of columns as expected.

                'Now do the validations ...
                'Standard Rated Supply (*is mandatory *should be numeric value))
                If String.Compare(mArr.GetValue(0).ToString.Trim, String.Empty) = 0 Then
                    ' Each check compares the trimmed field with an empty string first, so a field
                    ' of only spaces counts as empty and gets this message, not the numeric one.
                    ' The checks are separate If blocks, so a failure here does not stop later
                    ' fields from being checked.
                    mResult = "Standard Rated Supply is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    ' Each failure is written with the full raw line and the same aLineNo, through
                    ' the caller's connection and transaction, the same pair later passed to the
                    ' insert.
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(0).ToString.Trim) Then
                    ' Because this is an ElseIf, a field gets at most one message: an empty field
                    ' is reported as empty, never also as non-numeric.
                    mResult = "Standard Rated Supply must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                'Output Tax (*is mandatory *should be numeric value))
                If String.Compare(mArr.GetValue(1).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Output Tax is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(1).ToString.Trim) Then
                    mResult = "Output Tax must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                'Standard Rated Acquisition (*is mandatory *should be numeric value))
                If String.Compare(mArr.GetValue(2).ToString.Trim, String.Empty) = 0 Then
                    ' Fields 0 to 3 and 5 to 13 are plain amounts with the same two-step check;
                    ' only the index and the label in the message change.
                    mResult = "Standard Rated Acquisition is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(2).ToString.Trim) Then
                    mResult = "Standard Rated Acquisition must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                'Input Tax (*is mandatory *should be numeric value))
                If String.Compare(mArr.GetValue(3).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Input Tax is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(3).ToString.Trim) Then
                    mResult = "Input Tax must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                'Carry Forward (*is mandatory *should be numeric value))
                If String.Compare(mArr.GetValue(4).ToString.Trim, String.Empty) = 0 Then
                    ' Carry Forward at index 4 is the only flag among the fields and is later
                    ' stored through FormatBooleanToInteger rather than the decimal converter.
                    mResult = "Carry Forward is empty. True should be represented by 1 and False should be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(4).ToString.Trim) Then
                    mResult = "Carry Forward must be a valid numeric value, where 1 represents True and 0 represents False."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf (String.Compare(mArr.GetValue(4).ToString.Trim, "1") <> 0) And (String.Compare(mArr.GetValue(4).ToString.Trim, "0") <> 0) Then
                    ' This test compares text, not value, so forms such as "1.0", "01" or "0.00"
                    ' pass IsNumeric but still fail here. Only the exact strings "1" and "0" get
                    ' through.
                    mResult = "Carry Forward must be either 1 or 0, where 1 represents True and 0 represents False."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                'Local Supplies (*is mandatory *should be numeric value))
                If String.Compare(mArr.GetValue(5).ToString.Trim, String.Empty) = 0 Then
                    ' The amount fields resume at index 5 after the flag, and each index i is
                    ' stored in the property numbered i + 1.
                    mResult = "Local Supplies is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(5).ToString.Trim) Then
                    mResult = "Local Supplies must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                'Export Supplies (*is mandatory *should be numeric value))
                If String.Compare(mArr.GetValue(6).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Export Supplies is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(6).ToString.Trim) Then
                    mResult = "Export Supplies must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                'Exempt Supplies (*is mandatory *should be numeric value))
                If String.Compare(mArr.GetValue(7).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Exempt Supplies is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(7).ToString.Trim) Then
                    mResult = "Exempt Supplies must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                'Supplies GST Relief (*is mandatory *should be numeric value))
                If String.Compare(mArr.GetValue(8).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Supplies GST Relief is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(8).ToString.Trim) Then
                    mResult = "Supplies GST Relief must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                'Goods Imported Under ATS (*is mandatory *should be numeric value))
                If String.Compare(mArr.GetValue(9).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Goods Imported Under ATS is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(9).ToString.Trim) Then
                    mResult = "Goods Imported Under ATS must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                'Other Supplies (*is mandatory *should be numeric value))
                If String.Compare(mArr.GetValue(10).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Other Supplies is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(10).ToString.Trim) Then
                    mResult = "Other Supplies must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                'Capital Goods Acquired (*is mandatory *should be numeric value))
                If String.Compare(mArr.GetValue(11).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Capital Goods Acquired is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(11).ToString.Trim) Then
                    mResult = "Capital Goods Acquired must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                'Bad Debt Relief (*is mandatory *should be numeric value))
                If String.Compare(mArr.GetValue(12).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Bad Debt Relief is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(12).ToString.Trim) Then
                    mResult = "Bad Debt Relief must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                'Bad Debt Recovered (*is mandatory *should be numeric value))
                If String.Compare(mArr.GetValue(13).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Bad Debt Recovered is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(13).ToString.Trim) Then
                    mResult = "Bad Debt Recovered must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                ' Major Industry Code 1 / 1a
                If String.Compare(mArr.GetValue(15).ToString.Trim, String.Empty) = 0 Then
                    ' Each Major Industry pair is checked value first. The value field (index 15,
                    ' 17, 19, 21 or 23) is mandatory and numeric, while its code field, one index
                    ' before it, is checked only when the value is above zero. So value "0" with a
                    ' blank code logs nothing, but value "250.00" with code "X1" logs "Major
                    ' Industry Code 1 must be a valid numeric value."
                    mResult = "Value for Major Industry Code 1 is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(15).ToString.Trim) Then
                    mResult = "Value for Major Industry Code 1 must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf CDec(mArr.GetValue(15).ToString.Trim) > 0 Then
                    ' CDec on the value runs only after IsNumeric accepted it. A blank code with a
                    ' positive value fails IsNumeric here, so it is reported with the numeric
                    ' message, as there is no separate empty-code message.
                    If Not IsNumeric(mArr.GetValue(14).ToString.Trim) Then
                        mResult = "Major Industry Code 1 must be a valid numeric value."
                        aErrCount = (aErrCount + 1)
                        CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                    End If
                End If

                ' Major Industry Code 2 / 2a
                If String.Compare(mArr.GetValue(17).ToString.Trim, String.Empty) = 0 Then
                    ' Pair 2 uses value index 17 and code index 16; pairs 3 to 5 move both indices
                    ' up by two each time.
                    mResult = "Value for Major Industry Code 2 is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(17).ToString.Trim) Then
                    mResult = "Value for Major Industry Code 2 must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf CDec(mArr.GetValue(17).ToString.Trim) > 0 Then
                    If Not IsNumeric(mArr.GetValue(16).ToString.Trim) Then
                        mResult = "Major Industry Code 2 must be a valid numeric value."
                        aErrCount = (aErrCount + 1)
                        CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                    End If
                End If

                ' Major Industry Code 3 / 3a
                If String.Compare(mArr.GetValue(19).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Value for Major Industry Code 3 is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(19).ToString.Trim) Then
                    mResult = "Value for Major Industry Code 3 must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf CDec(mArr.GetValue(19).ToString.Trim) > 0 Then
                    If Not IsNumeric(mArr.GetValue(18).ToString.Trim) Then
                        mResult = "Major Industry Code 3 must be a valid numeric value."
                        aErrCount = (aErrCount + 1)
                        CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                    End If
                End If

                ' Major Industry Code 4 / 4a
                If String.Compare(mArr.GetValue(21).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Value for Major Industry Code 4 is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(21).ToString.Trim) Then
                    mResult = "Value for Major Industry Code 4 must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf CDec(mArr.GetValue(21).ToString.Trim) > 0 Then
                    If Not IsNumeric(mArr.GetValue(20).ToString.Trim) Then
                        mResult = "Major Industry Code 4 must be a valid numeric value."
                        aErrCount = (aErrCount + 1)
                        CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                    End If
                End If

                ' Major Industry Code 5 / 5a
                If String.Compare(mArr.GetValue(23).ToString.Trim, String.Empty) = 0 Then
                    mResult = "Value for Major Industry Code 5 is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(23).ToString.Trim) Then
                    mResult = "Value for Major Industry Code 5 must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf CDec(mArr.GetValue(23).ToString.Trim) > 0 Then
                    If Not IsNumeric(mArr.GetValue(22).ToString.Trim) Then
                        mResult = "Major Industry Code 5 must be a valid numeric value."
                        aErrCount = (aErrCount + 1)
                        CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                    End If
                End If

                'Others Value (*is mandatory *should be numeric value))
                If String.Compare(mArr.GetValue(24).ToString.Trim, String.Empty) = 0 Then
                    ' Others at index 24 is the last field and gets the same two-step check as the
                    ' plain amounts.
                    mResult = "Others Value is empty. Zero amount shall be represented by 0."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                ElseIf Not IsNumeric(mArr.GetValue(24).ToString.Trim) Then
                    mResult = "Others Value must be a valid numeric value."
                    aErrCount = (aErrCount + 1)
                    CaptureBatchFileError(aCnn, aTrxns, aBatchFileId, aLineNo, mResult, aLine)
                End If

                'DON'T DO ANY VALIDATION HERE. PUT IT ABOVE THIS COMMENT.
                mResult = New rennoVex.GstTapReturns() With {
                    .BatchFileId = aBatchFileId,
                    .FileName = Path.GetFileName(txtTapFileLocation.Text.Trim),
                    .C1 = FormatValueToDecimal(mArr.GetValue(0).ToString.Trim),
                    .C2 = FormatValueToDecimal(mArr.GetValue(1).ToString.Trim),
                    .C3 = FormatValueToDecimal(mArr.GetValue(2).ToString.Trim),
                    .C4 = FormatValueToDecimal(mArr.GetValue(3).ToString.Trim),
                    .B5 = FormatBooleanToInteger(mArr.GetValue(4).ToString.Trim),
                    .C6 = FormatValueToDecimal(mArr.GetValue(5).ToString.Trim),
                    .C7 = FormatValueToDecimal(mArr.GetValue(6).ToString.Trim),
                    .C8 = FormatValueToDecimal(mArr.GetValue(7).ToString.Trim),
                    .C9 = FormatValueToDecimal(mArr.GetValue(8).ToString.Trim),
                    .C10 = FormatValueToDecimal(mArr.GetValue(9).ToString.Trim),
                    .C11 = FormatValueToDecimal(mArr.GetValue(10).ToString.Trim),
                    .C12 = FormatValueToDecimal(mArr.GetValue(11).ToString.Trim),
                    .C13 = FormatValueToDecimal(mArr.GetValue(12).ToString.Trim),
                    .C14 = FormatValueToDecimal(mArr.GetValue(13).ToString.Trim),
                    .I15 = FormatValueToInteger(mArr.GetValue(14).ToString.Trim),
                    .C16 = FormatValueToDecimal(mArr.GetValue(15).ToString.Trim),
                    .I17 = FormatValueToInteger(mArr.GetValue(16).ToString.Trim),
                    .C18 = FormatValueToDecimal(mArr.GetValue(17).ToString.Trim),
                    .I19 = FormatValueToInteger(mArr.GetValue(18).ToString.Trim),
                    .C20 = FormatValueToDecimal(mArr.GetValue(19).ToString.Trim),
                    .I21 = FormatValueToInteger(mArr.GetValue(20).ToString.Trim),
                    .C22 = FormatValueToDecimal(mArr.GetValue(21).ToString.Trim),
                    .I23 = FormatValueToInteger(mArr.GetValue(22).ToString.Trim),
                    .C24 = FormatValueToDecimal(mArr.GetValue(23).ToString.Trim),
                    .C25 = FormatValueToDecimal(mArr.GetValue(24).ToString.Trim),
                    .UserId = pUser.UserId,
                    .StatusId = 1
                }.TapReturnInsert(aCnn, aTrxns)

            Else
                'in valid line input...'
                mResult = String.Format("Line {0}: There are {1} columns detected in this record line. Expected number of columns should be {2}.", aLineNo, mArr.Length, mNumColumns + 1)
            End If
            Return mResult
        Catch ex As Exception
            ' Any exception ends work on this line where it occurs, including one from
            ' CaptureBatchFileError, CDec, the converters or the insert. Increments already made
            ' to aErrCount remain, and the caller receives a message string instead of the
            ' exception.
            Show_ErrorMessage(_ModuleName, mThisFuncName, ex, False)
            mResult = String.Format("Line {0} with RTE: {1}.", aLineNo, ex.Message)
            Return mResult
        Finally
            ' Return has already taken its value before Finally runs, so clearing mResult
            ' here does not change what the caller receives. Setting mNumColumns to Nothing just
            ' makes the Integer 0.
            mThisFuncName = Nothing
            mResult = Nothing
            mArr = Nothing
            mNumColumns = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the whole string matches a two-digit day, two-digit month and
    ''' four-digit year and names a real calendar day. A one-digit day, surrounding spaces, a day
    ''' beyond the month's length or a null string all make ParseExact throw, and each of these
    ''' comes back as False.
    ''' </summary>
    Private Function IsDateValid(ByVal aDate As String) As Boolean
        Dim mInputFormat As String = Nothing

        Try

            mInputFormat = "dd/MM/yyyy"
            ' The invariant culture makes the "/" in the format a slash, whatever the user's
            ' date separator.
            DateTime.ParseExact(aDate, mInputFormat, Globalization.CultureInfo.InvariantCulture)
            ' The parsed value is discarded; only whether ParseExact threw decides the answer.
            Return True

        Catch ex As Exception
            Return False
        Finally
            mInputFormat = Nothing
        End Try
    End Function

    ''' <summary>
    ''' The record type comes from the first character, upper-cased, so "p|..." and "P|..." match
    ''' alike. C and F lines and lines starting with any other letter give an empty string, as do P,
    ''' S and L lines when neither file-type button is checked.
    ''' </summary>
    Private Function GetReferenceNumberFromLine(ByVal aLine As String) As String
        ' - If the number of columns are not present we will just return an empty string.

        Dim mDelimiter As String = "|"
        Dim mArr() As String = Nothing
        Dim mReferenceNo As String = Nothing
        Try
            'Depending on the file type selected, we may access the reference number 
            'by using the index of the array.
            mReferenceNo = String.Empty
            ' An empty aLine makes Substring(0, 1) throw, and the Catch below rethrows it as a new
            ' Exception with the same message.
            If String.Compare(aLine.Substring(0, 1).ToUpper, "C") = 0 Then
                mReferenceNo = String.Empty
            ElseIf String.Compare(aLine.Substring(0, 1).ToUpper, "P") = 0 Then
                mArr = aLine.Split(mDelimiter)
                If rbFileTypeTxt1.Checked Then
                    ' Each guard asks for one field more than the index it reads. "P|a|b|c|REF|x"
                    ' splits into six fields, passes Count > 5 and returns "REF", while
                    ' "P|a|b|c|REF" has five fields and returns an empty string.
                    If mArr.Count > 5 Then
                        mReferenceNo = mArr.GetValue(4).ToString
                    End If
                ElseIf rbFileTypeTxt2.Checked Then
                    ' Under the second file type the P reference sits two columns further right,
                    ' at index 6, guarded by a count above 7.
                    If mArr.Count > 7 Then
                        mReferenceNo = mArr.GetValue(6).ToString
                    End If
                End If
            ElseIf String.Compare(aLine.Substring(0, 1).ToUpper, "S") = 0 Then
                mArr = aLine.Split(mDelimiter)
                If rbFileTypeTxt1.Checked Then
                    If mArr.Count > 5 Then
                        mReferenceNo = mArr.GetValue(4).ToString
                    End If
                ElseIf rbFileTypeTxt2.Checked Then
                    ' S lines under the second file type read index 5 with a count above 6, one
                    ' column left of P lines under the same type.
                    If mArr.Count > 6 Then
                        mReferenceNo = mArr.GetValue(5).ToString
                    End If
                End If
            ElseIf String.Compare(aLine.Substring(0, 1).ToUpper, "L") = 0 Then
                mArr = aLine.Split(mDelimiter)
                If rbFileTypeTxt1.Checked Then
                    ' L lines read furthest right: index 7 under the first file type and index 8
                    ' under the second, each guarded by a count one above it.
                    If mArr.Count > 8 Then
                        mReferenceNo = mArr.GetValue(7).ToString
                    End If
                ElseIf rbFileTypeTxt2.Checked Then
                    If mArr.Count > 9 Then
                        mReferenceNo = mArr.GetValue(8).ToString
                    End If
                End If
            ElseIf String.Compare(aLine.Substring(0, 1).ToUpper, "F") = 0 Then
                mReferenceNo = String.Empty
            End If


            ' The field is returned exactly as split, not trimmed, so spaces around the reference
            ' in the line come back with it.
            Return mReferenceNo
        Catch ex As Exception
            ' The new exception carries the caught message and takes the caught exception's
            ' InnerException as its own inner exception; the caught exception itself is not
            ' attached, so its type does not reach the caller.
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            mArr = Nothing
            mReferenceNo = Nothing
            mDelimiter = Nothing
        End Try
    End Function
#End Region

End Class
