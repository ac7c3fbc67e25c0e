Imports ProjNet.CoordinateSystems

Public Class TransformsTests

  Private Shared Sub Near(expected As Double(), actual As Double(), tolerance As Double)
    For i = 0 To expected.Length - 1
      Assert.InRange(actual(i), expected(i) - tolerance, expected(i) + tolerance)
    Next
  End Sub

  <Fact>
  Public Sub EgsaToWgsAndBackThroughPredefined()
    ' The expected longitude and latitude come from PROJ (gdaltransform) with the same TOWGS84.
    Dim wgs = Predefined.Egsa2Wgs.MathTransform.Transform(New Double() {476000, 4202000})
    Near({23.7284665426, 37.9678972226}, wgs, 0.0000001)
    Dim back = Predefined.Wgs2Egsa.MathTransform.Transform(wgs)
    Near({476000, 4202000}, back, 0.01)
  End Sub

  <Fact>
  Public Sub BesselToAHattSheetAndBack()
    Dim sheet = FillaXartou.GetNamedHattByName("ΑΒΔΗΡΑ")
    Assert.Equal("1", sheet.Id)
    Assert.Equal(CoordinateSystemNamedHatt.Type5000.B, sheet.Type)
    ' The sheet origin, 40°45' N and 1°15' E of the Athens meridian, is Hatt (0, 0).
    Dim origin = {23.7163375 + 1.25, 40.75}
    Dim toHatt = Predefined.Create(Predefined.Bessel, sheet).MathTransform
    Near({0, 0}, toHatt.Transform(origin), 0.000001)

    Dim p = {24.98, 40.8}
    Dim hatt = toHatt.Transform(p)
    Assert.InRange(hatt(0), 1000, 2000)  ' about 1.2 km east
    Assert.InRange(hatt(1), 5500, 5600)  ' about 5.6 km north
    Dim back = Predefined.Create(sheet, Predefined.Bessel).MathTransform.Transform(hatt)
    Near(p, back, 0.00000001)
  End Sub

  <Fact>
  Public Sub HattSheetCoordinatesMapToEgsaThroughTheSheetPolynomial()
    Dim sheet = FillaXartou.GetNamedHattById("1")
    Dim toEgsa = Predefined.Create(sheet, Predefined.GreekGrid).MathTransform
    Near({581578.39, 4511242.6}, toEgsa.Transform(New Double() {0, 0}), 0.001)
    Dim egsa = toEgsa.Transform(New Double() {-10000, 20000})
    Dim hatt = Predefined.Create(Predefined.GreekGrid, sheet).MathTransform.Transform(egsa)
    Near({-10000, 20000}, hatt, 0.01)
  End Sub

  <Fact>
  Public Sub BesselPointsFindTheirSheetAndReachEgsa()
    ' The middle of the ΑΒΔΗΡΑ sheet outline (EGSA), to Bessel and back: both ways pick that
    ' sheet, the first from its outline, the second from the Bessel outline derived from it.
    Dim centre = {573495.0, 4528560.0}
    Dim bessel = Predefined.Create(Predefined.GreekGrid, Predefined.Bessel).MathTransform.Transform(centre)
    Assert.Equal("1", FillaXartou.GetNamedHattFromBessel(bessel).Id)
    Dim back = Predefined.Create(Predefined.Bessel, Predefined.GreekGrid).MathTransform.Transform(bessel)
    Near(centre, back, 0.01)
  End Sub

  <Fact>
  Public Sub HeposCoordinatesLoseTheGridShiftOnTheWayToWgs()
    ' The shipped grids are planes: dE = (E - 500000) / 20000 + (N - 2250000) / 50000 cm and
    ' dN = -(E - 500000) / 40000 + (N - 2250000) / 25000 cm, E and N in the ITRF system, whose
    ' northing is 2,000,000 m below the Greek Grid's.
    Dim p = {476000.0, 4202000.0}
    Dim n = p(1) - 2000000
    Dim dE = ((p(0) - 500000) / 20000 + (n - 2250000) / 50000) / 100
    Dim dN = (-(p(0) - 500000) / 40000 + (n - 2250000) / 25000) / 100
    Dim wgs = Predefined.Hepos2Wgs.MathTransform.Transform(p)
    Dim heposBase = Predefined.GreekGridHepos.BaseCS
    Dim expected = New ProjNet.CoordinateSystems.Transformations.CoordinateTransformationFactory().
      CreateFromCoordinateSystems(heposBase, GeographicCoordinateSystem.WGS84).MathTransform.Transform(New Double() {p(0) - dE, p(1) - dN})
    Near(expected, wgs, 0.00000001)
    Dim back = Predefined.Wgs2Hepos.MathTransform.Transform(wgs)
    Near(p, back, 0.01)
  End Sub

  <Fact>
  Public Sub UnknownSheetsAreRefused()
    Assert.Equal("No suitable fillo xartou was found for name",
                 Assert.Throws(Of Exception)(Function() FillaXartou.GetNamedHattByName("ΑΒΔΗΡΑΙ")).Message)
    Assert.Equal("No suitable fillo xartou was found for id",
                 Assert.Throws(Of Exception)(Function() FillaXartou.GetNamedHattById("99999")).Message)
  End Sub

End Class
