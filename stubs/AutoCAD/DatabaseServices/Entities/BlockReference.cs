// Stands in for Autodesk.AutoCAD.DatabaseServices BlockReference and AttributeCollection.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    [RXName("AcDbBlockReference", Dxf = "INSERT")]
    public partial class BlockReference : Entity
    {
        private Point3d position;
        private ObjectId blockTableRecord;
        private Scale3d scaleFactors = new Scale3d(1);
        private double rotation;
        private Vector3d normal = Vector3d.ZAxis;
        internal List<ObjectId> attributes = new List<ObjectId>();

        public BlockReference(Point3d position, ObjectId blockTableRecord) { this.position = position; this.blockTableRecord = blockTableRecord; }

        public Point3d Position { get => position; set => Set(ref position, value); }
        public ObjectId BlockTableRecord { get => blockTableRecord; set => Set(ref blockTableRecord, value); }
        public Scale3d ScaleFactors { get => scaleFactors; set => Set(ref scaleFactors, value); }
        public double Rotation { get => rotation; set => Set(ref rotation, value); }
        public Vector3d Normal { get => normal; set => Set(ref normal, value); }
        public string Name => Definition?.Name ?? "";
        public AttributeCollection AttributeCollection => new AttributeCollection(this);

        private BlockTableRecord Definition => blockTableRecord.db != null && blockTableRecord.db.TryGet(blockTableRecord.handle, out var o) ? (BlockTableRecord)o : null;

        /// <summary>Block coordinates to world: scale and rotate about the block's origin, then move to Position.</summary>
        public Matrix3d BlockTransform =>
            Matrix3d.Displacement(position - Point3d.Origin) * Matrix3d.PlaneToWorld(normal) * Matrix3d.Rotation(rotation, Vector3d.ZAxis, Point3d.Origin)
            * Matrix3d.Scale(scaleFactors.X, scaleFactors.Y, scaleFactors.Z) * Matrix3d.Displacement(Point3d.Origin - (Definition?.Origin ?? Point3d.Origin));

        public override Extents3d GeometricExtents
        {
            get
            {
                Extents3d? ext = null;
                var def = Definition;
                var parts = def == null ? Enumerable.Empty<(Entity, bool)>() : def.Database.Entities(def).Where(e => !(e is AttributeDefinition)).Select(e => (e, true));
                parts = parts.Concat(attributes.Where(i => !i.IsErased).Select(i => ((Entity)i.db.Get(i), false)));
                foreach (var (e, inBlock) in parts)
                {
                    Extents3d x;
                    try { x = e.GeometricExtents; } catch (Runtime.Exception) { continue; }
                    if (inBlock) x.TransformBy(BlockTransform);
                    if (ext == null) ext = x; else { var t = ext.Value; t.AddExtents(x); ext = t; }
                }
                return ext ?? throw new Runtime.Exception(ErrorStatus.NotApplicable, "empty block " + Name);
            }
        }

        /// <summary>
        /// Normal is never changed, and the rotation is read from where the matrix sends the X axis
        /// in world XY, so only transforms within the XY plane are followed; AutoCAD also updates
        /// Normal when the transform tilts the block.
        /// </summary>
        public override void TransformBy(Matrix3d m)
        {
            var x = Vector3d.XAxis.TransformBy(m);
            Position = position.TransformBy(m);
            double s = m.GetScale();
            ScaleFactors = new Scale3d(scaleFactors.X * s, scaleFactors.Y * s, scaleFactors.Z * s);
            Rotation = rotation + Math.Atan2(x.Y, x.X);
            foreach (var id in attributes) ((Entity)id.db.Get(id)).TransformBy(m);
        }

        /// <summary>The copy has no attribute references of its own.</summary>
        public override object Clone()
        {
            var c = (BlockReference)base.Clone();
            c.attributes = new List<ObjectId>();
            return c;
        }

        internal override string Describe() => "\"" + Name + "\" at " + F(position) + (scaleFactors.X != 1 ? " scale " + F(scaleFactors.X) : "");
    }

    /// <summary>The attribute references of a block reference (ObjectIds).</summary>
    public class AttributeCollection : IEnumerable
    {
        private readonly BlockReference owner;
        internal AttributeCollection(BlockReference owner) { this.owner = owner; }

        private List<ObjectId> Live => owner.attributes.Where(i => !i.IsErased).ToList();
        public int Count => Live.Count;
        public ObjectId this[int index] => Live[index];
        public IEnumerator GetEnumerator() => Live.GetEnumerator();

        /// <summary>The block reference must already be in a database.</summary>
        public ObjectId AppendAttribute(AttributeReference attribute)
        {
            if (owner.Database == null) throw new Runtime.Exception(ErrorStatus.NotInDatabase, "append the block reference first");
            owner.AssertWriteEnabled();
            var id = owner.Database.AddObject(attribute, owner.ObjectId);
            owner.attributes.Add(id);
            return id;
        }
    }
}
