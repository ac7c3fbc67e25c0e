// Stands in for SharpMap's SharpMap.Layers.ILayer, Layer and LayerCollection.
using System.Collections.ObjectModel;
using System.Drawing;
using NetTopologySuite.Geometries;

namespace SharpMap.Layers
{
    /// <summary>
    /// A layer interface, an abstract base with name, Enabled and SRID, and a layer list.
    /// </summary>
    public interface ILayer
    {
        string LayerName { get; set; }
        bool Enabled { get; set; }
        int SRID { get; set; }
        Envelope Envelope { get; }
        void Render(Graphics g, Map map);
    }

    /// <summary>Base of the layers: name, on/off and SRID.</summary>
    public abstract class Layer : ILayer
    {
        protected Layer()
        {
            Enabled = true;
        }

        public string LayerName { get; set; }
        public bool Enabled { get; set; }
        public int SRID { get; set; }
        public abstract Envelope Envelope { get; }
        public abstract void Render(Graphics g, Map map);
    }

    public class LayerCollection : Collection<ILayer>
    {
    }
}
