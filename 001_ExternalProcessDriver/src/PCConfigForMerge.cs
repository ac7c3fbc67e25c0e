/*
 * Settings for a merge request sent to the external process; most members carry defaults, and
 * those defaults are serialized whenever callers leave them unset.
 */
namespace ExternalProcessDriver
{
    public class PCConfigForMerge: PConfiguration
    {
        public string Format { get; set; } = "GTiff";
        public string OutputFile { get; set; }
        /// <summary>
        /// A public field rather than a property, yet JavaScriptSerializer still includes it; it
        /// starts empty, not null.
        /// </summary>
        public string[] Files = new string[] {};
    
        public bool Separate { get; set; }

        public bool UseColorTableFromFirstInputImage { get; set; }

        /// <summary>
        /// Two zero values by default, while ExtendsOfOutputFile below holds four.
        /// </summary>
        public double[] PixelSizeForOutputFile { get; set; } = new[] {0.0, 0.0};

        public double[] ExtendsOfOutputFile { get; set; } = new[] { 0.0, 0.0, 0.0, 0.0 };

        public bool TargetAlignedPixels { get; set; }

        public double? NoDataValue { get; set; }

        public double? OutputBandsNoDataValue { get; set; }

        public string[] DriverCreateOptions { get; set; } = new[] { "TFW=YES" };

        public double[] PreInitializedValues { get; set; }

        public bool CreateOnly { get; set; }
    }
}
