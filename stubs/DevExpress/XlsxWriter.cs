// Part of the DevExpress stand-in (see Grid.cs): writes what a grid or pivot shows to an .xlsx
// file through ClosedXML.
using System.Data;
using ClosedXML.Excel;

namespace DevExpress
{
    internal static class XlsxWriter
    {
        internal static void Write(DataTable table, string filePath)
        {
            using (var book = new XLWorkbook())
            {
                book.Worksheets.Add(table, "Sheet1");
                book.SaveAs(filePath);
            }
        }
    }
}
