/*
 * Holds an angle in degrees, grads or radians, kept within one full turn by Normalize, and does
 * arithmetic on it. Sums and differences of two angles are worked in radians and come back in the
 * left operand's units, while the scalar operators act on Value in its own units. The two-point
 * constructor gives a direction in radians, measured clockwise from the +Y axis.
 */
using System;
using NetTopologySuite.Geometries;

namespace KtimaDGM.Geometries
{
    public class Angle
    {
        /// <summary>
        /// Sets the size of a full turn and the units-per-radian factor for the given units, then
        /// wraps Value: 370 degrees becomes 10, and -30 becomes 330.
        /// </summary>
        public Angle(double value, AngleUnits units)
        {
            Value = value;
            switch (units)
            {
                case (AngleUnits.Degrees):
                    circle = 360.0;
                    r2a = 180.0 / Math.PI;
                    break;

                case (AngleUnits.Grads):
                    circle = 400.0;
                    r2a = 200.0 / Math.PI;
                    break;

                case (AngleUnits.Radians):
                    circle = Math.PI * 2.0;
                    r2a = 1.0;
                    break;
            }

            Units = units;
            Normalize();
        }

        /// <summary>
        /// Leaves circle and r2a at their radian defaults, so value is treated as radians.
        /// </summary>
        public Angle(double value)
        {
            Value = value;
            Normalize();
        }

        /// <summary>
        /// Direction from p1 to p2, clockwise from +Y: due north gives 0, due east (dy 0) π/2, due
        /// south π and due west 3π/2. Value is not passed through Normalize here.
        /// </summary>
        public Angle(Coordinate p1, Coordinate p2)
        {
            double angle_ = p2.Y - p1.Y == 0 ? Math.PI / 2.0 : Math.Atan(Math.Abs(p2.X - p1.X) / Math.Abs(p2.Y - p1.Y));

            if (p2.X - p1.X >= 0 & p2.Y - p1.Y <= 0) Value = Math.PI - angle_;
            else if (p2.X - p1.X < 0 & p2.Y - p1.Y <= 0) Value = angle_ + Math.PI;
            else if (p2.X - p1.X < 0 & p2.Y - p1.Y >= 0) Value = Math.PI * 2.0 - angle_;
            else if (angle_ == Math.PI * 2.0) Value = 0;
            else Value = angle_;

            Value *= r2a;
        }

        public double Value { get; private set; }

        public double RadValue => Value / r2a;

        public AngleUnits Units { get; private set; }

        /// <summary>
        /// Keeps Value within 0..circle; a value exactly equal to circle is left as it is.
        /// </summary>
        private void Normalize()
        {
            while (Value > circle) Value -= circle;

            while (Value < 0) Value += circle;
        }

        /// <summary>
        /// Converts through radians and reads the target factor from a throwaway Angle: 90 degrees
        /// is π/2 rad, and π/2 times 200/π gives 100 grads.
        /// </summary>
        public Angle GetValue(AngleUnits units)
        {
            return new Angle(RadValue * new Angle(0, units).r2a, units);
        }

        /// <summary>
        /// Returns null if either side is null. 350° + 20° sums to 370° in radians, wraps to 10°,
        /// and comes back in degrees.
        /// </summary>
        public static Angle operator +(Angle a, Angle b)
        {
            if (a == null || b == null) return null;

            Angle _b = new Angle(a.RadValue + b.RadValue, AngleUnits.Radians).GetValue(a.Units);

            return _b;
        }

        public static Angle operator -(Angle a, Angle b)
        {
            return new Angle(a.RadValue - b.RadValue, AngleUnits.Radians).GetValue(a.Units);
        }

        /// <summary>
        /// Scales Value in its own units and wraps it again: 90° × 5 = 450°, which gives 90°.
        /// </summary>
        public static Angle operator *(Angle a, double b)
        {
            return new Angle(a.Value * b, a.Units);
        }

        public static Angle operator /(Angle a, double b)
        {
            return new Angle(a.Value / b, a.Units);
        }

        public static Angle operator +(Angle a, double b)
        {
            return new Angle(a.Value + b, a.Units);
        }

        public static Angle operator -(Angle a, double b)
        {
            return new Angle(a.Value - b, a.Units);
        }

        public static Angle operator +(double a, Angle b)
        {
            return new Angle(a + b.Value, b.Units);
        }

        public static Angle operator -(double a, Angle b)
        {
            return new Angle(a - b.Value, b.Units);
        }

        /// <summary>
        /// Prints only the number, without its units.
        /// </summary>
        public override string ToString()
        {
            return Value.ToString();
        }

        #region Private fields

        private readonly double circle = Math.PI * 2.0;
        private readonly double r2a = 1.0;

        #endregion
    }
}
