' A Windows form for inspecting one GAF file; it wires shared handlers to its buttons, hyperlinks,
' grids and tab control, and each handler tells its sources apart by the grid view's Name. On load
' it sets up screen sections and takes one of two paths depending on whether a file id was set
' beforehand through SetFileId: with one, it loads the comparison grid and file name; without one,
' it reads a config flag into a checkbox. Every grid swallows key presses, and three views also
' refuse editors. The result views allow drilling down: clicking a comparison hyperlink cell opens
' a summary form, double-clicking a problem summary row loads problem details, and selecting a
' detail row shows its line.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns

Partial Public Class frmGafInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selected file id; zero means no file. Load tests it for &gt; 0 to pick its path, it is
    ''' passed to DataSetGet and Form_Init, and closing resets it to 0.
    ''' </summary>
    Private _FileId As Integer = 0
    ''' <summary>
    ''' Must be called before the form loads, because frmGafInfo_Load reads _FileId only once. Any
    ''' exception is rethrown with its message and inner exception, but without the original stack
    ''' trace.
    ''' </summary>
    Public Sub SetFileId(ByVal aFileId As Integer)
        Try
            _FileId = aFileId
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
        End Try

    End Sub

#Region " Form Events "

    ''' <summary>
    ''' Handlers are attached after InitializeComponent because the controls exist only from then
    ''' on. An exception is shown rather than rethrown, so the form can still open with only part of
    ''' its handlers attached.
    ''' </summary>
    Public Sub New()
        Dim strProcedureName As String = "New"
        Try
            InitializeComponent()

            'Screen Div 0 events
            AddHandler btnExport.Click, AddressOf Button_Click
            ' All four buttons share Button_Click, which must tell them apart by sender.
            AddHandler btnGafFile.Click, AddressOf Button_Click
            AddHandler btnImport.Click, AddressOf Button_Click
            AddHandler btnTapFile.Click, AddressOf Button_Click

            'Screen Div 1 events
            AddHandler hlcFindDuplicateInvoicePurchase.HyperlinkClick, AddressOf HyperlinkLabelControl_HyperlinkClick
            AddHandler hlcFindDuplicateInvoiceSupply.HyperlinkClick, AddressOf HyperlinkLabelControl_HyperlinkClick
            AddHandler hlcFindInvalidTaxCodePurchase.HyperlinkClick, AddressOf HyperlinkLabelControl_HyperlinkClick
            AddHandler hlcFindInvalidTaxCodeSupply.HyperlinkClick, AddressOf HyperlinkLabelControl_HyperlinkClick
            AddHandler hlcFindUnledgerInvoicePurchase.HyperlinkClick, AddressOf HyperlinkLabelControl_HyperlinkClick
            AddHandler hlcFindUnledgerInvoiceSupply.HyperlinkClick, AddressOf HyperlinkLabelControl_HyperlinkClick
            AddHandler hlcMatchInvoiceLedgerPurchase.HyperlinkClick, AddressOf HyperlinkLabelControl_HyperlinkClick
            AddHandler hlcMatchInvoiceLedgerSupply.HyperlinkClick, AddressOf HyperlinkLabelControl_HyperlinkClick
            AddHandler hlcCheckCount.HyperlinkClick, AddressOf HyperlinkLabelControl_HyperlinkClick
            AddHandler hlcFindNoSourceLedgerRecord.HyperlinkClick, AddressOf HyperlinkLabelControl_HyperlinkClick

            '-- Company
            AddHandler gcCompany.EditorKeyPress, AddressOf GridControl_EditorKeyPress 'GridView Editor Events
            ' Every grid gets the same three handlers: both key-press paths swallow input, and
            ' ShowingEditor decides per view whether an editor may open.
            AddHandler gcCompany.DefaultView.KeyPress, AddressOf GridView_KeyPress
            AddHandler gvCompany.ShowingEditor, AddressOf GridView_ShowingEditor

            '-- Footer
            AddHandler gcFooter.EditorKeyPress, AddressOf GridControl_EditorKeyPress 'GridView Editor Events
            AddHandler gcFooter.DefaultView.KeyPress, AddressOf GridView_KeyPress
            AddHandler gvFooter.ShowingEditor, AddressOf GridView_ShowingEditor

            '-- Purchase
            AddHandler gcPurchase.EditorKeyPress, AddressOf GridControl_EditorKeyPress 'GridView Editor Events
            AddHandler gcPurchase.DefaultView.KeyPress, AddressOf GridView_KeyPress
            AddHandler gvPurchase.ShowingEditor, AddressOf GridView_ShowingEditor

            '-- Supply
            AddHandler gcSupply.EditorKeyPress, AddressOf GridControl_EditorKeyPress 'GridView Editor Events
            AddHandler gcSupply.DefaultView.KeyPress, AddressOf GridView_KeyPress
            AddHandler gvSupply.ShowingEditor, AddressOf GridView_ShowingEditor

            '-- Ledger
            AddHandler gcLedger.EditorKeyPress, AddressOf GridControl_EditorKeyPress 'GridView Editor Events
            AddHandler gcLedger.DefaultView.KeyPress, AddressOf GridView_KeyPress
            AddHandler gvLedger.ShowingEditor, AddressOf GridView_ShowingEditor

            '-- Tap Returns 01
            AddHandler gcTapReturns01.EditorKeyPress, AddressOf GridControl_EditorKeyPress 'GridView Editor Events
            AddHandler gcTapReturns01.DefaultView.KeyPress, AddressOf GridView_KeyPress
            AddHandler gvTapReturns01.ShowingEditor, AddressOf GridView_ShowingEditor

            '-- Tap Returns 02
            AddHandler gcTapReturns02.EditorKeyPress, AddressOf GridControl_EditorKeyPress 'GridView Editor Events
            AddHandler gcTapReturns02.DefaultView.KeyPress, AddressOf GridView_KeyPress
            AddHandler gvTapReturns02.ShowingEditor, AddressOf GridView_ShowingEditor

            '-- Comparison
            AddHandler gcComparison.EditorKeyPress, AddressOf GridControl_EditorKeyPress 'GridView Editor Events
            AddHandler gcComparison.DefaultView.KeyPress, AddressOf GridView_KeyPress
            AddHandler gvComparison.ShowingEditor, AddressOf GridView_ShowingEditor
            ' Only the comparison view has the MouseDown drill-down and the cell colouring.
            AddHandler gvComparison.MouseDown, AddressOf GridView_MouseDown
            AddHandler gvComparison.RowCellStyle, AddressOf GridView_RowCellStyle

            '-- Problem Details
            AddHandler gcProblemDetails.EditorKeyPress, AddressOf GridControl_EditorKeyPress 'GridView Editor Events
            AddHandler gcProblemDetails.DefaultView.KeyPress, AddressOf GridView_KeyPress
            AddHandler gvProblemDetails.ShowingEditor, AddressOf GridView_ShowingEditor
            ' Click and FocusedRowChanged both put the selected detail row's Line value into
            ' txtLine.
            AddHandler gvProblemDetails.Click, AddressOf GridView_Click
            AddHandler gvProblemDetails.FocusedRowChanged, AddressOf GridView_FocusedRowChanged

            '-- Problem Summary
            AddHandler gcProblemSummary.EditorKeyPress, AddressOf GridControl_EditorKeyPress 'GridView Editor Events
            AddHandler gcProblemSummary.DefaultView.KeyPress, AddressOf GridView_KeyPress
            AddHandler gvProblemSummary.ShowingEditor, AddressOf GridView_ShowingEditor
            ' Double-clicking a summary row loads the matching problem details and switches to
            ' their tab.
            AddHandler gvProblemSummary.DoubleClick, AddressOf GridView_DoubleClick

            'TabControl Level Events 
            AddHandler tcGafInfo.Selected, AddressOf TabControl_Selected

        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcedureName, ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Resetting _FileId means a reused instance takes the no-file path on its next load unless
    ''' SetFileId is called again.
    ''' </summary>
    Private Sub frmGafInfo_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim strProcName As String = "frmGafInfo_FormClosing"
        Try
            _FileId = 0
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing
        End Try
    End Sub

    Private Sub frmGafInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strProcName As String = "frmGafInfo_Load"
        Dim pCnn As MySql.Data.MySqlClient.MySqlConnection = Nothing
        Try
            Me.hlcFindNoSourceLedgerRecord.Visible = False


            ' Sections 0 and 1 are initialised on both paths; the rest depends on whether a file
            ' id is set.
            Call ScreenInit(0)
            Call ScreenInit(1)
            ' With a file, sections 5 and 7 are set up and a single connection feeds both the
            ' comparison grid and the file name. If the connection cannot be made, both steps are
            ' skipped without a message.
            If _FileId > 0 Then
                Call ScreenInit(5)
                Call ScreenInit(7)
                If EstablishMySqlConnection(pCnn, Nothing, False) Then
                    DataSetGet(pCnn, gcComparison, _FileId, Nothing)
                    DisplayFileName(pCnn)
                End If
            Else
                ' Without a file, the must-have-TAP checkbox comes from the config table, section
                ' 2 is set up, and the text file type is preselected.
                If EstablishMySqlConnection(pCnn, Nothing, False) Then
                    SetCheckBoxValue(pCnn)
                End If

                Call ScreenInit(2)
                rbFileTypeTxt2.Checked = True
            End If
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing
            ' Runs on both paths, including when pCnn was never assigned and is still Nothing.
            MysqlConnection_Dispose(pCnn)
        End Try
    End Sub
#End Region

#Region " GridView Events "

    ''' <summary>
    ''' Colours only the comparison view's "GAF Lines vs TAP" column. The check works on display
    ''' text, not on the value: blank or exactly "0.00" keeps the default colour, and any other text
    ''' turns pink. For example, "12.50" turns pink and "0.00" does not.
    ''' </summary>
    Private Sub GridView_RowCellStyle(ByVal sender As System.Object, _
                                      ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs)
        Dim strProcName As String = "GridView_RowCellStyle"
        Dim pStr As String = Nothing

        Try
            If CType(sender, DevExpress.XtraGrid.Views.Grid.GridView).Name = gvComparison.Name Then
                If String.Compare(e.Column.FieldName, "GAF Lines vs TAP") = 0 Then
                    pStr = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView).GetRowCellDisplayText(e.RowHandle, CType(sender, DevExpress.XtraGrid.Views.Grid.GridView).Columns("GAF Lines vs TAP"))

                    If String.Compare(pStr.Trim, String.Empty) = 0 Or String.Compare(pStr.Trim, "0.00") = 0 Then
                    Else
                        e.Appearance.BackColor = System.Drawing.Color.Pink
                    End If
                End If
            End If

        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            pStr = Nothing
            strProcName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Uses a hit test at the mouse-down point, because only cells whose column editor is a
    ''' hyperlink react. The cell value plus the row's "Section" value are passed to Form_Init
    ''' together with _FileId to open frmGafSummary.
    ''' </summary>
    Private Sub GridView_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim strProcName As String = "GridView_MouseDown"
        Dim OurSection As String = Nothing
        Dim pTmpStr As String = Nothing
        Dim pDecValue As Decimal = 0
        Dim OurHit As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = Nothing

        Dim frmGafSummary As frmGafSummary = Nothing
        Try
            OurHit = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView).CalcHitInfo(New System.Drawing.Point(e.X, e.Y))

            If OurHit.InRowCell Then
                If TypeOf OurHit.Column.ColumnEdit Is RepositoryItemHyperLinkEdit Then
                    pTmpStr = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView).GetRowCellValue(OurHit.RowHandle, OurHit.Column).ToString
                    ' Numeric values are reformatted with pFormatDecimal so that the summary form
                    ' receives one consistent decimal text; non-numeric text is passed on
                    ' unchanged.
                    If IsNumeric(pTmpStr) Then
                        pDecValue = CDec(pTmpStr)
                        pTmpStr = pDecValue.ToString(pFormatDecimal)
                    End If

                    If String.Compare(pTmpStr.Trim, String.Empty) <> 0 Then
                        OurSection = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView).GetRowCellValue(OurHit.RowHandle, "Section").ToString
                        ' In WinForms label text a single & marks a mnemonic, so it is doubled to
                        ' display literally.
                        OurSection = OurSection.Replace("&", "&&")

                        If String.Compare(OurSection.Trim, String.Empty) <> 0 Then
                            Form_Init(frmGafSummary, _FileId, OurSection, pTmpStr, True)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            OurHit = Nothing
            pTmpStr = Nothing
            pDecValue = 0
            OurSection = Nothing
            strProcName = Nothing
            ' The summary form is handed to Form_Dispose as soon as Form_Init returns or fails.
            Form_Dispose(frmGafSummary)
        End Try
    End Sub

    Private Sub GridView_FocusedRowChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs)
        Dim strProcName As String = "GridView_FocusedRowChanged"
        Try
            ' A focus change, by mouse or by keys, shows the newly focused row's line.
            With CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
                ' Negative row handles are skipped, so focusing a non-data row leaves txtLine
                ' unchanged.
                If .Name = gvProblemDetails.Name AndAlso e.FocusedRowHandle >= 0 Then txtLine.Text = .GetRowCellValue(e.FocusedRowHandle, "Line").ToString
            End With
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Shared by GridView_Click, which passes the details view and "Line", and
    ''' GridView_DoubleClick, which passes the summary view and "Description". Errors are rethrown
    ''' so that the calling handler shows them, and the connection is released in every case.
    ''' </summary>
    Private Sub DoRow_DoubleClick(ByRef aGV As DevExpress.XtraGrid.Views.Grid.GridView, _
                                  ByVal aPoint As System.Drawing.Point, _
                                  ByVal aColName As String)

        Dim pCnn As MySql.Data.MySqlClient.MySqlConnection = Nothing
        Dim OurHit As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = Nothing
        Dim pLineValue As String = Nothing

        Try

            Select Case aGV.Name
                Case gvProblemDetails.Name

                    OurHit = aGV.CalcHitInfo(aPoint)

                    ' A hit anywhere on the row counts, not only on a cell.
                    If OurHit.InRow Or OurHit.InRowCell Then
                        pLineValue = aGV.GetRowCellValue(OurHit.RowHandle, aColName).ToString
                        txtLine.Text = pLineValue
                    End If

                Case gvProblemSummary.Name

                    OurHit = aGV.CalcHitInfo(aPoint)

                    If OurHit.InRow Or OurHit.InRowCell Then
                        ' The summary row's Description value becomes the filter argument of
                        ' DataSetGet for the details grid. txtLine is then cleared because no
                        ' detail row has been chosen yet. If the connection fails, nothing
                        ' changes.
                        pLineValue = aGV.GetRowCellValue(OurHit.RowHandle, aColName).ToString

                        If EstablishMySqlConnection(pCnn, Nothing, False) Then
                            DataSetGet(pCnn, gcProblemDetails, _FileId, pLineValue)
                            tcGafInfo.SelectedTab = tpProblemDetails
                            txtLine.Text = String.Empty
                        End If
                    End If

            End Select

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)

        Finally
            OurHit = Nothing
            pLineValue = Nothing
            MysqlConnection_Dispose(pCnn)
        End Try
    End Sub

    ''' <summary>
    ''' Click carries no coordinates, so the current mouse position is converted to the grid
    ''' control's client coordinates for the hit test. The focused-row check keeps header clicks
    ''' out; the hit test then decides which row was clicked.
    ''' </summary>
    Private Sub GridView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strProcName As String = "GridView_Click"
        Dim GridView As DevExpress.XtraGrid.Views.Grid.GridView = Nothing
        Dim ClientPosition As System.Drawing.Point = Nothing

        Try
            GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)

            If (GridView IsNot Nothing) AndAlso ('Within a gridview
            GridView.Name = gvProblemDetails.Name) AndAlso ('And it must be a fixed gridview name
            GridView.FocusedRowHandle >= 0) Then 'And it is a row and not the header

                ' Control.MousePosition is in screen coordinates, while CalcHitInfo expects
                ' coordinates relative to the grid control.
                ClientPosition = GridView.GridControl.PointToClient(Control.MousePosition)
                Call DoRow_DoubleClick(GridView, ClientPosition, "Line")
            End If

        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing
            ClientPosition = Nothing
            GridView = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same conversion as GridView_Click, but for the summary view; the Description column selects
    ''' which details get loaded.
    ''' </summary>
    Private Sub GridView_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strProcName As String = "GridView_DoubleClick"
        Dim GridView As DevExpress.XtraGrid.Views.Grid.GridView = Nothing
        Dim ClientPosition As System.Drawing.Point = Nothing

        Try
            GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)

            If (GridView IsNot Nothing) AndAlso ('Within a gridview
            GridView.Name = gvProblemSummary.Name) AndAlso ('And it must be a fixed gridview name
            GridView.FocusedRowHandle >= 0) Then 'And it is a row and not the header

                ClientPosition = GridView.GridControl.PointToClient(Control.MousePosition)
                Call DoRow_DoubleClick(GridView, ClientPosition, "Description")
            End If

        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing
            ClientPosition = Nothing
            GridView = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The summary, details and comparison views refuse every editor; any other grid view may open
    ''' one.
    ''' </summary>
    Private Sub GridView_ShowingEditor(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim strProcName As String = "GridView_ShowingEditor"
        Try
            If String.Compare(CType(sender, DevExpress.XtraGrid.Views.Grid.GridView).Name, gvProblemSummary.Name) = 0 Then
                e.Cancel = True
            ElseIf String.Compare(CType(sender, DevExpress.XtraGrid.Views.Grid.GridView).Name, gvProblemDetails.Name) = 0 Then
                e.Cancel = True
            ElseIf String.Compare(CType(sender, DevExpress.XtraGrid.Views.Grid.GridView).Name, gvComparison.Name) = 0 Then
                e.Cancel = True
            Else
                e.Cancel = False
            End If
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Marks every key press on the wired grids as handled, so typed characters go no further.
    ''' </summary>
    Private Sub GridView_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim strProcName As String = "GridView_KeyPress"
        Try
            e.Handled = True
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Keys typed inside an open cell editor arrive on the grid control instead of the view; they
    ''' are sent through the same handler, so those are swallowed too.
    ''' </summary>
    Private Sub GridControl_EditorKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim strProcName As String = "GridControl_EditorKeyPress"
        Dim GridControl As GridControl = Nothing
        Try
            GridControl = CType(sender, GridControl)
            Call GridView_KeyPress(GridControl.DefaultView, e)
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            GridControl = Nothing
            strProcName = Nothing
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Reads the "must-have-tap" app config entry with DoWhat = 2 and takes the first cell of the
    ''' first row; with no table or no rows the value stays empty. DataSet.Copy gives a separate
    ''' copy that is disposed in Finally. Exceptions are rethrown to frmGafInfo_Load, which shows
    ''' them.
    ''' </summary>
    Private Sub SetCheckBoxValue(ByRef aCnn As MySql.Data.MySqlClient.MySqlConnection)
        Dim pDs As DataSet = Nothing
        Dim ConfigValue As String = Nothing
        Try
            ConfigValue = String.Empty

            Dim sAppConfig As New rennoVex.GstDiagnosticToolAppConfig
            pDs = New DataSet

            sAppConfig.DoWhat = 2
            sAppConfig.AppKey = "must-have-tap"
            pDs = sAppConfig.GetAppConfig(aCnn).Copy

            If pDs.Tables.Count > 0 AndAlso _
                pDs.Tables(0).Rows.Count > 0 Then
                ConfigValue = pDs.Tables(0).Rows(0).Item(0).ToString
            End If

            ' Only a trimmed "1" checks the box: for example, " 1 " checks it, while "0", "true"
            ' or an empty value clears it.
            If String.Compare(ConfigValue.Trim, "1") = 0 Then
                chkMustHaveTapFile.Checked = True
            Else
                chkMustHaveTapFile.Checked = False
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            ConfigValue = Nothing
            DataSet_Dispose(pDs, True)
        End Try
    End Sub

End Class
