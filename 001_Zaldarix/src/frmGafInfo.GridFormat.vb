Imports lormeVio
Imports zaldarixCrypt
Imports MySql.Data.MySqlClient
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Repository

Partial Public Class frmGafInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies the display rules for one of the form's grids, chosen by the view's Name. Every
    ''' column ends up read-only, whichever view is passed. Each column named below must already
    ''' exist in the view, so this has to run after the grid's columns have been created from its
    ''' data. Views whose Name matches no Case get only the read-only setting.
    ''' </summary>
    Private Sub SetGridViewFormat(ByRef aGridView As DevExpress.XtraGrid.Views.Grid.GridView)

        ' Starts as Nothing and is assigned only in the comparison branch. Every other branch
        ' leaves it as Nothing, and the Finally block clears it again whichever branch ran,
        ' including after an exception.
        Dim FormatControl As RepositoryItemHyperLinkEdit = Nothing
        ' For an Integer, Nothing means 0. The For loop below assigns its own starting value
        ' before the first read, so this initial value is never used.
        Dim i As Integer = Nothing

        ' The read-only loop, the Select and every branch run inside this one Try. A failure
        ' part-way through a branch stops the rest of that branch's settings, and the settings
        ' already applied to the view before the failure stay in place.
        Try

            ' This runs before the per-grid settings, so read-only applies to all columns,
            ' including ones not named below. A view with no columns skips the loop and goes
            ' straight to the Select.
            For i = 0 To aGridView.Columns.Count - 1
                ' The loop walks Columns by position, so it reaches hidden columns as well as
                ' visible ones. For example, the "Line" column that the problem-details branch
                ' hides later is made read-only here first. With five columns, i takes the values
                ' 0 to 4. With none, the loop body never runs.
                aGridView.Columns(i).OptionsColumn.ReadOnly = True
            Next

            ' Dispatch compares names only. Renaming a grid in the designer drops it out of its
            ' Case, and it keeps its default layout apart from read-only.
            Select Case aGridView.Name
                ' Each Case compares the Name string of the view passed in against the Name of a
                ' designer field, not the objects themselves. Select Case runs only the first
                ' matching Case. So if two views shared one Name, both would get the layout of
                ' whichever Case comes first, and any view carrying a matching Name gets that
                ' layout even if it is a different object.
                Case gvCompany.Name
                    ' Inside With, every dotted call acts on the view that was passed in, not on
                    ' the gvCompany field. The two are the same object only when the caller passed
                    ' that field. The method never reassigns the parameter, so all its changes
                    ' land on that one view object.
                    With aGridView
                        ' The company grid has no numeric formatting. Values are shown as bound,
                        ' with no footer and no grouping area.
                        .OptionsView.ShowFooter = False
                        ' This only hides the drag-to-group area above the headers. It does not
                        ' change any grouping already set on the columns.
                        .OptionsView.ShowGroupPanel = False
                    End With

                ' This is the only branch that gives a column an editor. It also sums three of its
                ' four columns in the footer. "Section" is the only column here with neither a sum
                ' nor a number format.
                Case gvComparison.Name
                    ' A new editor is created on each call and used only by the "From GAF Lines"
                    ' column. The other two comparison columns are plain numeric cells.
                    FormatControl = New RepositoryItemHyperLinkEdit

                    With aGridView
                        ' Footer sums are drawn only while ShowFooter is True. Turning it off
                        ' hides every SummaryItem set below, although they stay configured.
                        .OptionsView.ShowFooter = True
                        ' The group panel is hidden here as in most branches. The ledger, purchase
                        ' and supply branches leave it as it was.
                        .OptionsView.ShowGroupPanel = False

                        ' BestFit measures the header and the rows present at the moment of the
                        ' call and sets a fixed width from them. Rows loaded after this call do
                        ' not resize the column, so the width matches the data only when this
                        ' method runs after loading.
                        .Columns("Section").BestFit()
                        .Columns("Section").OptionsColumn.ReadOnly = True

                        With .Columns("From GAF Lines")
                            ' Far is the right edge in a left-to-right layout. Right alignment
                            ' lines up the "n2" values by their last digits, so 5.00 and 1,234.50
                            ' end at the same edge. Every amount column in this method is aligned
                            ' the same way.
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            ' The width is fitted here, before the display format further down is
                            ' set. It is therefore measured on the text shown at this point, not
                            ' on the later "n2" text.
                            .BestFit()
                            ' Only this column shows its cells as hyperlinks. The column is still
                            ' read-only from the loop above.
                            .ColumnEdit = FormatControl
                            ' "n2" gives group separators and two decimals. With the current
                            ' culture's separators, a sum of 1234.5 appears as "1,234.50".
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            ' Sum adds the column over all rows in the view, so the footer shows
                            ' one total per column.
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            ' FormatType must be Numeric for the "n2" string to be read as a
                            ' number format. The format only changes values that reach the grid as
                            ' numbers.
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            ' This FormatString formats each cell. SummaryItem.DisplayFormat above
                            ' formats only the footer total. Changing the precision of this column
                            ' therefore means editing both strings, or the cells and the total
                            ' will show different numbers of decimals.
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' This column gets the same alignment, fit, format and sum as "From GAF
                        ' Lines", but no hyperlink editor, so its cells are drawn as plain text.
                        ' Its footer total is computed on its own cells only. Rows of 10.00 and
                        ' 20.00 show 30.00 here, whatever the other columns hold.
                        With .Columns("From TAP")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' The footer here is the plain sum of this column's own cells. It is not
                        ' computed as the difference of the two totals to its left. The two agree
                        ' only when each row already holds that row's difference. For example,
                        ' rows (100, 90, 10) and (50, 55, -5) give footers 150.00, 145.00 and
                        ' 5.00.
                        With .Columns("GAF Lines vs TAP")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            ' Sum adds signed values, so negative rows reduce the total. Cells of
                            ' 10.00 and -5.00 give a footer of 5.00. With comma grouping and a
                            ' period decimal, a negative total such as -1234.5 shows as
                            ' "-1,234.50".
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With
                    End With

                ' Every column in this grid already holds a per-row sum. The footer then adds
                ' those sums across all rows.
                Case gvFooter.Name
                    ' All seven columns below get the same four settings: right alignment, a
                    ' fitted width, an "n2" cell format and an "n2" footer sum. The find panel is
                    ' not switched on here, unlike the ledger, purchase and supply grids.
                    With aGridView
                        .OptionsView.ShowFooter = True
                        .OptionsView.ShowGroupPanel = False

                        ' Example: if two rows hold 1000 and 250.5, the cells show 1,000.00 and
                        ' 250.50 and the footer under this column shows 1,250.50.
                        With .Columns("Purchase Amount Sum")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            ' A footer total adds the data rows that pass the view's current
                            ' filter. If a user filters the grid, every footer in this branch
                            ' changes with it.
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' The GST sum is totalled separately from "Purchase Amount Sum" above. No
                        ' footer in this grid adds the amount and its GST together.
                        With .Columns("Purchase GST Amount Sum")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' The supply columns repeat the purchase pattern: an amount sum followed
                        ' by its GST sum, each with its own footer total.
                        With .Columns("Supply Amount Sum")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' Like every summed column in this method, this one uses "{0:n2}" for both
                        ' the footer and the cells, so a total of 0 shows as 0.00 rather than
                        ' blank.
                        With .Columns("Supply GST Amount Sum")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' Debit and credit are summed in separate footers. No column here shows
                        ' their net. Rows of debit 300 and 200 give 500.00 under this column,
                        ' whatever "Credit Sum" totals.
                        With .Columns("Debit Sum")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' With credit rows of 120.25 and 79.75, this footer shows 200.00.
                        With .Columns("Credit Sum")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' This column is summed like the rest of this grid, unlike "Running
                        ' Balance" in the ledger branch, which is set to have no total.
                        With .Columns("Closing Balance Sum")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With
                    End With

                ' The ledger leaves its group panel as the designer set it. Only the footer and
                ' the find panel are switched on here.
                Case gvLedger.Name
                    ' The ledger gets the find panel, a footer and three formatted amount columns.
                    ' Of the three, only the debit and credit columns are totalled.
                    With aGridView

                        ' Keeps the search box always shown above the grid instead of waiting for
                        ' the user to open it.
                        .OptionsFind.AlwaysVisible = True
                        ' With the footer on, totals appear only under columns whose SummaryType
                        ' is Sum. Here that means "Debit Amt" and "Credit Amt".
                        .OptionsView.ShowFooter = True

                        ' Example: debit rows of 100, 0 and 40 show 100.00, 0.00 and 40.00, with
                        ' 140.00 in the footer.
                        With .Columns("Debit Amt")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' The credit total is kept apart from the debit total above. This method
                        ' shows no net figure for the two.
                        With .Columns("Credit Amt")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' Each row already holds the balance so far, so a total of the rows means
                        ' nothing: this column has no footer figure.
                        With .Columns("Running Balance")
                            ' The cells still use "n2", so a balance of -250 shows as -250.00 with
                            ' a period decimal. The value comes straight from the data. Nothing in
                            ' this method computes it.
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.None
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With
                    End With

                Case gvProblemDetails.Name
                    ' The problem list gets the find panel and fitted widths, but no number
                    ' formats or totals.
                    With aGridView
                        ' The search box is kept open on the problem list, even though it has no
                        ' footer or grouping area.
                        .OptionsFind.AlwaysVisible = True

                        With .OptionsView
                            ' Both options are set to False here rather than left as the designer
                            ' had them. The problem list therefore has no totals row and no
                            ' drag-to-group area in any case.
                            .ShowFooter = False
                            .ShowGroupPanel = False
                        End With

                        ' Only the four columns named in this branch are fitted. Any other column
                        ' in this view keeps its designer or default width.
                        .Columns("Record ID").BestFit()
                        ' Line numbers are aligned to the left, unlike the right-aligned amount
                        ' columns elsewhere in this method.
                        .Columns("Line No").AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
                        .Columns("Line No").BestFit()
                        .Columns("Reference").BestFit()
                        .Columns("Description").BestFit()
                        ' The "Line" column stays in the view's data but is not displayed.
                        .Columns("Line").Visible = False
                    End With

                ' Of this grid's columns, only "Incident Count" gets a number format and a footer
                ' total. "Description" is only fitted to its text.
                Case gvProblemSummary.Name
                    With aGridView
                        With .OptionsView
                            .ShowFooter = True
                            .ShowGroupPanel = False
                        End With

                        ' This column is formatted as a count, not an amount. Three rows with 2, 5
                        ' and 1 incidents show as 2, 5 and 1, with a footer of 8.
                        With .Columns("Incident Count")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            ' "n0" shows whole numbers with group separators. A total of 1234
                            ' incidents appears as "1,234".
                            .SummaryItem.DisplayFormat = "{0:n0}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            ' With "n0" on the cells as well, a non-whole value is shown rounded
                            ' to a whole number. The stored value keeps its fraction.
                            .DisplayFormat.FormatString = "{0:n0}"
                        End With

                        ' "Description" has no alignment or format setting, so it keeps the grid's
                        ' default text layout.
                        .Columns("Description").BestFit()
                    End With

                ' The purchase grid sums both the local-currency and the foreign-currency columns
                ' in its footer.
                Case gvPurchase.Name
                    ' The group panel is not set here, so the purchase grid keeps whatever the
                    ' designer or earlier code gave it. The footer is switched on for the four
                    ' sums below.
                    With aGridView

                        ' The find panel is kept open here, as in the ledger, supply and
                        ' problem-details grids.
                        .OptionsFind.AlwaysVisible = True
                        .OptionsView.ShowFooter = True

                        ' Example: rows of 500 and 1200 show 500.00 and 1,200.00, with 1,700.00 in
                        ' the footer under this column.
                        With .Columns("Purchase Value MYR")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' The GST amount is totalled separately from the value column above. The
                        ' footer does not add the two together.
                        With .Columns("Purchase Value GST Amt")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' The footer adds the numbers across rows as they are. Nothing in this
                        ' method reads a currency for each row, so rows in different currencies
                        ' are summed as plain numbers.
                        With .Columns("Foreign Currency Purchase Value")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' This column name also appears in the supply grid. Each lookup is scoped
                        ' to the view being formatted, so the two do not clash.
                        With .Columns("Foreign Currency GST Amt")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                    End With

                ' The supply grid uses the same layout as the purchase grid: search box always
                ' shown, footer on, and four summed amount columns.
                Case gvSupply.Name
                    With aGridView

                        ' The find panel stays open above the supply grid. ShowGroupPanel is not
                        ' set, as in the purchase branch.
                        .OptionsFind.AlwaysVisible = True
                        .OptionsView.ShowFooter = True

                        ' Example: supply rows of 250.4 and 749.6 show 250.40 and 749.60, with
                        ' 1,000.00 in the footer.
                        With .Columns("Supply Value MYR")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' GST on supplies gets its own footer total, separate from "Supply Value
                        ' MYR".
                        With .Columns("Supply Value GST Amt")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' As in the purchase grid, this total adds the rows' raw foreign-currency
                        ' numbers, with no conversion in this method.
                        With .Columns("Foreign Currency Supply Value")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' Same settings as the column of the same name in the purchase grid. Any
                        ' change to one copy has to be repeated in the other to keep the two grids
                        ' alike.
                        With .Columns("Foreign Currency GST Amt")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With
                    End With

                ' The columns here are the same as those in the two return grids combined. This
                ' grid has formatting only: its footer is off and no summary items are set.
                Case gvTapHidden.Name
                    ' This branch formats twenty columns and sets no SummaryItem on any of them.
                    ' Turning ShowFooter on here would therefore show no totals from this method.
                    With aGridView

                        With .OptionsView
                            .ShowFooter = False
                            .ShowGroupPanel = False
                        End With

                        ' Only alignment, width and the "n2" cell format are applied. A value of
                        ' 0.1 shows as 0.10, and 1234.5 shows as 1,234.50 with comma grouping.
                        With .Columns("Standard Rated Supply")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' No SummaryItem lines appear in this block or in any other block of this
                        ' branch, unlike the same columns in the return grids.
                        With .Columns("Output Tax")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Standard Rated Acquisition")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Input Tax")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Local Supplies")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Export Supplies")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Exempt Supplies")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Supplies GST Relief")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' Every column name in this branch must match a column in the view
                        ' exactly, including spaces and capitals. A single mismatch stops the
                        ' branch at that column and reaches the Catch.
                        With .Columns("Goods Imported Under ATS")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Other Supplies")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' From this column on, the names are the same as in the second return
                        ' grid. The ten before it are the same as in the first.
                        With .Columns("Capital Goods Acquired")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Bad Debt Relief")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Bad Debt Recovered")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' MSIC1 to MSIC5 and "Others Value" follow one pattern. Each name has a
                        ' space before "Value", and that space must match the data.
                        With .Columns("MSIC1 Value")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("MSIC2 Value")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("MSIC3 Value")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("MSIC4 Value")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("MSIC5 Value")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Others Value")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With
                    End With

                ' The first return grid has every amount column summed in the footer.
                Case gvTapReturns01.Name
                    ' Ten amount columns follow, each right-aligned, fitted, shown with "n2" and
                    ' summed in the footer.
                    With aGridView
                        With .OptionsView
                            .ShowFooter = True
                            .ShowGroupPanel = False
                        End With

                        ' Footer example: three rows of 100, 200 and 300 show 600.00 under this
                        ' column.
                        With .Columns("Standard Rated Supply")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' Each column's total here adds only that column's cells. The output tax
                        ' total is not derived from the supply total to its left.
                        With .Columns("Output Tax")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Standard Rated Acquisition")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Input Tax")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' This block and the next three have the same settings. Only the column
                        ' name differs.
                        With .Columns("Local Supplies")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Export Supplies")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Exempt Supplies")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Supplies GST Relief")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' As in every block, a name that does not match a column in this view
                        ' stops this branch here, and the columns after it stay unformatted.
                        With .Columns("Goods Imported Under ATS")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Other Supplies")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With
                    End With

                ' In the second return grid, every column except "Capital Goods Acquired" gets a
                ' footer sum. That column is formatted but has no summary item, so its footer cell
                ' stays empty.
                Case gvTapReturns02.Name
                    ' Ten columns follow. Nine are summed, and "Capital Goods Acquired" is
                    ' formatted only.
                    With aGridView
                        With .OptionsView
                            .ShowFooter = True
                            .ShowGroupPanel = False
                        End With

                        ' This column has no SummaryItem lines, unlike the rest of this grid.
                        ' Adding a sum here would show a total in its footer.
                        With .Columns("Capital Goods Acquired")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' Summing resumes from this column. Rows of 40 and 60 show 100.00 in its
                        ' footer.
                        With .Columns("Bad Debt Relief")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("Bad Debt Recovered")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' The MSIC columns here are summed, while the same columns in the hidden
                        ' grid are not. Each view keeps its own SummaryItem settings for a column
                        ' of the same name.
                        With .Columns("MSIC1 Value")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("MSIC2 Value")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("MSIC3 Value")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("MSIC4 Value")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        With .Columns("MSIC5 Value")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With

                        ' This is the last column of the last branch. After it the Select ends,
                        ' and control goes to the Finally block.
                        With .Columns("Others Value")
                            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
                            .BestFit()
                            .SummaryItem.DisplayFormat = "{0:n2}"
                            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
                            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                            .DisplayFormat.FormatString = "{0:n2}"
                        End With
                    End With
            End Select

        Catch ex As Exception
            ' Any failure here reaches the caller as a plain Exception. This includes a column
            ' name not found in the view. The new exception carries the original message and the
            ' original's inner exception.
            Throw New Exception(ex.Message, ex.InnerException)

        Finally
            ' Clearing the local does not detach the hyperlink editor. The "From GAF Lines" column
            ' keeps its own reference to it.
            FormatControl = Nothing
            ' Setting an Integer to Nothing stores 0. The Finally block runs both after a normal
            ' finish and after the Catch throws its new exception, so these two resets happen on
            ' every path out of the method.
            i = Nothing
        End Try

    End Sub

End Class
