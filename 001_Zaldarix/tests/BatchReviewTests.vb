Imports DevExpress.XtraGrid.Views.Grid

''' <summary>
''' Each test imports a fresh version 1 batch, opens it in the review window as an existing batch,
''' and drives tabs, grids, diagnostic links and exports. Nested windows are answered by handlers
''' registered with OnForm before the first window is run; exported workbooks are read back with
''' ReadXlsx.
''' </summary>
Public Class BatchReviewTests

    ''' <summary>Opens the batch's window as the GAF list does and hands it to the test.</summary>
    Private Shared Function Open(aUi As Ui, aBatchId As Integer, aAction As Action(Of frmGafInfo)) As Ui
        ' Form_Init receives this variable together with a real batch id. GafImportTests.Import
        ' passes 0 for a new import instead.
        Dim oGafInfo As frmGafInfo = Nothing
        ' The handler is registered before Run starts the window, so it is in place when the
        ' window appears. The window is closed right after the test's action.
        aUi.OnForm(Of frmGafInfo)(Sub(f)
                                      aAction(f)
                                      f.Close()
                                  End Sub)
        aUi.Run(Sub() Form_Init(oGafInfo, aBatchId, True))
        Return aUi
    End Function

    ''' <summary>
    ''' Every test in this class starts here: a dropped and recreated database, admin signed in, and
    ''' one version 1 import of the faulty GAF with the TAP. The new batch is the highest rowId in
    ''' batch_files.
    ''' </summary>
    Private Shared Function ImportVersion1() As Integer
        Db.Reset()
        Db.SignIn("admin")
        GafImportTests.Import(True, GafFiles.Write("v1.txt", GafFiles.Version1), GafFiles.Write("tap.txt", GafFiles.Tap))
        Return GafImportTests.LastBatchId
    End Function

    <Fact>
    Public Sub OpenedBatch_ShowsEachTab_AndTheProblemsOfADescription()
        Dim iBatch = ImportVersion1()
        Dim oCounts As New List(Of String)
        Dim cLine As String = Nothing
        ' The old workbook is deleted so ReadXlsx below can only see what this run's export wrote.
        ' Pick supplies the path to the file dialog.
        Dim cFile = IO.Path.Combine(IO.Path.GetTempPath, "zaldarix-tests", "purchase.xlsx")
        IO.File.Delete(cFile)
        Open(New Ui().Pick(cFile), iBatch,
             Sub(f)
                 ' Every tab is selected in turn before any row count is read. The TAP panels are
                 ' recorded while the TAP tab is the selected one.
                 For Each oTab In {f.tpRowCompany, f.tpRowPurchase, f.tpRowSupply, f.tpRowLedger, f.tpRowFooter, f.tpTapReturns, f.tpProblemSummary}
                     f.tcGafInfo.SelectedTab = oTab
                     If oTab Is f.tpTapReturns Then oCounts.Add("TAP shows " & f.pnlTapReturns02.Visible & "|" & f.pnlTapHidden.Visible)
                 Next
                 ' Keeps the text before the first period. The assertion rebuilds it from the live
                 ' batch_file_errors count rather than a fixed number.
                 oCounts.Add(f.lblProblemSummary.Text.Split("."c)(0))
                 f.tcGafInfo.SelectedTab = f.tpRowPurchase
                 ' Export runs with the purchase tab selected. The workbook is expected to hold 5
                 ' rows: the 4 rows of gvPurchase plus a header row.
                 f.btnExport.PerformClick()
                 ' Counts follow the stored lines: 4 purchases (the duplicated PI-001 twice,
                 ' PI-002, PI-003; the three-column line is not stored), 3 supplies, 2 ledger
                 ' lines and 1 footer.
                 For Each oView In {f.gvCompany, f.gvPurchase, f.gvSupply, f.gvLedger, f.gvFooter, f.gvTapReturns01, f.gvTapReturns02, f.gvTapHidden}
                     oCounts.Add(oView.Name & "=" & oView.RowCount)
                 Next
                 Dim iRow = Enumerable.Range(0, f.gvProblemSummary.RowCount).Single(Function(r) f.gvProblemSummary.GetRowCellValue(r, "Description").ToString = "Line 12: Unknown record type detected.")
                 ' The click point is taken from the DataGridView inside gcProblemSummary, 3
                 ' pixels into the first cell of the found row. The private double-click handler
                 ' is then invoked by reflection with the view, that point and the column name.
                 Dim oGrid = f.gcProblemSummary.Controls.OfType(Of DataGridView).Single
                 Dim oCell = oGrid.GetCellDisplayRectangle(0, iRow, False)
                 GetType(frmGafInfo).GetMethod("DoRow_DoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                     .Invoke(f, {f.gvProblemSummary, New Point(oCell.X + 3, oCell.Y + 3), "Description"})
                 ' The double-click is expected to switch to tpProblemDetails with one row, whose
                 ' Line column holds the raw "X|unknown|" record.
                 oCounts.Add(f.tcGafInfo.SelectedTab.Name & "=" & f.gvProblemDetails.RowCount)
                 cLine = f.gvProblemDetails.GetRowCellValue(0, "Line").ToString
             End Sub)
        Assert.Equal({"TAP shows True|False", "We have found " & Db.Scalar("SELECT COUNT(*) FROM batch_file_errors WHERE batchFileId = @p0", iBatch).ToString & " problems in your GAF files", "gvCompany=1", "gvPurchase=4", "gvSupply=3", "gvLedger=2", "gvFooter=1", "gvTapReturns01=1", "gvTapReturns02=1", "gvTapHidden=1",
                      "tpProblemDetails=1"}, oCounts)
        Assert.Equal("X|unknown|", cLine)
        Assert.Equal(5, Ui.ReadXlsx(cFile).Count)
    End Sub

    ''' <summary>
    ''' Drills down twice. The 6a row of the comparison opens frmGafSummary, and its first Amount
    ''' cell opens frmGafDetails; each handler below answers its window when it appears.
    ''' </summary>
    <Fact>
    Public Sub Comparison_DrillsDownFromSectionToTaxCodeToLines_AndExports()
        Dim iBatch = ImportVersion1()
        Dim cFile = IO.Path.Combine(IO.Path.GetTempPath, "zaldarix-tests", "details.xlsx")
        IO.File.Delete(cFile)
        Dim oSeen As New List(Of String)
        Dim oUi As New Ui
        oUi.Pick(cFile)
        oUi.OnForm(Of frmGafSummary)(Sub(f)
                                         oSeen.Add(f.lblSection.Text & "|" & f.lblAmt.Text & "|" & f.gvSummary.GetRowCellValue(0, "Tax Code").ToString)
                                         Ui.MouseDownOnCell(f.gcSummary, "Amount", 0)
                                         f.Close()
                                     End Sub)
        oUi.OnForm(Of frmGafDetails)(Sub(f)
                                         oSeen.Add(f.lblTaxCode.Text & "|" & f.gvDetails.RowCount & "|" & f.gvDetails.GetRowCellDisplayText(0, f.gvDetails.Columns("Purchase Value MYR")))
                                         f.btnExport.PerformClick()
                                         f.Close()
                                     End Sub)
        Open(oUi, iBatch, Sub(f)
                              Dim oView = f.gvComparison
                              ' For 6a the GAF total is 2,000.00: PI-001 twice at 1000 with TX,
                              ' plus PI-003 stored as 0. PI-002 does not count because its code is
                              ' XX. Against the TAP's 2400 this gives -400.00.
                              Dim iRow = Enumerable.Range(0, oView.RowCount).Single(Function(r) oView.GetRowCellValue(r, "Section").ToString.StartsWith("6a)"))
                              oSeen.Add(oView.GetRowCellDisplayText(iRow, oView.Columns("From GAF Lines")) & "|" & oView.GetRowCellDisplayText(iRow, oView.Columns("GAF Lines vs TAP")))
                              ' A nonzero difference is expected in Pink, while row 0 keeps the
                              ' default Window colour.
                              oSeen.Add(Ui.CellBackColor(f.gcComparison, "GAF Lines vs TAP", iRow).Name & "|" & Ui.CellBackColor(f.gcComparison, "GAF Lines vs TAP", 0).Name)
                              Ui.MouseDownOnCell(f.gcComparison, "From GAF Lines", iRow)
                          End Sub)
        ' The details show the 3 TX purchase lines (PI-001 twice and PI-003), the first worth
        ' 1,000.00. Their export is a header plus those 3 rows.
        Assert.Equal({"2,000.00|-400.00", "Pink|Window", "6a). Total Value of Standard Rated Acquisition|2,000.00|TX", "TX|3|1,000.00"}, oSeen)
        Assert.Equal(4, Ui.ReadXlsx(cFile).Count)
        Assert.Contains("Export Done!", oUi.Messages.Last)
    End Sub

    ''' <summary>Clicks each diagnostic link of the batch; gives what each summary window showed.</summary>
    Private Shared Function Diagnose(aBatchId As Integer, Optional aExportFile As String = Nothing) As List(Of String)
        Dim oSeen As New List(Of String)
        Dim oUi As New Ui
        If aExportFile IsNot Nothing Then oUi.Pick(aExportFile)
        oUi.OnForm(Of frmGafSummary)(Sub(f)
                                         Dim oView = f.gvSummary
                                         ' The count check's window has a section starting with
                                         ' "Compare". Its per-row Difference values are joined
                                         ' instead of the row count and message.
                                         If f.lblSection.Text.StartsWith("Compare") Then
                                             oSeen.Add(String.Join(",", Enumerable.Range(0, oView.RowCount).Select(Function(r) oView.GetRowCellDisplayText(r, oView.Columns("Difference")))))
                                         Else
                                             oSeen.Add(oView.RowCount & " " & f.lblAmt.Text.Split("."c)(0))
                                         End If
                                         f.btnExport.PerformClick()
                                         f.Close()
                                     End Sub)
        Open(oUi, aBatchId, Sub(f)
                                ' The order here fixes the order of the result: duplicates,
                                ' invalid tax codes, unledgered invoices (purchase then supply
                                ' each time), then the count check.
                                For Each oLink In {f.hlcFindDuplicateInvoicePurchase, f.hlcFindDuplicateInvoiceSupply, f.hlcFindInvalidTaxCodePurchase,
                                                   f.hlcFindInvalidTaxCodeSupply, f.hlcFindUnledgerInvoicePurchase, f.hlcFindUnledgerInvoiceSupply, f.hlcCheckCount}
                                    Ui.Click(oLink)
                                Next
                            End Sub)
        Return oSeen
    End Function

    <Fact>
    Public Sub Diagnostics_FindTheFaultsOfAFaultyBatch_AndNoneInACleanOne()
        Dim cFile = IO.Path.Combine(IO.Path.GetTempPath, "zaldarix-tests", "duplicates.xlsx")
        IO.File.Delete(cFile)
        ' Faulty batch: PI-001 appears twice; PI-002 (XX) and SI-003 (QQ) have invalid codes;
        ' PI-002/PI-003 and SI-002/SI-003 are missing from the ledger. The "-1,0,0" matches 4
        ' stored purchases against the footer's count of 5.
        Assert.Equal({"1 Ooops! You have duplicate invoice in Purchase records",
                      "0 Congratulations! You do not have duplicate invoice in Supply records",
                      "1 Ooops! You have 1 invalid tax code(s) in Purchase records",
                      "1 Ooops! You have 1 invalid tax code(s) in Supply records",
                      "2 Ooops! You have Purchase invoice which not listed in Ledger",
                      "2 Ooops! You have Supply invoice which not listed in Ledger",
                      "-1,0,0"}, Diagnose(ImportVersion1(), cFile))
        ' The workbook holds the duplicate-purchase export: a header row plus PI-001 with a count
        ' of 2.
        Assert.Equal({"Invoice No.|Invoice Date|Supplier Name|Supplier BRN|Supplier GST No.|Line No.|Count", "PI-001|05/01/2017|Supplier One|111-A||1|2"}, Ui.ReadXlsx(cFile))

        ' This second import goes into the same database without a reset. Only the newest batch,
        ' the clean Version2 one, is diagnosed.
        GafImportTests.Import(False, GafFiles.Write("v2.txt", GafFiles.Version2), GafFiles.Write("tap.txt", GafFiles.Tap))
        Assert.Equal({"0 Congratulations! You do not have duplicate invoice in Purchase records",
                      "0 Congratulations! You do not have duplicate invoice in Supply records",
                      "0 Congratulations! You do not have invalid tax code in Purchase records",
                      "0 Congratulations! You do not have invalid tax code in Supply records",
                      "0 Congratulations! All your Purchase invoices are listed in Ledger",
                      "0 Congratulations! All your Supply invoices are listed in Ledger",
                      "0,0,0"}, Diagnose(GafImportTests.LastBatchId))
    End Sub

    <Fact>
    Public Sub MatchWithLedger_TotalsByInvoice_NarrowsWithTheFilter_AndExports()
        Dim iBatch = ImportVersion1()
        Dim cFile = IO.Path.Combine(IO.Path.GetTempPath, "zaldarix-tests", "pivot.xlsx")
        IO.File.Delete(cFile)
        Dim oSeen As New List(Of String)
        Dim oUi As New Ui
        oUi.Pick(cFile)
        oUi.OnForm(Of frmDoubleEntry)(Sub(f)
                                          Dim oResult = f.pgcView.Result
                                          oSeen.Add(oResult.Rows.Count & "|" & oResult.Rows(0)("Supplier Name").ToString & "|" & oResult.Rows(0)("Grand Total | Debit").ToString)
                                          ' Lower case "pi-001" still leaves the one row, so the
                                          ' filter is expected to match regardless of case.
                                          f.txtInvoiceNo.Text = "pi-001"
                                          f.btnApplyFilter.PerformClick()
                                          oSeen.Add(f.pgcView.Result.Rows.Count.ToString)
                                          f.txtInvoiceNo.Text = "none"
                                          f.btnApplyFilter.PerformClick()
                                          oSeen.Add(f.pgcView.Result.Rows.Count.ToString)
                                          f.btnExport.PerformClick()
                                          f.Close()
                                      End Sub)
        Open(oUi, iBatch, Sub(f) Ui.Click(f.hlcMatchInvoiceLedgerPurchase))
        Assert.Equal({"1|Supplier One|2,000.00", "1", "0"}, oSeen)
        ' With the "none" filter applied, the export holds only its header row.
        Assert.Single(Ui.ReadXlsx(cFile))
    End Sub

End Class
