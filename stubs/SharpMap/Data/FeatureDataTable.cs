// Stands in for SharpMap.Data.FeatureDataTable and FeatureDataRow (SharpMap 1.x): a DataTable whose rows
// each carry a geometry beside their attribute columns.
using System;
using System.Data;
using NetTopologySuite.Geometries;

namespace SharpMap.Data
{
    /// <summary>
    /// A DataTable whose overrides make every row a FeatureDataRow; the copying constructor takes
    /// columns only.
    /// </summary>
    public class FeatureDataTable : DataTable
    {
        public FeatureDataTable() { }
        public FeatureDataTable(DataTable table) : base(table.TableName)
        {
            foreach (DataColumn c in table.Columns) Columns.Add(c.ColumnName, c.DataType);
        }

        public new FeatureDataRow NewRow() => (FeatureDataRow)base.NewRow();
        public void AddRow(FeatureDataRow row) => Rows.Add(row);
        public FeatureDataRow this[int index] => (FeatureDataRow)Rows[index];

        protected override DataRow NewRowFromBuilder(DataRowBuilder builder) => new FeatureDataRow(builder);
        protected override Type GetRowType() => typeof(FeatureDataRow);
        protected override DataTable CreateInstance() => new FeatureDataTable();
    }

    public class FeatureDataRow : DataRow
    {
        protected internal FeatureDataRow(DataRowBuilder builder) : base(builder) { }
        public Geometry Geometry { get; set; }
    }
}
