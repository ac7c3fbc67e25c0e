namespace ExternalProcessDriver
{
    /// <summary>
    /// A plain coordinate that JavaScriptSerializer can write and read back, standing for a
    /// Coordinate in the requests sent to the external process.
    /// </summary>
    public class MockCoordinate
    {
        public MockCoordinate()
        {
        }

        public MockCoordinate(double x, double y, double z)
        {
            X = x;
            Y = y;
            Z = z;
        }

        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
    }
}
