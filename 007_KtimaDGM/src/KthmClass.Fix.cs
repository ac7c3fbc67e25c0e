using System.Linq;
using NetTopologySuite.Geometries.Utilities;
using NetTopologySuite.Operation.Valid;

namespace KtimaDGM
{
    public partial class KthmClass
    {
        /// <summary>
        /// Checks every collected polygon. An invalid one (a self-crossing or folded ring) is
        /// reported on the command line with where it fails and is replaced in Geometries by its
        /// repaired form (which may be a MultiPolygon). Returns false when any polygon was invalid,
        /// so the topology checks don't run on faulty input.
        /// </summary>
        public bool FixGeometries()
        {
            bool allValid = true;
            string q = string.Join(",", this.layers);
            for (int i = 0; i < Geometries.Count; i++)
            {
                var geom = Geometries[i];
                if (geom == null || !(geom is IPolygon || geom is NetTopologySuite.Geometries.MultiPolygon))
                {
                    continue;
                }
                var op = new IsValidOp(geom);
                if (op.IsValid)
                {
                    continue;
                }
                allValid = false;
                var error = op.ValidationError;
                Active.Editor.WriteMessage(string.Format("\n{0}: {1} ({2:0.000},{3:0.000})", q, error.Message, error.Coordinate.X, error.Coordinate.Y));
                var fixedGeom = GeometryFixer.Fix(geom);
                fixedGeom.UserData = geom.UserData;
                Geometries[i] = fixedGeom;
            }
            return allValid;
        }
    }
}
