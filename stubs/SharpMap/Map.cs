// Stands in for SharpMap's SharpMap.Map: a view (centre, zoom = world width, image size) that
// renders its background layers and layers into a bitmap.
using System;
using System.Drawing;
using NetTopologySuite.Geometries;
using SharpMap.Layers;

namespace SharpMap
{
    public class Map : IDisposable
    {
        private double _zoom = 1;
        private Size _size = new Size(640, 480);

        public Map()
            : this(new Size(640, 480))
        {
        }

        public Map(Size size)
        {
            _size = size;
            Layers = new LayerCollection();
            BackgroundLayer = new LayerCollection();
            BackColor = Color.Transparent;
            Center = new Coordinate(0, 0);
            MinimumZoom = 0;
            MaximumZoom = double.MaxValue;
        }

        public LayerCollection Layers { get; private set; }
        public LayerCollection BackgroundLayer { get; private set; }
        public Color BackColor { get; set; }
        public Coordinate Center { get; set; }
        public int SRID { get; set; }
        public double MinimumZoom { get; set; }
        public double MaximumZoom { get; set; }

        public Size Size
        {
            get { return _size; }
            set { _size = value; }
        }

        /// <summary>Width of the view in world units, kept within MinimumZoom and MaximumZoom.</summary>
        public double Zoom
        {
            get { return _zoom; }
            set { _zoom = Math.Max(MinimumZoom, Math.Min(MaximumZoom, value)); }
        }

        /// <summary>World units per pixel.</summary>
        public double PixelSize { get { return Zoom / Size.Width; } }

        /// <summary>Height of the view in world units.</summary>
        public double MapHeight { get { return Zoom * Size.Height / Size.Width; } }

        /// <summary>The box the view shows.</summary>
        public Envelope Envelope
        {
            get
            {
                return new Envelope(Center.X - Zoom / 2, Center.X + Zoom / 2,
                    Center.Y - MapHeight / 2, Center.Y + MapHeight / 2);
            }
        }

        /// <summary>Centres the view on the box and zooms so that all of it shows.</summary>
        public void ZoomToBox(Envelope bbox)
        {
            if (bbox == null || bbox.IsNull)
                return;
            double zoom = bbox.Width;
            if (zoom * Size.Height / Size.Width < bbox.Height)
                zoom = bbox.Height * Size.Width / Size.Height;
            Zoom = zoom;
            Center = bbox.Centre;
        }

        public PointF WorldToImage(Coordinate p)
        {
            Envelope e = Envelope;
            return new PointF((float)((p.X - e.MinX) / PixelSize), (float)((e.MaxY - p.Y) / PixelSize));
        }

        public Coordinate ImageToWorld(PointF p)
        {
            Envelope e = Envelope;
            return new Coordinate(e.MinX + p.X * PixelSize, e.MaxY - p.Y * PixelSize);
        }

        /// <summary>Renders the enabled background layers, then the enabled layers, into a new bitmap.</summary>
        public Image GetMap()
        {
            var bmp = new Bitmap(Size.Width, Size.Height);
            using (Graphics g = Graphics.FromImage(bmp))
            {
                g.Clear(BackColor);
                foreach (ILayer layer in BackgroundLayer)
                    if (layer.Enabled)
                        layer.Render(g, this);
                foreach (ILayer layer in Layers)
                    if (layer.Enabled)
                        layer.Render(g, this);
            }
            return bmp;
        }

        public void Dispose()
        {
        }
    }
}
