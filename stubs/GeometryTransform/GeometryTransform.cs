// Stands in for NetTopologySuite 1.x's GeometryTransform
// (NetTopologySuite.CoordinateSystems.Transformations), which NTS 2 dropped: only the members
// the code calls, TransformBox and TransformGeometry, over ProjNET 2's MathTransform.
using System;
using NetTopologySuite.Geometries;
using ProjNet.CoordinateSystems.Transformations;

namespace NetTopologySuite.CoordinateSystems.Transformations
{
    public static class GeometryTransform
    {
        /// <summary>The envelope of the box's four transformed corners.</summary>
        public static Envelope TransformBox(Envelope box, MathTransform transform)
        {
            if (box == null) throw new ArgumentNullException(nameof(box));
            if (transform == null) throw new ArgumentNullException(nameof(transform));
            var result = new Envelope();
            foreach (var corner in new[] { new[] { box.MinX, box.MinY }, new[] { box.MaxX, box.MaxY },
                                           new[] { box.MinX, box.MaxY }, new[] { box.MaxX, box.MinY } })
            {
                double[] p = transform.Transform(corner);
                result.ExpandToInclude(p[0], p[1]);
            }
            return result;
        }

        /// <summary>
        /// A new geometry of the same kind, built by factory, with every coordinate transformed.
        /// Z goes through the transform where the geometry has it.
        /// </summary>
        public static Geometry TransformGeometry(GeometryFactory factory, Geometry g, MathTransform transform)
        {
            if (g == null) return null;
            if (transform == null) throw new ArgumentNullException(nameof(transform));
            Geometry copy = factory.CreateGeometry(g);
            copy.Apply(new CoordinateFilter(transform));
            return copy;
        }

        private sealed class CoordinateFilter : ICoordinateSequenceFilter
        {
            private readonly MathTransform transform;
            public CoordinateFilter(MathTransform transform) { this.transform = transform; }

            public bool Done => false;
            public bool GeometryChanged => true;

            public void Filter(CoordinateSequence seq, int i)
            {
                bool hasZ = seq.HasZ && !double.IsNaN(seq.GetZ(i));
                double[] p = transform.Transform(hasZ ? new[] { seq.GetX(i), seq.GetY(i), seq.GetZ(i) } : new[] { seq.GetX(i), seq.GetY(i) });
                seq.SetX(i, p[0]);
                seq.SetY(i, p[1]);
                if (hasZ && p.Length > 2) seq.SetZ(i, p[2]);
            }
        }
    }
}
