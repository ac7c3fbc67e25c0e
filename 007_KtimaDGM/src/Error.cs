/*
 * Draws visual marks for a reported problem: an Error holds a message and a list of entities, and
 * ToMarkLayer puts them on a "Marks" layer (colour index 1, heaviest lineweight). Point entities
 * are not drawn themselves; each one gets a circle around the "PST_KAEK" text sitting on it. Other
 * entities are placed on the layer and appended directly. Marking can happen only once per Error.
 */
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Colors;
using Autodesk.AutoCAD.EditorInput;

using System.Collections.Generic;
using System.Linq;

using NetTopologySuite.Geometries;

namespace KtimaDGM
{
    public class Error
    {
        public string Message { get; internal set; }

        public List<Entity> MarkEntities { get; internal set; }

        const string markedLayer = "Marks";

        /// <summary>
        /// Starts with an empty list, so ToMarkLayer would only create the layer and draw nothing.
        /// </summary>
        public Error(string message)
        {
            this.Message = message;
            MarkEntities = new List<Entity>();
        }

        /// <summary>
        /// Keeps the caller's list itself, so later changes to that list affect what gets marked.
        /// </summary>
        public Error(string message, List<Entity> entities)
        {
            this.Message = message;
            this.MarkEntities = entities;
        }

        public bool IsMarked { get; private set; }

        public void ToMarkLayer()
        {
            // IsMarked is set only after the loop, so a failure partway through leaves it false.
            if (IsMarked) throw new System.Exception("Already Marked");

            using (Active.Document.LockDocument())
            {
                Active.CreateLayer(markedLayer, Color.FromColorIndex(ColorMethod.ByAci, 1), LineWeight.LineWeight100);
                foreach (var poly in MarkEntities)
                {
                    var cir = new Circle();
                    // Points are matched to text by X and Y within 0.001, ignoring Z.
                    if (poly.Drawable.GetRXClass().Name == "AcDbPoint")
                    {
                        var items = new List<DBText>();
                        using (var tr = Active.Database.TransactionManager.StartTransaction())
                        {
                            foreach (var id in HelpingTools.GetTxtEntities("PST_KAEK"))
                            {
                                items.Add((DBText)id.GetObject(OpenMode.ForRead));
                            }

                            if (items.Any(x => new Coordinate(x.Position.X, x.Position.Y).Equals2D(
                                new Coordinate(((DBPoint)poly).Position.X, ((DBPoint)poly).Position.Y), 0.001)))
                            {
                                var txt = items.Where(x => new Coordinate(x.Position.X, x.Position.Y).Equals2D(
                                    new Coordinate(((DBPoint)poly).Position.X, ((DBPoint)poly).Position.Y), 0.001)).ToList().FirstOrDefault();
                                cir.SetDatabaseDefaults();
                                cir.Center = ((DBPoint)poly).Position;
                                // Radius equals the text's width, e.g. extents X 10.0 to 12.5 give
                                // radius 2.5.
                                cir.Radius = txt.GeometricExtents.MaxPoint.X - txt.GeometricExtents.MinPoint.X;
                                cir.Layer = markedLayer;
                                Active.AppendEntity(cir);
                            }
                            tr.Commit();
                        }
                        // A point with no matching text gets no circle and is itself never
                        // appended.
                        continue;
                    }
                    poly.Layer = markedLayer;
                    Active.AppendEntity(poly);
                }
                IsMarked = true;
                Active.Editor.UpdateScreen();
            }
        }
    }
}
