/*
 * Copies the cell text of each table passed in, in call order, and writes all of them as one
 * SpreadsheetML XML file. Each table becomes a worksheet named Table1, Table2 and so on, in the
 * order collected.
 */
using System.Collections.Generic;
using System.IO;
using System.Security;
using System.Text;
using Autodesk.AutoCAD.DatabaseServices;

namespace ExcelGeotem
{
    /// <summary>
    /// Collects the text of each table drawn, to be saved as one Excel workbook (SpreadsheetML),
    /// one sheet per table.
    /// </summary>
    public class ExcelGeotemDataCollector
    {
        public List<string[][]> Tables { get; } = new List<string[][]>();

        public void CollectDataFromTable(Table table)
        {
            // Snapshot of the text as it is now, one string array per row; later edits to the
            // table are not reflected.
            var rows = new string[table.Rows.Count][];
            for (int r = 0; r < rows.Length; r++)
            {
                rows[r] = new string[table.Columns.Count];
                for (int c = 0; c < table.Columns.Count; c++)
                {
                    // A null cell text becomes an empty string so that Save never escapes a null.
                    rows[r][c] = table.Cells[r, c].TextString ?? "";
                }
            }
            Tables.Add(rows);
        }

        public void Save(string path)
        {
            var sb = new StringBuilder("<?xml version=\"1.0\" encoding=\"utf-8\"?>\n<?mso-application progid=\"Excel.Sheet\"?>\n");
            sb.Append("<Workbook xmlns=\"urn:schemas-microsoft-com:office:spreadsheet\" xmlns:ss=\"urn:schemas-microsoft-com:office:spreadsheet\">\n");
            for (int t = 0; t < Tables.Count; t++)
            {
                sb.Append("<Worksheet ss:Name=\"Table").Append(t + 1).Append("\"><Table>\n");
                foreach (var row in Tables[t])
                {
                    sb.Append("<Row>");
                    // Every cell is written as type String, so numbers arrive in Excel as text.
                    // SecurityElement.Escape turns &, <, >, quotes and apostrophes into XML
                    // entities.
                    foreach (var cell in row) sb.Append("<Cell><Data ss:Type=\"String\">").Append(SecurityElement.Escape(cell)).Append("</Data></Cell>");
                    sb.Append("</Row>\n");
                }
                sb.Append("</Table></Worksheet>\n");
            }
            sb.Append("</Workbook>\n");
            // Overwrites any existing file; if nothing was collected, the workbook has no
            // worksheets.
            File.WriteAllText(path, sb.ToString(), Encoding.UTF8);
        }
    }
}
