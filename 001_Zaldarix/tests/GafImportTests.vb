''' <summary>
''' Imports GAF and TAP files through the GAF window as a user would, then checks what the database
''' holds: stored lines, company, TAP values and the problems recorded for faulty lines. Import
''' queues file paths with Pick and registers a handler that clicks the file buttons, chooses the
''' type and presses Import when the window appears. It then runs Form_Init with batch id 0. Each
''' test resets the database and signs in as admin first. BatchReviewTests builds its batches
''' through Import and LastBatchId.
''' </summary>
Public Class GafImportTests

    ''' <summary>Imports through a new GAF window as a user does: picks the files, chooses the type, presses Import.</summary>
    Friend Shared Function Import(aVersion1 As Boolean, aGafPath As String, aTapPath As String, Optional aShown As Action(Of frmGafInfo) = Nothing) As Ui
        Dim oUi As New Ui
        Dim oGafInfo As frmGafInfo = Nothing
        If aGafPath IsNot Nothing Then oUi.Pick(aGafPath)
        If aTapPath IsNot Nothing Then oUi.Pick(aTapPath)
        oUi.OnForm(Of frmGafInfo)(Sub(f)
                                      If aGafPath IsNot Nothing Then f.btnGafFile.PerformClick()
                                      If aTapPath IsNot Nothing Then f.btnTapFile.PerformClick()
                                      If aVersion1 Then f.rbFileTypeTxt1.Checked = True Else f.rbFileTypeTxt2.Checked = True
                                      f.btnImport.PerformClick()
                                      aShown?.Invoke(f)
                                      f.Close()
                                  End Sub)
        oUi.Run(Sub() Form_Init(oGafInfo, 0, True))
        Return oUi
    End Function

    Friend Shared Function LastBatchId() As Integer
        Return CInt(Db.Scalar("SELECT MAX(rowId) FROM batch_files"))
    End Function

    <Fact>
    Public Sub ImportVersion1_WithTap_StoresTheLinesAndTurnsFaultsIntoProblems()
        Db.Reset()
        Db.SignIn("admin")
        Dim cShown As String = Nothing
        ' The last line is faulty too: the import still takes the whole file.
        Dim oUi = Import(True, GafFiles.Write("v1.txt", GafFiles.Version1.Concat({"X|last|"}).ToArray), GafFiles.Write("tap.txt", GafFiles.Tap),
                         Sub(f) cShown = f.txtGafFile.Text & "|" & f.txtTapFile.Text & "|" & f.gvComparison.RowCount & "|" & f.tcGafInfo.SelectedTab.Name)
        Assert.Empty(oUi.Messages)
        Assert.Equal("v1.txt|tap.txt|15|tpResultComparisons", cShown)

        Dim iBatch = LastBatchId()
        Assert.Equal(4L, Db.Scalar("SELECT COUNT(*) FROM gaf_purchase WHERE batchFileId = @p0", iBatch))
        Assert.Equal(3L, Db.Scalar("SELECT COUNT(*) FROM gaf_supply WHERE batchFileId = @p0", iBatch))
        Assert.Equal(2L, Db.Scalar("SELECT COUNT(*) FROM gaf_ledger WHERE batchFileId = @p0", iBatch))
        Assert.Equal("Acme Sdn Bhd", Db.Scalar("SELECT c.compName FROM batch_files b JOIN batch_companies c ON c.rowId = b.batchCompId WHERE b.rowId = @p0", iBatch))
        Assert.Equal(5000D, CDec(Db.Scalar("SELECT c1 FROM tap_returns WHERE batchFileId = @p0", iBatch)))
        ' A bad amount is stored as 0, a bad date as its text.
        Assert.Equal(0D, CDec(Db.Scalar("SELECT purchaseValueMyr FROM gaf_purchase WHERE invNo = 'PI-003'")))
        Assert.Equal("31/02/2017", Db.Scalar("SELECT invDate FROM gaf_purchase WHERE invNo = 'PI-002'"))

        For Each cProblem In {"Purchase Invoice Date must be a valid date value.", "Purchase Value In MYR must be a valid numeric value.",
                              "Line 6: There are 3 columns detected in this record line. Expected number of columns should be 14.",
                              "Line 7: Record line should not be empty.", "Line 11: Data type Company is detected for more than one time.",
                              "Line 12: Unknown record type detected.", "Line 16: Unknown record type detected."}
            Assert.Equal(1L, Db.Scalar("SELECT COUNT(*) FROM batch_file_errors WHERE batchFileId = @p0 AND errDesc = @p1", iBatch, cProblem))
        Next
        Assert.Equal("PI-002", Db.Scalar("SELECT refNo FROM batch_file_errors WHERE errDesc LIKE 'Purchase Invoice Date%'"))
        Assert.Equal(CLng(Db.Scalar("SELECT COUNT(*) FROM batch_file_errors WHERE batchFileId = @p0", iBatch)),
                     CLng(Db.Scalar("SELECT errCount FROM batch_files WHERE rowId = @p0", iBatch)))
    End Sub

    <Fact>
    Public Sub ImportVersion2_StoresEveryLine_AndAFaultyLastLineIsAProblemNotAFailedImport()
        Db.Reset()
        Db.SignIn("admin")
        Dim oUi = Import(False, GafFiles.Write("v2.txt", GafFiles.Version2), GafFiles.Write("tap.txt", GafFiles.Tap))
        Assert.Empty(oUi.Messages)
        Dim iBatch = LastBatchId()
        Assert.Equal(2D, CDec(Db.Scalar("SELECT fileVer FROM batch_files WHERE rowId = @p0", iBatch)))
        Assert.Equal("000111", Db.Scalar("SELECT suppGstNo FROM gaf_purchase WHERE batchFileId = @p0", iBatch))
        Assert.Equal("Profit and Loss", Db.Scalar("SELECT acctType FROM gaf_ledger WHERE batchFileId = @p0 LIMIT 1", iBatch))
        Assert.Equal(1L, Db.Scalar("SELECT COUNT(*) FROM gaf_footer WHERE batchFileId = @p0", iBatch))
        Assert.Equal(0, CInt(Db.Scalar("SELECT errCount FROM batch_files WHERE rowId = @p0", iBatch)))

        ' An empty last line is a problem, not a failed import.
        oUi = Import(False, GafFiles.Write("v2.txt", GafFiles.Version2.Concat({""}).ToArray), GafFiles.Write("tap.txt", GafFiles.Tap))
        Assert.Empty(oUi.Messages)
        Assert.Equal("Line 12: Record line should not be empty.", Db.Scalar("SELECT GROUP_CONCAT(errDesc) FROM batch_file_errors WHERE batchFileId = @p0", LastBatchId()))
    End Sub

    <Fact>
    Public Sub Import_OfAWrongFormatOrWithoutTheFiles_IsRefusedAndStoresNothing()
        Db.Reset()
        Db.SignIn("admin")
        Dim cV2 = GafFiles.Write("v2.txt", GafFiles.Version2)
        Assert.StartsWith("Invalid File Format!: The selected file does not match GAF 1.0 format.", Import(True, cV2, GafFiles.Write("tap.txt", GafFiles.Tap)).Messages(0))
        Assert.StartsWith("Unknown GAF File!: Please select a GAF file.", Import(True, Nothing, Nothing).Messages.Single)
        ' The must-have-TAP box is ticked by the shipped setting.
        Assert.StartsWith("Unknown TAP File!: Please select a TAP file.", Import(False, cV2, Nothing).Messages.Single)
        Assert.Equal(0L, Db.Scalar("SELECT COUNT(*) FROM batch_files"))
    End Sub

End Class
