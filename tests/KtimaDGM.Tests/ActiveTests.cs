/*
 * Tests Active's helpers for OLE frames, xrefs and exploding blocks on a drawing set up by
 * DrawingTest, through its Add, LockLayer and ModelSpace helpers. Each test fills model space,
 * locks a layer where needed, calls one of Active's helpers, and then checks both the pair of
 * counts it returns and what is left in the drawing. Entities on a locked layer are expected to
 * stay untouched.
 */
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Xunit;

namespace KtimaDGM.Tests
{
    /// <summary>Active's OLE, xref and burst helpers.</summary>
    public class ActiveTests : DrawingTest
    {
        /// <summary>
        /// Creates a block definition holding the given entities in its own committed transaction
        /// and returns the definition's id.
        /// </summary>
        private static ObjectId Block(string name, params Entity[] entities)
        {
            using (var tr = Active.Database.TransactionManager.StartTransaction())
            {
                var bt = (BlockTable)tr.GetObject(Active.Database.BlockTableId, OpenMode.ForWrite);
                var btr = new BlockTableRecord { Name = name };
                var id = bt.Add(btr);
                tr.AddNewlyCreatedDBObject(btr, true);
                foreach (var e in entities)
                {
                    btr.AppendEntity(e);
                    tr.AddNewlyCreatedDBObject(e, true);
                }
                tr.Commit();
                return id;
            }
        }

        [Fact]
        public void OleFramesAreErasedExceptOnLockedLayers()
        {
            Add(new Ole2Frame { Location = new Point3d(1, 1, 0) }, "IMAGES");
            Add(new Ole2Frame { Location = new Point3d(5, 5, 0) }, "LOCKED");
            LockLayer("LOCKED");

            // Of the two frames, only the one on the locked layer remains, and the call returns
            // (1, 1).
            Assert.Equal((1, 1), Active.DetachAllOle());
            Assert.Equal("LOCKED", Assert.Single(ModelSpace().OfType<Ole2Frame>()).Layer);
        }

        [Fact]
        public void XrefsAreBoundIntoBlocksOrDetachedWithTheirReferences()
        {
            var site = Active.Database.AttachXref("/plans/site.dwg", "SITE");
            var roads = Active.Database.AttachXref("/plans/roads.dwg", "ROADS");
            Add(new BlockReference(Point3d.Origin, roads));

            // Both xrefs are bound, which leaves none to detach.
            Assert.Equal((2, 0), Active.BindAllXrefs());
            Assert.Equal((0, 0), Active.DetachAllXrefs());

            var other = Active.Database.AttachXref("/plans/other.dwg", "OTHER");
            Add(new BlockReference(Point3d.Origin, other));
            // Only the xref attached after the bind is detached. The checks below show that its
            // reference and its block definition are gone, while ROADS and SITE stay as ordinary
            // blocks.
            Assert.Equal((1, 0), Active.DetachAllXrefs());

            Assert.Equal(new[] { "ROADS" }, ModelSpace().OfType<BlockReference>().Select(b => b.Name));
            using (var tr = Active.Database.TransactionManager.StartTransaction())
            {
                var bt = (BlockTable)tr.GetObject(Active.Database.BlockTableId, OpenMode.ForRead);
                Assert.True(bt.Has("SITE"));
                Assert.False(bt.Has("OTHER"));
                Assert.Equal(XrefStatus.NotAnXref, ((BlockTableRecord)tr.GetObject(site, OpenMode.ForRead)).XrefStatus);
            }
        }

        [Fact]
        public void SuperBurstExplodesNestedBlocksAndKeepsAttributesAsTexts()
        {
            var inner = Block("INNER", new Line(new Point3d(0, 0, 0), new Point3d(1, 0, 0)));
            // OUTER holds a circle at its origin, an INNER reference at (5, 0, 0) and a NAME
            // attribute definition.
            var outer = Block("OUTER", new Circle(new Point3d(0, 0, 0), Vector3d.ZAxis, 2), new BlockReference(new Point3d(5, 0, 0), inner),
                new AttributeDefinition(new Point3d(0, 3, 0), "", "NAME", "Όνομα", ObjectId.Null));
            var id = Add(new BlockReference(new Point3d(100, 0, 0), outer), "ΣΥΜΒΟΛΑ");
            var locked = Add(new BlockReference(new Point3d(200, 0, 0), outer), "LOCKED");
            using (var tr = Active.Database.TransactionManager.StartTransaction())
            {
                var br = (BlockReference)tr.GetObject(id, OpenMode.ForWrite);
                // Only the reference on ΣΥΜΒΟΛΑ gets an attribute value; the copy on the locked
                // layer has none.
                var att = new AttributeReference { Tag = "NAME", TextString = "Σ1", Position = new Point3d(100, 3, 0), Height = 1.5 };
                br.AttributeCollection.AppendAttribute(att);
                tr.AddNewlyCreatedDBObject(att, true);
                tr.Commit();
            }
            LockLayer("LOCKED");

            (int, int) counts;
            using (var tr = Active.Database.TransactionManager.StartTransaction())
            {
                var ms = (BlockTableRecord)tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(Active.Database), OpenMode.ForWrite);
                counts = Active.superBurst(new List<ObjectId> { id, locked }, ms);
                tr.Commit();
            }

            Assert.Equal((2, 1), counts);
            var ents = ModelSpace();
            // The circle's centre is its origin plus the outer insertion point: (0, 0, 0) + (100,
            // 0, 0).
            Assert.Equal(new Point3d(100, 0, 0), ents.OfType<Circle>().Single().Center);
            // The nested offsets add up: the line's end at (1, 0, 0), plus INNER at (5, 0, 0),
            // plus OUTER at (100, 0, 0), gives (106, 0, 0).
            Assert.Equal(new Point3d(106, 0, 0), ents.OfType<Line>().Single().EndPoint);
            // AttributeDefinition derives from DBText, so it is filtered out to pick the text made
            // from the attribute reference.
            var name = ents.OfType<DBText>().Single(t => !(t is AttributeDefinition));
            Assert.Equal(("Σ1", 1.5, new Point3d(100, 3, 0)), (name.TextString, name.Height, name.Position));
            Assert.Empty(ents.OfType<AttributeDefinition>());
            // The reference on the locked layer is left unexploded.
            Assert.Equal(new[] { "LOCKED" }, ents.OfType<BlockReference>().Select(b => b.Layer));
        }
    }
}
