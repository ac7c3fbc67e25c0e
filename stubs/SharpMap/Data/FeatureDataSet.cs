// Stands in for SharpMap.Data.FeatureDataSet (SharpMap 1.x): the DataSet a provider query fills
// with one FeatureDataTable.
using System.Data;

namespace SharpMap.Data
{
    public class FeatureDataSet : DataSet
    {
    }
}
