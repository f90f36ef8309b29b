' Drives three parts of the GAF information form, all keyed on the shared _FileId. Hyperlink
' clicks open frmGafSummary or frmDoubleEntry for that file. DisplayFileName fills the GAF and TAP
' file name boxes from the database. Switching tabs loads each grid on first view. The tab handler
' opens its own MySQL connection only when a grid needs data and disposes it before returning,
' while DisplayFileName relies on a connection owned by its caller.
Imports MySql.Data.MySqlClient
Imports rennoVex
Imports Zaldarix.modCommon
Imports DevExpress.XtraEditors
Imports DevExpress.Utils

Partial Public Class frmGafInfo
    Inherits System.Windows.Forms.Form

#Region "Ver 1.0.0.2 : Constant Declaration"
#End Region

#Region "Global Variable"
#End Region

    ''' <summary>
    ''' Chooses the form from the clicked link's control name. The frmGafSummary branches differ
    ''' only in the text argument, while frmDoubleEntry receives 1 for the purchase link and 2 for
    ''' the supply link.
    ''' </summary>
    Private Sub HyperlinkLabelControl_HyperlinkClick(sender As Object, e As HyperlinkClickEventArgs)
        Dim cFunctionName As String = "HyperlinkLabelControl_HyperlinkClick"
        Dim frmGafSummary As frmGafSummary = Nothing
        Dim frmDoubleEntry As frmDoubleEntry = Nothing

        Try
            ' If sender is not a HyperlinkLabelControl, CType throws and the Catch below reports
            ' the error.
            Select Case CType(sender, HyperlinkLabelControl).Name
                Case hlcFindDuplicateInvoicePurchase.Name
                    Form_Init(frmGafSummary, _FileId, "Find Duplicate Invoice at Purchase", String.Empty, True)

                Case hlcFindDuplicateInvoiceSupply.Name
                    Form_Init(frmGafSummary, _FileId, "Find Duplicate Invoice at Supply", String.Empty, True)

                Case hlcFindInvalidTaxCodePurchase.Name
                    Form_Init(frmGafSummary, _FileId, "Detect Invalid Tax Codes at Purchase", String.Empty, True)

                Case hlcFindInvalidTaxCodeSupply.Name
                    Form_Init(frmGafSummary, _FileId, "Detect Invalid Tax Codes at Supply", String.Empty, True)

                Case hlcFindUnledgerInvoicePurchase.Name
                    Form_Init(frmGafSummary, _FileId, "Find Purchase Invoice Not Listed In Ledger", String.Empty, True)

                Case hlcFindUnledgerInvoiceSupply.Name
                    Form_Init(frmGafSummary, _FileId, "Find Supply Invoice Not Listed In Ledger", String.Empty, True)

                Case hlcMatchInvoiceLedgerPurchase.Name
                    Form_Init(frmDoubleEntry, _FileId, 1, True)

                Case hlcMatchInvoiceLedgerSupply.Name
                    Form_Init(frmDoubleEntry, _FileId, 2, True)

                Case hlcCheckCount.Name
                    ' Uses the link's own caption as the argument, so changing hlcCheckCount.Text
                    ' in the designer also changes what is passed.
                    Form_Init(frmGafSummary, _FileId, hlcCheckCount.Text, String.Empty, True)

                Case hlcFindNoSourceLedgerRecord.Name

            End Select
        Catch ex As Exception
            ' Errors are displayed rather than rethrown, because an event handler has no caller
            ' that could handle them.
            Show_ErrorMessage(_ModuleName, cFunctionName, ex, False)
        Finally
            cFunctionName = Nothing
            ' Both form variables are passed to Form_Dispose whichever branch ran, so neither form
            ' outlives this handler. The one that was not used is still Nothing.
            Form_Dispose(frmGafSummary)
            Form_Dispose(frmDoubleEntry)
        End Try
    End Sub

    ''' <summary>
    ''' Expects the first row of the first table to hold the GAF file name in column 0 and the TAP
    ''' file name in column 1. With no table or no row, both text boxes keep their current text. The
    ''' connection is only read, even though it is passed ByRef.
    ''' </summary>
    Private Sub DisplayFileName(ByRef aCnn As MySqlConnection)
        Dim dstFile As DataSet = Nothing

        Try
            Dim oFile As New GstDiagnosticToolBatchFiles

            With oFile
                .RowId = _FileId
                ' Works on a DataSet.Copy of the result, and the Finally block disposes that copy.
                dstFile = .GetFileName(aCnn).Copy
            End With

            If dstFile.Tables.Count > 0 Then
                If dstFile.Tables(0).Rows.Count > 0 Then
                    txtGafFile.Text = dstFile.Tables(0).Rows(0).Item(0).ToString
                    txtTapFile.Text = dstFile.Tables(0).Rows(0).Item(1).ToString
                End If
            End If
        Catch ex As Exception
            ' Rethrowing keeps the message and inner exception but loses the original exception
            ' type and stack trace. The caller is left to report the error.
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            DataSet_Dispose(dstFile, True)
        End Try
    End Sub

    ''' <summary>
    ''' Loads each grid lazily: a query runs only when that tab's view has zero rows, so returning
    ''' to a tab that is already loaded does not query again. A tab whose query returned no rows
    ''' queries again on every visit.
    ''' </summary>
    Private Sub TabControl_Selected(sender As Object, e As TabControlEventArgs)
        Dim cFunctionName As String = "TabControl_Selected"
        Dim cnn As MySqlConnection = Nothing

        Try
            ' With no file loaded, the handler returns at once, so even the export button's
            ' visibility stays as it was.
            If _FileId <= 0 Then Exit Sub

            Select Case e.TabPage.Name
                Case tpImportYourGAF.Name
                    ' Export is hidden on the import and problem tabs and shown on the comparison
                    ' and raw-row tabs.
                    btnExport.Visible = False

                Case tpProblemDetails.Name
                    btnExport.Visible = False
                    If gvProblemDetails.RowCount = 0 Then
                        ' The connection is opened inside each branch, so cnn stays Nothing when
                        ' the grid already has rows or the tab is not listed.
                        If EstablishMySqlConnection(cnn, Nothing, False) = True Then
                            DataSetGet(cnn, gcProblemDetails, _FileId, Nothing)
                        End If
                    End If

                Case tpProblemSummary.Name
                    btnExport.Visible = False
                    If gvProblemSummary.RowCount = 0 Then
                        If EstablishMySqlConnection(cnn, Nothing, False) = True Then
                            DataSetGet(cnn, gcProblemSummary, _FileId, Nothing)
                        End If
                    End If

                Case tpResultComparisons.Name
                    btnExport.Visible = True
                    If gvComparison.RowCount = 0 Then
                        If EstablishMySqlConnection(cnn, Nothing, False) = True Then
                            DataSetGet(cnn, gcComparison, _FileId, Nothing)
                        End If
                    End If

                Case tpRowCompany.Name
                    btnExport.Visible = True
                    If gvCompany.RowCount = 0 Then
                        If EstablishMySqlConnection(cnn, Nothing, False) = True Then
                            DataSetGet(cnn, gcCompany, _FileId, Nothing)
                        End If
                    End If

                Case tpRowFooter.Name
                    btnExport.Visible = True
                    If gvFooter.RowCount = 0 Then
                        If EstablishMySqlConnection(cnn, Nothing, False) = True Then
                            DataSetGet(cnn, gcFooter, _FileId, Nothing)
                        End If
                    End If

                Case tpRowLedger.Name
                    btnExport.Visible = True
                    If gvLedger.RowCount = 0 Then
                        If EstablishMySqlConnection(cnn, Nothing, False) = True Then
                            DataSetGet(cnn, gcLedger, _FileId, Nothing)
                        End If
                    End If

                Case tpRowPurchase.Name
                    btnExport.Visible = True
                    If gvPurchase.RowCount = 0 Then
                        If EstablishMySqlConnection(cnn, Nothing, False) = True Then
                            DataSetGet(cnn, gcPurchase, _FileId, Nothing)
                        End If
                    End If

                Case tpRowSupply.Name
                    btnExport.Visible = True
                    If gvSupply.RowCount = 0 Then
                        If EstablishMySqlConnection(cnn, Nothing, False) = True Then
                            DataSetGet(cnn, gcSupply, _FileId, Nothing)
                        End If
                    End If

                Case tpTapReturns.Name
                    btnExport.Visible = True
                    ' Only the first TAP grid's row count decides whether to load, and then all
                    ' three TAP grids are filled together on one connection.
                    If gvTapReturns01.RowCount = 0 Then
                        If EstablishMySqlConnection(cnn, Nothing, False) = True Then
                            DataSetGet(cnn, gcTapReturns01, _FileId, Nothing)
                            DataSetGet(cnn, gcTapReturns02, _FileId, Nothing)
                            DataSetGet(cnn, gcTapHidden, _FileId, Nothing)
                        End If
                    End If
            End Select
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, cFunctionName, ex, False)
        Finally
            cFunctionName = Nothing
            ' Runs on every exit path, including the early return and a failed load.
            MysqlConnection_Dispose(cnn)
        End Try
    End Sub
End Class
