/*
 * Turns parcel geometries into AutoCAD output and reads drawing entities back as geometries:
 * coordinate tables, area tables, aligned distance dimensions, point-label blocks, and outlines
 * rebuilt by polygonizing. CreateTableNew sizes a table with several column groups, then fills it
 * through WriteName and PopulatTableCells, which both place logical rows with GetRowCol, and it
 * passes each ring to NewAlignedDim so that each vertex pair is dimensioned once. The table
 * writers open a transaction on Active.Database, append the finished table to model space and
 * commit at the end. ComputeDgmPropFinalFromPST and RecreatePstGeoms work on geometries and assign
 * codes by overlap with texts or with original polygons. CleanUpPstGeoms supplies the cleaned
 * lines that RecreatePstGeoms takes as input, and it erases the old PST_KAEK lines that the
 * rebuild then redraws.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using ExcelGeotem;
using System.Windows.Forms;
using System.Linq;
using NetTopologySuite.Geometries;
using NetTopologySuite.Operation.Polygonize;
using NetTopologySuite.Simplify;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Colors;
using Sydevex.Maps;
using Sydevex.Maps.Dwg;
using Sydevex.Maps.Topology;
using KtimaDGM.Classes;
using KtimaDGM.Classes.GeotemLabeler;
using KtimaDGM.Geometries;
using Sydevex.Maps.Extensions;
using static KtimaDGM.GmlReader;
using Point = KtimaDGM.Geometries.Point;


namespace KtimaDGM
{
    public class HelpingTools
    {
        #region "PopulatTableCells"
        /// <summary>
        /// Maps a logical row number to a physical cell when data overflows into column groups
        /// placed side by side. Rows below the header are counted from zero and wrap every (maxrows
        /// - headrows - bottomrows) rows, and each wrap moves right by maxColsPerGrp. Example:
        /// maxrows 12, headrows 2 and bottomrows 1 give 9 data rows per group; logical row 13 gives
        /// temp 11, row 2 + 11 % 9 = 4, and group floor(11 / 9) = 1, so column Col + maxColsPerGrp.
        /// Callers must start at headrows or later, and the data row count must be above zero.
        /// </summary>
        private (int, int) GetRowCol(int Row, int Col, int maxrows, int maxColsPerGrp, int headrows, int bottomrows)
        {
            Int32 temp = Row - headrows;
            return (headrows + temp % (maxrows - headrows - bottomrows), Col +
                                        maxColsPerGrp * (int)Math.Floor((double)(temp) /
                                                                        (double)(maxrows - headrows - bottomrows)));
        }

        /// <summary>
        /// Method which populates the table cells with the named vertices of a line
        /// </summary>
        /// <param name="toler">
        /// tolerance used to match the vertices with the named points</param>
        /// <param name="tb">
        /// acad spreadsheet</param>
        /// <param name="headlines">
        /// lines at the top of the table (title and column headers)</param>
        /// <param name="bottomlines">
        /// see above but for the bottom
        /// </param>
        /// <param name="currentRow">
        /// the row from which writing starts</param>
        /// <param name="individualCol">
        /// how many columns</param>
        /// <param name="poly">
        /// the polygon</param>
        /// <param name="txtHeight">
        /// text height</param>
        /// <param name="decimalNumber">
        /// decimal number</param>
        /// <param name="distColWidth">
        /// is the width of the distance column</param>
        /// <param name="polylinePoints">
        /// all polylinepoints from where we are going to filter
        /// </param>
        /// <returns>the next free row</returns>
        public int PopulatTableCells(double toler, Table tb, int headlines, int bottomlines, int currentRow, int individualCol, ILineString poly, double txtHeight, string decimalNumber, double distColWidth, ReadOnlyCollection<Point> polylinePoints)
        {
            // These hold the previous and the current vertex that matched a named point, so the
            // distance text pairs consecutive named vertices and passes over coordinates that have
            // no name.
            Point allCooPreviusLabel = null;
            Point allCooCurrentLabel = null;
            // The logical row advances once per coordinate, whether it matched or not, so an
            // unmatched coordinate leaves an empty row. For a closed ring the last coordinate
            // repeats the first, so the first point is written again at the end together with the
            // closing distance.
            for (int i = 0; i < poly.Coordinates.Count(); i++)
            {
                Coordinate coord = poly.GetCoordinateN(i);
                // The first named point within toler of the coordinate in 2D wins. When tolerances
                // overlap, the order of polylinePoints decides which label is used.
                Point allcooShort = polylinePoints.FirstOrDefault(c => c.Equals2D(coord, toler));
                if (!(allcooShort is null))
                {
                    allCooCurrentLabel = allcooShort;
                    string cosntructedString = string.Empty;
                    // The first matched vertex has no predecessor, so its distance text stays
                    // empty, and a zero distColWidth turns distances off. Example: labels 5 and 6
                    // that lie 12.3456 apart, with format "0.00", give "5 - 6: 12.35".
                    if (allCooPreviusLabel is not null && distColWidth > 0)
                    {
                        cosntructedString = $"{allCooPreviusLabel.Label.Text} - {allCooCurrentLabel.Label.Text}: {allCooPreviusLabel.Distance(allCooCurrentLabel).ToString(decimalNumber)}";
                    }


                    (int rowT, int colT) = GetRowCol(currentRow, 0, tb.Rows.Count(), individualCol,
                    headlines, bottomlines);
                    (int rowX, _) = GetRowCol(currentRow, 1, tb.Rows.Count(), individualCol,
                    headlines, bottomlines);
                    (int rowY, _) = GetRowCol(currentRow, 2, tb.Rows.Count(), individualCol,
                    headlines, bottomlines);
                    tb.Cells[rowT, colT].TextString = allcooShort.Label.Text;
                    tb.Cells[rowX, colT + 1].TextString = coord.X.ToString(decimalNumber);
                    tb.Cells[rowY, colT + 2].TextString = coord.Y.ToString(decimalNumber);
                    // The distance cell is the fourth column of the group, so it exists only when
                    // the table was built with four columns per group.
                    if (distColWidth > 0 && individualCol > 3)
                    {
                        (int rowD, _) = GetRowCol(currentRow, 1, tb.Rows.Count(), individualCol,
                        headlines, bottomlines);
                        tb.Cells[rowD, colT + 3].TextString = cosntructedString;
                    }
                }
                allCooPreviusLabel = allCooCurrentLabel;
                currentRow += 1;
            }
            // The caller continues the next ring from this row, in the same logical numbering,
            // directly below this ring.
            return currentRow;
        }

        /// <summary>
        /// Writes a heading, such as a ring name, into logical row currentRow and merges it across
        /// the group's three columns. When individualCol is 4 it merges four columns, so the
        /// heading spans the label, X, Y and distance cells. The caller advances its own row
        /// counter, because no row is returned.
        /// </summary>
        public void WriteName(Table tb, int headlines, int bottomlines, int currentRow,
            int individualCol, int column, string name, double txtHeight)
        {
            (int row, int col) = GetRowCol(currentRow, column, tb.Rows.Count(), individualCol,
                    headlines, bottomlines);

            tb.Cells[row, col].TextString = name;
            CellRange mr1 = CellRange.Create(tb, row, col, row, col + 2);
            if (individualCol == 4) mr1 = CellRange.Create(tb, row, col, row, col + 3);
            tb.MergeCells(mr1);
        }


        #endregion

        #region"Create Table"

        /// <summary>
        /// Draws one parcel's coordinate table and, when writeDists is set, its distance
        /// dimensions, then returns the table's size with the updated dimension list. Row 0 is the
        /// merged title and row 1 repeats the column headers for each group, and data rows follow.
        /// Polygons get one last merged row with the area text. Exterior vertices are listed first,
        /// then each interior ring that is not another parcel's exterior, and each ring is preceded
        /// by a name row. Index 0 of the returned array is the table height and index 1 is the
        /// estimated width.
        /// </summary>
        public (double[], List<ObjectId>) CreateTableNew(
            double toler,
            List<ObjectId> dimLst,
            GeotemWithLabel geotem,
            DirectionEnum PolyDirection,
            List<GeotemWithLabel> geotemsLst,
            double blockTxtHeight,
            double dimHeight,
            string tableTitle,
            Point3d inspo, double rowHeight, double column1Width, double column2Width, double column3Width, double txtHeight, string decimalNumber,
            double maxHeight, bool writeDists, double distColWidth = 0, ExcelGeotemDataCollector collector = null)
        {
            Editor ed = Active.Editor;
            Database db = Active.Database;
            double[] outPararm = new double[3];
            int knownPstTotal = 0;
            List<GeotemWithLabel> knownPstIsland = new List<GeotemWithLabel>();
            ReadOnlyCollection<Point> cordintaesOther = geotem.ListOfNamedPoints;
            int currentRow;

            IGeometry geom;

            int noPstPoints = 0;

            // For polygons, only the named vertices of the oriented exterior ring are kept, in
            // ring order, so the exterior section lists named points only. For lines this list
            // stays empty, and the line path goes through geom instead.
            var geoms = new List<Coordinate>();
            if (geotem.IsPolygon)
            {
                foreach (var plp in ((IPolygon)geotem.GetPoly(PolyDirection)).ExteriorRing.Coordinates)
                {
                    if (geotem.ListOfNamedPoints.Any(x => x.Equals2D(plp, toler)))
                    {
                        geoms.Add(new Coordinate(plp.X, plp.Y));
                    }
                }
            }


            // For polygons, this line string drives both the exterior rows and the exterior
            // dimensions.
            var lineString = Active.LowGeometryFactory.CreateLineString(geoms.ToArray());


            List<string> coutner = new List<string>();
            List<ReadOnlyCollection<Point>> getPoints = null;
            if (geotem.IsPolygon)
            {
                // An interior ring that coincides with another parcel's exterior ring marks a
                // known island. coutner keeps the island codes for the area text, knownPstIsland
                // keeps the island parcels, and getPoints keeps their named points.
                coutner = geotemsLst
                          .Where(x => ((Polygon)geotem.Poly).InteriorRings.Any(y => ((IPolygon)x.Poly).ExteriorRing.Equals(y)))
                          .Select(x => x.Code)
                          .ToList();
                knownPstIsland = geotemsLst
                               .Where(x => ((Polygon)geotem.Poly).InteriorRings.Any(y => ((IPolygon)x.Poly).ExteriorRing.Equals(y)))
                               .ToList();
                getPoints = knownPstIsland.Where(x => ((Polygon)geotem.Poly).InteriorRings.Any(y => ((IPolygon)x.Poly).ExteriorRing.Equals(y)))
                             .Select(x => x.ListOfNamedPoints)
                             .ToList();
                // knownPstTotal counts the named points on all islands, and it is taken out of the
                // row count below because island rings get no rows.
                knownPstTotal = getPoints.Sum(x => x.Count);
            }


            int bottomLines = 0;
            if (geotem.IsPolygon)
            {
                bottomLines = 1;
                // Rows needed are every named point, plus one name row per interior ring, minus
                // one name row and the points of each known island, plus one row for the exterior
                // label when there are holes. Example: 12 named points, 2 interior rings and one
                // island with 4 points give 12 + 2 - 1 - 4 = 9, plus 1 = 10.
                noPstPoints = (int)Math.Ceiling((double)geotem.ListOfNamedPoints.Count() + ((Polygon)geotem.Poly).NumInteriorRings - knownPstIsland.Count - knownPstTotal);
                if (((Polygon)geotem.Poly).NumInteriorRings > 0)
                {
                    noPstPoints += 1;
                }

            }
            else
            {
                // A line has no rings, so it needs one row per named point and no bottom area row.
                noPstPoints = (int)Math.Ceiling((double)geotem.ListOfNamedPoints.Count());
            }

            var totalColWidth = column1Width + column2Width + column3Width + distColWidth;
            // MaxRows first holds the number of rows that fit in maxHeight, capped by the rows
            // needed. Cols is the number of groups, and MaxRows is then spread evenly over them
            // before the two header rows and the bottom row are added. Example: maxHeight 50,
            // rowHeight 5 and 25 rows needed give 10 rows that fit, Cols = 3, MaxRows = ceil(25 /
            // 3) = 9, then 9 + 2 + 1 = 12 for a polygon. maxHeight must be at least rowHeight and
            // the rows needed above zero.
            int MaxRows = (int)Math.Floor(maxHeight / rowHeight);
            if (MaxRows > noPstPoints) MaxRows = noPstPoints;
            int Cols = (int)Math.Ceiling((double)noPstPoints / (double)MaxRows);
            MaxRows = (int)Math.Ceiling((double)noPstPoints / (double)Cols);
            MaxRows += 2 + bottomLines;
            int numofInters = 1;
            int tableColWidth = 3;
            // Every table edit happens inside this transaction, and the table is appended to the
            // drawing just before the commit.
            Transaction tr = db.TransactionManager.StartTransaction();
            using (tr)
            {
                ObjectId btrId = Active.Database.BlockTableId;
                btrId = ((BlockTable)btrId.GetObject(OpenMode.ForRead))[BlockTableRecord.ModelSpace];
                BlockTableRecord btr =
                (BlockTableRecord)btrId.GetObject(OpenMode.ForWrite);

                Table tb = new Table();

                // col is the width of one column group: three cells for label, X and Y, or four
                // when there is a distance column. It is also passed as individualCol to the row
                // helpers.
                int col = 3;

                if (geotem.IsPolygon)
                {
                    geom = geotem.GetPoly(PolyDirection);
                    // numofInters counts the exterior ring plus every interior ring, islands
                    // included. A value above 1 triggers the exterior label row and the exclusions
                    // text.
                    numofInters = ((Polygon)geom).NumInteriorRings + 1;
                }
                else
                {
                    // For a line, the named points themselves form the path in list order, so
                    // every coordinate matches a named point.
                    geom = new LineString(cordintaesOther.ToArray());
                }

                if (distColWidth > 0)
                {
                    tableColWidth = Cols * 4;
                    col = 4;
                }
                else
                {
                    tableColWidth = Cols * 3;
                }
                // MaxRows already includes the title, header and bottom rows at this point.
                tb.SetSize(MaxRows, tableColWidth);
                tb.TableStyle = db.Tablestyle;
                tb.VerticalCellMargin = txtHeight * 0.2;
                tb.SetRowHeight(rowHeight);
                tb.IsTitleSuppressed = true;
                tb.HorizontalCellMargin = txtHeight * 0.2;

                if (cordintaesOther is not null)
                {
                    bool writeExteriorLabel = false;
                    tb.SetTextHeight(0, 0, txtHeight);
                    tb.Cells[0, 0].Value = tableTitle;
                    // The title is merged across every column of every group.
                    CellRange mr = CellRange.Create(tb, 0, 0, 0, tableColWidth - 1);
                    tb.MergeCells(mr);
                    tb.SetTextHeight(0, 0, txtHeight);
                    int headLines = 2;

                    // Each pass sets up one column group: its widths, its headers and, for
                    // polygons, the exterior label and the bottom area text. The label and the
                    // area text do not depend on i, so every pass writes the same content into the
                    // same cells.
                    for (int i = 0; i < Cols; i++)
                    {

                        tb.Columns[i * col].Width = column1Width;
                        tb.Columns[i * col + 1].Width = column2Width;
                        tb.Columns[i * col + 2].Width = column3Width;
                        // The distance column width is set only when the total column count is a
                        // multiple of four and distances are on, which holds whenever col is 4.
                        if (tb.Columns.Count % 4 == 0 && distColWidth != 0)
                        {
                            tb.Columns[i * col + 3].Width = distColWidth;
                        }
                        tb.Position = inspo;

                        //title
                        tb.Cells[1, i * col].Value = "Σημείο";
                        tb.Cells[1, i * col + 1].Value = "Χ";
                        tb.Cells[1, i * col + 2].Value = "Y";
                        if (distColWidth > 0)
                        {
                            tb.Cells[1, i * col + 3].Value = "Αποστάσεις";
                        }

                        //header
                        if (numofInters > 1)
                        {
                            string WriteExterior = "Εξωτερικό όριο";
                            // The exterior label goes into logical row headLines, the first data
                            // row of the first group, so the data then starts one row lower.
                            WriteName(tb, headLines, bottomLines, headLines, col, 0, WriteExterior, txtHeight);
                            writeExteriorLabel = true;
                        }

                        if (geom.OgcGeometryType == OgcGeometryType.Polygon)
                        {
                            string text;
                            // The area label names the parcel. For a code that contains either of
                            // the two longer prefixes, the first six characters are cut, so "ΤΜΗΜΑ
                            // Α1" becomes "Α1". For a code that contains either single letter, the
                            // first character is cut, so "Α3" becomes "3". Otherwise the named
                            // vertices of the shell are zipped into the label.
                            if (geotem.Code.Contains("ΤΜΗΜΑ Α") || geotem.Code.Contains("ΤΜΗΜΑ Δ"))
                            {
                                text = geotem.Code.Substring(6);
                            }
                            else if (geotem.Code.Contains("Α") || geotem.Code.Contains("Δ"))
                            {
                                text = geotem.Code.Substring(1);
                            }
                            else
                            {
                                text = geotem.ZippedNamedVertices(((Polygon)geom).Shell, toler);
                            }
                            double area = geom.Area;
                            foreach (var interRing in ((Polygon)geom).InteriorRings)
                            {
                                area -= interRing.Area;
                            }
                            string strArea = area.ToString(decimalNumber);
                            text = $"Ε ({text}): {strArea} τ.μ.";
                            // Create a text object and get its max and min x coordinates
                            DBText textObj = new DBText();
                            textObj.TextString = text;
                            textObj.Height = txtHeight;
                            textObj.Position = Autodesk.AutoCAD.Geometry.Point3d.Origin;
                            double maxX = textObj.GeometricExtents.MaxPoint.X;
                            double minX = textObj.GeometricExtents.MinPoint.X;

                            if (numofInters > 1)
                            {
                                // Each hole is listed as its zipped named vertices in parentheses.
                                // A hole that is another parcel's exterior is listed only when
                                // this parcel is of neither of the two final types; for those two
                                // types, such holes are cited by code instead.
                                List<string> zippedVerticesHoles = new List<string>();
                                foreach (var interRing in ((Polygon)geom).Holes)
                                {
                                    if (!geotemsLst.Any(x => ((IPolygon)x.Poly).ExteriorRing.Equals(interRing)))
                                    {
                                        string str1 = "(" + geotem.ZippedNamedVertices(interRing, toler) + ")";
                                        zippedVerticesHoles.Add(str1);
                                    }
                                    else if (geotem.GeotemType != Geotem.GeotemTypeEnum.DGM_PROP_FINAL && geotem.GeotemType != Geotem.GeotemTypeEnum.PST_KAEK)
                                    {
                                        string str1 = "(" + geotem.ZippedNamedVertices(interRing, toler) + ")";
                                        zippedVerticesHoles.Add(str1);
                                    }

                                }
                                string str = string.Join(", ", zippedVerticesHoles);
                                // When every hole is a known island, the two final types cite the
                                // island codes joined with ",ΚΑΕΚ ", and other types list the
                                // vertices of the holes. Otherwise the listed holes come first and
                                // any island codes are appended after them.
                                if (getPoints.Count == numofInters - 1)
                                {
                                    if (geotem.GeotemType == Geotem.GeotemTypeEnum.DGM_PROP_FINAL || geotem.GeotemType == Geotem.GeotemTypeEnum.PST_KAEK)
                                    { text = $"{text}, εξαιρουμένων των εσωτερικών ορίων του KAEK {geotem.Code}, που αποτελούνται από τα πολύγωνα των ΚΑΕΚ {string.Join($",ΚΑΕΚ ", coutner.ToArray())}"; }
                                    else { text = $"{text}, εξαιρουμένων των εσωτερικών ορίων {str}"; }
                                }
                                else
                                {
                                    if (getPoints.Count == 0)
                                    {
                                        text = $"{text}, εξαιρουμένων των εσωτερικών ορίων " + str;
                                    }
                                    else
                                    { text = $"{text}, εξαιρουμένων των εσωτερικών ορίων " + str + " και των ΚΑΕΚ " + $"{string.Join($",ΚΑΕΚ ", coutner.ToArray())}"; }
                                }
                            }
                            else
                            {
                                text = $"{text}";
                            }
                            // The area text goes in the last row, merged across the whole width;
                            // this is the bottom line that bottomLines reserved.
                            tb.Cells[tb.Rows.Count - 1, 0].Value = text;
                            tb.MergeCells(tb.Rows[tb.Rows.Count - 1]);
                        }
                    }
                    // Data starts at row 2, or at row 3 when the exterior label took row 2.
                    if (!writeExteriorLabel)
                    {
                        currentRow = headLines;
                    }
                    else
                    {
                        currentRow = headLines + 1;
                    }

                    if (geotem.IsPolygon)
                    {
                        // Polygons pass the filtered exterior line string and lines pass geom;
                        // both look up their labels among the parcel's named points.
                        currentRow = PopulatTableCells(toler, tb, headLines, bottomLines, currentRow, col, lineString, txtHeight, decimalNumber, distColWidth, cordintaesOther);
                    }
                    else
                    {
                        currentRow = PopulatTableCells(toler, tb, headLines, bottomLines, currentRow, col, (ILineString)geom, txtHeight, decimalNumber, distColWidth, cordintaesOther);
                    }

                    // NewAlignedDim skips any vertex pair that is already dimensioned, in either
                    // direction.
                    if (writeDists)
                    {
                        if (geotem.IsPolygon)
                        {
                            dimLst.AddRange(NewAlignedDim(lineString, dimHeight, txtHeight, decimalNumber, distColWidth, cordintaesOther, dimLst, toler));
                        }
                        else
                        {
                            dimLst.AddRange(NewAlignedDim((ILineString)geom, dimHeight, txtHeight, decimalNumber, distColWidth, cordintaesOther, dimLst, toler));
                        }

                    }

                    // NewAlignedDim returns the list it was given plus the new ids, so AddRange
                    // adds every existing id a second time; Distinct drops those repeats.
                    dimLst = dimLst.Distinct().ToList();

                    if (geotem.IsPolygon)
                    {
                        // Only holes that are not another parcel's exterior get rows, which
                        // matches the row count computed above.
                        var interiorRing = ((Polygon)geom).Holes.Where(x => !knownPstIsland.Any(y => ((IPolygon)y.Poly).ExteriorRing.Equals(x))).ToArray().ToList();

                        foreach (ILinearRing holes in interiorRing)
                        {
                            string text = $"Εσωτερικό όριο ({geotem.ZippedNamedVertices(holes, toler)})";
                            WriteName(tb, headLines, bottomLines, currentRow, col, 0, text, txtHeight);

                            // The name row takes one logical row, so the ring's points start right
                            // after it. PopulatTableCells returns the row after its last
                            // coordinate, and the next hole starts there.
                            currentRow += 1;
                            currentRow = PopulatTableCells(toler, tb, headLines, bottomLines, currentRow, col, holes, txtHeight, decimalNumber, distColWidth, cordintaesOther);
                            if (writeDists)
                            {
                                dimLst.AddRange(NewAlignedDim(holes, dimHeight, txtHeight, decimalNumber, distColWidth, cordintaesOther, dimLst, toler));

                            }
                            dimLst = dimLst.Distinct().ToList();
                        }
                    }



                    // This runs after all writing, so every cell, merged or not, gets the same
                    // height and middle-centre alignment.
                    SetTextHeightAndAligment(txtHeight, tb);

                    outPararm[0] = tb.Height;
                    // Example: Cols 2, base widths 10, 30 and 30, and distance width 40 give 2 *
                    // 110 + 70 / 3 ≈ 243.33.
                    outPararm[1] = Cols * totalColWidth + (column1Width + column2Width + column3Width) / 3;

                    Active.AppendEntity(tb);
                    // The collector reads the finished table after it is in the drawing and before
                    // it is disposed.
                    collector?.CollectDataFromTable(tb);
                    tb.Dispose();
                    tr.Commit();
                }
                return (outPararm, dimLst);
            }
        }

        /// <summary>
        /// Sets every cell of the table to one text height and to middle-centre alignment. Each
        /// table writer here calls it as its last formatting step.
        /// </summary>
        public static void SetTextHeightAndAligment(double txtHeight, Autodesk.AutoCAD.DatabaseServices.Table tb)
        {
            for (int cellRow = 0; cellRow < tb.Rows.Count; cellRow++)
            {
                for (int cellCol = 0; cellCol < tb.Columns.Count; cellCol++)
                {
                    tb.SetTextHeight(cellRow, cellCol, txtHeight);
                    tb.SetAlignment(cellRow, cellCol, Autodesk.AutoCAD.DatabaseServices.CellAlignment.MiddleCenter);
                }
            }
        }

        /// <summary>
        /// Builds a three-column table of initial and final areas. Entries come from three sources:
        /// codes of a PST_KAEK parcel that shares a code with a DGM_PROP_FINAL parcel whose area
        /// differs by more than 2 / Active.LowPrecision, parcels whose code contains "/", and codes
        /// whose first three characters contain "ΝΕΟ".
        /// </summary>
        public void CrtTableResults(List<Geotem> GeotemLst, TopoTypeEnum topoType, Point3d inspo, double rowHeight, double column1Width, double column2Width, double column3Width, double txtHeight, string decimalNumber, ExcelGeotemDataCollector collector = null)
        {
            Editor ed = Active.Editor;
            Database db = Active.Database;
            using (Transaction tr = db.TransactionManager.StartTransaction())
            {
                ObjectId btrId = Active.Database.BlockTableId;
                btrId = ((BlockTable)btrId.GetObject(OpenMode.ForRead))[BlockTableRecord.ModelSpace];
                BlockTableRecord btr =
            (BlockTableRecord)btrId.GetObject(OpenMode.ForWrite);
                int length = GeotemLst.Count;
                List<StartEndGeotem> startEndGeotems = new List<StartEndGeotem>();
                if (GeotemLst is not null)
                {
                    for (int i = 0; i < length; i++)
                    {
                        for (int j = 0; j < length; j++)
                        {
                            // Every ordered pair is tested, but only the
                            // PST_KAEK-then-DGM_PROP_FINAL order adds rows. For each matching DGM
                            // parcel, one row is added per code of the PST parcel, whether or not
                            // that code is the shared one.
                            if (GeotemLst[i] != GeotemLst[j] && GeotemLst[i].Codes.Any(x => GeotemLst[j].Codes.Contains(x)))
                            {
                                if (GeotemLst[i].GeotemType == Geotem.GeotemTypeEnum.PST_KAEK && GeotemLst[j].GeotemType == Geotem.GeotemTypeEnum.DGM_PROP_FINAL)
                                {
                                    foreach (var code in GeotemLst[i].Codes)
                                    {
                                        // The area test uses the whole parcels, so every code of a
                                        // pair gets the same start and end areas. Codes equal to
                                        // the unknown marker are left out.
                                        if (code != "ΑΓΝΩΣΤΟ ΚΑΕΚ" && Math.Abs(GeotemLst[i].Area - GeotemLst[j].Area) > 2 / Active.LowPrecision)
                                        {
                                            startEndGeotems.Add(new StartEndGeotem
                                            {
                                                StartCodes = (code),
                                                FinalCodes = (code),
                                                StartingArea = GeotemLst[i].Area,
                                                EndingArea = GeotemLst[j].Area
                                            }
                                                        );
                                        }
                                    }
                                }
                            }
                        }
                        // A code that contains "/" gets a row with start area 0 and the fixed
                        // new-code text as its final code.
                        if (GeotemLst[i].Code.Contains("/"))
                        {

                            startEndGeotems.Add(new StartEndGeotem
                            {
                                StartCodes = GeotemLst[i].Code,
                                FinalCodes = "ΝΕΟΣ ΚΑΕΚ",
                                StartingArea = 0,
                                EndingArea = GeotemLst[i].Area
                            }
                                        );
                        }
                        foreach (var code in GeotemLst[i].Codes)
                        {
                            // Substring(0, 3) requires every code to have at least three
                            // characters. Matching codes get a row with "-" as start code and the
                            // parcel's main code as final code.
                            if (code.Substring(0, 3).Contains("ΝΕΟ"))
                            {
                                startEndGeotems.Add(new StartEndGeotem
                                {
                                    StartCodes = ("-"),
                                    FinalCodes = GeotemLst[i].Code,
                                    StartingArea = 0,
                                    EndingArea = GeotemLst[i].Area
                                }
                                            );
                            }
                        }
                    }
                }


                // A start code that contains "/" clears the final area of every other entry whose
                // start code it contains, and those entries then print "-" in the final column.
                // Example: with entries "100/2" and "100", the "100" entry's final area becomes 0.
                for (int i = 0; i < startEndGeotems.Count; i++)
                {
                    for (int j = 0; j < startEndGeotems.Count; j++)
                    {
                        if (startEndGeotems[i].StartCodes.Contains("/"))
                        {
                            if (startEndGeotems[i].StartCodes != startEndGeotems[j].StartCodes && startEndGeotems[i].StartCodes.Contains(startEndGeotems[j].StartCodes))
                            {
                                startEndGeotems[j].EndingArea = 0;

                            }
                        }
                    }
                }

                // Sorting by start code, then final code, keeps the entries of one parcel
                // together. The default string comparer sorts by the current culture.
                startEndGeotems = startEndGeotems.OrderBy(x => x.StartCodes).ThenBy(x => x.FinalCodes).ToList();

                Table tb = new Table();
                tb.TableStyle = db.Tablestyle;
                tb.VerticalCellMargin = txtHeight * 0.2;
                tb.HorizontalCellMargin = txtHeight * 0.2;
                // The table has two fixed rows, title and headers, plus one row per entry.
                tb.SetSize(startEndGeotems.Count + 2, 3);
                tb.SetRowHeight(rowHeight);
                tb.Columns[0].Width = column1Width;
                tb.Columns[1].Width = column2Width;
                tb.Columns[2].Width = column3Width;
                tb.Position = inspo;
                tb.IsTitleSuppressed = true;


                string header = "";
                string secColumn = "";
                // Only the dgmDiorthosi type changes the title and the header of the final column.
                if (topoType == TopoTypeEnum.dgmDiorthosi)
                {
                    header = "ΠΙΝΑΚΑΣ ΑΡΧΙΚΩΝ ΚΑΙ ΤΕΛΙΚΩΝ ΕΜΒΑΔΩΝ ΕΠΗΡΕΑΖΟΜΕΝΩΝ ΓΕΩΤΕΜΑΧΙΩΝ";
                    secColumn = "ΤΕΛΙΚΟ ΕΜΒΑΔΟΝ ΜΕΤΑ ΤΗ ΔΙΟΡΘΩΣΗ ΤΩΝ ΟΡΙΩΝ ΒΑΣΕΙ ΑΙΤΗΣΗΣ / ΔΙΚΟΓΡΑΦΟΥ (τ.μ.)";
                }
                else
                {
                    header = "ΠΙΝΑΚΑΣ ΑΡΧΙΚΩΝ ΚΑΙ ΤΕΛΙΚΩΝ ΕΜΒΑΔΩΝ ΕΜΠΛΕΚΟΜΕΝΩΝ ΓΕΩΤΕΜΑΧΙΩΝ";
                    secColumn = "ΤΕΛΙΚΟ ΕΜΒΑΔΟΝ";
                }
                tb.Cells[0, 0].Value = header;
                CellRange mr = CellRange.Create(tb, 0, 0, 0, 2);
                tb.MergeCells(mr);
                tb.Cells[1, 0].Value = "ΕΜΠΛΕΚΟΜΕΝΑ ΚΑΕΚ";
                tb.Cells[1, 1].Value = "ΑΡΧΙΚΟ ΕΜΒΑΔΟΝ \n(τ.μ.)";
                tb.Cells[1, 2].Value = secColumn;

                for (int i = 0; i < startEndGeotems.Count; i++)
                {
                    for (int j = 0; j < 3; j++)
                    {

                        if (j == 0)
                        {
                            // The first column shows the final code, not the start code.
                            tb.Cells[i + 2, j].TextString = startEndGeotems[i].FinalCodes;
                        }

                        if (j == 1)
                        {
                            // New codes have no initial area, so the cell shows "-" instead of the
                            // zero stored for them. FinalCodes also needs at least three
                            // characters for Substring(0, 3).
                            if (startEndGeotems[i].FinalCodes.Substring(0, 3) == "ΝΕΟ" || startEndGeotems[i].FinalCodes == "ΝΕΟΣ ΚΑΕΚ")
                            {
                                tb.Cells[i + 2, j].TextString = ("-");
                            }
                            else
                            {
                                tb.Cells[i + 2, j].TextString = startEndGeotems[i].StartingArea.ToString(decimalNumber);
                            }
                        }
                        else if (j == 2)
                        {
                            // A zero final area shows as "-", whether it came from the data or
                            // from the "/" pass above.
                            if (startEndGeotems[i].EndingArea == 0)
                            {
                                tb.Cells[i + 2, j].TextString = "-";
                            }
                            else
                            {
                                tb.Cells[i + 2, j].TextString = startEndGeotems[i].EndingArea.ToString(decimalNumber);
                            }
                        }
                    }

                }
                SetTextHeightAndAligment(txtHeight, tb);
                btr.AppendEntity(tb);
                tr.AddNewlyCreatedDBObject(tb, true);
                collector?.CollectDataFromTable(tb);
                tb.Dispose();
                tr.Commit();
            }

        }


        /// <summary>
        /// Finds the area that PST parcels cover and no DGM parcel covers, split along PST parcel
        /// borders into pieces. Pieces touching a code text become new parcels with that code. The
        /// remaining pieces are merged into adjacent new parcels by longest shared border, round by
        /// round. Returns the new parcels and the pieces that could not be merged.
        /// </summary>
        public (List<Geotem>, List<Geotem>) ComputeDgmPropFinalFromPST(List<Geotem> GeotemPst, List<Geotem> GeotemDgm, List<IGeometry> txtGeoms)
        {
            // Each list is unioned into one geometry, and the difference keeps only the area that
            // lies in PST and not in DGM.
            var unionPst = GeotemPst.Select(x => x.Poly).Union();
            var unionDgm = GeotemDgm.Select(x => x.Poly).Union();
            var diff = unionPst.Difference(unionDgm);
            // Intersecting with each PST parcel cuts the difference along parcel borders, and
            // ExtractPolygons flattens multipolygons into single polygons.
            List<IPolygon> dasika = GeotemPst.SelectMany(x => diff.Intersection(x.Poly).ExtractPolygons()).ToList();
            List<Geotem> toExamine = new List<Geotem>();
            List<Geotem> newDgm = new List<Geotem>();
            List<IGeometry> kaek = txtGeoms;
            foreach (var g in dasika)
            {
                FillGeotemLists(toExamine, newDgm, kaek, g);
            }

            // This is only a starting value between rounds, because ExamineGeotems overwrites it.
            double intersLength = 0;
            // Merging repeats while a pass absorbs some piece. The break stops the loop if pieces
            // remain that touch no new parcel, which would otherwise loop forever.
            while (toExamine.Any())
            {
                int before = toExamine.Count;
                intersLength = ExamineGeotems(toExamine, newDgm, intersLength);
                if (toExamine.Count == before)
                    break;
            }

            // Leftover pieces were created without codes; each now gets the single fixed code.
            foreach (Geotem geom in toExamine)
            {
                geom.Codes = new List<string> { "ΝΕΟ" };
            }
            return (newDgm, toExamine);
        }

        /// <summary>
        /// Removes vertices whose deviation from the simplified outline is below precision.
        /// EnsureValidTopology keeps the result a valid geometry after the vertices are dropped.
        /// </summary>
        private static IGeometry Simplify(IGeometry geometry, double precision)
        {

            var simplifier = new DouglasPeuckerSimplifier(geometry)
            {
                DistanceTolerance = precision,
                EnsureValidTopology = true
            };
            return (IGeometry)simplifier.GetResultGeometry();
        }

        /// <summary>
        /// For every unassigned piece, finds its longest shared border with any new parcel. Each
        /// new parcel then absorbs the pieces whose shared length with it equals one of those
        /// maxima. The return value is the last intersection length computed; the caller judges
        /// progress by the pieces left.
        /// </summary>
        private static double ExamineGeotems(List<Geotem> toExamine, List<Geotem> newDgm, double intersLength)
        {
            // compare collects, for each piece that touches any new parcel, its longest shared
            // length; a piece that touches none adds nothing. Example: a piece that shares 4.0
            // with parcel A and 7.5 with parcel B adds 7.5.
            List<double> compare = new List<double>();
            double maxInters = 0;
            foreach (Geotem g in toExamine)
            {
                maxInters = 0;
                foreach (Geotem geom in newDgm)
                {
                    intersLength = geom.Poly.Intersection(g.Poly).Length;
                    if (intersLength > maxInters)
                    {
                        maxInters = intersLength;
                    }
                }
                if (maxInters != 0) { compare.Add(maxInters); }
            }
            // A copy is enumerated because pieces are removed from toExamine while parcels absorb
            // them.
            var compareList = new List<Geotem>(toExamine);
            foreach (Geotem g2 in newDgm)
            {
                List<Geotem> toCombineList = new List<Geotem>();
                foreach (Geotem item in compareList)
                {
                    intersLength = g2.Poly.Intersection(item.Poly).Length;
                    // A piece is absorbed when its shared length with this parcel equals one of
                    // the maxima in compare. Both lengths are computed as parcel-intersect-piece.
                    // Zero-length contacts, such as touching at a corner, never qualify.
                    if (compare.Contains(intersLength) && intersLength != 0)
                    {

                        toCombineList.Add(item);
                    }
                }
                if (toCombineList.Count > 0)
                {
                    foreach (var geom in toCombineList)
                    {
                        if (toExamine.Count > 0)
                        {
                            // The parcel's polygon grows with each absorbed piece and is
                            // simplified at a tolerance of 1 / Active.LowPrecision. Later
                            // comparisons in this pass therefore see the enlarged polygon.
                            g2.Poly = Simplify(g2.Poly.Union(geom.Poly), 1.0 / Active.LowPrecision);
                            if (toExamine.Any(x => x.Equals(geom)))
                            {
                                toExamine.Remove(toExamine.Single(x => x.Equals(geom)));
                            }
                        }
                    }
                }
            }
            return intersLength;
        }

        /// <summary>
        /// Sorts one piece. A polygon that intersects any code geometry becomes a new parcel whose
        /// single code is the text read from the first such geometry, and any other polygon waits
        /// in toExamine. Geometries that are not polygons are dropped.
        /// </summary>
        private static void FillGeotemLists(List<Geotem> toExamine, List<Geotem> newDgm, List<IGeometry> kaek, IGeometry g)
        {
            if (g.OgcGeometryType == OgcGeometryType.Polygon)
            {
                IPolygon polygon = (IPolygon)g;
                if (kaek.Any(x => x.Intersects(polygon)))
                {
                    IGeometry txtGeom = kaek.Find(y => y.Intersects(polygon));
                    List<string> code = new List<string> { txtGeom.ReadText() };
                    newDgm.Add(new Geotem
                    {
                        Poly = polygon,
                        Codes = code
                    });
                }
                else
                {
                    toExamine.Add(new Geotem { Poly = polygon });
                }
            }
        }

        /// <summary>
        /// Draws new parcel outlines by cutting PST parcels with the given lines. The boundary of
        /// each PST parcel that contains a line is combined with all the lines, then noded where
        /// they cross and polygonized. The shell of each resulting polygon becomes a polyline on
        /// DGM_PROP_FINAL, and holes are not drawn. A parcel that contains no line adds no
        /// boundary.
        /// </summary>
        public void ComputeDgmPropFinalFromLineXm(List<Geotem> GeotemPst, List<Geotem> GeotemLineXm)
        {
            Database acCurDb = Active.Database;
            using (Transaction tr = acCurDb.TransactionManager.StartTransaction())
            {
                var segs = new List<IGeometry>();
                foreach (Geotem item in GeotemPst)
                {
                    foreach (var geom in GeotemLineXm)
                    {
                        if (item.Poly.Contains(geom.Poly))
                        {
                            segs.Add(item.Poly.Boundary);
                        }
                    }
                }

                foreach (Geotem g in GeotemLineXm)
                {
                    segs.Add(g.Poly);
                }
                // A parcel with holes has a multi-line boundary, so boundaries are split into their
                // lines.
                var segTest = segs.SelectMany(x => x.Explode<ILineString>()).ToList();
                // The lines must be split at every crossing for the polygonizer to find closed
                // faces, and zero-length pieces left by the split are skipped.
                var segsClean = segTest.BreakCrossing();
                var polygonizer = new Polygonizer();

                foreach (var item in segsClean)
                {
                    if (item.Length != 0)
                    {
                        polygonizer.Add(item.ToGeometry(Active.LowGeometryFactory));
                    }
                }

                // GetPolygons is cast to IList<IGeometry>, and each face becomes one closed
                // polyline.
                foreach (IGeometry item in (System.Collections.Generic.IList<IGeometry>)polygonizer.GetPolygons())
                {
                    var polyline = Active.LowReverseConverter.GetPolyline(((IPolygon)item).Shell);

                    // The layer has to exist before the polyline is assigned to it, so it is
                    // requested with the same settings for every polygon.
                    Active.CreateLayer("DGM_PROP_FINAL", Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, (short)2), LineWeight.ByLineWeightDefault);
                    polyline.Layer = "DGM_PROP_FINAL";
                    Active.AppendEntity(polyline);
                }

                tr.Commit();
            }
        }
        /// <summary>
        /// Runs the same cut-and-polygonize procedure for the given lines and draws the result on
        /// VST_FINAL. The boundaries come from the DGM_PROP_FINAL parcels when any exist, otherwise
        /// from the PST parcels. Unlike the DGM version, no transaction is opened here.
        /// </summary>
        public void ComputeVstFinal(List<Geotem> GeotemPst, List<Geotem> GeotemDgmPropFinal, List<Geotem> GeotemLineXmVst)
        {
            List<IGeometry> segs = new List<IGeometry>();
            if (GeotemDgmPropFinal.Count == 0)
            {
                foreach (Geotem item in GeotemPst)
                {
                    foreach (var geom in GeotemLineXmVst)
                    {
                        if (item.Poly.Contains(geom.Poly))
                        {
                            segs.Add(item.Poly.Boundary);
                        }
                    }
                }
            }
            else
            {
                foreach (Geotem item in GeotemDgmPropFinal)
                {
                    foreach (var geom in GeotemLineXmVst)
                    {
                        if (item.Poly.Contains(geom.Poly))
                        {
                            segs.Add(item.Poly.Boundary);
                        }
                    }
                }
            }

            foreach (Geotem g in GeotemLineXmVst)
            {
                segs.Add(g.Poly);
            }

            var segTest = segs.SelectMany(x => x.Explode<ILineString>()).ToList();
            var segsClean = segTest.BreakCrossing();
            var polygonizer = new Polygonizer();

            foreach (var item in segsClean)
            {
                if (item.Length != 0)
                {
                    polygonizer.Add(item.ToGeometry(Active.LowGeometryFactory));
                }
            }

            foreach (IGeometry item in (System.Collections.Generic.IList<IGeometry>)polygonizer.GetPolygons())
            {
                var polyline = Active.LowReverseConverter.GetPolyline(((IPolygon)item).Shell);
                Active.CreateLayer("VST_FINAL", Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, (short)2), LineWeight.ByLineWeightDefault);
                polyline.Layer = "VST_FINAL";
                Active.AppendEntity(polyline);
            }
        }

        public void CrtComputedAreasTable(List<string[]> cells, Point3d inspo, double rowHeight, double column1Width, double column2Width, double column3Width, double column4Width, double column5Width, double txtHeight, string decimalNumber, ExcelGeotemDataCollector collector = null)
        {
            if (cells is null || !cells.Any()) return;
            Editor ed = Active.Editor;
            Database db = Active.Database;
            using (Transaction tr = db.TransactionManager.StartTransaction())
            {
                ObjectId btrId = Active.Database.BlockTableId;
                btrId = ((BlockTable)btrId.GetObject(OpenMode.ForRead))[BlockTableRecord.ModelSpace];
                BlockTableRecord btr =
            (BlockTableRecord)btrId.GetObject(OpenMode.ForWrite);

                Table tb = new Table();
                tb.TableStyle = db.Tablestyle;
                tb.VerticalCellMargin = txtHeight * 0.2;
                tb.HorizontalCellMargin = txtHeight * 0.4;
                // The table has title and header rows plus one row per entry.
                tb.SetSize(cells.Count + 2, 5);
                tb.SetRowHeight(rowHeight);
                tb.Columns[0].Width = column1Width;
                tb.Columns[1].Width = column2Width;
                tb.Columns[2].Width = column3Width;
                tb.Columns[3].Width = column4Width;
                tb.Columns[4].Width = column5Width;
                tb.Position = inspo;
                tb.IsTitleSuppressed = true;

                tb.Cells[0, 0].Value = "ΠΙΝΑΚΑΣ ΓΙΑ ΤΗ ΔΙΟΡΘΩΣΗ ΤΩΝ ΓΕΩΤΕΜΑΧΙΩΝ";
                CellRange mr = CellRange.Create(tb, 0, 0, 0, 4);
                tb.MergeCells(mr);
                tb.Cells[1, 0].Value = "ΤΜΗΜΑ";
                tb.Cells[1, 1].Value = "ΠΕΡΙΓΡΑΦΗ";
                tb.Cells[1, 2].Value = "ΕΜΒΑΔΟΝ \n(τ.μ.)";
                tb.Cells[1, 3].Value = "ΑΠΟ ΚΑΕΚ";
                tb.Cells[1, 4].Value = "ΣΕ ΚΑΕΚ";

                for (int i = 0; i < cells.Count; i++)
                {
                    for (int j = 0; j < 5; j++)
                    {

                        if (j == 2)
                        {
                            tb.Cells[i + 2, j].TextString = Convert.ToDouble(cells[i][j]).ToString(decimalNumber);
                        }
                        else
                        {
                            tb.Cells[i + 2, j].TextString = cells[i][j];
                        }
                    }
                }
                SetTextHeightAndAligment(txtHeight, tb);
                Active.AppendEntity(tb);
                collector?.CollectDataFromTable(tb);
                tb.Dispose();
                tr.Commit();
            }
        }

        /// <summary>
        /// Writes a four-column summary table from rows of at least four strings, and returns
        /// without drawing for a null or empty list. The fourth column's width reuses column1Width.
        /// </summary>
        public void CreateDasikaInfoTable(List<string[]> cells, Point3d inspo,
    double rowHeight, double column1Width, double column2Width, double column3Width,
    double txtHeight, string decimalNumber, ExcelGeotemDataCollector collector = null)
        {
            if (cells is null || !cells.Any()) return;
            Editor ed = Active.Editor;
            Database db = Active.Database;
            using (Transaction tr = db.TransactionManager.StartTransaction())
            {
                ObjectId btrId = Active.Database.BlockTableId;
                btrId = ((BlockTable)btrId.GetObject(OpenMode.ForRead))[BlockTableRecord.ModelSpace];
                BlockTableRecord btr =
                    (BlockTableRecord)btrId.GetObject(OpenMode.ForWrite);

                Table tb = new Table();
                tb.TableStyle = db.Tablestyle;
                tb.VerticalCellMargin = txtHeight * 0.2;
                tb.HorizontalCellMargin = txtHeight * 0.4;
                tb.SetSize(cells.Count + 2, 4);
                tb.SetRowHeight(rowHeight);
                tb.Columns[0].Width = column1Width;
                tb.Columns[1].Width = column2Width;
                tb.Columns[2].Width = column3Width;
                tb.Columns[3].Width = column1Width;
                tb.Position = inspo;
                tb.IsTitleSuppressed = true;

                tb.Cells[0, 0].Value = "ΣΥΓΚΕΝΤΡΩΤΙΚΟΣ ΠΙΝΑΚΑΣ ΔΑΣΙΚΩΝ ΤΜΗΜΑΤΩΝ";
                CellRange mr = CellRange.Create(tb, 0, 0, 0, 3);
                tb.MergeCells(mr);
                tb.Cells[1, 0].Value = "ΚΩΔΙΚΟΣ";
                tb.Cells[1, 1].Value = "ΧΑΡΑΚΤΗΡΑΣ";
                tb.Cells[1, 2].Value = "ΕΜΒΑΔΟΝ \n(τ.μ.)";
                tb.Cells[1, 3].Value = "ΙΣΧΥΣ (ΠΡΟΣΩΡΙΝΗ/ΟΡΙΣΤΙΚΗ)";

                for (int i = 0; i < cells.Count; i++)
                {

                    for (int j = 0; j < 4; j++)
                    {
                        if (j == 2)
                        {
                            tb.Cells[i + 2, j].TextString = Convert.ToDouble(cells[i][j]).ToString(decimalNumber);
                        }
                        else if (j == 3)
                        {
                            // Only the exact string "Oristiki" selects the second label; any other
                            // value, null included, shows the first.
                            string value = "ΠΡΟΣΩΡΙΝΗ";
                            if (cells[i][j] == "Oristiki")
                            {
                                value = "ΟΡΙΣΤΙΚΗ";
                            }
                            tb.Cells[i + 2, j].TextString = value;
                        }
                        else
                        {
                            // A null cell in columns 0 or 1 stays empty instead of being set.
                            if (cells[i][j] is not null)
                            {
                                tb.Cells[i + 2, j].TextString = cells[i][j];
                            }
                        }
                    }
                }
                SetTextHeightAndAligment(txtHeight, tb);
                Active.AppendEntity(tb);
                collector?.CollectDataFromTable(tb);
                tb.Dispose();
                tr.Commit();
            }
        }


        /// <summary>
        /// Draws an aligned dimension for each pair of consecutive named vertices on the line,
        /// labelled with both point names, and returns the given list extended with the new ids. A
        /// dimension is skipped when its text, or that text with the two names swapped, is already
        /// on a dimension in dimLst or was made earlier in this call.
        /// </summary>
        public List<ObjectId> NewAlignedDim(ILineString poly, double blockTxtHeight, double txtHeight, string decimalNumber, double distColWidth, ReadOnlyCollection<Point> polylinePoints, List<ObjectId> dimLst, double toler)
        {
            Database db = Active.Database;
            AlignedDimensionDimPostEqualityComparer equalityComparer = new();
            using (Transaction tr = db.TransactionManager.StartTransaction())
            {
                // The set is seeded from the Dimpost strings of the existing dimensions. The
                // comparer treats "(A-B)" and "(B-A)" as equal, so each segment is dimensioned
                // once whichever way a ring runs. Every id in dimLst must be an AlignedDimension
                // for the cast to hold.
                var existingTexts = new HashSet<string>(dimLst.Select(x => ((AlignedDimension)x.GetObject(OpenMode.ForRead)).Dimpost), equalityComparer);

                BlockTable bt;
                bt = tr.GetObject(db.BlockTableId, OpenMode.ForRead) as BlockTable;
                BlockTableRecord btr;
                btr = tr.GetObject(bt[BlockTableRecord.ModelSpace], OpenMode.ForWrite) as BlockTableRecord;

                Point allCooPrevius = null;
                Point allCooCurrent = null;


                // The number of decimal places is the format length minus its first two
                // characters. Example: "0.000" leaves "000", which gives 3.
                int distDecimals = (decimalNumber.Remove(0, 2)).Count();
                for (int i = 0; i < poly.Coordinates.Count(); i++)
                {
                    Coordinate coord = poly.GetCoordinateN(i);
                    Point allcooShort = polylinePoints.FirstOrDefault(c => c.Equals2D(coord, toler));
                    if (!(allcooShort is null))
                    {
                        allCooCurrent = allcooShort;
                        // The first named vertex only sets the predecessor. Each later one closes
                        // a segment back to the last named vertex, passing over unnamed
                        // coordinates in between.
                        if (allCooPrevius is not null)
                        {
                            // The dimension line is placed at the segment midpoint, so it lies on
                            // the measured segment itself.
                            AlignedDimension AliDimObj = new AlignedDimension(new Point3d(allCooPrevius.X, allCooPrevius.Y, 0), new Point3d(allCooCurrent.X, allCooCurrent.Y, 0), new Point3d((allCooPrevius.X + allCooCurrent.X) / 2, (allCooPrevius.Y + allCooCurrent.Y) / 2, 0), "", db.Dimstyle);
                            AliDimObj.DimensionStyle = db.Dimstyle;

                            // In a Dimpost value, "<>" marks where AutoCAD places the measured
                            // distance, so the label reads as the two point names followed by the
                            // length.
                            string constructedString = "(" + allCooPrevius.Label.Text + "-" + allCooCurrent.Label.Text + ") =  <>";

                            Active.CreateLayer("ΑΠΟΣΤΑΣΕΙΣ", null, LineWeight.ByLineWeightDefault);

                            // HashSet.Add returns false for a text that is already present, so
                            // duplicates are never set up or appended.
                            if (existingTexts.Add(constructedString))
                            {
                                AliDimObj.SuppressTrailingZeros = false;
                                AliDimObj.Dimtxt = blockTxtHeight;
                                AliDimObj.Layer = "ΑΠΟΣΤΑΣΕΙΣ";
                                // Dimsd1, Dimsd2, Dimse1 and Dimse2 suppress both halves of the
                                // dimension line and both extension lines, leaving only the text
                                // along the segment.
                                AliDimObj.Dimsd1 = true;
                                AliDimObj.Dimsd2 = true;
                                AliDimObj.Dimse1 = true;
                                AliDimObj.Dimse2 = true;
                                AliDimObj.Dimdsep = '.';
                                AliDimObj.Dimtad = 2;
                                AliDimObj.Dimtix = true;
                                AliDimObj.Dimdec = distDecimals;
                                AliDimObj.Dimtoh = false;
                                AliDimObj.Dimtih = false;
                                AliDimObj.Dimtxt = blockTxtHeight;

                                AliDimObj.XLine1Point = new Point3d(allCooPrevius.X, allCooPrevius.Y, 0);
                                AliDimObj.XLine2Point = new Point3d(allCooCurrent.X, allCooCurrent.Y, 0);
                                AliDimObj.DimLinePoint = new Point3d((allCooPrevius.X + allCooCurrent.X) / 2, (allCooPrevius.Y + allCooCurrent.Y) / 2, 0);
                                AliDimObj.Dimpost = constructedString;

                                btr.AppendEntity(AliDimObj);
                                tr.AddNewlyCreatedDBObject(AliDimObj, true);
                                dimLst.Add(AliDimObj.ObjectId);
                            }
                        }
                    }
                    // This is updated on every coordinate, so an unmatched coordinate keeps the
                    // last named vertex as the predecessor.
                    allCooPrevius = allCooCurrent;
                }

                tr.Commit();

            }
            // The caller's list object is also extended in place, and the returned copy has its
            // duplicates removed.
            return dimLst.Distinct().ToList();
        }


        /// <summary>
        /// Builds one anonymous block that holds a circle, a point and, unless suppressed, a name
        /// text for each distinct named point of the given parcels, then inserts the block once.
        /// Points within toler of one already placed are skipped, so a vertex shared by
        /// neighbouring parcels is drawn once. Each point goes on a layer named after its layer
        /// enum value.
        /// </summary>
        public void CrtBlkRef(List<GeotemWithLabel> geotems, double brTxtHeight, bool WriteOrNo, double toler)
        {
            Database acCurDb = Active.Database;
            GeomToDwg converter = Active.LowReverseConverter;
            using (Transaction tr = acCurDb.TransactionManager.StartTransaction())
            {

                BlockTable bt = (BlockTable)Active.Database.BlockTableId.GetObject(OpenMode.ForRead);
                BlockTableRecord currSpace = (BlockTableRecord)bt[BlockTableRecord.ModelSpace].GetObject(OpenMode.ForWrite);


                BlockTableRecord blockTable = new BlockTableRecord();
                // A "*U" name makes AutoCAD treat the block as anonymous and give it a unique
                // name, so repeated calls do not clash.
                blockTable.Name = "*U";

                bt.UpgradeOpen();

                bt.Add(blockTable);
                tr.AddNewlyCreatedDBObject(blockTable, true);
                HashSet<Point> existingPoints = new HashSet<Point>(new PointEqualityComparer(toler));

                List<string> existingText = new List<string>();
                foreach (ObjectId item in blockTable)
                {
                    if (item.ObjectClass.Name == "AcDbText")
                    {
                        DBText dbText = (DBText)item.GetObject(OpenMode.ForRead);
                        existingText.Add(dbText.TextString);
                    }
                }


                foreach (var geotem in geotems)
                {

                    int geotemCount = geotem.ListOfNamedPoints.Count();
                    for (int j = 0; j < geotemCount; j++)
                    {
                        Point po = geotem.ListOfNamedPoints[j];
                        if (!existingPoints.Contains(po))
                        {
                            // A layer type without a branch below keeps colour index 0.
                            short cadColor = 0;
                            if (po.PointLayer == PointLayerEnum.σημείο_TOPO_PROP)
                            {
                                cadColor = 5;
                            }
                            else if (po.PointLayer == PointLayerEnum.σημείο_τομής)
                            {
                                cadColor = 3;
                            }
                            else if (po.PointLayer == PointLayerEnum.σημείο_DGM_PROP_FINAL)
                            {
                                cadColor = 4;
                            }
                            else if (po.PointLayer == PointLayerEnum.σημείο_GENERIC)
                            {
                                cadColor = 16;
                            }
                            else if (po.PointLayer == PointLayerEnum.σημείο_BLD)
                            {
                                cadColor = 163;
                            }
                            else if (po.PointLayer == PointLayerEnum.σημείο_DASIKA)
                            {
                                cadColor = 7;

                            }
                            else if (po.PointLayer == PointLayerEnum.σημείο_Rest)
                            {
                                cadColor = 6;
                            }
                            Active.CreateLayer(po.PointLayer.ToString(), Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, cadColor), LineWeight.LineWeight030);

                            // A label is drawn when it does not collide, or when it collides and
                            // WriteOrNo is false. Only colliding labels with WriteOrNo set are
                            // left out.
                            if (!(po.Label.Collides) || (po.Label.Collides && !WriteOrNo))
                            {
                                DBText poName = new DBText
                                {
                                    Height = brTxtHeight,
                                    Position = converter.GetPoint3d(po.Label.LabelCenter),
                                    HorizontalMode = TextHorizontalMode.TextMid,
                                    VerticalMode = TextVerticalMode.TextVerticalMid
                                };
                                // With middle alignment, AutoCAD places the text by its
                                // AlignmentPoint, so that point is set to the label centre as
                                // well.
                                poName.AlignmentPoint = poName.Position;
                                poName.TextString = po.Label.Text;
                                poName.Layer = po.PointLayer.ToString();
                                // Texts are deduplicated by exact string, so two different points
                                // with the same name get only one label.
                                if (!existingText.Any(x => string.Compare(x, poName.TextString) == 0))
                                {
                                    existingText.Add(poName.TextString);
                                    blockTable.AppendEntity(poName);
                                    tr.AddNewlyCreatedDBObject(poName, true);
                                }
                            }

                            Circle intPointGeom = new Circle();
                            intPointGeom.Layer = po.PointLayer.ToString();

                            intPointGeom.Center = converter.GetPoint3d(po);
                            // The circle radius is a quarter of the text height, and the DBPoint
                            // marks the exact centre.
                            intPointGeom.Radius = brTxtHeight / 4;
                            DBPoint probe = new DBPoint();
                            probe.Layer = intPointGeom.Layer;
                            probe.Position = intPointGeom.Center;
                            blockTable.AppendEntity(intPointGeom);
                            tr.AddNewlyCreatedDBObject(intPointGeom, true);
                            blockTable.AppendEntity(probe);
                            tr.AddNewlyCreatedDBObject(probe, true);


                            existingPoints.Add(po);
                        }
                    }
                }
                // The block's entities are stored in world coordinates, so inserting the block at
                // the origin leaves them in place.
                BlockReference trBlk = new BlockReference(new Point3d(0, 0, 0), blockTable.ObjectId);
                Active.AppendEntity(trBlk);
                trBlk.Dispose();
                tr.Commit();
            }
        }

        /// <summary>
        /// Asks for a file name and writes one line per point as label;X;Y with three decimals;
        /// nothing is written when the dialog is cancelled. The decimal separator follows the
        /// current culture.
        /// </summary>
        public void CreateCoordsTxtFile(List<Point> listPo)
        {
            using (var saveFileDialog = new SaveFileDialog { Filter = "*.txt|*.txt" })
            {
                if (saveFileDialog.ShowDialog() == DialogResult.OK && !string.IsNullOrWhiteSpace(saveFileDialog.FileName))
                {
                    // This StreamWriter constructor overwrites an existing file and writes UTF-8,
                    // so non-Latin labels are kept.
                    using (var writer = new StreamWriter(saveFileDialog.FileName))
                    {
                        foreach (var coord in listPo)
                        {
                            writer.WriteLine($"{coord.Label.Text.ToString()};{coord.X.ToString("#0.000")};{coord.Y.ToString("#0.000")}");
                        }
                    }
                }
            }
        }
        #endregion

        #region "Topo"

        /// <summary>
        /// Converts every line and polyline in model space on a layer that is not frozen into a
        /// LineString, in database order. The converter's result is cast to LineString, so each
        /// entity must convert to one.
        /// </summary>
        public static List<LineString> LinesFromDatabase()
        {
            RXClass lineClassDesc = RXObject.GetClass(typeof(Autodesk.AutoCAD.DatabaseServices.Line));
            RXClass plineClassDesc = RXObject.GetClass(typeof(Polyline));


            List<LineString> lines = new List<LineString>();
            Extents3d b = new Extents3d();
            using (Transaction tr = Active.Database.TransactionManager.StartTransaction())
            {
                // Open the Block table record Model space for read
                BlockTableRecord btr = (BlockTableRecord)tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(Active.Database), OpenMode.ForRead);
                foreach (ObjectId obj in btr)
                {
                    // Only frozen layers are skipped; layers that are merely off or locked are
                    // still read.
                    if (obj.ObjectClass.IsDerivedFrom(plineClassDesc))
                    {
                        Entity AcEnt = (Entity)tr.GetObject(obj, OpenMode.ForRead);
                        // check if the layer is frozen 
                        LayerTableRecord lkind = (LayerTableRecord)tr.GetObject(AcEnt.LayerId, OpenMode.ForRead);
                        if (lkind.IsFrozen) continue;
                        // convert them to geometries and add them to the line list
                        var ln = (LineString)Active.LowConverter.GetGeometry(AcEnt);
                        b.AddExtents(AcEnt.GeometricExtents);
                        lines.Add(ln);
                    }
                    else if (obj.ObjectClass.IsDerivedFrom(lineClassDesc))
                    {
                        Entity AcEnt = (Entity)tr.GetObject(obj, OpenMode.ForRead);
                        LayerTableRecord lkind = (LayerTableRecord)tr.GetObject(AcEnt.LayerId, OpenMode.ForRead);
                        if (lkind.IsFrozen) continue;
                        var ln = (LineString)Active.LowConverter.GetGeometry(AcEnt);
                        b.AddExtents(AcEnt.GeometricExtents);
                        lines.Add(ln);
                    }
                }
                tr.Commit();
                return lines;
            }
        }

        /// <summary>
        /// Runs the same scan as LinesFromDatabase, limited to entities on the PST_KAEK and
        /// DGM_PROP_FINAL layers, matched by exact name.
        /// </summary>
        public static List<LineString> DgmPstLinesFromDatabase()
        {
            RXClass lineClassDesc = RXObject.GetClass(typeof(Autodesk.AutoCAD.DatabaseServices.Line));
            RXClass plineClassDesc = RXObject.GetClass(typeof(Polyline));


            List<LineString> lines = new List<LineString>();
            Extents3d b = new Extents3d();
            using (Transaction tr = Active.Database.TransactionManager.StartTransaction())
            {
                // Open the Block table record Model space for read
                BlockTableRecord btr = (BlockTableRecord)tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(Active.Database), OpenMode.ForRead);
                foreach (ObjectId obj in btr)
                {
                    if (obj.ObjectClass.IsDerivedFrom(plineClassDesc))
                    {
                        Entity AcEnt = (Entity)tr.GetObject(obj, OpenMode.ForRead);
                        // check if the layer is frozen 
                        LayerTableRecord lkind = (LayerTableRecord)tr.GetObject(AcEnt.LayerId, OpenMode.ForRead);
                        if (!lkind.IsFrozen && (lkind.Name == "PST_KAEK" || lkind.Name == "DGM_PROP_FINAL"))
                        {
                            // convert them to geometries and add them to the line list
                            var ln = (LineString)Active.LowConverter.GetGeometry(AcEnt);
                            b.AddExtents(AcEnt.GeometricExtents);
                            lines.Add(ln);
                        }
                    }
                    else if (obj.ObjectClass.IsDerivedFrom(lineClassDesc))
                    {
                        Entity AcEnt = (Entity)tr.GetObject(obj, OpenMode.ForRead);
                        LayerTableRecord lkind = (LayerTableRecord)tr.GetObject(AcEnt.LayerId, OpenMode.ForRead);
                        if (!lkind.IsFrozen && (lkind.Name == "PST_KAEK" || lkind.Name == "DGM_PROP_FINAL"))
                        {
                            var ln = (LineString)Active.LowConverter.GetGeometry(AcEnt);
                            b.AddExtents(AcEnt.GeometricExtents);
                            lines.Add(ln);
                        }
                    }
                }
                tr.Commit();
                return lines;
            }
        }

        /// <summary>
        /// Reads the lines inside the window from p1 to p2 and converts each one to a LineString.
        /// The "*LINE" type filter is a wildcard on the entity type name, so any type ending in
        /// LINE passes it, and each selected entity must convert to a LineString for the cast to
        /// hold.
        /// </summary>
        public static List<LineString> LinesFromCad(Point3d p1, Point3d p2)
        {
            Editor ed = Active.Editor;
            Database db = Active.Database;

            TypedValue[] arrayOfTypedValue1 = new TypedValue[1];
            ed.Regen();
            arrayOfTypedValue1[0] = new TypedValue(0, "*LINE");
            SelectionFilter filter = new SelectionFilter(arrayOfTypedValue1);
            PromptSelectionResult psr = ed.SelectWindow(p1, p2, filter);

            using (Transaction tr = db.TransactionManager.StartTransaction())
            {
                ObjectId btrId = Active.Database.BlockTableId;
                btrId = ((BlockTable)btrId.GetObject(OpenMode.ForRead))[BlockTableRecord.ModelSpace];
                BlockTableRecord btr =
                (BlockTableRecord)btrId.GetObject(OpenMode.ForWrite);

                List<LineString> lines = new List<LineString>();
                // Returning inside the using still disposes the transaction, which aborts it
                // because it was not committed, and the list comes back empty.
                if (psr.Status != PromptStatus.OK) return lines;
                foreach (ObjectId obj in psr.Value.GetObjectIds())
                {
                    Entity AcEnt = (Entity)tr.GetObject(obj, OpenMode.ForRead);
                    LayerTableRecord lkind = (LayerTableRecord)tr.GetObject(AcEnt.LayerId, OpenMode.ForRead);
                    if (lkind.IsFrozen) continue;
                    var ln = (LineString)Active.LowConverter.GetGeometry(AcEnt);
                    lines.Add(ln);
                }
                tr.Commit();
                return lines;
            }
        }

        /// <summary>
        /// Selects, across the whole drawing and without user input, every entity of a type
        /// matching "*LINE" on the named layer; group code 8 filters by layer and group code 0 by
        /// type. Layer names in a selection filter work as wildcard patterns. An empty list comes
        /// back when nothing matches.
        /// </summary>
        public static List<ObjectId> GetEntities(string layer)
        {
            // this filter gets only the lines and polylines on the given layer
            SelectionFilter filter = new SelectionFilter(new TypedValue[]{
            new TypedValue(8, layer),
            new TypedValue(0, "*LINE")
            });
            // selects all
            PromptSelectionResult psr = Active.Editor.SelectAll(filter);
            if (psr.Status == PromptStatus.OK)

            {
                return psr.Value.GetObjectIds().ToList();
            }
            return new List<ObjectId>();
        }

        /// <summary>
        /// Works like GetEntities for entity types matching "*TEXT", which covers both single-line
        /// and multiline text.
        /// </summary>
        public static List<ObjectId> GetTxtEntities(string layer)
        {
            SelectionFilter filter = new SelectionFilter(new TypedValue[]{
            new TypedValue(8, layer),
            new TypedValue(0, "*TEXT")
            });
            // selects all
            PromptSelectionResult psr = Active.Editor.SelectAll(filter);
            if (psr.Status == PromptStatus.OK)

            {
                return psr.Value.GetObjectIds().ToList();
            }
            return new List<ObjectId>();
        }

        #region "GmlPst"


        /// <summary>
        /// Rebuilds registry parcels from cleaned lines. Each cleaned ring becomes a polygon, which
        /// takes its code from an identical original, from an original whose outer ring lies within
        /// 0.3 of it, or from a code text inside it. If none applies it gets "ΤΡΥΠΑ". Polygons
        /// covering others then have those cut out.
        /// </summary>
        public static List<Result> RecreatePstGeoms(List<Result> results, List<ILineString> cleanedLines, double txtHeightValue, Entity pline = null, bool cropOut = false)
        {
            // prosnewResExisting collects one Result per rebuilt polygon. appharckedMiseEna
            // gathers the extra pieces split off in the second phase, and they are added only
            // after that loop so the list does not change while it is enumerated.
            List<Result> prosnewRes = new List<Result>();
            List<Result> appharckedMiseEna = new List<Result>();
            List<Result> prosnewResExisting = new List<Result>();

            foreach (var lines in cleanedLines)
            {
                // Each cleaned line must be a closed ring, because its coordinates are used
                // directly as a polygon shell.
                var newLinePolygon = Active.LowGeometryFactory.CreatePolygon(lines.Coordinates);

                // The label point is the polygon's interior point, so it lies inside the polygon.
                Point3d newLineInteriorPoint = new Point3d(newLinePolygon.InteriorPoint.X, newLinePolygon.InteriorPoint.Y, 0);

                foreach (var result in results)
                {
                    // An identical original is copied once; the == test compares polygon
                    // references, so the same original is not added twice.
                    if (result.Polygon.Equals(newLinePolygon) && !prosnewResExisting.Any(x => x.Polygon == result.Polygon))
                    {
                        prosnewResExisting.Add(new Result
                        {
                            Date = result.Date,
                            IsError = result.IsError,
                            Kaek = result.Kaek,
                            Polygon = result.Polygon,
                            TxtPosition = result.TxtPosition
                        });
                    }
                }


                if (!results.Any(x => x.Polygon.Equals(newLinePolygon)))
                {
                    // Single requires exactly one original whose outer ring passes this test. The
                    // new polygon takes that original's code and the date of the first original.
                    if (results.Any(x => x.Polygon.ExteriorRing.Within(newLinePolygon.Boundary.Buffer(0.3))))
                    {
                        var found = results.Single(x => x.Polygon.ExteriorRing.Within(newLinePolygon.Boundary.Buffer(0.3)));
                        prosnewResExisting.Add(new Result
                        {
                            Date = results.First().Date,
                            IsError = false,
                            Kaek = found.Kaek,
                            Polygon = newLinePolygon,
                            TxtPosition = newLineInteriorPoint
                        });
                    }

                    else if (!results.Any(x => x.Polygon.Within(newLinePolygon)))
                    {
                        // This branch is reached only when no original lies within the new
                        // polygon; a polygon that contains an original gets no entry at all.
                        // Single again needs exactly one text position inside.
                        if (!results.Any(x => Active.LowGeometryFactory.CreatePoint(Active.LowConverter.GetCoordinate(x.TxtPosition)).Within(newLinePolygon)))
                        {
                            prosnewResExisting.Add(new Result
                            {
                                Date = results.First().Date,
                                IsError = false,
                                Kaek = "ΤΡΥΠΑ",
                                Polygon = newLinePolygon,
                                TxtPosition = newLineInteriorPoint
                            });
                        }
                        else
                        {
                            var foundIn = results.Single(x => Active.LowGeometryFactory.CreatePoint(Active.LowConverter.GetCoordinate(x.TxtPosition)).Within(newLinePolygon));
                            prosnewResExisting.Add(new Result
                            {
                                Date = results.First().Date,
                                IsError = false,
                                Kaek = foundIn.Kaek,
                                Polygon = newLinePolygon,
                                TxtPosition = newLineInteriorPoint
                            });
                        }
                    }
                }
            }


            // Every polygon that covers other rebuilt polygons has their union cut out, and the
            // reference check keeps a polygon from cutting itself.
            foreach (var newRes in prosnewResExisting)
            {
                var except = prosnewResExisting.Where(x => x.Polygon.CoveredBy(newRes.Polygon) && x.Polygon != newRes.Polygon).ToList();
                IGeometry harckedRess = null;

                foreach (var item in except)
                {
                    harckedRess = item.Polygon.Union(harckedRess);
                }


                if (harckedRess is not null)
                {
                    var resDiffGeom = newRes.Polygon.Difference(harckedRess);
                    // When the difference falls into several parts, part 0 replaces the polygon
                    // and each further part that is not already present is added as a new hole
                    // entry. Example: a polygon whose difference has three parts keeps part 0 and
                    // adds two entries.
                    if (newRes.Polygon.Covers(harckedRess))
                    {
                        if (resDiffGeom.NumGeometries > 1)
                        {
                            prosnewRes.Add(newRes);

                            for (int k = 1; k < resDiffGeom.NumGeometries; k++)
                            {
                                if (!prosnewResExisting.Any(x => x.Polygon.Equals((IPolygon)(resDiffGeom.GetGeometryN(k)))))
                                {
                                    appharckedMiseEna.Add(new Result
                                    {
                                        Date = newRes.Date,
                                        IsError = newRes.IsError,
                                        Kaek = "ΤΡΥΠΑ",
                                        Polygon = (IPolygon)(resDiffGeom.GetGeometryN(k))
                                    });
                                }
                            }
                        }
                        newRes.Polygon = (IPolygon)(resDiffGeom.GetGeometryN(0));
                    }
                }

            }

            prosnewResExisting.AddRange(appharckedMiseEna);

            AppendResults(txtHeightValue, pline, cropOut, prosnewResExisting);
            return prosnewResExisting;
        }

        /// <summary>
        /// Draws each result as a polyline on PST_KAEK, with its code as text at an interior point,
        /// after making sure the layer exists. With cropOut set, each result is first clipped by
        /// the polygon formed from pline's coordinates, and only parts with area are drawn, each
        /// with its own copy of the text. A result outside pline draws nothing. A null or empty
        /// code is stored and drawn as the hole marker.
        /// </summary>
        public static void AppendResults(double txtHeightValue, Entity pline, bool cropOut, List<Result> newResLst)
        {
            foreach (LayerWithColor item in LayerWithColor.GetLayerWithColors())
            {
                if (item.LayerName == "PST_KAEK")
                {
                    Active.CreateLayer(item.LayerName, item.CadColor, LineWeight.ByLineWeightDefault);
                }
            }


            LayerWithColor pstKaekLayer = LayerWithColor.GetLayerWithColors().First(x => x.LayerName == "PST_KAEK");
            foreach (var item in newResLst.Distinct())
            {
                // A polygon needs more than two coordinates to form an outline, so results with
                // fewer are skipped.
                if (item.Polygon.Coordinates.Count() > 2)
                {
                    var polyline = Active.LowReverseConverter.GetEntity("AcDbPolyline", item.Polygon.ExteriorRing);
                    polyline.Layer = pstKaekLayer.LayerName;
                    DBText note = new DBText();
                    note.Position = new Point3d(item.Polygon.InteriorPoint.X, item.Polygon.InteriorPoint.Y, 0.0);
                    Active.CreateLayer(pstKaekLayer.LayerName, pstKaekLayer.CadColor, LineWeight.ByLineWeightDefault);
                    note.Layer = pstKaekLayer.LayerName;


                    if (item.Kaek == null || item.Kaek == "")
                    {
                        item.Kaek = "ΤΡΥΠΑ";
                    }
                    note.TextString = item.Kaek.ToString();
                    note.Height = txtHeightValue;

                    if (cropOut)
                    {
                        // pline must convert to a closed coordinate sequence, because its
                        // coordinates become a polygon shell.
                        var intr = Active.LowGeometryFactory.CreatePolygon(Active.LowConverter.GetGeometry(pline).Coordinates).Intersection(item.Polygon);
                        if (intr.Area > 0)
                        {
                            foreach (IPolygon pollocal in intr.ExtractPolygons())
                            {
                                polyline = Active.LowReverseConverter.GetEntity("AcDbPolyline", pollocal.ExteriorRing);
                                polyline.Layer = pstKaekLayer.LayerName;
                                note.Position = new Point3d(pollocal.InteriorPoint.X, pollocal.InteriorPoint.Y, 0.0);
                                // The same note is moved for each part and a clone of it is
                                // appended, so each part gets its own text.
                                Active.AppendEntity(note.Clone() as DBText);
                                Active.AppendEntity(polyline);
                            }
                        }
                    }
                    else
                    {
                        Active.AppendEntity(note);
                        Active.AppendEntity(polyline);
                    }


                }
            }
        }

        /// <summary>
        /// Collects every outer and inner ring of the results, snaps vertices within toler, nodes
        /// the lines against each other and drops zero-length segments, keeping only LineString
        /// results. It then erases the lines on PST_KAEK, after the geometry has already been taken
        /// from the results.
        /// </summary>
        public static List<ILineString> CleanUpPstGeoms(List<Result> results, double toler)
        {
            List<ILineString> lines = new List<ILineString>();
            foreach (Result result in results)
            {
                lines.Add(result.Polygon.ExteriorRing);
                if (result.Polygon.NumInteriorRings > 0)
                {
                    foreach (var item in result.Polygon.InteriorRings)
                    {
                        lines.Add(item);
                    }
                }
            }
            var cleanLines = lines.Snap(toler);
            cleanLines = cleanLines.Cast<IGeometry>().ToList().NodeLines(cleanLines.Cast<IGeometry>().ToList(), toler);
            cleanLines = cleanLines.Cast<IGeometry>().ToList().DeleteZeroLengthSegments().Where(x => x.OgcGeometryType == OgcGeometryType.LineString).Cast<ILineString>().ToList();
            // Only line-type entities are erased, and texts on the layer stay.
            List<ObjectId> entities = GetEntities("PST_KAEK");
            using (Transaction tr = Active.Database.TransactionManager.StartTransaction())
            {
                foreach (ObjectId id in entities)
                {
                    var ent = id.GetObject(OpenMode.ForWrite);
                    ent.Erase(true);
                }
                tr.Commit();
            }
            return cleanLines;

        }

        #region "ΔΑΣΙΚΑ ΠΑΡΑΚΑΤΩ"
        /// <summary>
        /// Reads every line-type entity on the layers that match LayerFilter from the working
        /// database. Each geometry carries its source layer name in UserData. An empty list comes
        /// back when nothing matches.
        /// </summary>
        public static List<IGeometry> ReadLineGeometry(string LayerFilter)
        {
            Editor ed = Active.Editor;
            SelectionFilter lineFilter = new SelectionFilter(new TypedValue[]{
                new TypedValue(0, "*LINE"),
                new TypedValue(8, LayerFilter),
         });
            PromptSelectionResult res = ed.SelectAll(lineFilter);
            if (res.Status == PromptStatus.OK)
            {
                Database db = HostApplicationServices.WorkingDatabase;
                List<IGeometry> geoms = new List<IGeometry>();
                using (Autodesk.AutoCAD.DatabaseServices.Transaction tr = db.TransactionManager.StartTransaction())
                {
                    DwgToGeom converter = new DwgToGeom();
                    // Read the line geometry created by the user
                    for (int i = 0; i <= res.Value.Count - 1; i++)
                    {
                        Entity ent = (Entity)tr.GetObject(res.Value[i].ObjectId, OpenMode.ForRead);

                        var geom = converter.GetGeometry(ent);
                        geom.UserData = ent.Layer;
                        geoms.Add(geom);
                    }
                    tr.Commit();
                }
                return geoms;
            }
            else
            {
                return new List<IGeometry>();
            }
        }
        #endregion

        /// <summary>
        /// Erases all lines and texts on the layer in one transaction.
        /// </summary>
        public void EraseObjectByLayer(string lay)
        {
            List<ObjectId> entities = GetEntities(lay);
            entities.AddRange(GetTxtEntities(lay));
            using (Transaction tr = Active.Database.TransactionManager.StartTransaction())
            {
                foreach (ObjectId id in entities)
                {
                    var ent = id.GetObject(OpenMode.ForWrite);
                    ent.Erase(true);
                }
                tr.Commit();
            }
        }

        /// <summary>
        /// Copies every lightweight polyline on oldLayer to newLayer with the given colour index
        /// and leaves the originals in place. When none are found, it prints a message and returns.
        /// </summary>
        public void CopyPolylineToNewLayer(string oldLayer, string newLayer, short newLayerColor)
        {
            SelectionFilter lineFilter = new SelectionFilter(new TypedValue[]{
                new TypedValue(0, "LWPOLYLINE"),
                new TypedValue(8, oldLayer),
         });
            PromptSelectionResult res = Active.Editor.SelectAll(lineFilter);
            if (res.Status != PromptStatus.OK)
            {
                Active.Editor.WriteMessage("\nΔεν υπάρχει οντότητα στο Layer TOPO_PROP");
                return;
            }
            ObjectId[] allIds = res.Value.GetObjectIds();
            using (Transaction tr = Active.Database.TransactionManager.StartTransaction())
            {
                foreach (ObjectId id in allIds)
                {
                    // Clone gives a new polyline, not yet in the drawing, with the original's
                    // geometry and properties; it is then moved to the new layer and appended.
                    Polyline originalTopo = (tr.GetObject(id, OpenMode.ForRead) as Polyline).Clone() as Polyline;
                    Active.CreateLayer(newLayer, Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, newLayerColor), LineWeight.ByLineWeightDefault);
                    originalTopo.Layer = newLayer;
                    Active.AppendEntity(originalTopo);
                }
                tr.Commit();
            }
        }
        #endregion
        /// <summary>
        /// Asks for a diagram type by keyword and creates that type's layers. A name is created
        /// only if LayerWithColor.GetLayerWithColors lists it, and it takes that entry's colour;
        /// names without an entry are passed over.
        /// </summary>
        public void CreateLayersToCAD()
        {
            List<string> LyList = new List<string>();
            PromptKeywordOptions opts = new PromptKeywordOptions("");
            opts.Message = "\nΕισάγετε τον τύπο του διαγράμματος ";
            opts.Keywords.Add("Topo");
            opts.Keywords.Add("dgmPraksi");
            opts.Keywords.Add("dgmDiorthosi");
            opts.AllowNone = false;
            PromptResult res = Active.Editor.GetKeywords(opts);
            if (res.Status == PromptStatus.OK)
            {
                if (res.StringResult == "Topo")
                {
                    LyList = new List<string> { "BOUND_IMPL", "BOUND_UNIMPL", "DBOUND_RYM", "DBOUND_AIG", "DBOUND_PRL", "DBOUND_PAIG", "DBOUND_REM",
                        "DBOUND_APAL", "DBOUND_PROP", "ROAD", "OT", "PST_KAEK", "TOPO_PROP", "TOPO_PROP_NEW", "BLD", "VST", "EAS", "MINE" };
                }
                else if (res.StringResult == "dgmPraksi")
                {
                    LyList = new List<string> { "BOUND_IMPL", "BOUND_UNIMPL", "DBOUND_RYM", "DBOUND_AIG", "DBOUND_PRL", "DBOUND_PAIG", "DBOUND_REM",
                        "DBOUND_APAL", "DBOUND_PROP", "ROAD", "OT", "PST_KAEK", "TOPO_PROP", "TOPO_PROP_NEW", "LINE_XM", "BLD", "VST", "EAS", "MINE", "LINE_XM_VST", "VST_FINAL", "EAS_FINAL", "MINE_FINAL", "DGM_PROP_FINAL" };
                }
                else if (res.StringResult == "dgmDiorthosi")
                {
                    LyList = new List<string> { "BOUND_IMPL", "BOUND_UNIMPL", "DBOUND_RYM", "DBOUND_AIG", "DBOUND_PRL", "DBOUND_PAIG", "DBOUND_REM",
                        "DBOUND_APAL", "DBOUND_PROP", "ROAD", "OT", "PST_KAEK", "TOPO_PROP", "TOPO_PROP_NEW", "BLD","MINE" , "LINE_XM_VST", "VST_FINAL", "EAS_FINAL", "MINE_FINAL", "DGM_PROP_FINAL", "AREA_A", "AREA_D", "OBJ","AREA_A-labels", "AREA_D-labels" };
                }

                foreach (string item in LyList)
                {
                    foreach (LayerWithColor item2 in LayerWithColor.GetLayerWithColors())
                    {
                        if (item2.LayerName == item)
                        {
                            Active.CreateLayer(item2.LayerName, item2.CadColor, LineWeight.ByLineWeightDefault);
                        }
                    }
                }
            }

        }

        public static Point3d ToPoint3d(Coordinate coo)
        {
            return new Point3d(coo.X, coo.Y, coo.Z);
        }

        /// <summary>
        /// Compares dimension texts of the form "(A-B) = &lt;&gt;" so that a pair of names matches
        /// its reverse. GetHashCode multiplies the two names' hashes, which gives the same result
        /// in either order, as a HashSet needs for items it treats as equal. Example: "(5-6) =
        /// &lt;&gt;" and "(6-5) =  &lt;&gt;" are equal.
        /// </summary>
        public class AlignedDimensionDimPostEqualityComparer : IEqualityComparer<string>
        {
            public bool Equals(string x, string y)
            {
                if (x == y) return true;
                // null and the empty string never match each other; any other pair of texts is
                // split into its two names.
                if (x == null && y == "" || y == null && x == "") return false;
                (string firstX, string secondX) = ReplaceAndSplit(x);
                (string firstY, string secondY) = ReplaceAndSplit(y);
                // Only the swapped order matches here: two texts with the names in the same order
                // but different spacing are not equal.
                return firstX == secondY && secondX == firstY;
            }

            public int GetHashCode(string x)
            {
                // Null hashes to 0 and the empty string to its own hash, so neither reaches the
                // split.
                if (x == null) return 0;
                if (x == string.Empty) return x.GetHashCode();
                (string first, string second) = ReplaceAndSplit(x);
                return first.GetHashCode() * second.GetHashCode();
            }

            private (string, string) ReplaceAndSplit(string text)
            {
                // After parentheses and spaces are stripped, the first name is the text before the
                // first '-', and the second is the text between that '-' and the '='. Each text
                // needs a '-', and a name that itself contains '-' is cut there. Example: "(5-6) =
                // <>" becomes "5-6=<>", giving "5" and "6".
                string cleaned = text.Replace("(", "").Replace(")", "").Replace(" ", "").Trim();
                string first = cleaned.Split('-')[0];
                string second = cleaned.Split('-')[1].Split('=')[0].Trim();
                return (first, second);
            }
        }

    }
}
#endregion
