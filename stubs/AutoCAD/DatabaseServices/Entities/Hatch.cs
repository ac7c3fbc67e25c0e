// Stands in for Autodesk.AutoCAD.DatabaseServices Hatch, HatchPatternType and HatchLoopTypes: a pattern
// and the boundary loops (ids of closed curves); its area is the first (largest) loop's less the others'.
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public enum HatchPatternType { UserDefined = 0, PreDefined = 1, CustomDefined = 2 }

    [System.Flags]
    public enum HatchLoopTypes { Default = 0, External = 1, Polyline = 2, Derived = 4, Textbox = 8, Outermost = 16, NotClosed = 32, SelfIntersecting = 64, TextIsland = 128, Duplicate = 256 }

    [RXName("AcDbHatch", Dxf = "HATCH")]
    public class Hatch : Entity
    {
        private Vector3d normal = Vector3d.ZAxis;
        private double elevation, patternScale = 1;
        private string patternName = "";
        private HatchPatternType patternType;
        private bool associative, evaluated;
        private List<ObjectId> loops = new List<ObjectId>();
        private List<HatchLoopTypes> loopTypes = new List<HatchLoopTypes>();

        public Vector3d Normal { get => normal; set => Set(ref normal, value); }
        public double Elevation { get => elevation; set => Set(ref elevation, value); }
        public double PatternScale { get => patternScale; set => Set(ref patternScale, value); }
        public string PatternName => patternName;
        public HatchPatternType PatternType => patternType;
        public bool Associative { get => associative; set => Set(ref associative, value); }
        public int NumberOfLoops => loops.Count;
        /// <summary>Stand-in only: whether EvaluateHatch has run since the last change of loops.</summary>
        public bool IsEvaluated => evaluated;
        /// <summary>Stand-in only: the boundary curve of each loop.</summary>
        public IList<ObjectId> LoopBoundaryIds => loops.ToList();

        public void SetHatchPattern(HatchPatternType type, string name)
        {
            AssertWriteEnabled();
            patternType = type; patternName = name;
        }

        /// <summary>One loop per id (each a closed curve).</summary>
        public void AppendLoop(HatchLoopTypes loopType, ObjectIdCollection dbObjIds)
        {
            // AutoCAD treats all ids in one call as the pieces of a single loop; here each id
            // becomes a loop of its own and must be a closed curve by itself, so open curves that
            // only join into a boundary are refused.
            AssertWriteEnabled();
            foreach (ObjectId id in dbObjIds)
            {
                var c = id.db.Get(id) as Curve;
                if (c == null || !c.Closed) throw new Runtime.Exception(ErrorStatus.InvalidInput, "hatch loop must be a closed curve");
                loops.Add(id); loopTypes.Add(loopType);
            }
            evaluated = false;
        }

        /// <summary>
        /// Only the flag is set and no pattern lines are generated, whereas AutoCAD computes the
        /// hatch lines from the pattern and loops here.
        /// </summary>
        public void EvaluateHatch(bool underEstimateNumLines)
        {
            AssertWriteEnabled();
            evaluated = true;
        }

        private IEnumerable<Curve> Boundaries => loops.Where(i => !i.IsErased).Select(i => (Curve)i.db.Get(i));

        public double Area
        {
            get
            {
                var areas = Boundaries.Select(c => c.Area).ToList();
                return areas.Count == 0 ? 0 : areas[0] - areas.Skip(1).Sum();
            }
        }

        public override Extents3d GeometricExtents
        {
            get
            {
                var b = Boundaries.Select(c => c.GeometricExtents).ToList();
                if (b.Count == 0) throw new Runtime.Exception(ErrorStatus.NotApplicable, "hatch without loops");
                var e = b[0];
                foreach (var x in b.Skip(1)) e.AddExtents(x);
                return e;
            }
        }

        internal override string Describe() => patternName + " loops=" + loops.Count + " area=" + F(Area);
    }

    /// <summary>An embedded OLE object's frame.</summary>
    [RXName("AcDbOle2Frame", Dxf = "OLE2FRAME")]
    public class Ole2Frame : Entity
    {
        private Point3d location;
        public Ole2Frame() { }
        public Point3d Location { get => location; set => Set(ref location, value); }
        /// <summary>
        /// Extents collapse to the single point Location, whereas AutoCAD's extents for an OLE
        /// frame span the frame's rectangle.
        /// </summary>
        public override Extents3d GeometricExtents => new Extents3d(location, location);
        internal override string Describe() => F(location);
    }
}
