// Stand-in for the DevExpress WinForms grid (XtraGrid), which no package registry here serves.
// Built on Windows Forms' DataGridView, it holds only the members that Zaldarix calls: a
// GridControl shows the rows of its DataSource through its GridView, with display formats,
// cell colours (RowCellStyle), hit tests and the view events the forms handle.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;

namespace DevExpress.XtraGrid
{
    public class ViewCollection : List<BaseView> { }

    public class GridControl : UserControl, ISupportInitialize
    {
        internal readonly DataGridView Grid = new DataGridView();
        private BaseView _mainView;
        private object _dataSource;

        public GridControl()
        {
            Grid.Dock = DockStyle.Fill;
            Grid.AllowUserToAddRows = false;
            Grid.AllowUserToDeleteRows = false;
            Grid.AutoGenerateColumns = false;
            Grid.EditingControlShowing += (s, e) =>
            {
                e.Control.KeyPress -= Editor_KeyPress;
                e.Control.KeyPress += Editor_KeyPress;
            };
            Controls.Add(Grid);
        }

        public ViewCollection ViewCollection { get; } = new ViewCollection();

        public BaseView MainView
        {
            get { return _mainView; }
            set
            {
                _mainView = value;
                if (value != null) value.GridControl = this;
            }
        }

        public BaseView DefaultView { get { return MainView; } }

        public object DataSource
        {
            get { return _dataSource; }
            set
            {
                _dataSource = value;
                // Only a DataTable is shown in this stub; any other source, such as a list or a
                // DataView, leaves the grid empty, while the DevExpress GridControl binds those
                // too.
                if (MainView is GridView view) view.Bind(value as DataTable);
            }
        }

        public event KeyPressEventHandler EditorKeyPress;

        private void Editor_KeyPress(object sender, KeyPressEventArgs e) { EditorKeyPress?.Invoke(this, e); }

        /// <summary>
        /// BeginInit and EndInit do nothing in this stub, so each setting takes effect at once; in
        /// DevExpress they hold back updates until initialization ends.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public class BaseView : Component, ISupportInitialize
    {
        private GridControl _gridControl;

        public string Name { get; set; }

        public GridControl GridControl
        {
            get { return _gridControl; }
            set
            {
                if (_gridControl == value) return;
                _gridControl = value;
                if (value != null) Attach(value.Grid);
            }
        }

        public virtual int RowCount { get { return 0; } }

        public event EventHandler Click;
        public event EventHandler DoubleClick;
        public event KeyPressEventHandler KeyPress;
        public event MouseEventHandler MouseDown;

        protected virtual void Attach(DataGridView grid)
        {
            grid.Click += (s, e) => Click?.Invoke(this, e);
            grid.DoubleClick += (s, e) => DoubleClick?.Invoke(this, e);
            grid.KeyPress += (s, e) => KeyPress?.Invoke(this, e);
            grid.MouseDown += (s, e) => MouseDown?.Invoke(this, e);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class FocusedRowChangedEventArgs : EventArgs
    {
        public FocusedRowChangedEventArgs(int prevFocusedRowHandle, int focusedRowHandle)
        {
            PrevFocusedRowHandle = prevFocusedRowHandle;
            FocusedRowHandle = focusedRowHandle;
        }

        public int PrevFocusedRowHandle { get; }
        public int FocusedRowHandle { get; }
    }

    public delegate void FocusedRowChangedEventHandler(object sender, FocusedRowChangedEventArgs e);
}

namespace DevExpress.XtraGrid.Views.Grid
{
    /// <summary>
    /// None of these options, nor OptionsFind.AlwaysVisible, is read by this stub, so the footer,
    /// group panel and find panel that DevExpress shows for them never appear.
    /// </summary>
    public class GridOptionsView
    {
        public bool ShowFooter { get; set; }
        public bool ShowGroupPanel { get; set; } = true;
    }

    public class OptionsFind
    {
        public bool AlwaysVisible { get; set; }
    }

    public class RowAppearance
    {
        public Color BackColor { get; set; } = Color.Empty;
    }

    public class RowCellStyleEventArgs : EventArgs
    {
        public RowCellStyleEventArgs(int rowHandle, GridColumn column)
        {
            RowHandle = rowHandle;
            Column = column;
        }

        public int RowHandle { get; }
        public GridColumn Column { get; }
        public RowAppearance Appearance { get; } = new RowAppearance();
    }

    public delegate void RowCellStyleEventHandler(object sender, RowCellStyleEventArgs e);

    public class GridView : BaseView
    {
        private DataView _rows;
        private DataGridView _grid;
        private int _focusedRow = -1;

        public GridView() { Columns = new GridColumnCollection(); }

        public GridColumnCollection Columns { get; }
        public GridOptionsView OptionsView { get; } = new GridOptionsView();
        public OptionsFind OptionsFind { get; } = new OptionsFind();

        public override int RowCount { get { return _rows == null ? 0 : _rows.Count; } }

        public int FocusedRowHandle
        {
            get { return _grid != null && _grid.CurrentCell != null ? _grid.CurrentCell.RowIndex : _focusedRow; }
        }

        public event RowCellStyleEventHandler RowCellStyle;
        public event FocusedRowChangedEventHandler FocusedRowChanged;
        public event CancelEventHandler ShowingEditor;

        protected override void Attach(DataGridView grid)
        {
            base.Attach(grid);
            _grid = grid;
            grid.CellFormatting += Grid_CellFormatting;
            grid.CellBeginEdit += (s, e) =>
            {
                var args = new CancelEventArgs();
                ShowingEditor?.Invoke(this, args);
                // Here a ReadOnly column never opens an editor; in DevExpress the editor of a
                // ReadOnly column still opens for selecting and copying, and AllowEdit is what
                // keeps it shut.
                e.Cancel = args.Cancel || Columns[e.ColumnIndex].OptionsColumn.ReadOnly;
            };
            grid.CurrentCellChanged += (s, e) =>
            {
                int row = FocusedRowHandle;
                if (row == _focusedRow) return;
                int prev = _focusedRow;
                _focusedRow = row;
                FocusedRowChanged?.Invoke(this, new FocusedRowChangedEventArgs(prev, row));
            };
        }

        /// <summary>Makes a column for each field of the table and shows its rows.</summary>
        internal void Bind(DataTable table)
        {
            _rows = table == null ? null : new DataView(table);
            _focusedRow = -1;
            Columns.Clear();
            if (_grid != null)
            {
                _grid.DataSource = null;
                _grid.Columns.Clear();
            }
            if (table == null) return;
            foreach (DataColumn dc in table.Columns)
            {
                var column = new GridColumn(this) { FieldName = dc.ColumnName, Caption = dc.ColumnName };
                Columns.Add(column);
                if (_grid != null)
                    _grid.Columns.Add(new DataGridViewTextBoxColumn { Name = dc.ColumnName, DataPropertyName = dc.ColumnName, HeaderText = dc.ColumnName });
            }
            if (_grid != null) _grid.DataSource = _rows;
        }

        internal void ShowColumn(GridColumn column)
        {
            if (_grid == null) return;
            var dgc = _grid.Columns[column.FieldName];
            if (dgc == null) return;
            dgc.Visible = column.Visible;
            // Only Far alignment is honoured: Center and Default both fall back to left here,
            // whereas DevExpress centres Center cells.
            dgc.DefaultCellStyle.Alignment = column.AppearanceCell.TextOptions.HAlignment == HorzAlignment.Far
                ? DataGridViewContentAlignment.MiddleRight : DataGridViewContentAlignment.MiddleLeft;
            // No column editor is used: any RepositoryItem only turns the text blue, so hyperlink
            // columns get no link clicks or editing as they do in DevExpress.
            if (column.ColumnEdit != null)
                dgc.DefaultCellStyle.ForeColor = Color.Blue;
            // DevExpress BestFit sizes the column once; here the column keeps resizing to its
            // cells from then on.
            if (column.Fit) dgc.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
        }

        private void Grid_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex < 0 || e.ColumnIndex >= Columns.Count) return;
            var column = Columns[e.ColumnIndex];
            e.Value = column.DisplayFormat.Format(e.Value);
            e.FormattingApplied = true;
            var args = new RowCellStyleEventArgs(e.RowIndex, column);
            RowCellStyle?.Invoke(this, args);
            // Only BackColor passes from the RowCellStyle handler to the cell; the DevExpress
            // appearance also carries fore colour, font and more.
            if (!args.Appearance.BackColor.IsEmpty) e.CellStyle.BackColor = args.Appearance.BackColor;
        }

        public object GetRowCellValue(int rowHandle, GridColumn column)
        {
            return column == null ? null : GetRowCellValue(rowHandle, column.FieldName);
        }

        public object GetRowCellValue(int rowHandle, string fieldName)
        {
            if (_rows == null || rowHandle < 0 || rowHandle >= _rows.Count) return null;
            return _rows[rowHandle][fieldName];
        }

        public string GetRowCellDisplayText(int rowHandle, GridColumn column)
        {
            return column == null ? string.Empty : column.DisplayFormat.Format(GetRowCellValue(rowHandle, column));
        }

        public GridHitInfo CalcHitInfo(Point point)
        {
            var info = new GridHitInfo();
            if (_grid == null) return info;
            var hit = _grid.HitTest(point.X, point.Y);
            if (hit.RowIndex >= 0)
            {
                info.RowHandle = hit.RowIndex;
                info.InRow = true;
                if (hit.Type == DataGridViewHitTestType.Cell && hit.ColumnIndex >= 0 && hit.ColumnIndex < Columns.Count)
                {
                    info.InRowCell = true;
                    info.Column = Columns[hit.ColumnIndex];
                }
            }
            return info;
        }

        /// <summary>Writes the shown columns and rows, as they are displayed, to an .xlsx file.</summary>
        public void ExportToXlsx(string filePath)
        {
            var table = new DataTable(string.IsNullOrEmpty(Name) ? "Sheet1" : Name);
            var shown = new List<GridColumn>();
            foreach (GridColumn column in Columns)
            {
                if (!column.Visible) continue;
                shown.Add(column);
                table.Columns.Add(column.Caption);
            }
            for (int row = 0; row < RowCount; row++)
            {
                var values = new object[shown.Count];
                for (int i = 0; i < shown.Count; i++) values[i] = GetRowCellDisplayText(row, shown[i]);
                table.Rows.Add(values);
            }
            XlsxWriter.Write(table, filePath);
        }
    }
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    public class GridHitInfo
    {
        public bool InRow { get; internal set; }
        public bool InRowCell { get; internal set; }
        public GridColumn Column { get; internal set; }
        public int RowHandle { get; internal set; } = -1;
    }
}

namespace DevExpress.XtraGrid.Columns
{
    public class OptionsColumn
    {
        public bool ReadOnly { get; set; }
    }

    public class ColTextOptions
    {
        public HorzAlignment HAlignment { get; set; } = HorzAlignment.Default;
    }

    public class ColAppearance
    {
        public ColTextOptions TextOptions { get; } = new ColTextOptions();
    }

    /// <summary>
    /// The summary is only stored; no footer total is calculated or shown, unlike DevExpress.
    /// </summary>
    public class SummaryItem
    {
        public string DisplayFormat { get; set; }
        public DevExpress.Data.SummaryItemType SummaryType { get; set; }
    }

    public class GridColumnCollection : List<GridColumn>
    {
        /// <summary>The column bound to the field, or null when the view has none.</summary>
        public GridColumn this[string fieldName]
        {
            get { return Find(c => string.Equals(c.FieldName, fieldName, StringComparison.Ordinal)); }
        }
    }

    public class GridColumn
    {
        private readonly GridView _view;
        private bool _visible = true;
        private DevExpress.XtraEditors.Repository.RepositoryItem _columnEdit;

        internal GridColumn(GridView view) { _view = view; }

        internal bool Fit { get; private set; }

        public string FieldName { get; set; }
        public string Caption { get; set; }
        public OptionsColumn OptionsColumn { get; } = new OptionsColumn();
        public ColAppearance AppearanceCell { get; } = new ColAppearance();
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public SummaryItem SummaryItem { get; } = new SummaryItem();

        public bool Visible
        {
            get { return _visible; }
            set { _visible = value; _view.ShowColumn(this); }
        }

        public DevExpress.XtraEditors.Repository.RepositoryItem ColumnEdit
        {
            get { return _columnEdit; }
            set { _columnEdit = value; _view.ShowColumn(this); }
        }

        public void BestFit()
        {
            Fit = true;
            _view.ShowColumn(this);
        }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public class RepositoryItem : Component { }

    /// <summary>Marks a grid column whose cells are links the user can click.</summary>
    public class RepositoryItemHyperLinkEdit : RepositoryItem { }
}
