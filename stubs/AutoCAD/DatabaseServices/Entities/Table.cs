// Stands in for Autodesk.AutoCAD.DatabaseServices Table, Cell, CellRange, Row, Column and CellAlignment:
// a grid of text cells placed from its top-left corner.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public enum CellAlignment { TopLeft = 1, TopCenter = 2, TopRight = 3, MiddleLeft = 4, MiddleCenter = 5, MiddleRight = 6, BottomLeft = 7, BottomCenter = 8, BottomRight = 9 }

    /// <summary>Rows grow to fit their text: a row is at least its set height, and at least its tallest
    /// cell's lines times the text height plus the two vertical margins.</summary>
    [RXName("AcDbTable", Dxf = "ACAD_TABLE")]
    public class Table : Entity
    {
        private int rows, cols;
        private List<string> texts = new List<string>();
        private List<double> textHeights = new List<double>();
        private List<CellAlignment> alignments = new List<CellAlignment>();
        private List<double> rowHeights = new List<double>();
        private List<double> colWidths = new List<double>();
        private List<int[]> merged = new List<int[]>();
        private Point3d position;
        private ObjectId tableStyle;
        private double verticalMargin = 0.06, horizontalMargin = 0.06;
        private bool titleSuppressed;

        public Table() { }

        public Point3d Position { get => position; set => Set(ref position, value); }
        /// <summary>
        /// Stored but never read in this stub. SetSize gives cells fixed defaults (0.18 text
        /// height, 0.25 row height, 2.5 column width) instead of taking them from the table style
        /// as AutoCAD does.
        /// </summary>
        public ObjectId TableStyle { get => tableStyle; set => Set(ref tableStyle, value); }
        public double VerticalCellMargin { get => verticalMargin; set => Set(ref verticalMargin, value); }
        public double HorizontalCellMargin { get => horizontalMargin; set => Set(ref horizontalMargin, value); }
        public bool IsTitleSuppressed { get => titleSuppressed; set => Set(ref titleSuppressed, value); }
        public RowsCollection Rows => new RowsCollection(this);
        public ColumnsCollection Columns => new ColumnsCollection(this);
        public CellIndexer Cells => new CellIndexer(this);
        /// <summary>Stand-in only: the merged ranges (top row, left column, bottom row, right column).</summary>
        public IEnumerable<int[]> MergedRanges => merged.Select(m => (int[])m.Clone());

        public void SetSize(int numRows, int numColumns)
        {
            AssertWriteEnabled();
            rows = numRows; cols = numColumns;
            texts = Enumerable.Repeat("", rows * cols).ToList();
            textHeights = Enumerable.Repeat(0.18, rows * cols).ToList();
            alignments = Enumerable.Repeat(CellAlignment.TopLeft, rows * cols).ToList();
            rowHeights = Enumerable.Repeat(0.25, rows).ToList();
            colWidths = Enumerable.Repeat(2.5, cols).ToList();
            merged = new List<int[]>();
        }

        public void SetRowHeight(double height) { AssertWriteEnabled(); for (int r = 0; r < rows; r++) rowHeights[r] = height; }
        public void SetTextHeight(int row, int column, double height) { AssertWriteEnabled(); textHeights[Index(row, column)] = height; }
        public double TextHeight(int row, int column) => textHeights[Index(row, column)];
        public void SetAlignment(int row, int column, CellAlignment alignment) { AssertWriteEnabled(); alignments[Index(row, column)] = alignment; }
        public CellAlignment Alignment(int row, int column) => alignments[Index(row, column)];

        public void MergeCells(CellRange range)
        {
            AssertWriteEnabled();
            if (range.BottomRow >= rows || range.RightColumn >= cols) throw new Runtime.Exception(ErrorStatus.InvalidIndex, "merge outside the table");
            merged.Add(new[] { range.TopRow, range.LeftColumn, range.BottomRow, range.RightColumn });
        }

        public double Height => Enumerable.Range(0, rows).Sum(RowHeight);
        public double Width => colWidths.Sum();

        internal double RowHeight(int r)
        {
            // Lines are counted only at '\n' breaks. Text is not wrapped to the column width as
            // AutoCAD does, so long single lines never add height. Example: "a\nb" at height 0.18
            // with the 0.06 margins needs 2×0.18+0.12 = 0.48, which beats the 0.25 default.
            double need = Enumerable.Range(0, cols).Max(c => texts[Index(r, c)].Split('\n').Length * textHeights[Index(r, c)]) + 2 * verticalMargin;
            return Math.Max(rowHeights[r], need);
        }

        internal int Index(int row, int column)
        {
            if (row < 0 || row >= rows || column < 0 || column >= cols) throw new Runtime.Exception(ErrorStatus.InvalidIndex, "cell " + row + "," + column);
            return row * cols + column;
        }

        internal string GetText(int r, int c) => texts[Index(r, c)];
        internal void SetText(int r, int c, string value) { AssertWriteEnabled(); texts[Index(r, c)] = value ?? ""; }
        internal double GetRowHeightSet(int r) => rowHeights[r];
        internal void SetRowHeightAt(int r, double h) { AssertWriteEnabled(); rowHeights[r] = h; }
        internal double GetColumnWidth(int c) => colWidths[c];
        internal void SetColumnWidth(int c, double w) { AssertWriteEnabled(); if (c < 0 || c >= cols) throw new Runtime.Exception(ErrorStatus.InvalidIndex, "column " + c); colWidths[c] = w; }
        internal int RowCount => rows;
        internal int ColumnCount => cols;

        /// <summary>Position is the top-left corner; the table grows down and to the right.</summary>
        public override Extents3d GeometricExtents => Extents3d.Of(position, new Point3d(position.X + Width, position.Y - Height, position.Z));
        /// <summary>
        /// Only the position moves. Rotation and scale leave column widths, row heights and text
        /// heights unchanged, unlike AutoCAD.
        /// </summary>
        public override void TransformBy(Matrix3d m) => Position = position.TransformBy(m);
        internal override string Describe() => rows + "x" + cols + " at " + F(position) + (rows * cols > 0 ? " \"" + texts[0] + "\"" : "");
    }

    public class Cell
    {
        private readonly Table table;
        private readonly int row, column;
        internal Cell(Table table, int row, int column) { this.table = table; this.row = row; this.column = column; table.Index(row, column); }
        public string TextString { get => table.GetText(row, column); set => table.SetText(row, column, value); }
        /// <summary>
        /// The value is stored as text in the current culture, so the getter returns a string.
        /// AutoCAD keeps the typed value and its data type.
        /// </summary>
        public object Value { get => table.GetText(row, column); set => table.SetText(row, column, Convert.ToString(value, System.Globalization.CultureInfo.CurrentCulture)); }
        public double? TextHeight { get => table.TextHeight(row, column); set => table.SetTextHeight(row, column, value ?? 0.18); }
        public CellAlignment? Alignment { get => table.Alignment(row, column); set => table.SetAlignment(row, column, value ?? CellAlignment.TopLeft); }
    }

    public class CellIndexer
    {
        private readonly Table table;
        internal CellIndexer(Table table) { this.table = table; }
        public Cell this[int row, int column] => new Cell(table, row, column);
    }

    public class CellRange
    {
        public int TopRow { get; }
        public int LeftColumn { get; }
        public int BottomRow { get; }
        public int RightColumn { get; }
        internal CellRange(int topRow, int leftColumn, int bottomRow, int rightColumn) { TopRow = topRow; LeftColumn = leftColumn; BottomRow = bottomRow; RightColumn = rightColumn; }
        public static CellRange Create(Table table, int topRow, int leftColumn, int bottomRow, int rightColumn) => new CellRange(topRow, leftColumn, bottomRow, rightColumn);
    }

    /// <summary>A whole row (as a cell range, as in the real API).</summary>
    public class Row : CellRange
    {
        private readonly Table table;
        internal Row(Table table, int index) : base(index, 0, index, table.ColumnCount - 1) { this.table = table; }
        public double Height { get => table.RowHeight(TopRow); set => table.SetRowHeightAt(TopRow, value); }
    }

    public class Column
    {
        private readonly Table table;
        private readonly int index;
        internal Column(Table table, int index) { this.table = table; this.index = index; }
        public double Width { get => table.GetColumnWidth(index); set => table.SetColumnWidth(index, value); }
    }

    public class RowsCollection : IEnumerable<Row>
    {
        private readonly Table table;
        internal RowsCollection(Table table) { this.table = table; }
        public int Count => table.RowCount;
        public Row this[int index] => index >= 0 && index < Count ? new Row(table, index) : throw new Runtime.Exception(ErrorStatus.InvalidIndex, "row " + index);
        public IEnumerator<Row> GetEnumerator() => Enumerable.Range(0, Count).Select(i => new Row(table, i)).GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class ColumnsCollection : IEnumerable<Column>
    {
        private readonly Table table;
        internal ColumnsCollection(Table table) { this.table = table; }
        public int Count => table.ColumnCount;
        public Column this[int index] => index >= 0 && index < Count ? new Column(table, index) : throw new Runtime.Exception(ErrorStatus.InvalidIndex, "column " + index);
        public IEnumerator<Column> GetEnumerator() => Enumerable.Range(0, Count).Select(i => new Column(table, i)).GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}
