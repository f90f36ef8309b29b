Imports MySql.Data.MySqlClient
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmGafInfo
    Inherits System.Windows.Forms.Form

#Region " Buttons "

    ''' <summary>
    ''' One handler serves the four buttons wired in the constructor and picks the action by the
    ''' sender's Name. Errors rethrown by ExecuteImport are shown here, not passed on.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strProcName As String = "Button_Click"
        Try
            Select Case DirectCast(sender, Button).Name
                Case btnGafFile.Name
                    SelectFile(txtGafFileLocation, "GAF Text File (*.txt)|*.txt|All Files (*.*)|*.*")
                Case btnTapFile.Name
                    SelectFile(txtTapFileLocation, "TAP File (*.txt)|*.txt|All Files (*.*)|*.*")
                Case btnImport.Name
                    ExecuteImport()
                Case btnExport.Name
                    ExecuteExport()
            End Select
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing
        End Try
    End Sub

    Private Sub SelectFile(ByVal aTextBox As TextBox, ByVal aFilter As String)
        ' CheckFileExists makes the dialog refuse names of files that do not exist. Cancelling
        ' leaves the textbox as it was.
        Using oDialog As New OpenFileDialog With {.Filter = aFilter, .CheckFileExists = True}
            If oDialog.ShowDialog() = DialogResult.OK Then aTextBox.Text = oDialog.FileName
        End Using
    End Sub

    ''' <summary>
    ''' Reads the GAF file (and the TAP file, when one is chosen) into a new batch in one
    ''' transaction, then shows the batch; a failed import is rolled back.
    ''' </summary>
    Private Sub ExecuteImport()
        Dim pCnn As MySqlConnection = Nothing
        Dim pTrx As MySqlTransaction = Nothing
        Dim pResult As String = Nothing
        Try
            If Not ValidateUserInput() Then Exit Sub

            If Not EstablishMySqlConnection(pCnn, Nothing, False) Then
                MessageBox.Show("Connection is not established to the database.", "Connection Failed!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' The GAF read and the optional TAP read share this one transaction, so a batch is
            ' either committed whole or rolled back whole.
            pTrx = pCnn.BeginTransaction
            ' rbFileTypeTxt1 selects the version 1 reader. Any other choice, including
            ' rbFileTypeTxt2, which Load preselects for a new import, uses version 2.
            If rbFileTypeTxt1.Checked Then
                pResult = ImportGafTxtVer1(pCnn, pTrx)
            Else
                pResult = ImportGafTxtVer2(pCnn, pTrx)
            End If

            ' A numeric result is the new batch id, for example "42" sets _FileId to 42. Any
            ' non-numeric result is treated as a message: the transaction is rolled back and the
            ' text is shown to the user.
            If IsNumeric(pResult) Then
                _FileId = CInt(pResult)
                ' The TAP file is read only when its path is not blank after trimming. _FileId is
                ' set before this read and before the grid loads below.
                If String.Compare(txtTapFileLocation.Text.Trim, String.Empty) <> 0 Then
                    ReadTapReturnsFile(pCnn, pTrx)
                End If
                ' Committed before the screens are refreshed. The comparison grid and file name
                ' are then read on the same connection.
                pTrx.Commit()

                ' Stage 5 locks the import controls so the loaded batch cannot be imported over.
                ' Stage 7 shows the comparison tab and the Export button.
                ScreenInit(5)
                ScreenInit(7)
                DataSetGet(pCnn, gcComparison, _FileId, Nothing)
                DisplayFileName(pCnn)
            Else
                MysqlTransaction_Rollback(pTrx)
                ' Stage 1 re-enables the file type options, file selection and Import, and
                ' restores the cursor, so the user can try again.
                ScreenInit(1)
                MessageBox.Show(pResult, "Import Failed!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception
            ' Any exception rolls the batch back and is rethrown to Button_Click, which shows it.
            MysqlTransaction_Rollback(pTrx)
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            pResult = Nothing
            MysqlTransaction_Dispose(pTrx)
            MysqlConnection_Dispose(pCnn)
        End Try
    End Sub

    ''' <summary>Exports the grid of the tab on show.</summary>
    Private Sub ExecuteExport()
        ' The export is chosen by the selected tab's Name. The import, problem summary and problem
        ' details tabs match no case, so Export does nothing there.
        Select Case tcGafInfo.SelectedTab.Name
            Case tpResultComparisons.Name
                ExportToExcelFile(gvComparison, "Result-Comparisons", True)
            Case tpRowCompany.Name
                ExportToExcelFile(gvCompany, "GAF-Company", True)
            Case tpRowPurchase.Name
                ExportToExcelFile(gvPurchase, "GAF-Purchase", True)
            Case tpRowSupply.Name
                ExportToExcelFile(gvSupply, "GAF-Supply", True)
            Case tpRowLedger.Name
                ExportToExcelFile(gvLedger, "GAF-Ledger", True)
            Case tpRowFooter.Name
                ExportToExcelFile(gvFooter, "GAF-Footer", True)
            Case tpTapReturns.Name
                ' The TAP tab has two grids, so the export is called once for each.
                ExportToExcelFile(gvTapReturns01, "TAP-Returns-1", True)
                ExportToExcelFile(gvTapReturns02, "TAP-Returns-2", True)
        End Select
    End Sub

#End Region

#Region " Screen "

    ''' <summary>
    ''' Sets the window up for a stage: 0 cleared, 1 ready to import, 2 a new file, 4 reading,
    ''' 5 an imported file (no new import), 6 a file of the wrong format, 7 the results on show.
    ''' </summary>
    Private Sub ScreenInit(ByVal aStage As Integer)
        ' Callers combine stages. For example, Load calls 0 and 1, then 5 and 7 for an existing
        ' file, or 2 for a new import. There is no case 3, so ScreenInit(3) does nothing.
        Select Case aStage
            Case 0
                ' Resets the progress bar to the range 0 to 1 with value 0 and clears both labels.
                ProgressUI(True, 0, 0, String.Empty, String.Empty)
                pbReadFile.Visible = False
                btnExport.Visible = False
                pnlTapHidden.Visible = False
            Case 1
                gbGafFileTypeOptions.Enabled = True
                gbSelectFile.Enabled = True
                btnImport.Enabled = True
                Me.Cursor = Cursors.Default
            Case 2
                txtGafFileLocation.Text = String.Empty
                txtTapFileLocation.Text = String.Empty
                tcGafInfo.SelectedTab = tpImportYourGAF
            Case 4
                gbGafFileTypeOptions.Enabled = False
                gbSelectFile.Enabled = False
                btnImport.Enabled = False
                pbReadFile.Visible = True
                Me.Cursor = Cursors.WaitCursor
            Case 5
                gbGafFileTypeOptions.Enabled = False
                gbSelectFile.Enabled = False
                btnImport.Enabled = False
            Case 6
                ' Stage 6 is stage 0 followed by stage 1: cleared, then ready to import again.
                ScreenInit(0)
                ScreenInit(1)
            Case 7
                tcGafInfo.SelectedTab = tpResultComparisons
                btnExport.Visible = True
        End Select
    End Sub

    Private Sub ProgressUI(ByVal aInit As Boolean, ByVal aTotal As Integer, ByVal aCurrent As Integer, ByVal aSummaryText As String, ByVal aDetailText As String)
        If aInit Then
            pbReadFile.Minimum = 0
            ' Maximum is at least 1, so a total of zero still gives a valid range.
            pbReadFile.Maximum = Math.Max(aTotal, 1)
        End If
        ' The value is clamped to Maximum. For example, a total of 0 and current of 5 give Maximum
        ' 1 and Value 1.
        pbReadFile.Value = Math.Min(aCurrent, pbReadFile.Maximum)
        lblProgressCount.Text = aSummaryText
        lblErrorCount.Text = aDetailText
    End Sub

#End Region

#Region " Database "

    ''' <summary>Logs one problem of a line to the batch.</summary>
    Private Sub CaptureBatchFileError(ByRef aCnn As MySqlConnection, ByRef aTrxns As MySqlTransaction, ByVal aBatchFileId As Integer,
                                      ByVal aLineNo As Integer, ByVal aErrDesc As String, ByVal aLine As String)
        Dim oErr As New rennoVex.BatchFileErrors
        oErr.BatchFileId = aBatchFileId
        oErr.LineNumber = aLineNo
        oErr.ErrorDescription = aErrDesc
        oErr.ErrorLine = aLine
        ' A blank line after trimming stores an empty reference and identifier. Otherwise the
        ' identifier is the first character upper-cased, so "p|…" gives "P", and the reference
        ' comes from GetReferenceNumberFromLine.
        If String.Compare(aLine.Trim, String.Empty) = 0 Then
            oErr.ReferenceNumber = String.Empty
            oErr.RecordIdentifier = String.Empty
        Else
            oErr.ReferenceNumber = GetReferenceNumberFromLine(aLine)
            oErr.RecordIdentifier = aLine.Substring(0, 1).ToUpper
        End If
        oErr.BatchFileErrorInsert(aCnn, aTrxns)
    End Sub

    ''' <summary>Updates the batch: 2 its company and software, 3 its problem count, 4 adds the TAP problems.</summary>
    Private Sub UpdateBatchFile(ByRef aCnn As MySqlConnection, ByRef aTrxns As MySqlTransaction, ByVal aDoWhat As Integer, ByVal aBatchFileId As Integer,
                                ByVal aBatchCompId As Integer, ByVal aBatchSwId As Integer, ByVal aErrCount As Integer)
        ' Every field is set whatever aDoWhat is. aDoWhat alone tells BatchFileInsertUpdate which
        ' update to make, and the user id comes from pUser.
        Dim oBatch As New rennoVex.GstDiagnosticToolBatchFiles
        oBatch.DoWhat = aDoWhat
        oBatch.RowId = aBatchFileId
        oBatch.BatchCompanyId = aBatchCompId
        oBatch.BatchSoftwareId = aBatchSwId
        oBatch.ErrorCount = aErrCount
        oBatch.UserId = pUser.UserId
        oBatch.BatchFileInsertUpdate(aCnn, aTrxns)
    End Sub

    ''' <summary>Loads the grid from its procedure (aKey: the problem description, Nothing = all) and formats it.</summary>
    Private Sub DataSetGet(ByRef aCnn As MySqlConnection, ByVal aGridControl As GridControl, ByVal aFileId As Integer, ByVal aKey As String)
        Dim pDs As DataSet = Nothing
        Try
            ' The grid is chosen by its control Name. A grid not listed leaves pDs as Nothing, so
            ' nothing is bound.
            Select Case aGridControl.Name
                Case gcComparison.Name
                    pDs = New rennoVex.GstDiagnosticToolBatchFiles With {.RowId = aFileId}.GetComparisonResults(aCnn).Copy
                Case gcProblemSummary.Name
                    pDs = New rennoVex.BatchFileErrors With {.BatchFileId = aFileId}.GetProblemSummary(aCnn).Copy
                    ' The designer text is saved in Tag on the first call and used as the format
                    ' string on every call, so its placeholder survives repeated loads.
                    If lblProblemSummary.Tag Is Nothing Then lblProblemSummary.Tag = lblProblemSummary.Text
                    ' Adds up Incident Count over all rows. With no rows Compute returns DBNull,
                    ' which is shown as 0. Rows of 3 and 4 give 7.
                    Dim oProblems As Object = pDs.Tables(0).Compute("SUM([Incident Count])", String.Empty)
                    lblProblemSummary.Text = String.Format(CStr(lblProblemSummary.Tag), If(IsDBNull(oProblems), 0, oProblems))
                Case gcProblemDetails.Name
                    pDs = New rennoVex.BatchFileErrors With {.BatchFileId = aFileId, .ErrorDescription = aKey}.GetProblemDetails(aCnn).Copy
                Case gcCompany.Name
                    pDs = New rennoVex.GafCompany With {.BatchFileId = aFileId}.GetCompanyRecords(aCnn).Copy
                Case gcPurchase.Name
                    pDs = New rennoVex.Gaf2Purchase With {.BatchFileId = aFileId}.GetPurchaseRecords(aCnn).Copy
                Case gcSupply.Name
                    pDs = New rennoVex.Gaf2Supply With {.BatchFileId = aFileId}.GetSupplyRecords(aCnn).Copy
                Case gcLedger.Name
                    pDs = New rennoVex.Gaf2Ledger With {.BatchFileId = aFileId}.GetLedgerRecords(aCnn).Copy
                Case gcFooter.Name
                    pDs = New rennoVex.GafFooter With {.BatchFileId = aFileId}.GetFooterRecords(aCnn).Copy
                Case gcTapReturns01.Name
                    ' DoWhat 1, 2 and 3 select the result sets for the two visible TAP grids and
                    ' the hidden one.
                    pDs = New rennoVex.GstTapReturns With {.BatchFileId = aFileId, .DoWhat = 1}.GetTapFile(aCnn).Copy
                Case gcTapReturns02.Name
                    pDs = New rennoVex.GstTapReturns With {.BatchFileId = aFileId, .DoWhat = 2}.GetTapFile(aCnn).Copy
                Case gcTapHidden.Name
                    pDs = New rennoVex.GstTapReturns With {.BatchFileId = aFileId, .DoWhat = 3}.GetTapFile(aCnn).Copy
            End Select

            ' Only the first table is bound, and the view is then formatted for it.
            If pDs IsNot Nothing AndAlso pDs.Tables.Count > 0 Then
                aGridControl.DataSource = pDs.Tables(0)
                SetGridViewFormat(CType(aGridControl.MainView, GridView))
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            DataSet_Dispose(pDs, False)
        End Try
    End Sub

#End Region

End Class
