/*
 * Checks the entities on a configured set of AutoCAD layers against acceptance rules and topology
 * rules, and copies offending entities or geometries onto red "Marksfor..." layers so they show in
 * the drawing. Create, or FromString which parses a semicolon-separated configuration, stores the
 * layer list and flags and then runs CheckObjects and CheckTopo in that order. Because the two
 * calls are joined by a short-circuit, topology is checked only when the type checks pass.
 * CheckObjects filters entities by class, erasing blank texts and marking rejected ones. CheckTopo
 * converts the selection to NetTopologySuite geometries, fills Geometries and TxtGeometries, and
 * tests intersections, overlaps, duplicate labels and dangling lines. Both checks select by the
 * same comma-joined layer string inside a document lock and a transaction that is committed at the
 * end, and the combined result is kept in IsOk.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Sydevex.Maps.Dwg;
using Autodesk.AutoCAD.EditorInput;
using NetTopologySuite.Geometries;
using Sydevex.Maps.Topology;
using System.Collections.ObjectModel;

namespace KtimaDGM
{
    public partial class KthmClass
    {
        /// <summary>
        /// CheckTopo fills this with the geometry of every non-text, non-hatch entity. Accepted
        /// closed polylines become polygons; other entities use the converter output or their
        /// bounding-box outline. Entries accumulate if CheckTopo runs more than once.
        /// </summary>
        public List<IGeometry> Geometries = new List<IGeometry>();
        /// <summary>
        /// Text and MText geometries, each carrying its entity's ObjectId in UserData. They are
        /// collected only when AcceptText is set.
        /// </summary>
        public List<IGeometry> TxtGeometries = new List<IGeometry>();
        private const string markedLayer = "Marks";

        /// <summary>
        /// Layer names to check, assigned by Create. Every selection joins them with commas into a
        /// single layer filter.
        /// </summary>
        private List<string> layers;

        /// <summary>
        /// Copies Geometries into an array first, so entries added to the list later are not in the
        /// returned collection.
        /// </summary>
        public IGeometryCollection GetGeometriesCollection()
        {
            return new GeometryCollection(Geometries.ToArray());
        }

        public ReadOnlyCollection<string> Layers
        {
            get
            {
                // The wrapper is read-only, but it reflects later changes to the underlying list.
                return this.layers.AsReadOnly();
            }
        }

        public PolylineAcceptEnum AcceptPolyline { get; private set; }
        public bool AcceptText { get; private set; }

        public bool AcceptOtherEntities { get; private set; }
        /// <summary>
        /// Number of entities found by the main selection in CheckObjects. It stays at its default
        /// when that selection does not succeed.
        /// </summary>
        public int Count { get; internal set; }
        public bool AcceptPoint { get; private set; }
        /// <summary>
        /// Create sets this to CheckObjects &amp;&amp; CheckTopo.
        /// </summary>
        public bool IsOk { get; private set; }
        /// <summary>
        /// When true, contacts between lines and polygons must be endpoint-on-boundary only, and
        /// the linework must have no dangles.
        /// </summary>
        public bool MustFormPolygon { get; private set; }
        /// <summary>
        /// Returns false if any entity on the layers breaks the acceptance flags or if TOPO_PROP
        /// polygons are nested. Blank texts are erased as a side effect.
        /// </summary>
        public bool CheckObjects()
        {
            // In a layer filter a comma acts as OR; for example, layers A and B give "A,B" and
            // select entities on either layer.
            string q = string.Join(",", this.layers);
            PromptSelectionResult selectedEnts = Active.Editor.SelectAll(
                new SelectionFilter(new TypedValue[] {
                new TypedValue((int)DxfCode.LayerName,q)}));
            // TOPO_PROP is selected on its own so the nesting check below sees that layer's
            // polylines, whatever the main filter matched.
            PromptSelectionResult selectedTopEnts = Active.Editor.SelectAll(
                new SelectionFilter(new TypedValue[] {
                new TypedValue((int)DxfCode.LayerName,"TOPO_PROP")}));



            // If the main selection finds nothing or fails, the method returns true without
            // checking anything.
            if (selectedEnts.Status == PromptStatus.OK)
            {
                using (Active.Document.LockDocument())
                {
                    using (Transaction oPrimTr = Active.Database.TransactionManager.StartTransaction())
                    {
                        ObjectId oObjIdBTblRec = Active.Database.BlockTableId;
                        ObjectId modelId = (oObjIdBTblRec.GetObject(OpenMode.ForRead) as BlockTable)[BlockTableRecord.ModelSpace];
                        BlockTableRecord oBT = (BlockTableRecord)modelId.GetObject(OpenMode.ForWrite);


                        var ok = true;
                        this.Count = selectedEnts.Value.GetObjectIds().Count();
                        // The branches are tried in order, so an earlier rule wins. With
                        // AcceptOtherEntities set, any entity not taken by an earlier branch,
                        // points included, is accepted. A text with AcceptText unset is marked
                        // unless AcceptOtherEntities is set.
                        foreach (ObjectId entId in selectedEnts.Value.GetObjectIds())
                        {
                            if (AcceptText && entId.ObjectClass.Name == "AcDbText")
                            {
                                // The text is opened for write, including erased objects, so it
                                // can be erased. A blank text is removed rather than rejected, and
                                // the erase persists only when the transaction commits.
                                DBText oEnt = (DBText)entId.GetObject(OpenMode.ForWrite, true);
                                if (string.IsNullOrEmpty(oEnt.TextString) || string.IsNullOrWhiteSpace(oEnt.TextString))
                                {
                                    oEnt.Erase(true);
                                }

                            }
                            else if (AcceptText && entId.ObjectClass.Name == "AcDbMText")
                            {
                                MText oEnt = (MText)entId.GetObject(OpenMode.ForWrite, true);
                                if (string.IsNullOrEmpty(oEnt.Text) || string.IsNullOrWhiteSpace(oEnt.Text))
                                {
                                    oEnt.Erase(true);
                                }

                            }
                            else if (entId.ObjectClass.Name == "AcDbPolyline" && this.AcceptPolyline == PolylineAcceptEnum.AcceptPolyline)
                            {
                            }
                            else if (entId.ObjectClass.Name == "AcDbPolyline" && this.AcceptPolyline == PolylineAcceptEnum.AcceptOnlyClosedPolyline)
                            {
                                // Under AcceptOnlyClosedPolyline a polyline passes only if it is
                                // closed and has at least three vertices; a closed two-vertex
                                // polyline is marked.
                                var oEnt = (Polyline)entId.GetObject(OpenMode.ForRead);
                                if (oEnt.Closed && oEnt.NumberOfVertices > 2)
                                {
                                }
                                else
                                {
                                    // A clone goes onto the marks layer named after the source
                                    // layer, and the original entity is left unchanged.
                                    var entClone = (Entity)oEnt.Clone();
                                    ToMarkNamedLayer(entClone, string.Format("Marksfor{0}", oEnt.Layer));

                                    ok = false;
                                }
                            }
                            else if (this.AcceptOtherEntities)
                            {
                            }
                            else if (this.AcceptPoint && entId.ObjectClass.Name == "AcDbPoint")
                            {

                            }
                            else
                            {
                                // Anything no branch accepted, such as a polyline under
                                // DoNotAccept, is cloned onto the marks layer and fails the check.
                                var oEnt = (Entity)entId.GetObject(OpenMode.ForRead);
                                var entClone = (Entity)oEnt.Clone();
                                ToMarkNamedLayer(entClone, string.Format("Marksfor{0}", oEnt.Layer));

                                ok = false;
                            }
                        }

                        #region TopoProp check
                        // Runs only when TOPO_PROP is among the checked layers and that layer has
                        // entities.
                        if (this.layers.Contains("TOPO_PROP") && selectedTopEnts.Status == PromptStatus.OK)
                        {
                            List<Polyline> polyslist = new List<Polyline>();
                            foreach (ObjectId entId in selectedTopEnts.Value.GetObjectIds())
                            {
                                // Each TOPO_PROP entity is cast to Polyline.
                                Polyline oEnt1 = (Polyline)entId.GetObject(OpenMode.ForRead);
                                polyslist.Add(oEnt1);

                            }
                            foreach (Polyline oEnt in polyslist)
                            {
                                var geom = Active.LowConverter.GetGeometry(oEnt);
                                var plgn = Active.LowGeometryFactory.CreatePolygon(geom.Coordinates);

                                // Every polygon lies within itself, so a count above one means
                                // another TOPO_PROP polygon lies inside this one. For example, if
                                // A encloses B, A counts 2 and is marked, while B counts 1 and
                                // passes.
                                if (polyslist.Where(x => Active.LowGeometryFactory.CreatePolygon(Active.LowConverter.GetGeometry(x).Coordinates).Within(plgn)).ToList().Count > 1)
                                {
                                    var entClone = (Entity)oEnt.Clone();
                                    ToMarkNamedLayer(entClone, string.Format("Marksfor{0}", "TOPO_PROP"));

                                    ok = false;

                                }

                            }

                        }
                        #endregion
                        // Committing keeps both the erased blank texts and the result; ok is false
                        // if anything was marked.
                        oPrimTr.Commit();
                        return ok;
                    }
                }
            }



            // Reached only when the main selection did not succeed.
            return true;

        }

        /// <summary>
        /// Converts the selected entities to geometries and runs the pairwise, dangle and union
        /// steps on them. Returns false when FixGeometries fails or any rule is broken.
        /// </summary>
        public bool CheckTopo()
        {

            // Tolerance in drawing units, used to ignore thin overlaps and to decide which dangles
            // are drawn.
            double nTolDist = Properties.Settings.Default.ToleranceValueLib;

            DwgToGeom converter = Active.LowConverter;
            GeomToDwg reverse = Active.LowReverseConverter;
            // Unlike Geometries, geoms also holds text geometries, so it feeds every pairwise
            // test.
            List<IGeometry> geoms = new List<IGeometry>();
            string q = string.Join(",", this.layers);

            PromptSelectionResult selectedEnts = Active.Editor.SelectAll(
                new SelectionFilter(new TypedValue[] {
                new TypedValue((int)DxfCode.LayerName, q)}));

            if (selectedEnts.Status == PromptStatus.OK)
            {
                using (Active.Document.LockDocument())
                {
                    using (Transaction oPrimTr = Active.Database.TransactionManager.StartTransaction())
                    {
                        ObjectId oObjIdBTblRec = Active.Database.BlockTableId;
                        ObjectId modelId = (oObjIdBTblRec.GetObject(OpenMode.ForRead) as BlockTable)[BlockTableRecord.ModelSpace];
                        BlockTableRecord oBT = (BlockTableRecord)modelId.GetObject(OpenMode.ForWrite);

                        foreach (ObjectId entId in selectedEnts.Value.GetObjectIds())
                        {
                            IGeometry geom = null;

                            // Hatches give no geometry and are left out of every check.
                            if (entId.ObjectClass.Name == "AcDbHatch")
                            {

                            }
                            else if (entId.ObjectClass.Name == "AcDbText")
                            {
                                // UserData keeps the ObjectId so createText can read the string
                                // back in the duplicate-label test. The text joins geoms even when
                                // AcceptText is off.
                                geom = converter.GetText((DBText)(entId.GetObject(OpenMode.ForRead))).Geometry;
                                geom.UserData = entId;
                                if (AcceptText)
                                {
                                    this.TxtGeometries.Add(geom);
                                }



                            }
                            else if (entId.ObjectClass.Name == "AcDbMText")
                            {
                                geom = converter.GetText((MText)(entId.GetObject(OpenMode.ForRead))).Geometry;
                                geom.UserData = entId;
                                if (AcceptText)
                                {
                                    this.TxtGeometries.Add(geom);
                                }

                            }
                            else if (entId.ObjectClass.Name == "AcDbPolyline"
                                      && this.AcceptPolyline == PolylineAcceptEnum.AcceptOnlyClosedPolyline
                                      && ((Polyline)(entId.GetObject(OpenMode.ForRead))).NumberOfVertices > 2)
                            {
                                var oEnt = (Entity)entId.GetObject(OpenMode.ForRead);


                                // Only polylines under AcceptOnlyClosedPolyline with more than two
                                // vertices reach this branch; all others take the generic branch
                                // below.
                                geom = converter.GetGeometry((Entity)entId.GetObject(OpenMode.ForRead));
                                Coordinate[] coos = geom.Coordinates;
                                // Compares the last coordinate with the one before it in X and Y.
                                // If they match, the last one is dropped, so [a,b,c,a,a] becomes
                                // [a,b,c,a].
                                if (coos.Last().Equals2D(coos.Skip(coos.Length - 2).FirstOrDefault()))
                                {
                                    coos = coos.Take(coos.Length - 1).ToArray();
                                }

                                // TryCreatePolygons throws MyException on an invalid ring, which
                                // ends the whole check.
                                geom = TryCreatePolygons(coos);
                                this.Geometries.Add(geom);
                            }
                            else
                            {
                                var oEnt = (Entity)entId.GetObject(OpenMode.ForRead);
                                try
                                {
                                    // Any entity type the converter handles lands here, including
                                    // points and other polyline cases.
                                    geom = converter.GetGeometry(oEnt);
                                }
                                catch (Exception)
                                {
                                    // If conversion throws, the entity's bounding-box outline, a
                                    // closed five-coordinate line string, is used instead, so the
                                    // entity still takes part in the line checks.
                                    Coordinate[] coos = new Coordinate[] { 
                                        new Coordinate(oEnt.GeometricExtents.MinPoint.X,oEnt.GeometricExtents.MinPoint.Y), 
                                        new Coordinate(oEnt.GeometricExtents.MinPoint.X,oEnt.GeometricExtents.MaxPoint.Y), 
                                        new Coordinate(oEnt.GeometricExtents.MaxPoint.X,oEnt.GeometricExtents.MaxPoint.Y), 
                                        new Coordinate(oEnt.GeometricExtents.MaxPoint.X,oEnt.GeometricExtents.MinPoint.Y),
                                        new Coordinate(oEnt.GeometricExtents.MinPoint.X,oEnt.GeometricExtents.MinPoint.Y)
                                    };
                                    geom = new LineString(coos);

                                }
                                
                                this.Geometries.Add(geom);
                            }
                            if (geom != null)
                            {
                                geoms.Add(geom);
                            }

                        }

                        // If FixGeometries returns false, the method returns false before the
                        // commit.
                        if(!this.FixGeometries())
                        {
                            return false;
                        }

                        var ok = true;

                        // Pairwise tests are skipped when the joined layer string equals one of
                        // these three pairs or contains the two bound layers side by side.
                        if ((!q.Equals("DGM_PROP_FINAL,PST_KAEK") && (!q.Equals("AREA_A,AREA_A-labels") && (!q.Equals("AREA_D,AREA_D-labels") && (!q.Contains("BOUND_IMPL,BOUND_UNIMPL"))))))
                        {
                            //intersections
                            foreach (IGeometry geom in geoms.Where(x => x.OgcGeometryType == OgcGeometryType.Polygon || x.OgcGeometryType == OgcGeometryType.MultiPolygon || x.UserData is ObjectId))
                            {

                                // Each polygon, multipolygon or text geometry is compared with
                                // every other geometry by reference identity. A pair of polygons
                                // is therefore visited in both orders, and each order can add
                                // marks.
                                foreach (IGeometry geom1 in geoms)
                                {
                                    if (!ReferenceEquals(geom1, geom))
                                    {
                                        // Case one: a line against any non-point geometry.
                                        if (geom1.OgcGeometryType == OgcGeometryType.LineString && geom.OgcGeometryType != OgcGeometryType.Point)
                                        {

                                            IGeometry inter = geom.Intersection(geom1);
                                            // Any non-empty intersection of the line with the
                                            // polygon, whether points or lines, is examined below.
                                            if (!inter.IsEmpty)
                                            {
                                             
                                                if (inter.OgcGeometryType == OgcGeometryType.Point || inter.OgcGeometryType == OgcGeometryType.MultiPoint)
                                                {
                                                    if (this.MustFormPolygon)
                                                    {
                                                        // Touches holds only when the points lie on the
                                                        // other geometry's boundary and at the line's
                                                        // endpoints. A line ending on a parcel edge passes,
                                                        // while a line crossing an edge mid-span meets it at
                                                        // an interior point of the line and is marked.
                                                        if (inter.Touches(geom) && inter.Touches(geom1))
                                                        {
                                                            ok = ok && true;
                                                        }
                                                        else
                                                        {
                                                            for (int i = 0; i < inter.NumGeometries; i++)
                                                            {
                                                                // Each point of the intersection is drawn as a
                                                                // DBPoint on the marks layer.
                                                                DBPoint entity = reverse.GetDbPoint((IPoint)inter.GetGeometryN(i));
                                                                this.ToMarkNamedLayer(entity as Entity, string.Format("Marksfor{0}", q.Replace(",", "-")));

                                                                ok = false;
                                                            }
                                                        }
                                                    }
                                                    else
                                                    {
                                                        ok = ok && true;
                                                    }
                                                }
                                                else
                                                {
                                                    // Line parts of a non-point intersection, where the
                                                    // line runs inside or along the polygon, are marked.
                                                    // Non-line parts of a mixed result are not marked.
                                                    for (int i = 0; i < inter.NumGeometries; i++)
                                                    {
                                                        if (inter.GetGeometryN(i).OgcGeometryType == OgcGeometryType.LineString)
                                                        {
                                                            Polyline entity = reverse.GetPolyline((ILineString)inter.GetGeometryN(i));
                                                            this.ToMarkNamedLayer(entity, string.Format("Marksfor{0}", q.Replace(",", "-")));

                                                            ok = false;
                                                        }
                                                    }

                                                    ok = ok && true;
                                                }

                                            }


                                        }
                                        else if (geom.OgcGeometryType == OgcGeometryType.Polygon && geom1.OgcGeometryType == OgcGeometryType.Polygon)
                                        {
                                            IGeometry inter = geom.Intersection(geom1);
                                            // The negative buffer erodes the overlap by a tenth of
                                            // the tolerance, so slivers thinner than a fifth of it
                                            // vanish. For example, a tolerance of 0.05 erodes by
                                            // 0.005 and drops overlaps narrower than 0.01.
                                            if (!inter.Buffer(-nTolDist / 10).IsEmpty)
                                            {
                                                // For any other layer string an overlap is an error:
                                                // the outer ring of each polygon part of the overlap
                                                // is marked.
                                                if (!q.Equals("DGM_PROP_FINAL") && !q.Equals("PST_KAEK") && !q.Equals("TOPO_PROP") && !q.Equals("TOPO_PROP_NEW") && !q.Contains("BOUND_IMPL,BOUND_UNIMPL") )
                                                {
                                                    for (int i = 0; i < inter.NumGeometries; i++)
                                                    {
                                                        IGeometry geom5 = inter.GetGeometryN(i);
                                                        if (geom5.OgcGeometryType == OgcGeometryType.Polygon)
                                                        {
                                                            Polyline entity = reverse.GetPolyline(((IPolygon)(geom5)).ExteriorRing);
                                                            this.ToMarkNamedLayer(entity, string.Format("Marksfor{0}", q.Replace(",", "-")));
                                                            ok = false;
                                                        }
                                                        else
                                                            ok = ok && true;
                                                    }
                                                }
                                                else
                                                {
                                                    // For the listed layers nesting is allowed, and an
                                                    // overlap counts only when neither polygon contains
                                                    // the other.
                                                    if (!geom.Contains(geom1) && !geom1.Contains(geom))
                                                    {
                                                        for (int i = 0; i < inter.NumGeometries; i++)
                                                        {
                                                            IGeometry geom5 = inter.GetGeometryN(i);
                                                            if (geom5.OgcGeometryType == OgcGeometryType.Polygon)
                                                            {
                                                                Polyline entity = reverse.GetPolyline(((IPolygon)(geom5)).ExteriorRing);
                                                                this.ToMarkNamedLayer(entity, string.Format("Marksfor{0}", q.Replace(",", "-")));
                                                                ok = false;
                                                            }
                                                            else
                                                                ok = ok && true;
                                                        }
                                                    }
                                                }

                                            }


                                        }
                                        else if (geom1.OgcGeometryType == OgcGeometryType.Point && geom.OgcGeometryType == OgcGeometryType.Point)
                                        {
                                            IGeometry inter = geom.Intersection(geom1);
                                            // geom can only be a point here by passing the outer
                                            // filter through its ObjectId UserData, which is why
                                            // both casts below hold.
                                            if (!inter.IsEmpty && inter.OgcGeometryType == OgcGeometryType.Point && geom1.UserData is ObjectId)
                                            {
                                                //create text
                                                var oid = (ObjectId)geom.UserData;
                                                var oid1 = (ObjectId)geom1.UserData;

                                                string t1 = null;
                                                // Two coincident labels with equal strings fail, for
                                                // example "15" and "15"; "15" and "16" pass. No mark
                                                // is drawn for this failure.
                                                string v = this.createText(geom);
                                                t1 = this.createText(geom1);

                                                //second ambigous point
                                                if (v == t1)
                                                {
                                                    ok = false;
                                                }
                                                else
                                                    ok = ok && true;

                                            }
                                            else
                                                ok = ok && true;
                                        }
                                        else if (!(geom.OgcGeometryType == OgcGeometryType.LineString || geom.OgcGeometryType == OgcGeometryType.Point || geom.OgcGeometryType == OgcGeometryType.Polygon)
                                                 || !(geom1.OgcGeometryType == OgcGeometryType.LineString || geom1.OgcGeometryType == OgcGeometryType.Point || geom1.OgcGeometryType == OgcGeometryType.Polygon))
                                        {

                                            // Any other pair that involves a type outside line,
                                            // point and polygon, such as a multipolygon, aborts
                                            // the check without a commit. A polygon-and-point pair
                                            // falls through all cases and is ignored.
                                            throw new NotImplementedException("unexpected objects");
                                        }
                                    }
                                }
                            }
                        }

                        // Dangle check, needed only when the linework must close into polygons.
                        if (this.MustFormPolygon && (!q.Equals("DGM_PROP_FINAL,PST_KAEK") && (!q.Equals("AREA_A,AREA_A-labels") && (!q.Equals("AREA_D,AREA_D-labels")))))
                        {
                            // The network is made of positive-length line strings plus the
                            // exterior rings of polygons.
                            List<ILineString> lines = geoms.Where(x => x.OgcGeometryType == OgcGeometryType.LineString && x.Length > 0).Select<IGeometry, ILineString>(x => (ILineString)x).ToList();
                            foreach (IGeometry geom in geoms.Where(x => x.OgcGeometryType == OgcGeometryType.Polygon && x.Length > 0))
                            {
                                lines.Add(((IPolygon)(geom)).ExteriorRing);
                            }
                            // CleanupOperations.BreakCrossing produces segment data, and its
                            // segments are turned back into line strings for the dangle search.
                            List<LineSegmentData> spatialIndex = CleanupOperations.BreakCrossing(lines.ToList().Cast<ILineString>().ToList());
                            List<ILineString> dangles = this.getDangles(spatialIndex.Select<LineSegmentData, ILineString>(x => x.ToGeometry(Active.LowGeometryFactory)).Cast<ILineString>().ToList());
                            if (dangles != null && dangles.Any())
                            {
                                foreach (ILineString dang in dangles)
                                {
                                    // Only dangles longer than the tolerance are drawn, but any
                                    // dangle at all sets ok to false.
                                    if (dang.Length > nTolDist)
                                    {
                                        Polyline entity = reverse.GetPolyline(dang);
                                        this.ToMarkNamedLayer(entity, string.Format("Marksfor{0}", q.Replace(",", "-")));
                                    }
                                }
                                ok = false;
                            }
                            else
                            {
                                ok = ok && true;
                            }


                        }

                        // Under AcceptOnlyClosedPolyline the polygons are unioned one by one, in
                        // selection order.
                        if (this.AcceptPolyline == PolylineAcceptEnum.AcceptOnlyClosedPolyline  && (!q.Equals("DGM_PROP_FINAL,PST_KAEK") && (!q.Equals("AREA_A,AREA_A-labels") && (!q.Equals("AREA_D,AREA_D-labels")))))
                        {
                            IGeometry unionAll = null;
                            foreach (IGeometry geom in geoms.Where(x => x.OgcGeometryType == OgcGeometryType.Polygon))
                            {
                                if (unionAll == null)
                                {
                                    unionAll = geom;
                                }
                                else
                                {
                                    try
                                    {
                                        unionAll = unionAll.Union(geom);
                                    }
                                    catch (Exception mess)
                                    {
                                        // A failed union is reported on the command line with the
                                        // layer string prefixed, and ok is not changed.
                                        Active.Editor.WriteMessage("\n"+ q + ":" + mess.Message);
                                    }

                                }
                            }

                        }





                        // The commit keeps the marks appended during the checks.
                        oPrimTr.Commit();
                        return ok;
                    }
                }
            }

            return true;

        }

        /// <summary>
        /// Builds a polygon from a single ring with no holes. Library errors are rethrown as
        /// MyException.
        /// </summary>
        private static IGeometry TryCreatePolygons(Coordinate[] coos)
        {
            IGeometry polygon = null;
            try
            {
                polygon = new Polygon(new LinearRing(coos));
            }
            catch (Exception e)
            {

                // Coordinates are listed one "x,y" per line after the library's message so the
                // faulty shape can be located.
                string s = string.Join("\n", coos.Select(x => x.X.ToString() + "," + x.Y.ToString()));
                throw new MyException("Εμφανίζονται τα παρακάτω σφάλματα \n" + e.Message + " \nγια το αντικείμενο με συντεταγμένες \n" + s);

            }

            return polygon;
        }

        /// <summary>
        /// Builds an instance from the layer list and flags, then sets IsOk by running both checks.
        /// </summary>
        public static KthmClass Create(List<string> layerNames, PolylineAcceptEnum polylineAccept, bool acceptText, bool acceptOtherEntities, bool mustFormPolygon, bool acceptPoint)
        {
            var kthm = new KthmClass()
               {
                   layers = layerNames,
                   AcceptOtherEntities = acceptOtherEntities,
                   AcceptPolyline = polylineAccept,
                   AcceptText = acceptText,
                   MustFormPolygon = mustFormPolygon,
                   AcceptPoint = acceptPoint
               };
            // The && means CheckTopo is skipped whenever CheckObjects returns false.
            kthm.IsOk = kthm.CheckObjects() && kthm.CheckTopo();
            return kthm;
        }

        public enum EntosEktosSxediouEnum
        {
            eNtos,
            eKtos
        }

        


        /// <summary>
        /// Puts ent on the named marks layer, creating the layer if needed, and appends it to the
        /// drawing. Returns the same entity.
        /// </summary>
        private Entity ToMarkNamedLayer(Autodesk.AutoCAD.DatabaseServices.Entity ent, string layerName)
        {
            using (Active.Document.LockDocument())
            {
                // ACI colour 1 is red, and LineWeight100 is 1.00 mm, so marks stand out from
                // ordinary linework.
                Active.CreateLayer(layerName, Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, 1), LineWeight.LineWeight100);
                // The exact type comparison means only Polyline itself gets the 0.20 width, not
                // derived types.
                if (ent.GetType() == typeof(Autodesk.AutoCAD.DatabaseServices.Polyline))
                {
                    ((Polyline)ent).ConstantWidth = 0.20;
                }
                ent.Layer = layerName;
                Active.AppendEntity(ent);
                return ent;
            }
        }

        /// <summary>
        /// Reads the string behind a geometry whose UserData must be an ObjectId. Returns null for
        /// entities that are neither DBText nor MText.
        /// </summary>
        public string createText(IGeometry geom)
        {
            using (Transaction oPrimTr = Active.Database.TransactionManager.StartTransaction())
            {

                string text = null;
                ObjectId oid = (ObjectId)geom.UserData;
                if (oid.ObjectClass.Name == "AcDbText")
                {
                    text = ((DBText)oPrimTr.GetObject(oid, OpenMode.ForRead)).TextString;
                }
                else if (oid.ObjectClass.Name == "AcDbMText")
                {
                    // MText.Contents includes formatting codes, so the same visible text with
                    // different formatting compares as unequal.
                    text = ((MText)oPrimTr.GetObject(oid, OpenMode.ForRead)).Contents;

                }
                oPrimTr.Commit();
                return text;
            }
        }

        /// <summary>
        /// Returns the dangling edges of the given lines, or null for an empty list; callers check
        /// for both.
        /// </summary>
        public List<ILineString> getDangles(List<ILineString> geometries)
        {
            var p = new NetTopologySuite.Operation.Polygonize.Polygonizer();
            if (geometries.Count() == 0)
            {
                return null;
            }
            foreach (var geom in geometries)
            {
                // Each line is converted to a Polyline and back before being added, so the
                // polygonizer sees the converter's form of the geometry.
                IGeometry geom24 = Active.LowConverter.GetGeometry(Active.LowReverseConverter.GetPolyline(geom));
                p.Add(geom24);
            }
            // The polygonizer's dangles are edges that have an end not shared with any other edge,
            // such as a spur sticking out of a closed boundary.
            return p.GetDangles().ToList();

        }

        /// <summary>
        /// Carries a readable message about an invalid polygon ring, including its coordinates.
        /// </summary>
        public class MyException : Exception
        {
            public MyException(string message) : base(message)
            {
            }
        }

        /// <summary>
        /// Controls how CheckObjects and CheckTopo treat polylines: reject, accept any, or accept
        /// only closed ones with at least three vertices.
        /// </summary>
        public enum PolylineAcceptEnum
        {
            DoNotAccept,
            AcceptPolyline,
            AcceptOnlyClosedPolyline
        }

        /// <summary>
        /// Converts each part of a geometry to an entity. A polygon becomes its exterior ring as a
        /// polyline, so holes are dropped; a line string becomes a polyline and a point a DBPoint.
        /// Other types are skipped.
        /// </summary>
        public static List<Autodesk.AutoCAD.DatabaseServices.Entity> GetEntity(IGeometry geometry)
        {
            var rev = Active.LowReverseConverter;

            List<Autodesk.AutoCAD.DatabaseServices.Entity> ents = new List<Autodesk.AutoCAD.DatabaseServices.Entity>();
            for (int i = 0; i < geometry.NumGeometries; i++)
            {
                var geom = geometry.GetGeometryN(i);
                if (geom.OgcGeometryType == OgcGeometryType.Polygon)
                {
                    IPolygon polig = (IPolygon)(geom);
                    var quick = rev.GetPolyline(polig.ExteriorRing);

                    ents.Add(quick);
                }
                else if (geom.OgcGeometryType == OgcGeometryType.LineString)
                {
                    var lin = (ILineString)(geom);
                    var quick = rev.GetPolyline(lin);
                    ents.Add(quick);
                }
                else if (geom.OgcGeometryType == OgcGeometryType.Point)
                {
                    var pnt = (IPoint)(geom);
                    var quick = rev.GetDbPoint(pnt);
                    ents.Add(quick);
                }
            }

            return ents;
        }

        /// <summary>
        /// Parses "layers;polylineMode;acceptText;acceptOther;mustForm;acceptPoint", for example
        /// "A,B;AcceptOnlyClosedPolyline;true;false;true;false", and passes the values to Create.
        /// </summary>
        public static KthmClass FromString(string str)
        {
            string[] raw = str.Split(new char[] { ';' });

            // The first field is split on commas into the layer list that the checks join back
            // together.
            List<string> layers = raw[0].Split(new char[] { ',' }).ToList<string>();
            PolylineAcceptEnum polAccept;
            // An unparsable field leaves its default, DoNotAccept or false, because the TryParse
            // results are ignored. Fewer than six fields throws IndexOutOfRangeException.
            Enum.TryParse<PolylineAcceptEnum>(raw[1], out polAccept);
            bool acceptText;
            bool.TryParse(raw[2], out acceptText);
            bool acceptOther;
            bool.TryParse(raw[3], out acceptOther);
            bool mustForm;
            bool.TryParse(raw[4], out mustForm);
            bool acceptPoint;
            bool.TryParse(raw[5], out acceptPoint);
            return KthmClass.Create(layers, polAccept, acceptText, acceptOther, mustForm, acceptPoint);
        }



    }
}
