// Stands in for ProjNet4GeoAPI's MathTransform as VB could subclass it. ProjNET 2's MathTransform
// declares the abstract Transform(ref x, ref y, ref z) beside a by-value Transform(x, y, z), and VB
// can't tell the two apart to override the first. This base overrides it (sealed) and hands each
// point to Transform(double[]), which is made abstract again so that a VB subclass overrides it
// as it did under ProjNet4GeoAPI.
using ProjNet.CoordinateSystems.Transformations;

namespace ProjNetShim
{
    public abstract class MathTransformShim : MathTransform
    {
        /// <summary>Transforms one point given as {x, y} or {x, y, z}; the result may hold two or three values.</summary>
        public new abstract double[] Transform(double[] point);

        /// <summary>A result without a third value leaves z as it was.</summary>
        public sealed override void Transform(ref double x, ref double y, ref double z)
        {
            double[] result = Transform(new[] { x, y, z });
            x = result[0];
            y = result[1];
            if (result.Length > 2) z = result[2];
        }
    }
}
