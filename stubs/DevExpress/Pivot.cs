// Part of the DevExpress stand-in (see Grid.cs): a pivot grid that groups the bound rows by its
// row- and column-area fields, totals its data-area fields, and narrows the rows by a
// Prefilter.CriteriaString written in the syntax of a DataView RowFilter.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraPivotGrid
{
    public enum PivotArea { RowArea, ColumnArea, FilterArea, DataArea }

    public class PivotGridField
    {
        public PivotGridField(string fieldName, PivotArea area)
        {
            FieldName = fieldName;
            Area = area;
            Caption = fieldName;
        }

        public string FieldName { get; }
        public PivotArea Area { get; }
        public string Caption { get; set; }
        public FormatInfo CellFormat { get; } = new FormatInfo();
        public string PrefilterColumnName { get { return FieldName; } }
    }

    public class PivotGridFieldCollection : List<PivotGridField>
    {
        private readonly PivotGridControl _owner;

        internal PivotGridFieldCollection(PivotGridControl owner) { _owner = owner; }

        public PivotGridField this[string fieldName]
        {
            get { return Find(f => f.FieldName == fieldName); }
        }

        public void AddRange(PivotGridField[] fields)
        {
            base.AddRange(fields);
            _owner.RefreshData();
        }
    }

    public class Prefilter
    {
        private readonly PivotGridControl _owner;
        private string _criteria;

        internal Prefilter(PivotGridControl owner) { _owner = owner; }

        public string CriteriaString
        {
            get { return _criteria; }
            set { _criteria = value; _owner.RefreshData(); }
        }
    }

    public class PivotOptionsData
    {
        public bool CaseSensitive { get; set; } = true;
    }

    public class PivotGridControl : UserControl, ISupportInitialize
    {
        private readonly DataGridView _grid = new DataGridView();
        private DataTable _source;

        public PivotGridControl()
        {
            Fields = new PivotGridFieldCollection(this);
            Prefilter = new Prefilter(this);
            _grid.Dock = DockStyle.Fill;
            _grid.ReadOnly = true;
            _grid.AllowUserToAddRows = false;
            Controls.Add(_grid);
        }

        public PivotGridFieldCollection Fields { get; }
        public Prefilter Prefilter { get; }
        public PivotOptionsData OptionsData { get; } = new PivotOptionsData();

        /// <summary>The grouped and totalled rows as they are shown.</summary>
        public DataTable Result { get; private set; }

        public object DataSource
        {
            get { return _source; }
            set { _source = value as DataTable; RefreshData(); }
        }

        internal void RefreshData()
        {
            Result = Build();
            _grid.DataSource = Result;
        }

        private DataTable Build()
        {
            var result = new DataTable("Pivot");
            if (_source == null) return result;
            // Fields in FilterArea take part in nothing here; DevExpress gives them filter
            // drop-downs.
            var rowFields = Fields.Where(f => f.Area == PivotArea.RowArea).ToList();
            var columnFields = Fields.Where(f => f.Area == PivotArea.ColumnArea).ToList();
            var dataFields = Fields.Where(f => f.Area == PivotArea.DataArea).ToList();

            _source.CaseSensitive = OptionsData.CaseSensitive;
            var view = new DataView(_source) { RowFilter = Prefilter.CriteriaString ?? string.Empty };
            var rows = view.Cast<DataRowView>().ToList();

            Func<DataRowView, List<PivotGridField>, string> keyOf = (r, fs) =>
                string.Join(" | ", fs.Select(f => Convert.ToString(r[f.FieldName])));
            var columnKeys = rows.Select(r => keyOf(r, columnFields)).Distinct().OrderBy(k => k).ToList();

            foreach (var f in rowFields) result.Columns.Add(f.Caption);
            var totalColumns = new List<string>();
            foreach (var key in columnKeys)
                foreach (var f in dataFields) result.Columns.Add(key + " | " + f.Caption);
            // Column headers are flattened into one per key and data field, and only a grand-total
            // column is added, with no grand-total row, whereas DevExpress nests column headers
            // and totals each column too.
            foreach (var f in dataFields) totalColumns.Add(result.Columns.Add("Grand Total | " + f.Caption).ColumnName);

            var groups = rows.GroupBy(r => keyOf(r, rowFields)).OrderBy(g => g.Key);
            foreach (var group in groups)
            {
                var line = result.NewRow();
                var first = group.First();
                foreach (var f in rowFields) line[f.Caption] = Convert.ToString(first[f.FieldName]);
                foreach (var key in columnKeys)
                    foreach (var f in dataFields)
                    {
                        var cells = group.Where(r => keyOf(r, columnFields) == key).ToList();
                        if (cells.Count > 0) line[key + " | " + f.Caption] = f.CellFormat.Format(Sum(cells, f));
                    }
                foreach (var f in dataFields) line["Grand Total | " + f.Caption] = f.CellFormat.Format(Sum(group, f));
                result.Rows.Add(line);
            }
            return result;
        }

        private static decimal Sum(IEnumerable<DataRowView> rows, PivotGridField field)
        {
            decimal total = 0;
            foreach (var r in rows)
                if (!(r[field.FieldName] is DBNull)) total += Convert.ToDecimal(r[field.FieldName]);
            return total;
        }

        /// <summary>Writes the shown pivot to an .xlsx file.</summary>
        public void ExportToXlsx(string filePath)
        {
            XlsxWriter.Write(Result ?? Build(), filePath);
        }

        /// <summary>
        /// BeginInit and EndInit do nothing here, so each field range added or prefilter set
        /// rebuilds the pivot at once.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }
    }
}
