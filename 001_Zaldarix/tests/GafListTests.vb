''' <summary>
''' Imports two GAF batches and then runs the list window on a UI thread, where the handler takes
''' three snapshots into oSeen: the unfiltered list, a company-name filter, and a combined file-name
''' and software filter. The handler then double-clicks the remaining row. frmGafInfo's handler only
''' raises bOpened and closes the window, so the final assertion proves that the double-click opened
''' no detail window.
''' </summary>
Public Class GafListTests

    <Fact>
    Public Sub GafList_FiltersByFileCompanyAndSoftware_AndOpensNothingWhileTheLicenceIsRefused()
        Db.Reset()
        Db.SignIn("admin")
        GafImportTests.Import(True, GafFiles.Write("acme's v1.txt", GafFiles.Version1), GafFiles.Write("tap.txt", GafFiles.Tap))
        GafImportTests.Import(False, GafFiles.Write("v2.txt", GafFiles.Version2), GafFiles.Write("tap.txt", GafFiles.Tap))
        Dim oSeen As New List(Of String)
        Dim bOpened As Boolean
        Dim oUi As New Ui
        oUi.OnForm(Of frmGafInfo)(Sub(f)
                                      bOpened = True
                                      f.Close()
                                  End Sub)
        oUi.OnForm(Of frmGafList)(
            Sub(f)
                ' Joins the formatted values of the first row's visible cells, skipping the cell
                ' whose column index is 5, so each filtered snapshot is the record-count text
                ' followed by five fields.
                Dim oRow = Function() String.Join("|", f.dgvGAFs.Rows(0).Cells.Cast(Of DataGridViewCell).Where(Function(c) c.OwningColumn.Visible AndAlso c.ColumnIndex <> 5).Select(Function(c) c.FormattedValue.ToString))
                oSeen.Add(f.lblRecordCount.Text & "|" & f.dgvGAFs.Rows.Count & "|" & String.Join(",", f.dgvGAFs.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.HeaderText)))
                f.txtCompanyName.Text = "beta"
                f.btnRefresh.PerformClick()
                oSeen.Add(f.lblRecordCount.Text & "|" & oRow())
                ' Clears the company filter before setting the other two, so the next refresh
                ' matches on file name and software version alone.
                f.txtCompanyName.Text = ""
                ' The apostrophe in the file-name filter must pass through the query; the match is
                ' found from the part "acme's" of "acme's v1.txt".
                f.txtFileName.Text = "acme's"
                f.txtSoftVer.Text = "Books 9"
                f.btnRefresh.PerformClick()
                oSeen.Add(f.lblRecordCount.Text & "|" & oRow())
                Ui.DoubleClickRow(f.dgvGAFs, 0)
                f.btnClose.PerformClick()
            End Sub)
        Dim oList As frmGafList = Nothing
        oUi.Run(Sub() Form_Init(oList, True))

        ' The problem count depends on what the import found, so it is read from batch_files
        ' rather than written into the expected text; the quote in the file name is doubled inside
        ' the SQL literal.
        Dim iProblems = Db.Scalar("SELECT errCount FROM batch_files WHERE fileName = 'acme''s v1.txt'")
        Assert.Equal({"2 file(s) found in the database.|2|File Name,File Version,Software Version,Company Name,Import At,Problem Count",
                      "1 file(s) found in the database.|v2.txt|2.0|BetaLedger 2.1|Beta Trading|0",
                      "1 file(s) found in the database.|acme's v1.txt|1.0|AcmeBooks 9.9|Acme Sdn Bhd|" & iProblems.ToString}, oSeen)
        Assert.False(bOpened)
    End Sub

End Class
