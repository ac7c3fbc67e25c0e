' Converts point coordinates between geographic longitude/latitude, per-sheet Hatt projections,
' three 3° transverse Mercator zones and the grid the code calls Egsa. Geographic coordinates in
' radians, with longitude taken relative to BesselL0, are the pivot: each route inverts its source
' projection to that form and then projects forward into the target. Hatt to Egsa uses each
' sheet's quadratic polynomial, and Egsa to Hatt inverts that polynomial by iteration.
' LastFylloXartou carries the chosen sheet from one call to the next. The Egsa routes keep
' re-picking it until the result lies inside that sheet's polygon.
Imports System.Math
Imports SydeVex.TopoWebMaps.modAssist

Namespace CoordConvert

    Partial Public Class TwCoordConvert

        Partial Private Class TwBesselTransform

            ''' <summary>
            ''' Keyed by zone number as a string. Lambda is the zone's central meridian in degrees
            ''' relative to BesselL0, because every route subtracts BesselL0 from longitude before
            ''' using it.
            ''' </summary>
            Public ZonesUTM As New SortedList(Of String, ZoniUTM)


            ''' <summary>
            ''' kappa0 scales the transverse Mercator output and xoffset/yoffset shift it.
            ''' utm_project_philambda_to_xy applies all three, and utm_project_xy_to_philambda and
            ''' fit remove them, so both directions must use the same values.
            ''' </summary>
            Private kappa0 As Double = 0.9999
            Private xoffset As Double = 200000
            Private yoffset As Double = -3762911.963

            ''' <summary>
            ''' The semi-axis and inverse flattening feed every ellipsoid helper (e², e'², N, M,
            ''' meridian arc), so changing either one changes every route.
            ''' </summary>
            Private Big_Semiaxis As Double = 6377397.155 ' Big Semiaxis, a 
            Private InvF As Double = 299.1528128 'Flattening, Inverted, 1/f 


            ''' <summary>
            ''' Sheet table keyed by display name; the constructor replaces it with a re-keyed copy.
            ''' </summary>
            Public FyllaXartou As New FyllaXartouList

            Public Sub New()
                ColPopFylla1()
                ColPopFylla2()
                ColPopFylla3()
                ColPopFylla4()
                UpdateFyllaType()

                ' The sheets are collected into a new list because adding keys to FyllaXartou
                ' while enumerating it would invalidate the enumerator. Each fName gets " (Id)"
                ' appended on the shared object, so a sheet named "X" with Id "18" is keyed "X
                ' (18)". The hard-coded default key relies on this suffix. Two sheets ending with
                ' the same name and Id make Add throw.
                Dim sl As New FyllaXartouList
                For Each Fx As FylloXartou In FyllaXartou.Values
                    Fx.fName &= " (" & Fx.Id & ")"
                    sl.Add(Fx.fName, Fx)
                Next
                FyllaXartou = sl

                ' The -3/0/+3 central meridians pair with CurrentZonh's ±1.5 thresholds around
                ' BesselL0.
                ZonesUTM.Add("9", New ZoniUTM() With {.fName = "ΕΜΠ 3° ΔΥΤΙΚΗ ΖΩΝΗ (ΥΠΕΧΩΔΕ) - TM3", .Id = "9", .Lambda = -3})
                ZonesUTM.Add("10", New ZoniUTM() With {.fName = "ΕΜΠ 3° ΚΕΝΤΡΙΚΗ ΖΩΝΗ (ΥΠΕΧΩΔΕ) - TM3", .Id = "10", .Lambda = 0})
                ZonesUTM.Add("11", New ZoniUTM() With {.fName = "ΕΜΠ 3° ΑΝΑΤΟΛΙΚΗ ΖΩΝΗ (ΥΠΕΧΩΔΕ) - TM3", .Id = "11", .Lambda = 3})
            End Sub

#Region "TRANSFORM FROM BESSEL TO HATT"

            ''' <summary>
            ''' Works on a copy, so the caller's point is unchanged. X is shifted by BesselL0, both
            ''' axes go through DegToRad, and the result is projected into the named sheet. An
            ''' unknown "phi_lambda" key yields a sheet built on the fly.
            ''' </summary>
            Public Function TransformBessel2Hatt(ByVal TPoint As TwPoint, ByVal ToFylloXarth As String) As TwPoint
                TransformBessel2Hatt = TPoint.Copy
                TransformBessel2Hatt.X -= BesselL0
                TransformBessel2Hatt.X = DegToRad(TransformBessel2Hatt.X, True)
                TransformBessel2Hatt.Y = DegToRad(TransformBessel2Hatt.Y, True)
                TransformBessel2Hatt = hatt_project_philambda_to_xy(TransformBessel2Hatt, CType(FyllaXartou(ToFylloXarth), FylloXartou))
            End Function

            ''' <summary>
            ''' Same preparation as TransformBessel2Hatt. The integer zone is used as the key, so 10
            ''' selects "10"; only 9, 10 and 11 are present.
            ''' </summary>
            Public Function TransformBessel2UTM3(ByVal TPoint As TwPoint, ByVal Zonh As Integer) As TwPoint
                TransformBessel2UTM3 = TPoint.Copy
                TransformBessel2UTM3.X -= BesselL0
                TransformBessel2UTM3.X = DegToRad(TransformBessel2UTM3.X, True)
                TransformBessel2UTM3.Y = DegToRad(TransformBessel2UTM3.Y, True)
                TransformBessel2UTM3 = utm_project_philambda_to_xy(TransformBessel2UTM3, Me.ZonesUTM(Zonh))
            End Function


            Public Function TransformBessel2EGSA(ByVal TPoint As TwPoint) As TwPoint
                ' With no sheet cached from an earlier call, the search starts from this fixed
                ' sheet.
                If LastFylloXartou Is Nothing Then LastFylloXartou = DirectCast(FyllaXartou, SortedList(Of String, FylloXartou)).Item("ΑΘΗΝΑΙ - ΚΟΡΟΠΙΟΝ (18)")
                Dim TempTpoint As TwPoint
                Dim Counter As Long
                TempTpoint = TPoint.Copy
                TempTpoint.X -= BesselL0
                TempTpoint.X = DegToRad(TempTpoint.X, True)
                TempTpoint.Y = DegToRad(TempTpoint.Y, True)
                ' Each pass projects into the current guess sheet and converts to Egsa. It stops
                ' when the Egsa point lies inside that sheet's polygon; otherwise the sheet found
                ' for that point becomes the next guess.
                Do
                    Counter += 1
                    'Βρες αν ανήκει στο ίδιο φύλλο
                    Dim TestGG = hatt_project_philambda_to_xy(TempTpoint, LastFylloXartou)
                    TestGG = TransformHatt2Egsa(TestGG, LastFylloXartou.fName)
                    Dim unos As Boolean = LastFylloXartou.Contains(TestGG)
                    ' Counter reaches 21 on the 21st pass, so there are at most 21 passes. After
                    ' that the last result is returned even if it falls outside the sheet.
                    If unos = True Or Counter > 20 Then
                        TransformBessel2EGSA = TestGG
                        Exit Do
                    End If
                    LastFylloXartou = CurrentFyllo(TestGG)
                Loop

            End Function

            ''' <summary>
            ''' When the sheet has a polygon and its Id is not "0", the sheet's polynomial is
            ''' applied directly. Otherwise the point is moved through geographic coordinates into
            ''' whichever sheet contains it.
            ''' </summary>
            Public Function TransformHatt2Egsa(ByVal TPoint As TwPoint, ByVal FylloXarth As String) As TwPoint
                ' Any runtime error, such as an unknown sheet key, ends at err1 with the sentinel
                ' values.
                On Error GoTo err1
                ' Get FromFyllo
                Dim FX = CType(FyllaXartou(FylloXarth), FylloXartou)

                If FX.Tpoly Is Nothing Or FX.Id = "0" Then
                    If LastFylloXartou Is Nothing Then LastFylloXartou = DirectCast(FyllaXartou, SortedList(Of String, FylloXartou)).Item("ΑΘΗΝΑΙ - ΚΟΡΟΠΙΟΝ (18)")

                    Dim Counter As Long
                    Do
                        Counter += 1
                        ' Tpt starts as the caller's object, but hatt_project_xy_to_philambda
                        ' returns a new point, so in this branch TPoint itself is not modified.
                        Dim Tpt = TPoint
                        Tpt = hatt_project_xy_to_philambda(Tpt, FX)
                        Tpt = hatt_project_philambda_to_xy(Tpt, LastFylloXartou)
                        ' The recursion lands in the polynomial branch only when LastFylloXartou
                        ' has a polygon and an Id other than "0"; otherwise it searches again one
                        ' level deeper.
                        Tpt = TransformHatt2Egsa(Tpt, LastFylloXartou.fName)

                        Dim unos As Boolean = LastFylloXartou.Contains(Tpt)
                        If unos = True Or Counter > 20 Then
                            TransformHatt2Egsa = Tpt
                            Exit Do
                        End If

                        LastFylloXartou = CurrentFyllo(Tpt)
                    Loop
                Else
                    ' E1 is the Egsa X from the A coefficients and E2 the Egsa Y from the B
                    ' coefficients, both quadratic in the Hatt x and y.
                    Dim A_0, A_1, A_2, A_3, A_4, A_5 As Double
                    Dim B_0, B_1, B_2, B_3, B_4, B_5 As Double

                    A_0 = FX.A0
                    A_1 = FX.A1
                    A_2 = FX.A2
                    A_3 = FX.A3
                    A_4 = FX.A4
                    A_5 = FX.A5

                    B_0 = FX.B0
                    B_1 = FX.B1
                    B_2 = FX.B2
                    B_3 = FX.B3
                    B_4 = FX.B4
                    B_5 = FX.B5


                    ' For example, with A0=100, A1=1, the other A terms zero and Hatt x=50, E1 =
                    ' 150 whatever y is.
                    Dim E1 = A_0 + A_1 * TPoint.X + A_2 * TPoint.Y + A_3 * TPoint.X * TPoint.X + A_4 * TPoint.Y * TPoint.Y + A_5 * TPoint.X * TPoint.Y
                    Dim E2 = B_0 + B_1 * TPoint.X + B_2 * TPoint.Y + B_3 * TPoint.X * TPoint.X + B_4 * TPoint.Y * TPoint.Y + B_5 * TPoint.X * TPoint.Y
                    ' The result is written into the caller's TPoint object and that same object
                    ' is returned.
                    TPoint.X = E1
                    TPoint.Y = E2
                    Return TPoint
                End If
                Exit Function
err1:
                ' The failure sentinel overwrites the caller's point, so callers must check for
                ' Double.MinValue.
                TPoint.X = Double.MinValue
                TPoint.Y = Double.MinValue
                Return TPoint
            End Function

            ''' <summary>
            ''' Goes through geographic coordinates. Both projection helpers return new points, so
            ''' the input point is not modified.
            ''' </summary>
            Public Function TransformHatt2Hatt(ByVal TPoint As TwPoint, ByVal FromFylloXarth As String, ByVal ToFylloXarth As String) As TwPoint
                TransformHatt2Hatt = TPoint
                TransformHatt2Hatt = hatt_project_xy_to_philambda(TransformHatt2Hatt, CType(FyllaXartou(FromFylloXarth), FylloXartou))
                TransformHatt2Hatt = hatt_project_philambda_to_xy(TransformHatt2Hatt, CType(FyllaXartou(ToFylloXarth), FylloXartou))
            End Function

            Public Function TransformHatt2UTM3(ByVal TPoint As TwPoint, ByVal FylloXarth As String, ByVal Zonh As Integer) As TwPoint
                TransformHatt2UTM3 = TPoint
                TransformHatt2UTM3 = hatt_project_xy_to_philambda(TransformHatt2UTM3, CType(FyllaXartou(FylloXarth), FylloXartou))
                TransformHatt2UTM3 = utm_project_philambda_to_xy(TransformHatt2UTM3, Me.ZonesUTM(Zonh))
            End Function
            Public Function TransformHatt2Bessel(ByVal TPoint As TwPoint, ByVal FylloXarth As String) As TwPoint
                TransformHatt2Bessel = TPoint
                TransformHatt2Bessel = hatt_project_xy_to_philambda(TransformHatt2Bessel, CType(FyllaXartou(FylloXarth), FylloXartou))
                ' Reverses TransformBessel2Hatt: radians back through RadToDeg, then BesselL0 is
                ' restored to longitude.
                TransformHatt2Bessel.X = RadToDeg(TransformHatt2Bessel.X, True) + BesselL0
                TransformHatt2Bessel.Y = RadToDeg(TransformHatt2Bessel.Y, True)
            End Function

#End Region

#Region "TRANSFORM FROM UTM3 TO WHATEVER"

            ''' <summary>
            ''' Inverts the zone's projection to geographic coordinates, then projects into the
            ''' sheet. Zonh selects the zone key as in TransformBessel2UTM3.
            ''' </summary>
            Public Function TransformUTM32Hatt(ByVal TPoint As TwPoint, ByVal Zonh As Integer, ByVal FylloXarth As String) As TwPoint
                TransformUTM32Hatt = TPoint
                TransformUTM32Hatt = utm_project_xy_to_philambda(TransformUTM32Hatt, Me.ZonesUTM.Item(Zonh))
                TransformUTM32Hatt = hatt_project_philambda_to_xy(TransformUTM32Hatt, CType(FyllaXartou(FylloXarth), FylloXartou))
            End Function

            ''' <summary>
            ''' Zone-to-zone conversion passes through geographic coordinates, so the two zones may
            ''' differ by any amount.
            ''' </summary>
            Public Function TransformUTM32UTM3(ByVal TPoint As TwPoint, ByVal FromZonh As Integer, ByVal ToZonh As Integer) As TwPoint
                TransformUTM32UTM3 = TPoint
                TransformUTM32UTM3 = utm_project_xy_to_philambda(TransformUTM32UTM3, Me.ZonesUTM(FromZonh.ToString))
                TransformUTM32UTM3 = utm_project_philambda_to_xy(TransformUTM32UTM3, Me.ZonesUTM(ToZonh.ToString))
            End Function

            Public Function TransformUTM32Bessel(ByVal TPoint As TwPoint, ByVal FromZonh As Integer, ByVal ToZonh As Integer) As TwPoint

                TransformUTM32Bessel = TPoint
                ' Only FromZonh selects the projection inverted here.
                TransformUTM32Bessel = utm_project_xy_to_philambda(TransformUTM32Bessel, Me.ZonesUTM(FromZonh.ToString))
                TransformUTM32Bessel.X = RadToDeg(TransformUTM32Bessel.X, True) + modAssist.BesselL0
                TransformUTM32Bessel.Y = RadToDeg(TransformUTM32Bessel.Y, True)
            End Function

            Public Function TransformUTM32Egsa(ByVal TPoint As TwPoint, ByVal Zonh As Integer) As TwPoint

                If LastFylloXartou Is Nothing Then LastFylloXartou = DirectCast(FyllaXartou, SortedList(Of String, FylloXartou)).Item("ΑΘΗΝΑΙ - ΚΟΡΟΠΙΟΝ (18)")
                Dim TempTpoint As TwPoint

                Dim Counter As Long
                ' TempTpoint is not copied, but utm_project_xy_to_philambda returns a new point,
                ' so the caller's point is left unchanged.
                TempTpoint = TPoint
                Do
                    ' Uses the same sheet search as TransformBessel2EGSA, with at most 21 passes,
                    ' starting from the UTM inverse.
                    Counter += 1
                    'Βρες αν ανήκει στο ίδιο φύλλο
                    Dim TestGG As TwPoint = utm_project_xy_to_philambda(TempTpoint, ZonesUTM(Zonh.ToString))
                    TestGG = hatt_project_philambda_to_xy(TestGG, LastFylloXartou)
                    TestGG = TransformHatt2Egsa(TestGG, LastFylloXartou.fName)
                    Dim unos As Boolean = LastFylloXartou.Contains(TestGG)
                    If unos = True Or Counter > 20 Then
                        TransformUTM32Egsa = TestGG
                        Exit Do
                    End If
                    LastFylloXartou = CurrentFyllo(TestGG)
                Loop
            End Function

            ''' <summary>
            ''' Returns Hatt coordinates for the requested sheet. The point is first solved in the
            ''' sheet whose polynomial covers it, then reprojected if that sheet is not the
            ''' requested one.
            ''' </summary>
            Public Function TransformEgsa2Hatt(ByVal TPoint As TwPoint, ByVal FylloXarth As String) As TwPoint
                On Error GoTo noshp
                Dim GP As TwPoint
                Dim FX = CType(FyllaXartou(FylloXarth), FylloXartou)
                Dim ActualFX As FylloXartou
                ' A sheet without a polygon, or with Id "0", cannot supply coefficients, so the
                ' sheet is located from the Egsa point instead.
                If FX.Tpoly Is Nothing Or FX.Id = "0" Then
                    ActualFX = CurrentFyllo(TPoint)
                Else
                    ActualFX = FX
                End If

                Dim X, Y, b_1, A_1, b_0, b_2, A_2, E2, E1, dx, dy As Double
                X = TPoint.X
                Y = TPoint.Y

                'That's the 1st order approximation

                'Let's solve
                b_1 = ActualFX.B1
                A_1 = ActualFX.A1
                b_0 = ActualFX.B0
                b_2 = ActualFX.B2
                A_2 = ActualFX.A2
                ' This solves the linear part of the two polynomials as a 2×2 system. E2 is the
                ' Hatt x and E1 the Hatt y. With A1=B2=1 and A2=B1=0, E1 = Y−B0 and E2 = X−A0.
                E1 = (Y - b_0 + ((b_1 * ActualFX.A0) / A_1) - ((b_1 / A_1) * X)) / (-((b_1 * A_2) / A_1) + b_2)
                E2 = -((ActualFX.A0 + (A_2 * E1) - X) / A_1)

                ' Each pass evaluates the full quadratic at the current estimate and compares it
                ' with the target Egsa point.
                Do
                    'We do this to converge
                    X = ActualFX.A0 +
                        (ActualFX.A1 * E2) +
                        (ActualFX.A2 * E1) +
                        (ActualFX.A3 * E2 * E2) +
                        (ActualFX.A4 * E1 * E1) +
                        (ActualFX.A5 * E2 * E1)

                    Y = ActualFX.B0 +
                        (ActualFX.B1 * E2) +
                        (ActualFX.B2 * E1) +
                        (ActualFX.B3 * E2 * E2) +
                        (ActualFX.B4 * E1 * E1) +
                        (ActualFX.B5 * E2 * E1)

                    dx = TPoint.X - X
                    dy = TPoint.Y - Y
                    ' The raw residuals are added as corrections, so each step treats the
                    ' polynomial's Jacobian as the identity. In the linear-only example above, the
                    ' first residual is zero and the loop exits after one pass.
                    E2 += dx
                    E1 += dy
                Loop Until (Abs(dx) < 0.001 And Abs(dy) < 0.001)

                ' The solution overwrites the caller's point.
                TPoint.X = E2
                TPoint.Y = E1

                If FX.Id = ActualFX.Id Then
                    Return TPoint
                Else
                    If FX.Id = "0" Then
                        GP = TransformHatt2Hatt(TPoint, ActualFX.fName, FX.fName)
                    Else
                        ' A sheet built from a "phi_lambda" key is reached again by rebuilding its
                        ' key. Phi 38.5 and dLambda 1.25 give "38.500000_01.250000", which
                        ' FyllaXartouList.Item parses back into a sheet.
                        GP = TransformHatt2Hatt(TPoint, ActualFX.fName, Format(FX.Phi, "00.000000") & "_" & Format(FX.dLambda, "00.000000"))
                    End If

                    Return GP
                End If

                Exit Function
' Failure returns TPoint after writing -999999999999 into both coordinates.
noshp:
                TPoint.X = -999999999999
                TPoint.Y = -999999999999
                Return TPoint
            End Function

            Public Function TransformEgsa2UTM3(ByVal TPoint As TwPoint, ByVal Zonh As Integer) As TwPoint
                ' Get FromFyllo
                LastFylloXartou = CurrentFyllo(TPoint)
                ' CurrentFyllo stores the Egsa point's sheet first, so the Hatt result and the
                ' inverse projection on the next line use the same sheet. TPoint is also
                ' overwritten by TransformEgsa2Hatt.
                TPoint = TransformEgsa2Hatt(TPoint, LastFylloXartou.fName)

                TPoint = hatt_project_xy_to_philambda(TPoint, LastFylloXartou)
                TPoint = utm_project_philambda_to_xy(TPoint, ZonesUTM(Zonh.ToString))
                Return TPoint
            End Function

            Public Function TransformEgsa2Bessel(ByVal TPoint As TwPoint) As TwPoint
                LastFylloXartou = CurrentFyllo(TPoint)
                TPoint = TransformEgsa2Hatt(TPoint, LastFylloXartou.fName)
                TPoint = hatt_project_xy_to_philambda(TPoint, LastFylloXartou)

                ' Undoes the radian, BesselL0-relative form, giving degrees with absolute
                ' longitude.
                TPoint.X = RadToDeg(TPoint.X, True) + modAssist.BesselL0
                TPoint.Y = RadToDeg(TPoint.Y, True)
                Return TPoint
            End Function

            ''' <summary>
            ''' The cached sheet wins if its polygon contains the point. Otherwise sheets are
            ''' scanned in key order and the first one containing the point is returned; if none
            ''' contains it, the sheet whose centroid is nearest is returned.
            ''' </summary>
            Public Function CurrentFyllo(ByVal FPoint As TwPoint) As FylloXartou
                If FPoint Is Nothing Then Return Nothing
                Dim FyloXartous = FyllaXartou.Values()
                Dim curDistance As Double = Double.MaxValue
                Dim Nearest As FylloXartou
                If LastFylloXartou IsNot Nothing Then
                    If LastFylloXartou.Contains(FPoint) Then
                        Return LastFylloXartou
                    End If
                End If

                ' With overlapping polygons, the sheet whose key sorts first wins.
                For Each Fyl In FyloXartous
                    If Fyl.Tpoly.Contains(FPoint, False) Then
                        Return Fyl
                    End If

                    ' Centroid distance is kept only as a fallback for points outside every
                    ' polygon.
                    Dim tempD = Distance(Fyl.Tpoly.Centroid, FPoint)
                    If tempD < curDistance Then
                        curDistance = tempD
                        Nearest = Fyl
                    End If
                Next Fyl

                Return Nearest
            End Function
            Public Function CurrentZonh(ByVal FPoint As TwPoint) As ZoniUTM
                ' Boundaries belong to the outer zones: X = BesselL0−1.5 gives "9", X =
                ' BesselL0+1.5 gives "11", and X = BesselL0+0.4 gives "10".
                If FPoint.X <= BesselL0 - 1.5 Then
                    Return ZonesUTM("9")
                ElseIf FPoint.X >= BesselL0 + 1.5 Then
                    Return ZonesUTM("11")
                Else
                    Return ZonesUTM("10")

                End If

            End Function

            ''' <summary>
            ''' Returns the TopK sheets with the nearest centroids, keyed and sorted by distance.
            ''' </summary>
            Public Function NearestFylla(ByVal FPoint As TwPoint, ByVal TopK As Long) As SortedList(Of Double, FylloXartou)
                If FPoint Is Nothing Then Return Nothing
                Dim PorstSL As New SortedList(Of Double, FylloXartou)

                ' TopK 0 means every sheet.
                If TopK = 0 Then TopK = FyllaXartou.Count

                For Each Fyl In FyllaXartou.Values
                    ' Distances are keys, so two sheets at exactly the same centroid distance make
                    ' Add throw.
                    PorstSL.Add(Distance(Fyl.Tpoly.Centroid, FPoint), Fyl)
                Next
                Dim FinalSL As New SortedList(Of Double, FylloXartou)
                ' A TopK larger than the sheet count runs past the end of PorstSL and throws.
                For i = 0 To TopK - 1
                    FinalSL.Add(PorstSL.Keys(i), PorstSL.Values(i))
                Next

                Return FinalSL
            End Function

#End Region

            ''' <summary>
            ''' Projects radian longitude (relative to BesselL0) and latitude to Hatt x/y with a
            ''' series about the sheet centre, up to third order in the offsets. At the centre,
            ''' x1=y1=0, so the result is (0, 0).
            ''' </summary>
            Private Function hatt_project_philambda_to_xy(ByVal Twp As TwPoint, ByVal FX As FylloXartou) As TwPoint

                Dim x, y As Double
                Dim x1, y1 As Double
                Dim N, M As Double
                Dim cosphi, sinphi As Double
                Dim eta2 As Double

                Dim phi As Double
                Dim lam As Double
                phi = Twp.Y
                lam = Twp.X

                Dim FyloPhi As Double
                Dim FyloLambda As Double
                'Constants
                FyloPhi = DegToRad(FX.Phi, False) ' phi0
                FyloLambda = DegToRad(FX.dLambda, False) 'Lambda0
                ' get_et2 is used here without a cos² factor, unlike the UTM routines.
                eta2 = get_et2()
                y1 = phi - FyloPhi
                x1 = lam - FyloLambda
                cosphi = Cos(FyloPhi)
                sinphi = Sin(FyloPhi)
                N = ellipsoid_main_normal_section_radius(FyloPhi)
                M = ellipsoid_meridian_radius(FyloPhi)

                ' The bracket is multiplied by x1 on the following line, so x is odd in the
                ' longitude offset and changes sign across the central meridian.
                x = N * cosphi - M * sinphi * y1
                x -= (1.0 / 6) * M * cosphi * (2 + 9 * eta2 * sinphi * sinphi) * y1 * y1
                x -= (1.0 / 6) * N * cosphi * sinphi * sinphi * x1 * x1
                x *= x1

                ' y is the meridian-scaled latitude offset plus second- and third-order
                ' corrections.
                y = M * y1 + (1.0 / 2) * N * cosphi * sinphi * x1 * x1
                y += (3.0 / 2) * M * M * eta2 * sinphi * cosphi * y1 * y1 / N
                y += (1.0 / 6) * M * (1 - 4 * sinphi * sinphi + eta2 * Pow(cosphi, 4)) * y1 * x1 * x1

                Return New TwPoint(x, y)

            End Function

            ''' <summary>
            ''' Inverts hatt_project_philambda_to_xy with a series about the sheet centre. x=y=0
            ''' returns exactly the sheet's centre (FyloLambda, FyloPhi).
            ''' </summary>
            Private Function hatt_project_xy_to_philambda(ByVal Twp As TwPoint, ByVal FX As FylloXartou) As TwPoint
                Dim phi, lam, x, y, eta2, t, M, N, cosphi, sinphi As Double

                x = Twp.X
                y = Twp.Y

                Dim FyloPhi As Double
                Dim FyloLambda As Double
                'Constants
                FyloPhi = DegToRad(FX.Phi, False) ' phi0
                FyloLambda = DegToRad(FX.dLambda, False)
                eta2 = get_et2()

                ' All coefficients are evaluated at the centre latitude, not at the point, which
                ' keeps the series about a single origin.
                t = Tan(FyloPhi)
                cosphi = Cos(FyloPhi)
                sinphi = Sin(FyloPhi)

                N = ellipsoid_main_normal_section_radius(FyloPhi)
                M = ellipsoid_meridian_radius(FyloPhi)

                'Calculate latitude
                phi = FyloPhi + y / M - (1.0 / 2) * t * (x / M) * (x / N)
                phi -= (3.0 / 2) * eta2 * t * cosphi * cosphi * (y / M) * (y / N)
                phi -= (1.0 / 6) * (1 + 3 * t * t + eta2 * cosphi * cosphi - 9 * eta2 * sinphi * sinphi) * (y / M) * Pow(x / N, 2)

                'Calculate longitude
                lam = FyloLambda + x / (N * Cos(FyloPhi)) + (t / cosphi) * (x / N) * (y / N)
                ' Higher-order longitude corrections use the same x/N and y/N ratios as the
                ' latitude terms.
                lam += ((1 + 3 * t * t + eta2 * cosphi * cosphi) / (3 * cosphi)) * (x / N) * Pow(y / N, 2)
                lam -= ((t * t) / (3 * cosphi)) * Pow((x / N), 3)

                ' Longitude goes in X and latitude in Y, matching the forward projection's input.
                Return New TwPoint(lam, phi)
            End Function

            ''' <summary>
            ''' Inverse transverse Mercator: the offsets are removed, the footpoint latitude is
            ''' found from the northing, and latitude and longitude are expanded in powers of
            ''' x/(kappa0·N).
            ''' </summary>
            Private Function utm_project_xy_to_philambda(ByVal Twp As TwPoint, ByVal Zonh As ZoniUTM) As TwPoint
                Dim x As Double = Twp.X
                Dim y As Double = Twp.Y
                ' This removes what utm_project_philambda_to_xy added. Easting 200000 becomes x=0,
                ' which gives the zone's central meridian and latitude fit(y−yoffset).
                x -= xoffset 'eastings
                y -= yoffset 'northings

                Dim N, eta2, tanphi, VII, VIII As Double
                Dim M1, m1_2 As Double
                Dim FyloPhi As Double
                ' Prepare data
                FyloPhi = fit(y)
                N = ellipsoid_main_normal_section_radius(FyloPhi)
                tanphi = Tan(FyloPhi)
                ' Here eta2 is e'²·cos²φ at the footpoint latitude.
                eta2 = get_et2() * Cos(FyloPhi) * Cos(FyloPhi)

                ' Calculations
                M1 = x / (kappa0 * N)
                m1_2 = M1 * M1

                ' The latitude series has only even powers of M1, so points symmetric about the
                ' central meridian get the same latitude.
                VII = ((-(61.0 + 90.0 * tanphi * tanphi + 45.0 * tanphi * tanphi * tanphi * tanphi) * m1_2 / 720.0 + (5.0 + 3.0 * tanphi * tanphi + 6.0 * eta2 - 3.0 * eta2 * eta2 - 6.0 * tanphi * tanphi * eta2 - 9.0 * tanphi * tanphi * eta2 * eta2) / 24.0) * m1_2 - (1.0 + eta2) / 2.0) * m1_2 * tanphi + FyloPhi

                ' The longitude series is odd in M1. The zone's central meridian is added at the
                ' end, so the result is relative to BesselL0.
                VIII = (((5.0 + 6.0 * eta2 + 28.0 * tanphi * tanphi + 8.0 * tanphi * tanphi * eta2 + 24.0 * tanphi * tanphi * tanphi * tanphi) * m1_2 / 120.0 - (1.0 + 2.0 * tanphi * tanphi + eta2) / 6.0) * m1_2 + 1.0) * M1 / Cos(FyloPhi) + DegToRad(Zonh.Lambda, False)

                ' Longitude goes in X and latitude in Y.
                Return New TwPoint(VIII, VII)
            End Function

            ''' <summary>
            ''' Finds the latitude whose meridian arc equals the northing divided by kappa0. It
            ''' starts from arc/a and corrects by (target − arc(φ))/N(φ) on each pass.
            ''' </summary>
            Private Function fit(ByVal aphi As Double) As Double
                Dim DPhi As Double
                Dim Ui As Long
                Dim PhiBig_semiaxis As Double
                Dim PhiSgm As Double

                ' PhiSgm is the target arc length; for y = 0 it is 0, so the first update is zero
                ' and 0 is returned.
                PhiSgm = aphi / kappa0
                PhiBig_semiaxis = PhiSgm / Big_Semiaxis
                Ui = 0

                ' The loop runs while the change exceeds 1E-17, with a cap of 100 passes. Near
                ' typical latitudes that tolerance is finer than Double spacing, so it usually
                ' ends when an update leaves the value unchanged or at the cap.
                Do
                    Ui = Ui + 1
                    DPhi = PhiBig_semiaxis
                    PhiBig_semiaxis = PhiBig_semiaxis + ((PhiSgm - ellipsoid_arc(PhiBig_semiaxis)) / ellipsoid_main_normal_section_radius(PhiBig_semiaxis))
                Loop While Abs(PhiBig_semiaxis - DPhi) > 1E-17 And Ui < 100

                Return PhiBig_semiaxis
            End Function

            ''' <summary>
            ''' Meridian arc length from the equator to Phi, in radians, using a sine series in e²
            ''' up to e⁸.
            ''' </summary>
            Private Function ellipsoid_arc(ByVal Phi As Double) As Double

                Dim A As Double, e2 As Double, E4 As Double, E6 As Double, E8 As Double
                Dim b_2 As Double, A_2 As Double, A_4 As Double, A_6 As Double, A_8 As Double

                ' Local Constants
                A = Big_Semiaxis
                e2 = get_e2()
                E4 = e2 * e2
                E6 = E4 * e2
                E8 = E6 * e2
                ' b_2 is the linear coefficient and A_2…A_8 weight the sin(2φ)…sin(8φ) terms; all
                ' are fixed by e2, so they are recomputed on each call.
                b_2 = 1.0 + 0.75 * e2 + (45.0 / 64.0) * E4 + (175.0 / 256.0) * E6 + (11025.0 / 16384.0) * E8
                A_2 = (3.0 / 8.0) * e2 + (15.0 / 32.0) * E4 + (525.0 / 1024.0) * E6 + (2205.0 / 4096.0) * E8
                A_4 = (15.0 / 256.0) * E4 + (105.0 / 1024.0) * E6 + 0.25 * E8
                A_6 = (35.0 / 3072.0) * E6 + (105.0 / 4096.0) * E8
                A_8 = 0.00240855150477123 * E8

                ' Arc of meridian from the equator to Phi
                Dim arc As Double = A * (1 - e2) * (b_2 * Phi - A_2 * Sin(2 * Phi) + A_4 * Sin(4 * Phi) - A_6 * Sin(6 * Phi) + A_8 * Sin(8 * Phi))

                Return arc
            End Function

            Private Function get_e2() As Double
                ' Computes the first eccentricity squared, 1−(1−f)² = 2f−f². With InvF =
                ' 299.1528128, f ≈ 0.0033428 and e² ≈ 0.0066744.
                Dim Flattening As Double = 1.0 - (1.0 - 1.0 / InvF) * (1.0 - 1.0 / InvF)
                Return Flattening
            End Function

            ''' <summary>
            ''' Prime-vertical radius N = a/√(1−e²sin²φ). At the equator it equals the semi-axis.
            ''' </summary>
            Private Function ellipsoid_main_normal_section_radius(ByVal Phi As Double) As Double
                Dim a As Double = Big_Semiaxis
                Dim e2 As Double = get_e2()
                Dim N As Double = a / Sqrt(1.0 - e2 * Sin(Phi) * Sin(Phi))
                Return N
            End Function

            ''' <summary>
            ''' Second eccentricity squared, e²/(1−f)², which equals e²/(1−e²) ≈ 0.0067192.
            ''' </summary>
            Private Function get_et2() As Double
                Dim f As Double = (1 / InvF)
                Dim et2 As Double = (get_e2() / ((1 - f) * (1 - f)))
                Return et2
            End Function

            ''' <summary>
            ''' Meridian radius of curvature; at the equator it is a(1−e²), smaller than N there.
            ''' </summary>
            Private Function ellipsoid_meridian_radius(ByVal Phi As Double) As Double
                Dim a As Double = Big_Semiaxis
                'm = a (1 - e2) / Pow(1-e2 sin(Phi)sin(Phi),1.5)
                Dim e2 As Double = get_e2()
                Dim M As Double = a * (1.0 - e2) / Pow(1.0 - e2 * Sin(Phi) * Sin(Phi), 1.5)
                Return M
            End Function


            ''' <summary>
            ''' Geocentric Cartesian coordinates of a point on the ellipsoid surface (height zero)
            ''' from radian latitude in Y and longitude in X. Longitude is used exactly as given,
            ''' with no BesselL0 restored.
            ''' </summary>
            Public Function philambda_hatt_to_xyz(ByVal PhiLambda As TwPoint) As Object
                Dim lam As Double
                Dim phi As Double
                phi = PhiLambda.Y
                lam = PhiLambda.X
                Dim X As Double = ellipsoid_main_normal_section_radius(phi) * Cos(phi) * Cos(lam)
                Dim Y As Double = ellipsoid_main_normal_section_radius(phi) * Cos(phi) * Sin(lam)
                Dim Z As Double = ellipsoid_main_normal_section_radius(phi) * (1 - get_e2()) * Sin(phi)
                Return New TwPoint() With {.X = X, .Y = Y, .Z = Z}

            End Function


            ''' <summary>
            ''' Forward transverse Mercator for the given zone. A point on the zone's central
            ''' meridian gets x = xoffset = 200000 and y = kappa0·arc(φ)+yoffset.
            ''' </summary>
            Private Function utm_project_philambda_to_xy(ByVal p As TwPoint, ByVal Zonh As ZoniUTM) As TwPoint

                Dim lam As Double, phi As Double, tmp As Double, M As Double

                phi = p.Y
                lam = p.X
                Dim e2 As Double = get_e2()

                ' Constants
                Dim x, y As Double
                x = 0
                y = 0
                Dim tanphi As Double
                Dim eta2 As Double
                Dim A, N As Double

                ' tmp is the longitude offset from the zone's central meridian; both sides are
                ' relative to BesselL0.
                tmp = lam - DegToRad(Zonh.Lambda, False)

                tanphi = Tan(phi)
                eta2 = e2 * Cos(phi) * Cos(phi) / (1.0 - e2)

                ' A = Δλ·cosφ is the expansion variable; x uses its odd powers and y its even
                ' powers.
                A = tmp * Cos(phi)
                N = ellipsoid_main_normal_section_radius(phi)
                M = ellipsoid_arc(phi)

                x = (((5 - 18 * tanphi * tanphi + tanphi * tanphi * tanphi * tanphi + 14 * eta2 - 58 * tanphi * tanphi * eta2) * A * A / 120 + (1 - tanphi * tanphi + eta2) / 6) * A * A + 1) * A * kappa0 * N + xoffset

                y = M + N * tanphi / 2 * A * A + N * tanphi / 24 * (5 - tanphi * tanphi + 9 * eta2 + 4 * eta2 * eta2) * A * A * A * A + N * tanphi / 720 * (61 - 58 * tanphi * tanphi) * A * A * A * A * A * A
                ' kappa0 scales the arc and its corrections before yoffset is added;
                ' utm_project_xy_to_philambda subtracts yoffset and fit divides by kappa0 in the
                ' reverse order.
                y = y * kappa0 + yoffset

                Return New TwPoint(x, y)
            End Function

        End Class

    End Class

    ''' <summary>
    ''' Sheet table whose indexer also accepts "phi_lambda" keys, which are turned into sheets built
    ''' on the fly.
    ''' </summary>
    Public Class FyllaXartouList
        Inherits SortedList(Of String, FylloXartou)

        ''' <summary>
        ''' Returns Object, so callers CType the result. Known keys return the stored sheet.
        ''' </summary>
        Public Overloads Default ReadOnly Property Item(ByVal key As String) As Object
            Get
                If ContainsKey(key) Then Return MyBase.Item(key)
                'Ενεργοποίηση αν δεν βρεθεί το κλειδί
                If key.Contains("_") = True Then
                    ' Then its from Phi and Lambda
                    Dim Katakor, dLambda As String
                    ' Text before the first "_" is the centre latitude and text after it is the
                    ' longitude; any further "_" parts are ignored.
                    Katakor = key.Split("_"c)(0)
                    dLambda = key.Split("_"c)(1)
                    'Replace the dot characters if necessary
                    If IsNumeric(Katakor) = False Then Katakor = Katakor.Remove(6, 1).Remove(8, 1)
                    If IsNumeric(dLambda) = False Then dLambda = dLambda.Remove(6, 1).Remove(8, 1)

                    ' When a part is still not numeric after one character at index 6 and then one
                    ' at index 8 are removed, the key is rejected.
                    If IsNumeric(Katakor) = True And IsNumeric(dLambda) = True Then
                        ' The new sheet is not stored, and it has no Id, no polygon and zero
                        ' coefficients. Because of that, the Egsa routes treat it through their
                        ' sheet-search branch.
                        Return New FylloXartou With {.Phi = CDbl(Katakor), .dLambda = CDbl(dLambda), .fName = "ΗΑΤΤ με Κ.Π. φ0=" & Katakor & " && (δ)λ0=" & dLambda}
                    Else
                        Throw New Exception("Το φύλλο χάρτου δεν αναγνωρίζεται")
                    End If
                Else
                    Throw New Exception("Το φύλλο χάρτου δεν αναγνωρίζεται")

                End If

            End Get
        End Property
    End Class

    ''' <summary>
    ''' One map sheet: its Hatt projection centre, its Hatt→Egsa polynomial and its boundary
    ''' polygon.
    ''' </summary>
    Public Class FylloXartou

        ''' <summary>
        ''' Id "0" is treated like a sheet without a polygon by the Egsa routes.
        ''' </summary>
        Public Id As String

        Public fName As String
        ''' <summary>
        ''' Phi and dLambda are the Hatt centre, passed through DegToRad; dLambda is relative to
        ''' BesselL0 like all longitudes here.
        ''' </summary>
        Public Phi As Double
        Public dLambda As Double
        Public Type5000 As String

        ''' <summary>
        ''' A0…A5 give the Egsa X as A0 + A1·x + A2·y + A3·x² + A4·y² + A5·x·y of the Hatt x/y.
        ''' </summary>
        Public A0 As Double
        Public A1 As Double
        Public A2 As Double
        Public A3 As Double
        Public A4 As Double
        Public A5 As Double

        ''' <summary>
        ''' B0…B5 give the Egsa Y with the same terms as A0…A5.
        ''' </summary>
        Public B0 As Double
        Public B1 As Double
        Public B2 As Double
        Public B3 As Double
        Public B4 As Double
        Public B5 As Double

        ''' <summary>
        ''' The boundary is tested against Egsa-side points throughout, and its centroid drives
        ''' nearest-sheet fallbacks.
        ''' </summary>
        Public Tpoly As TwPolyline

        Public Function Contains(ByVal Twp As TwPoint) As Boolean
            Return Tpoly.Contains(Twp, False)
        End Function
    End Class

End Namespace
