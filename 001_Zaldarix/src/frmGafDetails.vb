' Shows the detail rows behind one section and tax code of a batch file, loaded from MySQL into a
' read-only DevExpress grid that can be exported to Excel. The caller must call SetProperty before
' the form loads, because Load reads _FileId and the query reads the section and tax code back
' from the labels. Load calls ScreenInit, opens a connection, and calls DataSetGet, which fetches
' through GstDiagnosticToolBatchFiles.GetCompareDetails. It then binds through BindDataGridView,
' which formats the view in SetGridViewFormat according to the section text. Key presses are
' swallowed so cell values cannot be typed over, and closing the form clears the file id.
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports DevExpress.Data
Imports MySql.Data.MySqlClient

Public Class frmGafDetails
    ''' <summary>
    ''' Passed with each method's own name to Show_ErrorMessage, so error reports identify where
    ''' they came from.
    ''' </summary>
    Private Const _ModuleName As String = "frmGafDetails"

#Region "Member Variables"
    ''' <summary>
    ''' Batch file row id used as the query key; zero means none was set, and Load then skips the
    ''' query entirely.
    ''' </summary>
    Private _FileId As Int32 = 0
#End Region

#Region "Initialization"
    ''' <summary>
    ''' Handlers are attached here in code rather than with Handles clauses; any failure is
    ''' reported, not rethrown, so the form is still constructed.
    ''' </summary>
    Public Sub New()
        Dim aFunctionName As String = "New"

        Try

            ' This call is required by the designer.
            InitializeComponent()

            AddHandler btnExport.Click, AddressOf Button_Click

            ' Both the open cell editor's key presses and the default view's key presses end up in
            ' GridView_KeyPress, so typed characters are discarded wherever focus is in the grid.
            AddHandler gcDetails.EditorKeyPress, AddressOf GridControl_EditorKeyPress
            AddHandler gcDetails.DefaultView.KeyPress, AddressOf GridView_KeyPress
            ' Editors are still allowed to open; edits are blocked by the discarded key presses
            ' and the read-only columns instead.
            AddHandler gvDetails.ShowingEditor, AddressOf GridView_ShowingEditor


            ' Add any initialization after the InitializeComponent() call.
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, aFunctionName, ex, False)
        End Try

    End Sub

    Private Sub frmGafDetails_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim aFunctionName As String = "frmGafDetails_FormClosing"

        Try
            ' Clearing the id means a reused instance shows no data on its next load unless
            ' SetProperty is called again.
            _FileId = 0

        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, aFunctionName, ex, False)

        Finally
            aFunctionName = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' ScreenInit runs first, so the title and images are set even if the query fails. Data is
    ''' fetched only for a positive id and only when EstablishMySqlConnection returns True.
    ''' </summary>
    Private Sub frmGafDetails_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim aFunctionName As String = "frmGafDetails_Load"
        Dim aMySqlCnn As MySqlConnection = Nothing

        Try
            ScreenInit()

            'Open MySql Database Connection if it is not open
            If _FileId > 0 AndAlso EstablishMySqlConnection(aMySqlCnn, Nothing, False) Then
                DataSetGet(aMySqlCnn, gcDetails, _FileId)
            End If

        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, aFunctionName, ex, False)

        Finally
            aFunctionName = Nothing
            ' The connection is released here whether loading succeeded, failed or was skipped.
            MysqlConnection_Dispose(aMySqlCnn)

        End Try

    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' The section and tax code are kept only as label text, which DataSetGet and SetGridViewFormat
    ''' read back later. Because a WinForms label treats a single ampersand as a mnemonic prefix,
    ''' the section may arrive with "&amp;&amp;", which those methods turn back into "&amp;".
    ''' </summary>
    Public Sub SetProperty(aBatchFileId As Int32, aSection As String, aTaxCode As String, aTotalAmtByTaxCode As String)

        Try
            _FileId = aBatchFileId
            lblSection.Text = aSection
            lblTaxCode.Text = aTaxCode
            lblAmt.Text = aTotalAmtByTaxCode

        Catch ex As Exception
            ' The new exception keeps only the message and inner exception, leaving the error
            ' report to the calling method.
            Throw New Exception(ex.Message, ex.InnerException)

        End Try

    End Sub
#End Region

#Region "Events"

#Region "GridView"
    ''' <summary>
    ''' Marking every key press handled keeps typed characters from reaching the grid or its editor.
    ''' </summary>
    Private Sub GridView_KeyPress(sender As Object, e As KeyPressEventArgs)
        Dim aFunctionName As String = "GridView_KeyPress"

        Try
            e.Handled = True

        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, aFunctionName, ex, False)

        Finally
            aFunctionName = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' The sender is treated as the GridControl whose editor raised the event, and its default view
    ''' is passed on. GridView_KeyPress does not use that argument.
    ''' </summary>
    Private Sub GridControl_EditorKeyPress(sender As Object, e As KeyPressEventArgs)
        Dim aFunctionName As String = "GridControl_EditorKeyPress"
        Dim aGridControl As DevExpress.XtraGrid.GridControl = Nothing

        Try
            aGridControl = sender
            GridView_KeyPress(aGridControl.DefaultView, e)

        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, aFunctionName, ex, False)

        Finally
            aGridControl = Nothing
            aFunctionName = Nothing

        End Try

    End Sub

    Private Sub GridView_ShowingEditor(sender As Object, e As CancelEventArgs)
        Dim aFunctionName As String = "GridView_ShowingEditor"

        Try
            ' Never cancels, so every editor request is allowed to proceed.
            e.Cancel = False

        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, aFunctionName, ex, False)

        Finally
            aFunctionName = Nothing

        End Try

    End Sub
#End Region

#Region "Button Click"
    ''' <summary>
    ''' Shared click handler that picks the action by control name; only btnExport does anything. A
    ''' sender that is not a Button makes DirectCast throw, which is reported by the Catch.
    ''' </summary>
    Private Sub Button_Click(sender As Object, e As EventArgs)
        Dim aFunctionName As String = "Button_Click"

        Try
            If DirectCast(sender, System.Windows.Forms.Button).Name = btnExport.Name Then
                ' Exports the rows of gvDetails under the name "Section-Details-By-Tax-Code".
                ExportToExcelFile(gvDetails, "Section-Details-By-Tax-Code", False)
            End If
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, aFunctionName, ex, False)

        Finally
            aFunctionName = Nothing

        End Try

    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Marks every column read-only, then gives four money columns right alignment, two-decimal
    ''' formatting and footer sums. Which four depends on whether the section is a supply or an
    ''' acquisition line.
    ''' </summary>
    Private Sub SetGridViewFormat(ByRef aGridView As DevExpress.XtraGrid.Views.Grid.GridView)
        Dim aSection As String = Nothing
        Dim aMyrValue As Boolean = False
        Dim aGstAmount As Boolean = False
        Dim i As Int32 = 0

        Try

            'Set all column to readonly
            For i = 0 To aGridView.Columns.Count - 1
                aGridView.Columns(i).OptionsColumn.ReadOnly = True
            Next

            aSection = lblSection.Text.Trim
            ' Turns the label's escaped ampersand back into one, e.g. "…Recovered && Other
            ' Adjustments" becomes "…Recovered & Other Adjustments", so it can match the names
            ' below.
            aSection = aSection.Replace("&&", "&")

            ' The match is exact text equality after trimming. A section in neither list leaves
            ' both flags False, so it still gets the find panel and footer but no column
            ' formatting or sums.
            If String.Compare(aSection, "5a). Total Value of Standard Rated Supply") = 0 Or
                String.Compare(aSection, "5b). Total Output Tax (Inclusive Of Tax Value On Bad Debt Recovered & Other Adjustments)") = 0 Or
                String.Compare(aSection, "10). Total Value of Zero-Rated Supplies") = 0 Or
                String.Compare(aSection, "11). Total Value of Export Supplies") = 0 Or
                String.Compare(aSection, "12). Total Value of Exempt Supplies") = 0 Or
                String.Compare(aSection, "13). Total Value of Supplies Granted GST Relief") = 0 Or
                String.Compare(aSection, "15). Total Value of Other Supplies") = 0 Or
                String.Compare(aSection, "18). Total Value of Bad Debt Recovered Inclusive Tax") = 0 Then
                'Myr Value
                aMyrValue = True
                aGstAmount = False

            ElseIf String.Compare(aSection, "6a). Total Value of Standard Rated Acquisition") = 0 Or
                        String.Compare(aSection, "6b). Total Input Tax (Inclusive Of Tax Value On Bad Debt Relief & Other Adjustments)") = 0 Or
                        String.Compare(aSection, "14). Total Value of Goods Imported Under Approved Trader Scheme") = 0 Or
                        String.Compare(aSection, "16). Total Value of Capital Goods Acquired") = 0 Or
                        String.Compare(aSection, "17). Total Value of Bad Debt Relief Inclusive Tax") = 0 Then
                'GST amount
                aMyrValue = False
                aGstAmount = True
            End If

            ' Formatting applies only to gvDetails; any other view just gets its columns made
            ' read-only.
            If aGridView.Name = gvDetails.Name Then

                With aGridView

                    ' Keeps the find panel permanently shown so rows can be searched without a
                    ' shortcut.
                    .OptionsFind.AlwaysVisible = True

                    With .OptionsView
                        .ShowFooter = True
                        .ShowGroupPanel = False
                    End With

                    'Myr Value Columns
                    If aMyrValue Then
                        ' These names must match the column names returned by GetCompareDetails
                        ' for supply sections.
                        With .Columns("Supply Value MYR")
                            .AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                            .BestFit()
                            ' "{0:n2}" shows two decimals with group separators, e.g. a sum of
                            ' 1234.5 displays as "1,234.50" in an English culture.
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = SummaryItemType.Sum
                            .DisplayFormat.FormatType = FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}" ' column display format 
                        End With

                        With .Columns("Supply Value GST Amt")
                            .AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = SummaryItemType.Sum
                            .DisplayFormat.FormatType = FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}" ' column display format 
                        End With

                        With .Columns("Foreign Currency Supply Value")
                            .AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = SummaryItemType.Sum
                            .DisplayFormat.FormatType = FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}" ' column display format 
                        End With

                        With .Columns("Foreign Currency GST Amt")
                            .AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = SummaryItemType.Sum
                            .DisplayFormat.FormatType = FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}" ' column display format 
                        End With

                        'GST Amount Column
                    ElseIf aGstAmount Then
                        ' Acquisition sections format the purchase columns instead of the supply
                        ' columns.
                        With .Columns("Purchase Value MYR")
                            .AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = SummaryItemType.Sum
                            .DisplayFormat.FormatType = FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}" ' column display format 
                        End With

                        With .Columns("Purchase Value GST Amt")
                            .AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = SummaryItemType.Sum
                            .DisplayFormat.FormatType = FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}" ' column display format 
                        End With

                        With .Columns("Foreign Currency Purchase Value")
                            .AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = SummaryItemType.Sum
                            .DisplayFormat.FormatType = FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}" ' column display format 
                        End With

                        ' This column name appears in both branches, so supply and acquisition
                        ' results share it.
                        With .Columns("Foreign Currency GST Amt")
                            .AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = SummaryItemType.Sum
                            .DisplayFormat.FormatType = FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}" ' column display format 
                        End With

                    End If
                End With
            End If

        Catch ex As Exception
            ' Any formatting failure is passed up to BindDataGridView and, through it, to the Load
            ' handler.
            Throw New Exception(ex.Message, ex.InnerException)

        Finally
            i = 0
            aMyrValue = False
            aGstAmount = False
            aSection = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Binds only the first table of the DataSet. For gcDetails, it then takes the control's
    ''' default view as gvDetails before formatting, so the view being formatted is the one actually
    ''' displaying the data.
    ''' </summary>
    Private Sub BindDataGridView(ByRef aGridControl As DevExpress.XtraGrid.GridControl, ByRef aDS As DataSet)

        Try
            aGridControl.DataSource = aDS.Tables(0)

            If aGridControl.Name = gcDetails.Name Then

                gvDetails = aGridControl.DefaultView
                SetGridViewFormat(gvDetails)

            End If

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)

        End Try

    End Sub

    ''' <summary>
    ''' Builds the query object from the file id and the label texts and keeps a copy of the
    ''' returned DataSet. For any grid other than gcDetails, ds stays an empty DataSet and nothing
    ''' is bound.
    ''' </summary>
    Private Sub DataSetGet(ByRef aCnn As MySqlConnection, ByRef aGridControl As DevExpress.XtraGrid.GridControl, aBatchFileId As Int32)
        Dim ds As DataSet = Nothing

        Try

            ds = New DataSet

            If aGridControl.Name = gcDetails.Name Then
                With New rennoVex.GstDiagnosticToolBatchFiles

                    .RowId = aBatchFileId
                    ' Uses the same ampersand handling and trimming as SetGridViewFormat, so the
                    ' query filter and the formatting branch see identical section text.
                    .Section = lblSection.Text.Trim.Replace("&&", "&")
                    .TaxCode = lblTaxCode.Text.Trim

                    ds = .GetCompareDetails(aCnn).Copy
                End With
            End If

            ' An empty result with no tables leaves the grid unbound and unformatted.
            If ds.Tables.Count > 0 Then
                BindDataGridView(aGridControl, ds)
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)

        Finally
            DataSet_Dispose(ds, False)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the window title and loads the icon and export button image from the images folder
    ''' under the startup path. Missing files are skipped silently, leaving the default icon and a
    ''' button without an image.
    ''' </summary>
    Private Sub ScreenInit()
        Dim aIconFile As String = Nothing
        Dim aButtonFile As String = Nothing

        Try

            Me.Text = "Section Details by Tax Code"

            'set the image icon
            aIconFile = Application.StartupPath & "\images\accounting_icon.ico"
            aButtonFile = Application.StartupPath & "\images\export_excel.png"

            If System.IO.File.Exists(aIconFile) Then
                Me.Icon = New System.Drawing.Icon(aIconFile)
            End If

            If System.IO.File.Exists(aButtonFile) Then
                Me.btnExport.Image = New System.Drawing.Bitmap(aButtonFile)
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)

        Finally
            aIconFile = Nothing
            aButtonFile = Nothing

        End Try

    End Sub

End Class
