// Stands in for SharpMap.Data.FeatureDataSet and FeatureTableCollection (SharpMap 1.x): the DataSet a
// provider query fills, whose tables are FeatureDataTables.
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace SharpMap.Data
{
    /// <summary>
    /// A DataSet whose Tables view casts each base table to FeatureDataTable when indexed or
    /// enumerated.
    /// </summary>
    public class FeatureDataSet : DataSet
    {
        public new FeatureTableCollection Tables => new FeatureTableCollection(base.Tables);
    }

    public class FeatureTableCollection : IEnumerable<FeatureDataTable>
    {
        private readonly DataTableCollection _tables;

        internal FeatureTableCollection(DataTableCollection tables)
        {
            _tables = tables;
        }

        public int Count => _tables.Count;

        public FeatureDataTable this[int index] => (FeatureDataTable)_tables[index];

        public void Add(FeatureDataTable table) => _tables.Add(table);

        public IEnumerator<FeatureDataTable> GetEnumerator() => _tables.Cast<FeatureDataTable>().GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}
