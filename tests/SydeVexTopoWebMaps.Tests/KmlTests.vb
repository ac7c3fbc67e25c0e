Imports System.IO
Imports System.Xml.Linq
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Ionic.Zip
Imports SydeVex.TopoWebMaps
Imports Xunit

''' <summary>Drawing entities to KML/KMZ and back (TwKmlSave, TwKmlLoad), behind the licence check.</summary>
Public Class KmlTests
    ''' <summary>
    ''' Each test gets its own folder from a new GUID, so the .kml and .kmz files of different tests
    ''' never collide.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "twm-kml-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Fixture.Init()
        Directory.CreateDirectory(Dir)
    End Sub

    ''' <summary>
    ''' Appends the entity to model space and commits; the ObjectId it returns is the one assigned
    ''' when the entity was appended.
    ''' </summary>
    Private Shared Function Add(ent As Entity) As ObjectId
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForWrite)
            ms.AppendEntity(ent)
            tr.AddNewlyCreatedDBObject(ent, True)
            tr.Commit()
        End Using
        Return ent.ObjectId
    End Function

    ''' <summary>
    ''' Reads every entity in model space; after LoadAndCheck adds a drawing, these are only the
    ''' entities read from the file.
    ''' </summary>
    Private Shared Function Entities() As List(Of Entity)
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForRead)
            Dim list As New List(Of Entity)
            For Each id As ObjectId In ms
                list.Add(tr.GetObject(id, OpenMode.ForRead))
            Next
            tr.Commit()
            Return list
        End Using
    End Function

    ''' <summary>A red three-vertex polyline and a text near Athens (EGSA87), saved to the file.</summary>
    Private Shared Sub SaveDrawing(file As String)
        Dim pl As New Polyline
        ' The vertices are EGSA87 metres, so saving must transform them into WGS84 degrees, and
        ' loading must transform them back.
        pl.AddVertexAt(0, New Point2d(476000, 4206000), 0, 0, 0)
        pl.AddVertexAt(1, New Point2d(476100, 4206050), 0, 0, 0)
        pl.AddVertexAt(2, New Point2d(476200, 4206000), 0, 0, 0)
        pl.Color = Color.FromRgb(255, 0, 0)
        ' The text "Σ1" is not ASCII, so it also checks that the file's encoding survives the
        ' round trip.
        Dim ids As ObjectId() = {Add(pl), Add(New DBText With {.Position = New Point3d(476050, 4206100, 0), .TextString = "Σ1", .Height = 2})}
        ' The same call writes a plain KML or a KMZ archive, depending on the file name that is
        ' passed.
        Call New TwKmlUtils.TwKmlUtils().SelectionSet2kml(file, SelectionSet.FromObjectIds(ids))
    End Sub

    ''' <summary>Reads the file into a new drawing and checks that the polyline and the text came back.</summary>
    Private Shared Sub LoadAndCheck(file As String)
        ' A new drawing is added first, so the entities checked afterwards come only from the
        ' file.
        Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.Add("")
        Call New TwKmlUtils.TwKmlUtils().kml2AcadObjects(file, HostApplicationServices.WorkingDatabase)
        Dim back As List(Of Entity) = Entities()
        Dim pl As Polyline = Assert.Single(back.OfType(Of Polyline))
        Assert.Equal(3, pl.NumberOfVertices)
        ' A tolerance of 0.01 m allows for the trip through WGS84 degrees and back.
        Assert.True(pl.GetPoint2dAt(1).GetDistanceTo(New Point2d(476100, 4206050)) < 0.01, pl.GetPoint2dAt(1).ToString())
        Assert.Equal(Color.FromRgb(255, 0, 0), pl.Color)
        Dim txt As DBText = Assert.Single(back.OfType(Of DBText))
        Assert.Equal("Σ1", txt.TextString)
        Assert.True(txt.Position.DistanceTo(New Point3d(476050, 4206100, 0)) < 0.01, txt.Position.ToString())
    End Sub

    <Fact>
    Public Sub KmlRoundTripsThroughWgs84()
        Dim file As String = Path.Combine(Dir, "plan.kml")
        SaveDrawing(file)
        Dim doc As XDocument = XDocument.Load(file)
        ' The document's name is the file name without its extension ("plan.kml" gives "plan").
        Assert.Equal("plan", doc.Root.Element("name").Value)
        ' Placemarks hold longitude, latitude in degrees, and KML's aabbggrr colours.
        Dim lonlat As String() = doc.Descendants("Point").Single().Element("coordinates").Value.Split(","c)
        Assert.InRange(CDbl(lonlat(0)), 23.7, 23.8)
        Assert.InRange(CDbl(lonlat(1)), 37.95, 38.05)
        ' In KML's aabbggrr order, ff0000ff is alpha ff, blue 00, green 00, red ff, which is the
        ' polyline's pure red.
        Assert.Equal("ff0000ff", doc.Descendants("LineStyle").First().Element("color").Value)
        LoadAndCheck(file)
    End Sub

    <Fact>
    Public Sub KmzHoldsDocKmlAndReadsItBeforeItsImages()
        Dim file As String = Path.Combine(Dir, "plan.kmz")
        SaveDrawing(file)
        Using zip As ZipFile = ZipFile.Read(file)
            ' A saved KMZ holds exactly one entry, doc.kml.
            Assert.Equal({"doc.kml"}, zip.EntryFileNames.ToArray())
            ' A KMZ carries its pictures after doc.kml.
            zip.AddEntry("files/pin.png", New Byte() {137, 80, 78, 71})
            ' Save rewrites the archive in place, so the added entry lands after doc.kml.
            zip.Save()
        End Using
        LoadAndCheck(file)
    End Sub

    <Fact>
    Public Sub KmlRoundTripsUnderACommaDecimalCulture()
        Dim saved = Threading.Thread.CurrentThread.CurrentCulture
        ' The el-GR culture writes decimals with a comma, so the numbers saved must not depend on
        ' the thread's culture. The Finally block restores the culture, because the tests run one
        ' at a time on shared state.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("el-GR")
        Try
            Dim file As String = Path.Combine(Dir, "plan.kml")
            SaveDrawing(file)
            LoadAndCheck(file)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub

    <Fact>
    Public Sub PlacemarksWithoutAStyleAreRead()
        Dim file As String = Path.Combine(Dir, "plain.kml")
        ' This KML has no Style at all. Its coordinates are longitude,latitude pairs, with an
        ' altitude only on the point.
        IO.File.WriteAllText(file, "<kml xmlns=""http://www.opengis.net/kml/2.2""><Document><Placemark><name>Σ1</name><Point><coordinates>23.7348,37.9755,0</coordinates></Point></Placemark>" &
                             "<Placemark><LineString><coordinates>23.73,37.97 23.74,37.98 23.75,37.97</coordinates></LineString></Placemark></Document></kml>")
        ' The file is read into the drawing that Init added for this test.
        Call New TwKmlUtils.TwKmlUtils().kml2AcadObjects(file, HostApplicationServices.WorkingDatabase)
        Dim back As List(Of Entity) = Entities()
        Assert.Equal(3, Assert.Single(back.OfType(Of Polyline)).NumberOfVertices)
        ' The named point placemark may come back as a text or as a point entity; exactly one of
        ' the two must appear.
        Assert.Single(back.Where(Function(e) TypeOf e Is DBText OrElse TypeOf e Is DBPoint))
    End Sub
End Class
