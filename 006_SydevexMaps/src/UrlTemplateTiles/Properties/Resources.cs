namespace Sydevex.Maps.UrlTemplateTiles.Properties
{
    using System.Drawing;

    /// <summary>
    /// Images of the URL template manager, embedded as UrlTemplateTiles/Properties/*.png
    /// </summary>
    internal static class Resources
    {
        /// <summary>Image of the "load from XML" button</summary>
        internal static Bitmap xml
        {
            get { return GetImage("xml.png"); }
        }

        /// <summary>Image of the "add template" button</summary>
        internal static Bitmap iconfinder_add_49812
        {
            get { return GetImage("iconfinder_add_49812.png"); }
        }

        private static Bitmap GetImage(string name)
        {
            using (var stream = typeof(Resources).Assembly.GetManifestResourceStream("Sydevex.Maps.UrlTemplateTiles.Properties." + name))
                return new Bitmap(stream);
        }
    }
}
