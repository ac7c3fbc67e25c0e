Namespace CoordConvert
Partial Public Class TwCoordConvert
    Partial Private Class TwBesselTransform

        ''' <summary>
        ''' Fills FyllaXartou with sheets 200 to 300, one block per sheet. Every block follows the
        ''' same recipe: a new FylloXartou, its Id and fName, Phi and dLambda, the twelve
        ''' coefficients A0 to A5 and B0 to B5, then a four-corner TwPolyline put in Tpoly, and only
        ''' then Add. Nothing here catches errors, so if any AddPoint or Add throws, the sheets
        ''' after it in this method are never loaded.
        ''' </summary>
        Private Sub ColPopFylla3()
            'ΛΙΜΝΗ (200)
            Dim mak As New FylloXartou
            ' Id is a string, so "200" is text, not a number. The coefficients are identical to
            ' sheet 299 ΠΗΛΙΟΝ, whose left edge is this sheet's right edge. Change both sets
            ' together or neither.
            mak.Id = "200"
            ' fName has to be set before the Add at the end of the block, which reads it back from
            ' mak. No two blocks in this method use the same fName string.
            mak.fName = "ΛΙΜΝΗ"
            mak.Phi = 38.45
            ' The pair Phi 38.45 and dLambda −0.15 occurs only here and in sheet 299; sheet 292
            ' also has Phi 38.45 but dLambda −0.45.
            mak.dLambda = -0.15
            ' A0 453637.6 lies inside this polygon's X range (434625.215 to 456502.302), 2712.803
            ' left of the lower-right corner's X 456350.403. B0 is 231.747 above that corner's Y
            ' 4288749.183.
            mak.A0 = 453637.6
            ' In every sheet here A1 and B2 lie close to 1, and A2 is close to the negative of B1
            ' (0.0058377 against −0.0058421 here). A flipped sign or a swapped pair after an edit
            ' breaks that pattern and shows up at once.
            mak.A1 = 0.9996193
            mak.A2 = 0.0058377
            ' A3 to A5, like B3 to B5, are of order 1E-11 to 1E-9, many powers of ten below A1 and
            ' A2. When copying them, check the exponent as well as the digits, because an exponent
            ' off by one still looks plausible.
            mak.A3 = -6.5E-10
            mak.A4 = 5.9E-10
            mak.A5 = -1.0E-11
            ' 4.28898093E+06 is 4288980.93; the exponent form is only how the literal is written,
            ' and every Y value and B0 in this method uses it.
            mak.B0 = 4.28898093E+06
            mak.B1 = -0.0058421
            mak.B2 = 0.9996147
            mak.B3 = 2.4E-10
            mak.B4 = -5.1E-10
            mak.B5 = -1.53E-09
            ' Corners are always listed in the same turn: larger Y and smaller X first, then
            ' larger X, then the lower right, then the lower left. Keep that order when editing,
            ' because swapping two corners makes the edges cross. Sheet 200 spans 21649.2 in X
            ' along its top edge (456502.302 − 434853.102) and 27743.474 in Y down its left edge
            ' (4316640.951 − 4288897.477). The shape is not an axis-aligned rectangle: the left
            ' edge drifts from X 434853.102 to 434625.215, so min/max bounds would not cover the
            ' same area.
            Dim polin = New TwPolyline
            ' A fresh TwPoint is made before every corner, so no two corners share one instance,
            ' whatever AddPoint does with the reference it receives.
            Dim ppoint = New TwPoint
            ppoint.X = 434853.102
            ppoint.Y = 4.316640951E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ' The top edge falls from Y 4316640.951 to 4316492.367, a drop of 148.584 from left to
            ' right, so it is not horizontal either.
            ppoint.X = 456502.302
            ppoint.Y = 4.316492367E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ' The right edge moves 151.899 left going down (456502.302 to 456350.403). These same
            ' two points are the first and fourth corners of sheet 299.
            ppoint.X = 456350.403
            ppoint.Y = 4.288749183E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ' The bottom edge is 21725.188 wide (456350.403 − 434625.215), which is 75.988 wider
            ' than the top edge.
            ppoint.X = 434625.215
            ppoint.Y = 4.288897477E+06
            polin.AddPoint(ppoint)
            ' polin is handed over whole. The next block makes a new TwPolyline rather than
            ' clearing this one, and a new FylloXartou rather than reusing mak, so each stored
            ' sheet keeps its own object and its own four corners.
            mak.Tpoly = polin
            ' The sheet is passed to Add only after Tpoly is set, with fName as the first argument
            ' and the Id not used. Two blocks with the same fName would therefore meet in
            ' FyllaXartou under one name.
            FyllaXartou.Add(mak.fName, mak)
            'ΛΙΤΟΧΩΡΟΝ (201)
            mak = New FylloXartou
            ' No corner of this sheet reappears elsewhere in this method, so its polygon can be
            ' edited without touching another block here. No other sheet here uses its Phi and
            ' dLambda pair.
            mak.Id = "201"
            mak.fName = "ΛΙΤΟΧΩΡΟΝ"
            mak.Phi = 40.15
            mak.dLambda = -1.15
            ' A0 369585.94 is 2166.119 left of the smallest corner X 371752.059, and B0 4456429.27
            ' is 244.004 above the largest corner Y 4456185.266. A0 and B0 therefore need not fall
            ' inside their own sheet.
            mak.A0 = 369585.94
            mak.A1 = 0.9996775
            ' A2 0.0173122 and B1 −0.0173071 differ in magnitude by only 0.0000051, even though
            ' both are about three times sheet 200's pair.
            mak.A2 = 0.0173122
            mak.A3 = -1.04E-09
            mak.A4 = 1.81E-09
            mak.A5 = -3.6E-10
            mak.B0 = 4.45642927E+06
            mak.B1 = -0.0173071
            mak.B2 = 0.9996669
            mak.B3 = 1.0E-10
            mak.B4 = 2.3E-10
            mak.B5 = -3.03E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ' The top edge is 21263.901 wide (393484.218 − 372220.317) and drops 329.737 in Y from
            ' left to right.
            ppoint.X = 372220.317
            ppoint.Y = 4.456185266E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 393484.218
            ppoint.Y = 4.455855529E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 393094.045
            ppoint.Y = 4.428105429E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ' The left edge leans 468.258 in X over a height of 27750.599 (4456185.266 −
            ' 4428434.667).
            ppoint.X = 371752.059
            ppoint.Y = 4.428434667E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΛΟΥΤΡΑ ΕΛΕΥΘΕΡΙΩΝ (202)
            mak = New FylloXartou
            ' The top-left and top-right corners equal the lower-left and lower-right corners of
            ' sheet 266, and the coefficients match 266 exactly. The left edge sits at X ≈
            ' 499800.46, the same vertical line used by 236, 260, 266, 269 and 297.
            mak.Id = "202"
            mak.fName = "ΛΟΥΤΡΑ ΕΛΕΥΘΕΡΙΩΝ"
            mak.Phi = 40.45
            ' Every sheet in this method with dLambda 0.15 (202, 236, 245, 260, 266, 269 and 297)
            ' has A2 below 0.001 in magnitude. Every other sheet has at least 0.0046488, the value
            ' in sheet 295.
            mak.dLambda = 0.15
            ' A0 497168.04 is 2632.403 left of the left edge. B0 4510794.51 is 156.369 above the
            ' top-right Y 4510638.141, whereas in sheet 266, with the same coefficients, B0 falls
            ' inside the Y range.
            mak.A0 = 497168.04
            mak.A1 = 0.9996234
            mak.A2 = 0.0004059
            mak.A3 = -4.0E-11
            mak.A4 = -1.1E-10
            mak.A5 = -3.0E-10
            mak.B0 = 4.51079451E+06
            mak.B1 = -0.0003987
            mak.B2 = 0.9996108
            mak.B3 = -2.0E-11
            mak.B4 = 4.2E-10
            mak.B5 = 7.0E-11
            polin = New TwPolyline
            ppoint = New TwPoint
            ' X 499800.461 and 499800.443 differ by only 0.018, so this left edge is almost
            ' exactly vertical, unlike the 227.887 drift of sheet 200's left edge.
            ppoint.X = 499800.461
            ppoint.Y = 4.510608103E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ' The top edge is 21105.61 wide and rises 30.038 from left to right.
            ppoint.X = 520906.071
            ppoint.Y = 4.510638141E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ' The right edge moves 78.822 outward going down, which makes the bottom edge 21184.45
            ' wide.
            ppoint.X = 520984.893
            ppoint.Y = 4.482886716E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 499800.443
            ppoint.Y = 4.482856713E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΛΥΓΟΥΡΙΟΝ (203)
            mak = New FylloXartou
            ' The left edge equals sheet 234's right edge. The right edge equals sheet 210's left
            ' edge, and the top-right corner is also sheet 208's lower-left. The lower-left corner
            ' is also sheet 286's top-right. Sheet 234 shares Phi and dLambda but has its own
            ' coefficients (A0 408951.79 against 408951.92).
            mak.Id = "203"
            mak.fName = "ΛΥΓΟΥΡΙΟΝ"
            mak.Phi = 37.45
            mak.dLambda = -0.45
            ' A0 408951.79 is 2453.566 left of the lower-left X 411405.356, and B0 4178401.62 is
            ' 260.393 above the top-left Y. Sheet 234's B0 4178401.41 differs from this one by
            ' 0.21.
            mak.A0 = 408951.79
            mak.A1 = 0.9996805
            mak.A2 = 0.0110617
            mak.A3 = -9.2E-10
            mak.A4 = 1.64E-09
            ' A5, B3 and B4 have opposite signs here and in sheet 234, although the two sheets
            ' share Phi and dLambda, so a sign that differs from 234 does not by itself mark an
            ' error.
            mak.A5 = 1.95E-09
            mak.B0 = 4.17840162E+06
            mak.B1 = -0.0110704
            mak.B2 = 0.9996886
            mak.B3 = -6.2E-10
            mak.B4 = 9.3E-10
            mak.B5 = -3.83E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ' The top edge is 22025.29 wide and falls 205.9 from left to right. Sheet 300's top
            ' edge has exactly the same width.
            ppoint.X = 411700.879
            ppoint.Y = 4.178141227E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 433726.169
            ppoint.Y = 4.177935327E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 433504.554
            ppoint.Y = 4.150197701E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ' The left edge moves 295.523 left going down, over a height of 27738.105.
            ppoint.X = 411405.356
            ppoint.Y = 4.150403122E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΑΡΩΝΙΑ (204)
            mak = New FylloXartou
            ' The left edge (corners 1 and 4) equals sheet 273's right edge, and the coefficients
            ' match 273 exactly.
            mak.Id = "204"
            mak.fName = "ΜΑΡΩΝΙΑ"
            mak.Phi = 40.45
            mak.dLambda = 1.45
            ' A0 623785.22 is 2175.431 left of the smallest X 625960.651, while B0 4511826.59
            ' falls inside the Y range, 136.395 above the lower-left corner.
            mak.A0 = 623785.22
            mak.A1 = 0.9996697
            ' Here A2 is negative and B1 positive. In this method every sheet with dLambda 0.45 or
            ' more follows that pattern, and every sheet with dLambda 0.15 or less has A2 positive
            ' and B1 negative.
            mak.A2 = -0.0167072
            mak.A3 = 1.82E-09
            mak.A4 = -1.19E-09
            mak.A5 = -9.0E-11
            mak.B0 = 4.51182659E+06
            mak.B1 = 0.0166824
            mak.B2 = 0.9996562
            mak.B3 = 5.0E-11
            mak.B4 = 3.5E-10
            mak.B5 = 3.47E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 625960.651
            ppoint.Y = 4.539444177E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ' The top edge is 21027.551 wide and rises 391.35 from left to right, the opposite
            ' tilt to sheet 203's top edge.
            ppoint.X = 646988.202
            ppoint.Y = 4.539835527E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 647543.108
            ppoint.Y = 4.512081043E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ' The left edge moves 475.582 right going down, whereas the left edges of sheets 200
            ' to 203 all move left.
            ppoint.X = 626436.233
            ppoint.Y = 4.511690195E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΑΥΡΟΒΟΥΝΙΟΝ (205)
            mak = New FylloXartou
            ' The top-left corner is sheet 272's lower-right. The top-right is shared with 222 and
            ' 285, and the lower-right is 285's lower-left. The coefficients are identical to 272.
            mak.Id = "205"
            mak.fName = "ΜΑΥΡΟΒΟΥΝΙΟΝ"
            mak.Phi = 36.45
            mak.dLambda = -1.15
            ' A0 363106.91 is 2783.662 left of the top-left X, and B0 4068067.38 is 288.992 above
            ' its Y. In sheet 272 the same pair falls inside the polygon, beside that shared
            ' corner.
            mak.A0 = 363106.91
            mak.A1 = 0.9997337
            mak.A2 = 0.0160302
            mak.A3 = -2.7E-09
            mak.A4 = 1.92E-09
            mak.A5 = -7.3E-10
            mak.B0 = 4.06806738E+06
            mak.B1 = -0.0160286
            mak.B2 = 0.9997373
            mak.B3 = 2.3E-10
            mak.B4 = -3.4E-10
            mak.B5 = -4.17E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ' The top edge is 22319.485 wide, 1291.934 wider than sheet 204's, and it falls
            ' 320.501 from left to right.
            ppoint.X = 365890.572
            ppoint.Y = 4.067778388E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 388210.057
            ppoint.Y = 4.067457887E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 387849.092
            ppoint.Y = 4.039723669E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ' The left edge moves 433.215 left going down, over a height of 27735.072.
            ppoint.X = 365457.357
            ppoint.Y = 4.040043316E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΕΓΑ ΔΕΡΕΙΟΝ (206)
            mak = New FylloXartou
            ' The top edge equals sheet 218's bottom edge, and the lower-right corner is sheet
            ' 294's top-left. Sheet 218 has the same Phi and dLambda but slightly different
            ' coefficients (A0 664743.34 against 664743.28), so do not copy one over the other.
            mak.Id = "206"
            mak.fName = "ΜΕΓΑ ΔΕΡΕΙΟΝ"
            mak.Phi = 41.15
            mak.dLambda = 2.15
            ' A0 664743.34 is 2635.338 left of the top-left X, and B0 4568156.21 lies inside the Y
            ' range. Against sheet 218, A0 differs by 0.06 and B0 by 0.01, but A1 is 0.9996989
            ' here and 0.9996909 there.
            mak.A0 = 664743.34
            mak.A1 = 0.9996989
            mak.A2 = -0.0226246
            mak.A3 = 2.2E-09
            mak.A4 = -2.03E-09
            mak.A5 = 4.0E-11
            mak.B0 = 4.56815621E+06
            mak.B1 = 0.0226223
            mak.B2 = 0.999695
            mak.B3 = -2.0E-11
            mak.B4 = -2.8E-10
            mak.B5 = 4.16E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ' The top edge is 20948.619 wide and rises 512.499. The left edge moves 637.472 right
            ' going down.
            ppoint.X = 667378.678
            ppoint.Y = 4.56804326E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 688327.297
            ppoint.Y = 4.568555759E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 689044.55
            ppoint.Y = 4.540799027E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ' The bottom edge runs from X 668016.15 to 689044.55, a width of 21028.4, so the sheet
            ' is 79.781 wider at the bottom than at the top.
            ppoint.X = 668016.15
            ppoint.Y = 4.540287135E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΕΓΑΛΟΥΠΟΛΙΣ (207)
            mak = New FylloXartou
            ' The lower-right corner is sheet 212's top-right. Sheet 212 shares Phi, dLambda and
            ' B0 4124371.61, but its A0 is 319657.26 against 319657.5 here, and the other terms
            ' differ too.
            mak.Id = "207"
            mak.fName = "ΜΕΓΑΛΟΥΠΟΛΙΣ"
            mak.Phi = 37.15
            mak.dLambda = -1.45
            ' A0 319657.5 is 2757.581 left of the lower-left X 322415.081, and B0 is 299.709 above
            ' that corner's Y. That corner is sheet 212's top-right, and in 212 the same B0 falls
            ' inside the polygon.
            mak.A0 = 319657.5
            mak.A1 = 0.9997985
            mak.A2 = 0.0215042
            mak.A3 = -2.09E-09
            mak.A4 = 2.26E-09
            mak.A5 = -4.6E-10
            mak.B0 = 4.12437161E+06
            mak.B1 = -0.0215025
            mak.B2 = 0.9997914
            mak.B3 = 2.0E-10
            mak.B4 = -2.4E-10
            mak.B5 = -4.38E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ' The top edge is 22101.618 wide and falls 440.419. The left edge is 27740.317 high.
            ppoint.X = 323003.063
            ppoint.Y = 4.151812218E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 345104.681
            ppoint.Y = 4.151371799E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 344590.274
            ppoint.Y = 4.123632537E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ' The left edge moves 587.982 left going down.
            ppoint.X = 322415.081
            ppoint.Y = 4.124071901E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΕΓΑΡΑ (208)
            mak = New FylloXartou
            ' The bottom edge is sheet 210's top edge, and the lower-left corner is also sheet
            ' 203's top-right. Sheet 210 has the same Phi and dLambda with different coefficients,
            ' and neither set may be reused for the other.
            mak.Id = "208"
            mak.fName = "ΜΕΓΑΡΑ"
            mak.Phi = 37.45
            mak.dLambda = -0.15
            ' A0 452996.01 lies inside the X range, 2755.13 left of the lower-right X, and B0
            ' 4178032.26 is 96.933 above the lower-left Y. In sheet 210 the nearly equal B0
            ' 4178032.08 lies above the polygon, so these values sit close to the edge the two
            ' sheets share.
            mak.A0 = 452996.01
            mak.A1 = 0.9996362
            mak.A2 = 0.0057472
            mak.A3 = -7.0E-11
            mak.A4 = -1.1E-10
            mak.A5 = -2.8E-10
            mak.B0 = 4.17803226E+06
            mak.B1 = -0.0057297
            mak.B2 = 0.9996069
            mak.B3 = -5.0E-11
            mak.B4 = 8.0E-10
            mak.B5 = -8.7E-10
            polin = New TwPolyline
            ppoint = New TwPoint
            ' The top edge is 21950.651 wide and falls 147.379. The left edge is 27738.786 high.
            ppoint.X = 433949.048
            ppoint.Y = 4.205674113E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 455899.699
            ppoint.Y = 4.205526734E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 455751.14
            ppoint.Y = 4.177788274E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ' The left edge moves 222.879 left going down.
            ppoint.X = 433726.169
            ppoint.Y = 4.177935327E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΕΔΟΥΣΑ (209)
            mak = New FylloXartou
            ' The right edge is sheet 230's left edge, and the lower-left corner is sheet 271's
            ' top-right. The coefficients are identical to 271.
            mak.Id = "209"
            mak.fName = "ΜΕΔΟΥΣΑ"
            mak.Phi = 41.15
            mak.dLambda = 1.15
            ' A0 580964.99 is 2302.694 left of the smallest X 583267.684. B0 4566742.66 is 146.081
            ' above the lower-left Y 4566596.579, which belongs to the same point as sheet 271's
            ' top-right corner.
            mak.A0 = 580964.99
            mak.A1 = 0.9996376
            mak.A2 = -0.0111061
            mak.A3 = 9.8E-10
            mak.A4 = -8.1E-10
            mak.A5 = -6.0E-11
            mak.B0 = 4.56674266E+06
            mak.B1 = 0.011101
            mak.B2 = 0.999632
            mak.B3 = -1.2E-10
            mak.B4 = -2.0E-11
            mak.B5 = 1.89E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ' The top edge is 20867.162 wide and rises 271.516. The left edge is 27755.569 high.
            ppoint.X = 583267.684
            ppoint.Y = 4.594352148E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 604134.846
            ppoint.Y = 4.594623664E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 604535.143
            ppoint.Y = 4.566867793E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ' The left edge moves 320.213 right going down.
            ppoint.X = 583587.897
            ppoint.Y = 4.566596579E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΕΘΑΝΑ (210)
            mak = New FylloXartou
            ' All four corners are shared: the top edge with sheet 208 and the left edge with
            ' sheet 203. Moving any corner here needs the matching change in one of those two.
            mak.Id = "210"
            mak.fName = "ΜΕΘΑΝΑ"
            mak.Phi = 37.45
            mak.dLambda = -0.15
            ' A0 452995.99 lies within the X range. B0 4178032.08 is 96.753 above the largest Y
            ' 4177935.327, which is the top-left corner shared with sheets 203 and 208.
            mak.A0 = 452995.99
            mak.A1 = 0.9996179
            mak.A2 = 0.0057364
            mak.A3 = -6.7E-10
            mak.A4 = 1.05E-09
            mak.A5 = -5.8E-10
            mak.B0 = 4.17803208E+06
            mak.B1 = -0.0057042
            mak.B2 = 0.9995993
            mak.B3 = -1.5E-10
            mak.B4 = -1.05E-09
            mak.B5 = -2.6E-10
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 433726.169
            ppoint.Y = 4.177935327E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 455751.14
            ppoint.Y = 4.177788274E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 455603.421
            ppoint.Y = 4.150050996E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 433504.554
            ppoint.Y = 4.150197701E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΕΛΑΜΠΕΣ (211)
            mak = New FylloXartou
            ' The top edge is sheet 295's bottom edge. Both sheets use Phi 35.15 and dLambda 0.45,
            ' but the coefficients differ (A1 0.999584 here, 0.9995716 in 295).
            mak.Id = "211"
            mak.fName = "ΜΕΛΑΜΠΕΣ"
            mak.Phi = 35.15
            mak.dLambda = 0.45
            mak.A0 = 542419.36
            mak.A1 = 0.999584
            mak.A2 = -0.0047089
            mak.A3 = 2.98E-09
            mak.A4 = -1.85E-09
            mak.A5 = -1.0E-11
            mak.B0 = 3.90071649E+06
            mak.B1 = 0.0046614
            mak.B2 = 0.9996009
            mak.B3 = 4.1E-10
            mak.B4 = -4.9E-10
            mak.B5 = 3.06E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 545288.795
            ppoint.Y = 3.900468095E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 568033.586
            ppoint.Y = 3.900611274E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 568242.388
            ppoint.Y = 3.872885129E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 545427.982
            ppoint.Y = 3.8727424E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΕΛΙΓΑΛΑΣ (212)
            mak = New FylloXartou
            ' The top-right corner equals sheet 207's lower-left. The top edge runs from X
            ' 300238.98 to 322415.081, a span of 22176.101.
            mak.Id = "212"
            mak.fName = "ΜΕΛΙΓΑΛΑΣ"
            mak.Phi = 37.15
            mak.dLambda = -1.45
            mak.A0 = 319657.26
            mak.A1 = 0.9997963
            mak.A2 = 0.0214661
            mak.A3 = -1.62E-09
            mak.A4 = 1.08E-09
            mak.A5 = -1.2E-10
            mak.B0 = 4.12437161E+06
            mak.B1 = -0.0214859
            mak.B2 = 0.9998
            mak.B3 = 5.8E-10
            mak.B4 = 5.0E-10
            mak.B5 = -4.52E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 300238.98
            ppoint.Y = 4.124569922E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 322415.081
            ppoint.Y = 4.124071901E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 321830.487
            ppoint.Y = 4.096332618E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 299581.202
            ppoint.Y = 4.096829414E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΕΣΗ (213)
            mak = New FylloXartou
            ' The top-left corner is sheet 271's lower-right, and the right edge equals sheet
            ' 273's left edge.
            mak.Id = "213"
            mak.fName = "ΜΕΣΗ"
            mak.Phi = 40.45
            mak.dLambda = 1.15
            mak.A0 = 581578.39
            mak.A1 = 0.999646
            mak.A2 = -0.0109579
            mak.A3 = 9.0E-10
            mak.A4 = -1.95E-09
            mak.A5 = -3.3E-10
            mak.B0 = 4.5112426E+06
            mak.B1 = 0.0110169
            mak.B2 = 0.9995749
            mak.B3 = 3.0E-11
            mak.B4 = 1.61E-09
            mak.B5 = 1.26E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 583906.505
            ppoint.Y = 4.538842192E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 604933.436
            ppoint.Y = 4.539113074E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 605329.719
            ppoint.Y = 4.511359515E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 584223.505
            ppoint.Y = 4.51108897E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΕΣΟΛΟΓΓΙΟΝ (214)
            mak = New FylloXartou
            ' The bottom edge is sheet 235's top edge. Sheets 235 and 291 share this Phi 38.15 and
            ' dLambda −2.15, each with its own coefficients.
            mak.Id = "214"
            mak.fName = "ΜΕΣΟΛΟΓΓΙΟΝ"
            mak.Phi = 38.15
            mak.dLambda = -2.15
            mak.A0 = 278319.52
            mak.A1 = 0.9998033
            mak.A2 = 0.0273654
            mak.A3 = -4.19E-09
            mak.A4 = 4.25E-09
            mak.A5 = -1.13E-09
            mak.B0 = 4.23641038E+06
            mak.B1 = -0.0274091
            mak.B2 = 0.9997937
            mak.B3 = 3.5E-10
            mak.B4 = 1.02E-09
            mak.B5 = -6.26E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 259974.382
            ppoint.Y = 4.264472726E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 281780.044
            ppoint.Y = 4.263850427E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 281028.023
            ppoint.Y = 4.236103741E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 259147.004
            ppoint.Y = 4.236724766E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΕΣΟΠΟΤΑΜΙΑ (215)
            mak = New FylloXartou
            ' The bottom edge equals sheet 241's top edge. The coefficients are not shared with
            ' any other sheet here.
            mak.Id = "215"
            mak.fName = "ΜΕΣΟΠΟΤΑΜΙΑ"
            mak.Phi = 40.45
            mak.dLambda = -2.45
            mak.A0 = 243923.6
            mak.A1 = 0.9998098
            mak.A2 = 0.0346103
            mak.A3 = -3.28E-09
            mak.A4 = 3.13E-09
            mak.A5 = -4.1E-10
            mak.B0 = 4.51522518E+06
            mak.B1 = -0.0345871
            mak.B2 = 0.9998054
            mak.B3 = -3.7E-10
            mak.B4 = -3.3E-10
            mak.B5 = -5.93E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 246515.401
            ppoint.Y = 4.514937992E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 267624.973
            ppoint.Y = 4.514246017E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 266756.948
            ppoint.Y = 4.486489709E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 245568.286
            ppoint.Y = 4.487180752E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΕΣΟΧΩΡΙΟΝ (216)
            mak = New FylloXartou
            ' The top-left corner is shared by sheets 268 and 269. The right edge equals sheet
            ' 287's left edge, and the top-right corner is also 268's lower-right.
            mak.Id = "216"
            mak.fName = "ΜΕΣΟΧΩΡΙΟΝ"
            mak.Phi = 41.15
            mak.dLambda = 0.45
            mak.A0 = 539077.21
            mak.A1 = 0.9996137
            mak.A2 = -0.0053879
            mak.A3 = -7.6E-10
            mak.A4 = 7.8E-10
            mak.A5 = -1.93E-09
            mak.B0 = 4.56639803E+06
            mak.B1 = 0.0053818
            mak.B2 = 0.9995963
            mak.B3 = 5.5E-10
            mak.B4 = -3.9E-10
            mak.B5 = -8.0E-11
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 520667.186
            ppoint.Y = 4.59389968E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 541533.904
            ppoint.Y = 4.59399017E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 541693.986
            ppoint.Y = 4.566235003E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 520747.217
            ppoint.Y = 4.566144621E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΕΣΤΑ (217)
            mak = New FylloXartou
            ' No corner is shared within this method. Phi 38.15 and dLambda 2.15 appear only here.
            mak.Id = "217"
            mak.fName = "ΜΕΣΤΑ"
            mak.Phi = 38.15
            mak.dLambda = 2.15
            mak.A0 = 672050.45
            mak.A1 = 0.9997406
            mak.A2 = -0.0212045
            mak.A3 = 1.95E-09
            mak.A4 = -2.13E-09
            mak.A5 = -5.0E-11
            mak.B0 = 4.23519386E+06
            mak.B1 = 0.0212056
            mak.B2 = 0.9997419
            mak.B3 = -5.0E-11
            mak.B4 = -1.5E-10
            mak.B5 = 4.01E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 652672.371
            ppoint.Y = 4.248468042E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 674513.169
            ppoint.Y = 4.248911898E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 675112.949
            ppoint.Y = 4.221167927E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 653197.105
            ppoint.Y = 4.220725013E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΕΤΑΞΑΔΕΣ (218)
            mak = New FylloXartou
            ' The bottom edge is sheet 206's top edge, and the top edge is sheet 278's bottom
            ' edge, so this sheet is bounded by shared corners above and below.
            mak.Id = "218"
            mak.fName = "ΜΕΤΑΞΑΔΕΣ"
            mak.Phi = 41.15
            mak.dLambda = 2.15
            mak.A0 = 664743.28
            mak.A1 = 0.9996909
            mak.A2 = -0.0226144
            mak.A3 = 3.88E-09
            mak.A4 = -3.8E-09
            mak.A5 = -4.0E-10
            mak.B0 = 4.56815622E+06
            mak.B1 = 0.0226139
            mak.B2 = 0.9996837
            mak.B3 = 3.0E-10
            mak.B4 = 1.8E-10
            mak.B5 = 7.71E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 666738.002
            ppoint.Y = 4.59580046E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 687606.442
            ppoint.Y = 4.596313527E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 688327.297
            ppoint.Y = 4.568555759E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 667378.678
            ppoint.Y = 4.56804326E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΕΤΣΟΒΟΝ (219)
            mak = New FylloXartou
            ' The top-left corner is sheet 293's lower-left. The top-right is shared by 293 and
            ' 283, and the lower-right is 283's lower-left.
            mak.Id = "219"
            mak.fName = "ΜΕΤΣΟΒΟΝ"
            mak.Phi = 39.45
            mak.dLambda = -2.45
            mak.A0 = 240119.93
            mak.A1 = 0.9998629
            mak.A2 = 0.0339001
            mak.A3 = -3.4E-09
            mak.A4 = 3.18E-09
            mak.A5 = -4.9E-10
            mak.B0 = 4.40421629E+06
            mak.B1 = -0.0339085
            mak.B2 = 0.9998642
            mak.B3 = 3.5E-10
            mak.B4 = -2.5E-10
            mak.B5 = -6.58E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 243688.645
            ppoint.Y = 4.43166892E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 265034.27
            ppoint.Y = 4.430979897E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 264179.651
            ppoint.Y = 4.403226389E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 242756.157
            ppoint.Y = 4.403914322E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΗΘΥΜΝΑ (220)
            mak = New FylloXartou
            ' No corner or coefficient set is shared within this method.
            mak.Id = "220"
            mak.fName = "ΜΗΘΥΜΝΑ"
            mak.Phi = 39.15
            mak.dLambda = 2.15
            mak.A0 = 669670.67
            mak.A1 = 0.9997204
            mak.A2 = -0.0216595
            mak.A3 = 2.01E-09
            mak.A4 = -2.39E-09
            mak.A5 = -2.0E-11
            mak.B0 = 4.34616876E+06
            mak.B1 = 0.0216577
            mak.B2 = 0.9997199
            mak.B3 = 1.0E-10
            mak.B4 = -1.4E-10
            mak.B5 = 4.3E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 671896.225
            ppoint.Y = 4.368222902E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 693410.242
            ppoint.Y = 4.368730119E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 694101.149
            ppoint.Y = 4.340980752E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 672510.277
            ppoint.Y = 4.340474425E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΗΛΟΣ (221)
            mak = New FylloXartou
            ' The coefficients are identical to sheet 259 ΝΗΣΟΣ ΣΙΦΝΟΣ, though the polygons do not
            ' touch. An edit to one set does not carry over to the other.
            mak.Id = "221"
            mak.fName = "ΜΗΛΟΣ"
            mak.Phi = 36.45
            mak.dLambda = 0.45
            mak.A0 = 541628.29
            mak.A1 = 0.9996078
            mak.A2 = -0.0048699
            mak.A3 = 6.4E-10
            mak.A4 = -6.5E-10
            mak.A5 = 2.9E-10
            mak.B0 = 4.06707564E+06
            mak.B1 = 0.0048678
            mak.B2 = 0.9996096
            mak.B3 = 4.0E-11
            mak.B4 = 1.9E-10
            mak.B5 = 1.02E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 516141.576
            ppoint.Y = 4.079687716E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 538425.477
            ppoint.Y = 4.079759642E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 538550.927
            ppoint.Y = 4.052026565E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 516194.635
            ppoint.Y = 4.051954832E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΟΛΑΟΙ (222)
            mak = New FylloXartou
            ' The coefficients are shared with sheets 237 and 285. The top-right and lower-right
            ' corners are also corners of 205, 237 and 285.
            mak.Id = "222"
            mak.fName = "ΜΟΛΑΟΙ"
            mak.Phi = 36.45
            mak.dLambda = -0.45
            mak.A0 = 407739.43
            mak.A1 = 0.9996729
            mak.A2 = 0.0108029
            mak.A3 = -1.32E-09
            mak.A4 = 1.11E-09
            mak.A5 = 3.0E-11
            mak.B0 = 4.06746846E+06
            mak.B1 = -0.0107992
            mak.B2 = 0.9996781
            mak.B3 = -7.0E-11
            mak.B4 = -8.0E-11
            mak.B5 = -2.57E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 388573.156
            ppoint.Y = 4.095193228E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 410819.377
            ppoint.Y = 4.09493037E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 410528.934
            ppoint.Y = 4.067195698E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 388210.057
            ppoint.Y = 4.067457887E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΟΥΝΔΡΟΣ (223)
            mak = New FylloXartou
            ' The left edge (corners 1 and 4) equals sheet 228's right edge.
            mak.Id = "223"
            mak.fName = "ΜΟΥΝΔΡΟΣ"
            mak.Phi = 39.45
            mak.dLambda = 1.45
            mak.A0 = 625620.17
            mak.A1 = 0.9996578
            mak.A2 = -0.0162471
            mak.A3 = 1.54E-09
            mak.A4 = -1.46E-09
            mak.A5 = -2.8E-10
            mak.B0 = 4.40084028E+06
            mak.B1 = 0.0162772
            mak.B2 = 0.9996612
            mak.B3 = 8.6E-10
            mak.B4 = -3.2E-10
            mak.B5 = 2.09E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 606454.513
            ppoint.Y = 4.431805695E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 627786.116
            ppoint.Y = 4.432135028E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 628252.286
            ppoint.Y = 4.404385407E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 606842.949
            ppoint.Y = 4.404056588E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΟΥΖΑΚΙΟΝ (224)
            mak = New FylloXartou
            ' The left edge equals sheet 229's right edge, and the coefficients are identical to
            ' 229.
            mak.Id = "224"
            mak.fName = "ΜΟΥΖΑΚΙΟΝ"
            mak.Phi = 39.15
            mak.dLambda = -2.15
            mak.A0 = 281396.35
            mak.A1 = 0.9998058
            mak.A2 = 0.02802
            mak.A3 = -2.74E-09
            mak.A4 = 2.37E-09
            mak.A5 = -3.6E-10
            mak.B0 = 4.34738828E+06
            mak.B1 = -0.028016
            mak.B2 = 0.9998019
            mak.B3 = 2.1E-10
            mak.B4 = 2.1E-10
            mak.B5 = -5.49E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 284829.623
            ppoint.Y = 4.374846848E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 306328.927
            ppoint.Y = 4.374279705E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 305637.31
            ppoint.Y = 4.346530126E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 284061.032
            ppoint.Y = 4.347096291E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΟΧΟΣ (225)
            mak = New FylloXartou
            ' No corner is shared within this method. Phi 35.15 and dLambda 1.45 appear only here.
            mak.Id = "225"
            mak.fName = "ΜΟΧΟΣ"
            mak.Phi = 35.15
            mak.dLambda = 1.45
            mak.A0 = 633386.86
            mak.A1 = 0.9997053
            mak.A2 = -0.0147522
            mak.A3 = 7.5E-10
            mak.A4 = -1.1E-09
            mak.A5 = 2.17E-09
            mak.B0 = 3.90159813E+06
            mak.B1 = 0.0147539
            mak.B2 = 0.9997007
            mak.B3 = -1.18E-09
            mak.B4 = 8.4E-10
            mak.B5 = 1.67E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 613384.788
            ppoint.Y = 3.912160845E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 636103.343
            ppoint.Y = 3.912476333E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 636522.128
            ppoint.Y = 3.884747322E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 613733.735
            ppoint.Y = 3.884432824E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΠΟΡΟΒΑ (226)
            mak = New FylloXartou
            ' The coefficients are identical to sheets 241 and 293, but this polygon, at X
            ' 202088.849 to 224378.862, shares no corner with them.
            mak.Id = "226"
            mak.fName = "ΜΠΟΡΟΒΑ"
            mak.Phi = 40.15
            mak.dLambda = -2.45
            mak.A0 = 242011.95
            mak.A1 = 0.9998371
            mak.A2 = 0.034258
            mak.A3 = -3.26E-09
            mak.A4 = 3.0E-09
            mak.A5 = -5.3E-10
            mak.B0 = 4.45971905E+06
            mak.B1 = -0.0342616
            mak.B2 = 0.9998322
            mak.B3 = 1.0E-10
            mak.B4 = -1.7E-10
            mak.B5 = -6.13E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 203188.612
            ppoint.Y = 4.488743593E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 224378.862
            ppoint.Y = 4.487932036E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 223357.877
            ppoint.Y = 4.460174611E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 202088.849
            ppoint.Y = 4.460985013E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΥΚΟΝΟΣ (227)
            mak = New FylloXartou
            ' The coefficients are identical to sheets 232 and 256. The left edge equals 256's
            ' right edge.
            mak.Id = "227"
            mak.fName = "ΜΥΚΟΝΟΣ"
            mak.Phi = 37.15
            mak.dLambda = 1.45
            mak.A0 = 630033.81
            mak.A1 = 0.9996885
            mak.A2 = -0.0154905
            mak.A3 = 1.54E-09
            mak.A4 = -1.6E-09
            mak.A5 = -2.1E-10
            mak.B0 = 4.12344234E+06
            mak.B1 = 0.0154898
            mak.B2 = 0.9996921
            mak.B3 = 8.0E-11
            mak.B4 = -4.0E-11
            mak.B5 = 3.11E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 610295.073
            ppoint.Y = 4.150667568E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 632395.26
            ppoint.Y = 4.150990484E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 632836.153
            ppoint.Y = 4.123252123E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 610662.443
            ppoint.Y = 4.12292999E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΥΡΙΝΑ (228)
            mak = New FylloXartou
            ' The right edge equals sheet 223's left edge. Sheet 242 uses the same Phi and dLambda
            ' with different coefficients.
            mak.Id = "228"
            mak.fName = "ΜΥΡΙΝΑ"
            mak.Phi = 39.45
            mak.dLambda = 1.15
            mak.A0 = 582787.81
            mak.A1 = 0.9996442
            mak.A2 = -0.0106181
            mak.A3 = 7.0E-10
            mak.A4 = -2.08E-09
            mak.A5 = -1.2E-10
            mak.B0 = 4.40026401E+06
            mak.B1 = 0.010653
            mak.B2 = 0.9996168
            mak.B3 = -4.7E-10
            mak.B4 = -1.0E-11
            mak.B5 = 2.85E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 585123.265
            ppoint.Y = 4.43153627E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 606454.513
            ppoint.Y = 4.431805695E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 606842.949
            ppoint.Y = 4.404056588E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 585433.989
            ppoint.Y = 4.403787586E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΥΡΟΦΥΛΛΟΝ (229)
            mak = New FylloXartou
            ' Same coefficients as sheet 224, whose left edge is this sheet's right edge. The
            ' lower-right corner is also sheet 298's top-right.
            mak.Id = "229"
            mak.fName = "ΜΥΡΟΦΥΛΛΟΝ"
            mak.Phi = 39.15
            mak.dLambda = -2.15
            mak.A0 = 281396.35
            mak.A1 = 0.9998058
            mak.A2 = 0.02802
            mak.A3 = -2.74E-09
            mak.A4 = 2.37E-09
            mak.A5 = -3.6E-10
            mak.B0 = 4.34738828E+06
            mak.B1 = -0.028016
            mak.B2 = 0.9998019
            mak.B3 = 2.1E-10
            mak.B4 = 2.1E-10
            mak.B5 = -5.49E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 263329.53
            ppoint.Y = 4.375473804E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 284829.623
            ppoint.Y = 4.374846848E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 284061.032
            ppoint.Y = 4.347096291E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 262483.929
            ppoint.Y = 4.347722149E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΥΤΙΚΑΣ (230)
            mak = New FylloXartou
            ' The left edge equals sheet 209's right edge. The coefficients differ from 209, since
            ' dLambda differs (1.45 here, 1.15 there).
            mak.Id = "230"
            mak.fName = "ΜΥΤΙΚΑΣ"
            mak.Phi = 41.15
            mak.dLambda = 1.45
            mak.A0 = 622853.46
            mak.A1 = 0.9996736
            mak.A2 = -0.0168639
            mak.A3 = 1.77E-09
            mak.A4 = -1.35E-09
            mak.A5 = 2.9E-10
            mak.B0 = 4.56732883E+06
            mak.B1 = 0.0168717
            mak.B2 = 0.9996625
            mak.B3 = -1.1E-10
            mak.B4 = -6.0E-11
            mak.B5 = 3.19E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 604134.846
            ppoint.Y = 4.594623664E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 625002.253
            ppoint.Y = 4.594955543E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 625482.654
            ppoint.Y = 4.56719929E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 604535.143
            ppoint.Y = 4.566867793E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΜΥΤΙΛΗΝΗ (231)
            mak = New FylloXartou
            ' No corner is shared within this method. Phi 39.15 and dLambda 2.45 appear only here.
            mak.Id = "231"
            mak.fName = "ΜΥΤΙΛΗΝΗ"
            mak.Phi = 39.15
            mak.dLambda = 2.45
            mak.A0 = 712815.51
            mak.A1 = 0.9998356
            mak.A2 = -0.0271599
            mak.A3 = 3.16E-09
            mak.A4 = -2.22E-09
            mak.A5 = 1.11E-09
            mak.B0 = 4.34722247E+06
            mak.B1 = 0.0271762
            mak.B2 = 0.9998004
            mak.B3 = -2.7E-10
            mak.B4 = 3.2E-10
            mak.B5 = 4.67E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 715692.774
            ppoint.Y = 4.341546727E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 737285.23
            ppoint.Y = 4.342172391E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 738125.423
            ppoint.Y = 4.314421844E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 716456.448
            ppoint.Y = 4.313797334E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΑΞΟΣ (232)
            mak = New FylloXartou
            ' The coefficients are the same as sheets 227 and 256. The left edge equals sheet
            ' 289's right edge.
            mak.Id = "232"
            mak.fName = "ΝΑΞΟΣ"
            mak.Phi = 37.15
            mak.dLambda = 1.45
            mak.A0 = 630033.81
            mak.A1 = 0.9996885
            mak.A2 = -0.0154905
            mak.A3 = 1.54E-09
            mak.A4 = -1.6E-09
            mak.A5 = -2.1E-10
            mak.B0 = 4.12344234E+06
            mak.B1 = 0.0154898
            mak.B2 = 0.9996921
            mak.B3 = 8.0E-11
            mak.B4 = -4.0E-11
            mak.B5 = 3.11E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 604749.554
            ppoint.Y = 4.122853981E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 626923.102
            ppoint.Y = 4.123160491E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 627341.961
            ppoint.Y = 4.095423461E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 605095.317
            ppoint.Y = 4.095117709E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΑΥΠΑΚΤΟΣ (233)
            mak = New FylloXartou
            ' The lower-left corner is sheet 291's top-right. B2 here is 0.999859, noticeably
            ' above A1 0.9997341.
            mak.Id = "233"
            mak.fName = "ΝΑΥΠΑΚΤΟΣ"
            mak.Phi = 38.15
            mak.dLambda = -1.45
            mak.A0 = 322072.85
            mak.A1 = 0.9997341
            mak.A2 = 0.021952
            mak.A3 = -2.84E-09
            mak.A4 = 2.44E-09
            mak.A5 = -4.7E-10
            mak.B0 = 4.23532817E+06
            mak.B1 = -0.0219731
            mak.B2 = 0.999859
            mak.B3 = 1.15E-09
            mak.B4 = -2.74E-09
            mak.B5 = -3.69E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 303584.766
            ppoint.Y = 4.263287487E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 325388.64
            ppoint.Y = 4.262783892E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 324787.22
            ppoint.Y = 4.235039408E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 302908.064
            ppoint.Y = 4.235541964E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΑΥΠΛΙΟΝ (234)
            mak = New FylloXartou
            ' The right edge is sheet 203's left edge. The top-left corner is 238's lower-right,
            ' and the lower-left is 286's top-left.
            mak.Id = "234"
            mak.fName = "ΝΑΥΠΛΙΟΝ"
            mak.Phi = 37.45
            mak.dLambda = -0.45
            mak.A0 = 408951.92
            mak.A1 = 0.9996475
            mak.A2 = 0.0110332
            mak.A3 = -1.19E-09
            mak.A4 = 4.2E-10
            mak.A5 = -5.1E-10
            mak.B0 = 4.17840141E+06
            mak.B1 = -0.0110647
            mak.B2 = 0.9996499
            mak.B3 = 6.1E-10
            mak.B4 = -6.7E-10
            mak.B5 = -2.92E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 389675.167
            ppoint.Y = 4.178405982E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 411700.879
            ppoint.Y = 4.178141227E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 411405.356
            ppoint.Y = 4.150403122E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 389305.717
            ppoint.Y = 4.150667272E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΕΑ ΜΑΝΟΛΑΣ (235)
            mak = New FylloXartou
            ' The top edge is sheet 214's bottom edge, and the right edge is sheet 291's left
            ' edge.
            mak.Id = "235"
            mak.fName = "ΝΕΑ ΜΑΝΟΛΑΣ"
            mak.Phi = 38.15
            mak.dLambda = -2.15
            ' Here the coefficients carry many more digits and are set in the order A0, A2, A4,
            ' A1, A5, A3, then the same for B. All twelve are still set, so nothing is left at a
            ' default. Compare by name, not by position, when checking this block against the
            ' others.
            mak.A0 = 278319.008394219
            mak.A2 = 0.0274444392057035
            mak.A4 = 3.54888792580278E-09
            mak.A1 = 0.999820554800312
            mak.A5 = -4.43391289519291E-10
            mak.A3 = -4.64231896155679E-09
            mak.B0 = 4.2364076393377E+06
            mak.B2 = 0.999824755894561
            mak.B4 = -5.96873422361949E-10
            mak.B1 = -0.0274431631629269
            mak.B5 = -6.28683420816606E-09
            mak.B3 = -1.74126423519934E-11
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 259147.004
            ppoint.Y = 4.236724766E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 281028.023
            ppoint.Y = 4.236103741E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 280280.181
            ppoint.Y = 4.208358015E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 258324.22
            ppoint.Y = 4.208977712E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΕΑ ΨΑΡΑ (ΕΡΕΤΡΕΙΑ) (236)
            mak = New FylloXartou
            ' The right edge sits at X ≈ 499800.4, matching the vertical line shared by 202, 260,
            ' 266, 269 and 297. The parentheses are part of fName as written.
            mak.Id = "236"
            mak.fName = "ΝΕΑ ΨΑΡΑ (ΕΡΕΤΡΕΙΑ)"
            mak.Phi = 38.15
            mak.dLambda = 0.15
            mak.A0 = 497061.26
            mak.A1 = 0.9996595
            mak.A2 = 0.0003688
            mak.A3 = 6.4E-10
            mak.A4 = -4.0E-11
            mak.A5 = -3.8E-10
            mak.B0 = 4.2333696E+06
            mak.B1 = -0.0003775
            mak.B2 = 0.9996308
            mak.B3 = 1.0E-10
            mak.B4 = -1.2E-10
            mak.B5 = -2.5E-10
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 477999.903
            ppoint.Y = 4.260918397E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 499800.379
            ppoint.Y = 4.260888835E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 499800.435
            ppoint.Y = 4.233148262E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 477924.814
            ppoint.Y = 4.233177768E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΕΑΠΟΛΙΣ (237)
            mak = New FylloXartou
            ' The top-left corner is shared with sheets 222 and 285. The coefficients are
            ' identical to both.
            mak.Id = "237"
            mak.fName = "ΝΕΑΠΟΛΙΣ"
            mak.Phi = 36.45
            mak.dLambda = -0.45
            mak.A0 = 407739.43
            mak.A1 = 0.9996729
            mak.A2 = 0.0108029
            mak.A3 = -1.32E-09
            mak.A4 = 1.11E-09
            mak.A5 = 3.0E-11
            mak.B0 = 4.06746846E+06
            mak.B1 = -0.0107992
            mak.B2 = 0.9996781
            mak.B3 = -7.0E-11
            mak.B4 = -8.0E-11
            mak.B5 = -2.57E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 410528.934
            ppoint.Y = 4.067195698E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 432847.322
            ppoint.Y = 4.066991802E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 432630.798
            ppoint.Y = 4.03925881E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 410240.196
            ppoint.Y = 4.039462174E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΕΜΕΑ (238)
            mak = New FylloXartou
            ' The top edge is shared with sheet 274's bottom edge, and the top-right corner is
            ' also sheet 296's lower-left. The lower-right corner is sheet 234's top-left.
            mak.Id = "238"
            mak.fName = "ΝΕΜΕΑ"
            mak.Phi = 37.45
            mak.dLambda = -1.15
            mak.A0 = 364905.8
            mak.A1 = 0.9997169
            mak.A2 = 0.0163973
            mak.A3 = -1.53E-09
            mak.A4 = 1.99E-09
            mak.A5 = -3.7E-10
            mak.B0 = 4.17900659E+06
            mak.B1 = -0.0164035
            mak.B2 = 0.9997233
            mak.B3 = 2.3E-10
            mak.B4 = -3.6E-10
            mak.B5 = -3.35E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 368094.842
            ppoint.Y = 4.20647017E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 390046.72
            ppoint.Y = 4.206145815E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 389675.167
            ppoint.Y = 4.178405982E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 367648.924
            ppoint.Y = 4.178729611E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΕΟΝ ΚΑΡΛΟΒΑΣΙΟΝ (239)
            mak = New FylloXartou
            ' No corner is shared within this method. The top edge runs from X 724268.372 to
            ' 746279.245, a span of 22010.873.
            mak.Id = "239"
            mak.fName = "ΝΕΟΝ ΚΑΡΛΟΒΑΣΙΟΝ"
            mak.Phi = 37.45
            mak.dLambda = 2.45
            mak.A0 = 717273.56
            mak.A1 = 0.9998988
            mak.A2 = -0.0263498
            mak.A3 = 1.03E-09
            mak.A4 = -2.12E-09
            mak.A5 = -9.0E-11
            mak.B0 = 4.18075683E+06
            mak.B1 = 0.0263206
            mak.B2 = 0.9998912
            mak.B3 = 4.0E-10
            mak.B4 = -8.4E-10
            mak.B5 = 2.39E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 724268.372
            ppoint.Y = 4.188131222E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 746279.245
            ppoint.Y = 4.188761735E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 747108.908
            ppoint.Y = 4.161015974E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 725023.812
            ppoint.Y = 4.160386889E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΕΟΝ ΠΕΤΡΙΤΣΙΟΝ (240)
            mak = New FylloXartou
            ' No corner is shared within this method. Phi 41.15 and dLambda −0.15 appear only
            ' here.
            mak.Id = "240"
            mak.fName = "ΝΕΟΝ ΠΕΤΡΙΤΣΙΟΝ"
            mak.Phi = 41.15
            mak.dLambda = -0.15
            mak.A0 = 455303.29
            mak.A1 = 0.9996127
            mak.A2 = 0.0061435
            mak.A3 = -6.9E-10
            mak.A4 = 1.1E-09
            mak.A5 = 5.5E-10
            mak.B0 = 4.56643119E+06
            mak.B1 = -0.006152
            mak.B2 = 0.9996201
            mak.B3 = -1.1E-10
            mak.B4 = 3.4E-10
            mak.B5 = -1.52E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 437199.55
            ppoint.Y = 4.594140687E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 458066.36
            ppoint.Y = 4.593989894E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 457906.311
            ppoint.Y = 4.566234731E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 436959.439
            ppoint.Y = 4.566385354E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΕΣΤΟΡΙΟΝ (241)
            mak = New FylloXartou
            ' The top edge is sheet 215's bottom edge, and the bottom edge is sheet 293's top
            ' edge. The coefficients match 226 and 293.
            mak.Id = "241"
            mak.fName = "ΝΕΣΤΟΡΙΟΝ"
            mak.Phi = 40.15
            mak.dLambda = -2.45
            mak.A0 = 242011.95
            mak.A1 = 0.9998371
            mak.A2 = 0.034258
            mak.A3 = -3.26E-09
            mak.A4 = 3.0E-09
            mak.A5 = -5.3E-10
            mak.B0 = 4.45971905E+06
            mak.B1 = -0.0342616
            mak.B2 = 0.9998322
            mak.B3 = 1.0E-10
            mak.B4 = -1.7E-10
            mak.B5 = -6.13E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 245568.286
            ppoint.Y = 4.487180752E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 266756.948
            ppoint.Y = 4.486489709E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 265893.374
            ppoint.Y = 4.458734337E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 244626.03
            ppoint.Y = 4.459424399E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΑΓ.ΕΥΣΤΡΑΤΙΟΣ (242)
            mak = New FylloXartou
            ' A3 is written as 0, so every coefficient is still set explicitly. Sheet 228 shares
            ' Phi and dLambda but not these coefficients. The period inside fName is part of the
            ' name.
            mak.Id = "242"
            mak.fName = "ΝΗΣΟΣ ΑΓ.ΕΥΣΤΡΑΤΙΟΣ"
            mak.Phi = 39.45
            mak.dLambda = 1.15
            mak.A0 = 582791.57
            mak.A1 = 0.999594
            mak.A2 = -0.0107606
            mak.A3 = 0
            mak.A4 = -1.34E-09
            mak.A5 = 1.19E-09
            mak.B0 = 4.40026238E+06
            mak.B1 = 0.0107373
            mak.B2 = 0.9995591
            mak.B3 = -5.6E-10
            mak.B4 = 3.0E-11
            mak.B5 = 1.67E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 581250.282
            ppoint.Y = 4.39449169E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 602684.99
            ppoint.Y = 4.394748591E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 603055.261
            ppoint.Y = 4.367001107E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 581543.389
            ppoint.Y = 4.366744642E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΑΝΑΦΗ (243)
            mak = New FylloXartou
            ' The higher terms here are larger than usual, for example A5 = −1.244E-08 against
            ' about 1E-10 to 1E-09 for most sheets. No corner is shared within this method.
            mak.Id = "243"
            mak.fName = "ΝΗΣΟΣ ΑΝΑΦΗ"
            mak.Phi = 36.15
            mak.dLambda = 2.15
            mak.A0 = 676654.24
            mak.A1 = 0.999606
            mak.A2 = -0.0204187
            mak.A3 = -8.4E-09
            mak.A4 = -5.59E-09
            mak.A5 = -1.244E-08
            mak.B0 = 4.01331101E+06
            mak.B1 = 0.0202849
            mak.B2 = 0.9997452
            mak.B3 = -2.23E-09
            mak.B4 = -1.95E-09
            mak.B5 = -1.28E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 653550.335
            ppoint.Y = 4.040367745E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 675943.58
            ppoint.Y = 4.040796021E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 676508.396
            ppoint.Y = 4.013060001E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 654043.283
            ppoint.Y = 4.012632891E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΑΤΟΚΟΣ (244)
            mak = New FylloXartou
            ' No corner is shared within this method. The top edge spans 21807.825 in X
            ' (238167.684 − 216359.859).
            mak.Id = "244"
            mak.fName = "ΝΗΣΟΣ ΑΤΟΚΟΣ"
            mak.Phi = 38.15
            mak.dLambda = -2.45
            mak.A0 = 234562.88
            mak.A1 = 0.9999311
            mak.A2 = 0.0328613
            mak.A3 = -2.95E-09
            mak.A4 = 3.04E-09
            mak.A5 = -1.37E-09
            mak.B0 = 4.23772847E+06
            mak.B1 = -0.032857
            mak.B2 = 0.9999141
            mak.B3 = 3.7E-10
            mak.B4 = 1.6E-10
            mak.B5 = -5.81E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 216359.859
            ppoint.Y = 4.265895568E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 238167.684
            ppoint.Y = 4.265154439E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 237264.907
            ppoint.Y = 4.237405061E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 215381.633
            ppoint.Y = 4.23814468E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΓΑΥΔΟΣ (245)
            mak = New FylloXartou
            mak.Id = "245"
            mak.fName = "ΝΗΣΟΣ ΓΑΥΔΟΣ"
            mak.Phi = 35.15
            mak.dLambda = 0.15
            ' Like sheet 235, this block uses long-digit coefficients written out of numeric
            ' order. A1 here is 1.00031441335772, above 1, while most sheets in this method have
            ' A1 just under 1.
            mak.A0 = 496932.177385207
            mak.A2 = 0.000517535784457226
            mak.A4 = 3.37982851601494E-09
            mak.A1 = 1.00031441335772
            mak.A5 = 3.25622942707949E-09
            mak.A3 = -2.61417068663978E-09
            mak.B0 = 3.90063887247977E+06
            mak.B2 = 0.99996840417
            mak.B4 = -2.26113607194276E-09
            mak.B1 = -0.000519990961334552
            mak.B5 = -5.82060007248504E-09
            mak.B3 = 2.82354107374941E-10
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 496758.056
            ppoint.Y = 3.872628766E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 519572.005
            ppoint.Y = 3.87264967E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 519631.924
            ppoint.Y = 3.844925424E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 496748.805
            ppoint.Y = 3.844904579E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΙ ΔΙΟΝΥΣΑΔΕΣ (246)
            mak = New FylloXartou
            ' The coefficients are identical to sheet 279. The polygons do not touch, so each
            ' keeps its own corners.
            mak.Id = "246"
            mak.fName = "ΝΗΣΟΙ ΔΙΟΝΥΣΑΔΕΣ"
            mak.Phi = 35.15
            mak.dLambda = 2.15
            mak.A0 = 678873.31
            mak.A1 = 0.9997753
            mak.A2 = -0.019793
            mak.A3 = 2.4E-09
            mak.A4 = -2.18E-09
            mak.A5 = 2.1E-10
            mak.B0 = 3.90238378E+06
            mak.B1 = 0.0197793
            mak.B2 = 0.9997773
            mak.B3 = 1.6E-10
            mak.B4 = 2.7E-10
            mak.B5 = 4.62E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 693341.929
            ppoint.Y = 3.928323471E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 716026.705
            ppoint.Y = 3.92884273E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 716694.678
            ppoint.Y = 3.901108337E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 693939.727
            ppoint.Y = 3.900590664E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΘΑΣΟΣ (247)
            mak = New FylloXartou
            ' This polygon is larger than the others at this latitude. The top edge spans
            ' 24247.419 in X (566919.8 − 542672.381) and the left edge 29601.959 in Y (4518132.96
            ' − 4488531.001), against about 21000 by 27750 for sheet 213.
            mak.Id = "247"
            mak.fName = "ΝΗΣΟΣ ΘΑΣΟΣ"
            mak.Phi = 40.45
            mak.dLambda = 0.45
            mak.A0 = 539373.17
            mak.A1 = 0.999618
            mak.A2 = -0.0052977
            mak.A3 = 3.9E-10
            mak.A4 = -4.4E-10
            mak.A5 = 2.9E-10
            mak.B0 = 4.51089789E+06
            mak.B1 = 0.0052888
            mak.B2 = 0.9996134
            mak.B3 = 2.2E-10
            mak.B4 = 4.6E-10
            mak.B5 = 1.39E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 542672.381
            ppoint.Y = 4.51813296E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 566919.8
            ppoint.Y = 4.518313329E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 567187.83
            ppoint.Y = 4.48871111E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 542843.568
            ppoint.Y = 4.488531001E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΘΗΡΑ (248)
            mak = New FylloXartou
            ' No corner or coefficient set is shared within this method.
            mak.Id = "248"
            mak.fName = "ΝΗΣΟΣ ΘΗΡΑ"
            mak.Phi = 36.15
            mak.dLambda = 1.45
            mak.A0 = 631732.68
            mak.A1 = 0.9996712
            mak.A2 = -0.0151342
            mak.A3 = 9.9E-10
            mak.A4 = -1.59E-09
            mak.A5 = 4.0E-10
            mak.B0 = 4.01251544E+06
            mak.B1 = 0.01514
            mak.B2 = 0.9996667
            mak.B3 = -4.6E-10
            mak.B4 = 5.4E-10
            mak.B5 = 2.62E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 611751.826
            ppoint.Y = 4.039723963E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 634143.56
            ppoint.Y = 4.040043638E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 634574.242
            ppoint.Y = 4.012309666E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 612110.687
            ppoint.Y = 4.011990857E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΚΑΣΟΣ (249)
            mak = New FylloXartou
            ' Both A1 (1.000039) and B2 (1.0000742) are above 1. No corner is shared within this
            ' method.
            mak.Id = "249"
            mak.fName = "ΝΗΣΟΣ ΚΑΣΟΣ"
            mak.Phi = 35.15
            mak.dLambda = 3.15
            mak.A0 = 769868.68
            mak.A1 = 1.000039
            mak.A2 = -0.0298253
            mak.A3 = 2.94E-09
            mak.A4 = -3.17E-09
            mak.A5 = -1.43E-09
            mak.B0 = 3.90464055E+06
            mak.B1 = 0.0297959
            mak.B2 = 1.0000742
            mak.B3 = -4.6E-10
            mak.B4 = -1.6E-09
            mak.B5 = 7.12E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 753785.231
            ppoint.Y = 3.931685353E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 776469.228
            ppoint.Y = 3.932358404E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 777324.882
            ppoint.Y = 3.90461886E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 754570.573
            ppoint.Y = 3.903947862E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΚΕΑ (250)
            mak = New FylloXartou
            ' The bottom edge is sheet 251's top edge. The coefficients are this sheet's own.
            mak.Id = "250"
            mak.fName = "ΝΗΣΟΣ ΚΕΑ"
            mak.Phi = 37.45
            mak.dLambda = 0.45
            mak.A0 = 541083.17
            mak.A1 = 0.9997222
            mak.A2 = -0.004931
            mak.A3 = 2.11E-09
            mak.A4 = -2.7E-10
            mak.A5 = 3.06E-09
            mak.B0 = 4.17800378E+06
            mak.B1 = 0.0049671
            mak.B2 = 0.9997197
            mak.B3 = -7.9E-10
            mak.B4 = 2.55E-09
            mak.B5 = 1.67E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 521824.856
            ppoint.Y = 4.177700259E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 543849.613
            ppoint.Y = 4.177788498E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 543997.365
            ppoint.Y = 4.150051218E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 521898.715
            ppoint.Y = 4.149963188E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΚΥΘΝΟΣ (251)
            mak = New FylloXartou
            ' The top edge equals sheet 250's bottom edge. The coefficients are identical to sheet
            ' 258.
            mak.Id = "251"
            mak.fName = "ΝΗΣΟΣ ΚΥΘΝΟΣ"
            mak.Phi = 37.15
            mak.dLambda = 0.45
            mak.A0 = 541356.72
            mak.A1 = 0.9996124
            mak.A2 = -0.0049226
            mak.A3 = 1.3E-10
            mak.A4 = -5.7E-10
            mak.A5 = -6.0E-11
            mak.B0 = 4.12253694E+06
            mak.B1 = 0.0049278
            mak.B2 = 0.9996081
            mak.B3 = -3.8E-10
            mak.B4 = 1.6E-10
            mak.B5 = 1.05E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 521898.715
            ppoint.Y = 4.149963188E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 543997.365
            ppoint.Y = 4.150051218E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 544144.272
            ppoint.Y = 4.122315105E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 521972.156
            ppoint.Y = 4.122227286E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΙ ΛΕΒΙΘΑ (252)
            mak = New FylloXartou
            ' No corner or coefficient set is shared within this method.
            mak.Id = "252"
            mak.fName = "ΝΗΣΟΙ ΛΕΒΙΘΑ"
            mak.Phi = 36.45
            mak.dLambda = 2.45
            mak.A0 = 720162.69
            mak.A1 = 0.9998441
            mak.A2 = -0.0257307
            mak.A3 = 3.09E-09
            mak.A4 = -2.18E-09
            mak.A5 = -1.51E-09
            mak.B0 = 4.06979896E+06
            mak.B1 = 0.0257285
            mak.B2 = 0.999896
            mak.B3 = 1.5E-10
            mak.B4 = 8.1E-10
            mak.B5 = 4.67E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 699932.165
            ppoint.Y = 4.100528487E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 722172.771
            ppoint.Y = 4.101084037E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 722900.119
            ppoint.Y = 4.073342977E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 700586.661
            ppoint.Y = 4.072788841E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΝΙΣΥΡΟΣ (253)
            mak = New FylloXartou
            ' The lower-right corner is sheet 265's top-left. A1 and B2 are both above 1.
            mak.Id = "253"
            mak.fName = "ΝΗΣΟΣ ΝΙΣΥΡΟΣ"
            mak.Phi = 36.45
            mak.dLambda = 3.15
            mak.A0 = 764806.23
            mak.A1 = 1.0000216
            mak.A2 = -0.0309756
            mak.A3 = 2.8E-09
            mak.A4 = -3.12E-09
            mak.A5 = -1.4E-10
            mak.B0 = 4.07106587E+06
            mak.B1 = 0.0309675
            mak.B2 = 1.0000044
            mak.B3 = 6.0E-11
            mak.B4 = -2.8E-10
            mak.B5 = 6.84E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 767646.824
            ppoint.Y = 4.070927438E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 789973.972
            ppoint.Y = 4.071656758E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 790913.849
            ppoint.Y = 4.043911503E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 768514.201
            ppoint.Y = 4.043184089E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΙ ΠΑΞΟΙ (254)
            mak = New FylloXartou
            ' The top-right corner is sheet 290's lower-left. Sheet 270 also has dLambda −3.45,
            ' but with different Phi and coefficients.
            mak.Id = "254"
            mak.fName = "ΝΗΣΟΙ ΠΑΞΟΙ"
            mak.Phi = 39.15
            mak.dLambda = -3.45
            mak.A0 = 151940.06
            mak.A1 = 0.9999385
            mak.A2 = 0.0444926
            mak.A3 = 2.38E-09
            mak.A4 = 1.001E-08
            mak.A5 = 1.215E-08
            mak.B0 = 4.35209045E+06
            mak.B1 = -0.0445052
            mak.B2 = 1.0001732
            mak.B3 = -4.79E-09
            mak.B4 = -3.61E-09
            mak.B5 = -1.485E-08
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 154583.168
            ppoint.Y = 4.351748227E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 176165.624
            ppoint.Y = 4.350823312E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 175017.695
            ppoint.Y = 4.323066961E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 153358.387
            ppoint.Y = 4.323990198E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΠΑΤΜΟΣ (255)
            mak = New FylloXartou
            ' No corner is shared within this method. The top edge spans 22128.808 in X
            ' (735801.931 − 713673.123).
            mak.Id = "255"
            mak.fName = "ΝΗΣΟΣ ΠΑΤΜΟΣ"
            mak.Phi = 37.15
            mak.dLambda = 2.45
            mak.A0 = 718726.76
            mak.A1 = 0.9998246
            mak.A2 = -0.0260248
            mak.A3 = 4.69E-09
            mak.A4 = -4.17E-09
            mak.A5 = -1.0E-11
            mak.B0 = 4.12527627E+06
            mak.B1 = 0.0260362
            mak.B2 = 0.9998728
            mak.B3 = 2.6E-10
            mak.B4 = -1.31E-09
            mak.B5 = 6.93E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 713673.123
            ppoint.Y = 4.143429761E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 735801.931
            ppoint.Y = 4.144026593E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 736584.803
            ppoint.Y = 4.116283099E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 714382.469
            ppoint.Y = 4.115687705E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΡΗΝΕΙΑ (256)
            mak = New FylloXartou
            ' The right edge equals sheet 227's left edge, and the top-left corner is sheet 300's
            ' lower-right. The coefficients match 227 and 232.
            mak.Id = "256"
            mak.fName = "ΝΗΣΟΣ ΡΗΝΕΙΑ"
            mak.Phi = 37.15
            mak.dLambda = 1.45
            mak.A0 = 630033.81
            mak.A1 = 0.9996885
            mak.A2 = -0.0154905
            mak.A3 = 1.54E-09
            mak.A4 = -1.6E-09
            mak.A5 = -2.1E-10
            mak.B0 = 4.12344234E+06
            mak.B1 = 0.0154898
            mak.B2 = 0.9996921
            mak.B3 = 8.0E-11
            mak.B4 = -4.0E-11
            mak.B5 = 3.11E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 588195.432
            ppoint.Y = 4.150403396E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 610295.073
            ppoint.Y = 4.150667568E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 610662.443
            ppoint.Y = 4.12292999E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 588489.3
            ppoint.Y = 4.12266645E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΣΑΜΟΘΡΑΚΗ (257)
            mak = New FylloXartou
            ' No corner is shared within this method. Phi 40.15 and dLambda 1.45 appear only here.
            mak.Id = "257"
            mak.fName = "ΝΗΣΟΣ ΣΑΜΟΘΡΑΚΗ"
            mak.Phi = 40.15
            mak.dLambda = 1.45
            mak.A0 = 624707.65
            mak.A1 = 0.9996652
            mak.A2 = -0.0165408
            mak.A3 = 1.42E-09
            mak.A4 = -1.3E-09
            mak.A5 = -5.1E-10
            mak.B0 = 4.45632848E+06
            mak.B1 = 0.0165431
            mak.B2 = 0.9996716
            mak.B3 = -1.1E-10
            mak.B4 = -3.5E-10
            mak.B5 = 2.82E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 621875.334
            ppoint.Y = 4.489405378E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 643750.958
            ppoint.Y = 4.489795362E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 644285.048
            ppoint.Y = 4.462042971E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 622328.217
            ppoint.Y = 4.461653543E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΣΕΡΙΦΟΣ (258)
            mak = New FylloXartou
            ' The coefficients are identical to sheet 251. The polygons do not share corners.
            mak.Id = "258"
            mak.fName = "ΝΗΣΟΣ ΣΕΡΙΦΟΣ"
            mak.Phi = 37.15
            mak.dLambda = 0.45
            mak.A0 = 541356.72
            mak.A1 = 0.9996124
            mak.A2 = -0.0049226
            mak.A3 = 1.3E-10
            mak.A4 = -5.7E-10
            mak.A5 = -6.0E-11
            mak.B0 = 4.12253694E+06
            mak.B1 = 0.0049278
            mak.B2 = 0.9996081
            mak.B3 = -3.8E-10
            mak.B4 = 1.6E-10
            mak.B5 = 1.05E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 533774.79
            ppoint.Y = 4.127813939E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 555932.352
            ppoint.Y = 4.127933052E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 556117.585
            ppoint.Y = 4.100197702E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 533886.891
            ppoint.Y = 4.100078888E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΣΙΦΝΟΣ (259)
            mak = New FylloXartou
            ' The coefficients are identical to sheet 221. The polygons do not share corners.
            mak.Id = "259"
            mak.fName = "ΝΗΣΟΣ ΣΙΦΝΟΣ"
            mak.Phi = 36.45
            mak.dLambda = 0.45
            mak.A0 = 541628.29
            mak.A1 = 0.9996078
            mak.A2 = -0.0048699
            mak.A3 = 6.4E-10
            mak.A4 = -6.5E-10
            mak.A5 = 2.9E-10
            mak.B0 = 4.06707564E+06
            mak.B1 = 0.0048678
            mak.B2 = 0.9996096
            mak.B3 = 4.0E-11
            mak.B4 = 1.9E-10
            mak.B5 = 1.02E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 553141.811
            ppoint.Y = 4.102027465E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 575367.893
            ppoint.Y = 4.102196977E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 575615.17
            ppoint.Y = 4.07446233E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 553316.342
            ppoint.Y = 4.074293253E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΙ ΣΚΑΝΤΣΟΥΡΑ (260)
            mak = New FylloXartou
            ' The left edge sits at X ≈ 499800.3, on the same vertical line used by 202, 236, 266,
            ' 269 and 297.
            mak.Id = "260"
            mak.fName = "ΝΗΣΟΙ ΣΚΑΝΤΣΟΥΡΑ"
            mak.Phi = 39.15
            mak.dLambda = 0.15
            mak.A0 = 497101.84
            mak.A1 = 0.9995705
            mak.A2 = 0.0003652
            mak.A3 = -8.8E-10
            mak.A4 = -7.7E-10
            mak.A5 = -2.39E-09
            mak.B0 = 4.34432514E+06
            mak.B1 = -0.0004004
            mak.B2 = 0.9995557
            mak.B3 = -2.2E-10
            mak.B4 = -1.73E-09
            mak.B5 = -1.42E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 499800.34
            ppoint.Y = 4.344117894E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 521372.891
            ppoint.Y = 4.344147655E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 521449.26
            ppoint.Y = 4.316403442E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 499800.318
            ppoint.Y = 4.316373742E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΙ ΣΟΦΡΑΝΑ (261)
            mak = New FylloXartou
            ' The coefficients are identical to sheet 263. The polygons do not touch.
            mak.Id = "261"
            mak.fName = "ΝΗΣΟΙ ΣΟΦΡΑΝΑ"
            mak.Phi = 36.15
            mak.dLambda = 2.45
            mak.A0 = 721586.09
            mak.A1 = 0.9998918
            mak.A2 = -0.0255135
            mak.A3 = 2.12E-09
            mak.A4 = -2.5E-10
            mak.A5 = 4.0E-11
            mak.B0 = 4.01433379E+06
            mak.B1 = 0.0254566
            mak.B2 = 0.9999215
            mak.B3 = 7.9E-10
            mak.B4 = -1.72E-09
            mak.B5 = 4.02E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 709681.651
            ppoint.Y = 4.004545659E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 732173.404
            ppoint.Y = 4.005115495E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 732909.732
            ppoint.Y = 3.977377175E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 710346.596
            ppoint.Y = 3.976808945E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΣΥΜΗ (262)
            mak = New FylloXartou
            ' dLambda 4.15 and A0 854110.76 are the largest in this method. No corner is shared
            ' here.
            mak.Id = "262"
            mak.fName = "ΝΗΣΟΣ ΣΥΜΗ"
            mak.Phi = 36.45
            mak.dLambda = 4.15
            mak.A0 = 854110.76
            mak.A1 = 1.0003031
            mak.A2 = -0.041464
            mak.A3 = 4.14E-09
            mak.A4 = -4.64E-09
            mak.A5 = 5.1E-10
            mak.B0 = 4.0742998E+06
            mak.B1 = 0.041449
            mak.B2 = 1.0002927
            mak.B3 = -6.0E-11
            mak.B4 = -1.0E-11
            mak.B5 = 8.25E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 830309.999
            ppoint.Y = 4.069417161E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 852651.582
            ppoint.Y = 4.070310188E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 853793.849
            ppoint.Y = 4.042558836E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 831379.667
            ppoint.Y = 4.041668158E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΣΥΡΝΑ (263)
            mak = New FylloXartou
            ' The coefficients are identical to sheet 261. No corner is shared.
            mak.Id = "263"
            mak.fName = "ΝΗΣΟΣ ΣΥΡΝΑ"
            mak.Phi = 36.15
            mak.dLambda = 2.45
            mak.A0 = 721586.09
            mak.A1 = 0.9998918
            mak.A2 = -0.0255135
            mak.A3 = 2.12E-09
            mak.A4 = -2.5E-10
            mak.A5 = 4.0E-11
            mak.B0 = 4.01433379E+06
            mak.B1 = 0.0254566
            mak.B2 = 0.9999215
            mak.B3 = 7.9E-10
            mak.B4 = -1.72E-09
            mak.B5 = 4.02E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 726705.458
            ppoint.Y = 4.041982324E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 749102.396
            ppoint.Y = 4.042600857E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 749902.224
            ppoint.Y = 4.014859941E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 727433.3
            ppoint.Y = 4.014243092E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΣΧΙΖΑ (264)
            mak = New FylloXartou
            ' No corner is shared within this method. The top edge spans 22322.325 in X
            ' (315296.846 − 292974.521).
            mak.Id = "264"
            mak.fName = "ΝΗΣΟΣ ΣΧΙΖΑ"
            mak.Phi = 36.45
            mak.dLambda = -1.45
            mak.A0 = 318470.97
            mak.A1 = 0.9998217
            mak.A2 = 0.0212606
            mak.A3 = -1.66E-09
            mak.A4 = 2.22E-09
            mak.A5 = -4.5E-10
            mak.B0 = 4.06889993E+06
            mak.B1 = -0.0212553
            mak.B2 = 0.9998139
            mak.B3 = 3.0E-10
            mak.B4 = -4.3E-10
            mak.B5 = -4.31E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 292974.521
            ppoint.Y = 4.069231898E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 315296.846
            ppoint.Y = 4.068720795E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 314699.77
            ppoint.Y = 4.040983249E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 292305.105
            ppoint.Y = 4.041493001E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΗΣΟΣ ΤΗΛΟΣ (265)
            mak = New FylloXartou
            ' The top-left corner is sheet 253's lower-right.
            mak.Id = "265"
            mak.fName = "ΝΗΣΟΣ ΤΗΛΟΣ"
            mak.Phi = 36.15
            mak.dLambda = 3.45
            mak.A0 = 811452.54
            mak.A1 = 1.0001991
            mak.A2 = -0.0357896
            mak.A3 = 3.6E-09
            mak.A4 = -3.65E-09
            mak.A5 = -9.0E-10
            mak.B0 = 4.0170787E+06
            mak.B1 = 0.0357825
            mak.B2 = 1.000183
            mak.B3 = 6.3E-10
            mak.B4 = 1.0E-10
            mak.B5 = 8.3E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 790913.849
            ppoint.Y = 4.043911503E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 813315.129
            ppoint.Y = 4.044697286E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 814321.578
            ppoint.Y = 4.016950699E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 791848.178
            ppoint.Y = 4.016167024E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΙΚΗΣΙΑΝΗ (266)
            mak = New FylloXartou
            ' The bottom edge equals sheet 202's top edge, and the coefficients are identical to
            ' 202.
            mak.Id = "266"
            mak.fName = "ΝΙΚΗΣΙΑΝΗ"
            mak.Phi = 40.45
            mak.dLambda = 0.15
            mak.A0 = 497168.04
            mak.A1 = 0.9996234
            mak.A2 = 0.0004059
            mak.A3 = -4.0E-11
            mak.A4 = -1.1E-10
            mak.A5 = -3.0E-10
            mak.B0 = 4.51079451E+06
            mak.B1 = -0.0003987
            mak.B2 = 0.9996108
            mak.B3 = -2.0E-11
            mak.B4 = 4.2E-10
            mak.B5 = 7.0E-11
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 499800.481
            ppoint.Y = 4.538360693E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 520826.847
            ppoint.Y = 4.538390778E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 520906.071
            ppoint.Y = 4.510638141E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 499800.461
            ppoint.Y = 4.510608103E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΙΚΗΤΑΣ (267)
            mak = New FylloXartou
            ' The bottom edge is sheet 281's top edge, and the coefficients are identical to 281.
            mak.Id = "267"
            mak.fName = "ΝΙΚΗΤΑΣ"
            mak.Phi = 40.15
            mak.dLambda = -0.15
            mak.A0 = 454626.92
            mak.A1 = 0.9996202
            mak.A2 = 0.0060327
            mak.A3 = -2.5E-10
            mak.A4 = 4.4E-10
            mak.A5 = -3.0E-11
            mak.B0 = 4.4554365E+06
            mak.B1 = -0.0060317
            mak.B2 = 0.9996166
            mak.B3 = 6.0E-11
            mak.B4 = 1.0E-10
            mak.B5 = -8.9E-10
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 457274.16
            ppoint.Y = 4.455226148E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 478537.115
            ppoint.Y = 4.45513627E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 478459.137
            ppoint.Y = 4.427387257E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 457118.151
            ppoint.Y = 4.427477005E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΤΕΒΙΝ (268)
            mak = New FylloXartou
            ' The bottom edge is shared: the lower-left corner with 216 and 269, and the
            ' lower-right with 216 and 287. The top-left corner is 269's top-right.
            mak.Id = "268"
            mak.fName = "ΝΤΕΒΙΝ"
            mak.Phi = 41.15
            mak.dLambda = 0.45
            mak.A0 = 539078.18
            mak.A1 = 0.9995727
            mak.A2 = -0.0054024
            mak.A3 = -2.43E-09
            mak.A4 = 1.5E-10
            mak.A5 = -6.0E-10
            mak.B0 = 4.56639768E+06
            mak.B1 = 0.0055339
            mak.B2 = 0.9996222
            mak.B3 = 1.47E-09
            mak.B4 = -1.02E-09
            mak.B5 = -6.34E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 520586.756
            ppoint.Y = 4.621655957E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 541373.022
            ppoint.Y = 4.62174653E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 541533.904
            ppoint.Y = 4.59399017E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 520667.186
            ppoint.Y = 4.59389968E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΤΟΣΠΑΤ (269)
            mak = New FylloXartou
            ' The right edge equals sheet 268's left edge. The left edge sits at X ≈ 499800.5.
            mak.Id = "269"
            mak.fName = "ΝΤΟΣΠΑΤ"
            mak.Phi = 41.15
            mak.dLambda = 0.15
            mak.A0 = 497190.17
            mak.A1 = 0.9996089
            mak.A2 = 0.0004
            mak.A3 = 2.0E-11
            mak.A4 = 1.1E-10
            mak.A5 = -8.0E-11
            mak.B0 = 4.56629381E+06
            mak.B1 = -0.0004027
            mak.B2 = 0.9996091
            mak.B3 = 1.5E-10
            mak.B4 = 1.6E-10
            mak.B5 = -1.8E-10
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 499800.536
            ppoint.Y = 4.621625769E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 520586.756
            ppoint.Y = 4.621655957E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 520667.186
            ppoint.Y = 4.59389968E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 499800.517
            ppoint.Y = 4.593869527E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΝΥΜΦΑΙ (270)
            mak = New FylloXartou
            ' A1 1.0000479 and B2 1.0000568 are both above 1. No corner is shared within this
            ' method.
            mak.Id = "270"
            mak.fName = "ΝΥΜΦΑΙ"
            mak.Phi = 39.45
            mak.dLambda = -3.45
            mak.A0 = 154430.02
            mak.A1 = 1.0000479
            mak.A2 = 0.0451055
            mak.A3 = -4.38E-09
            mak.A4 = 4.15E-09
            mak.A5 = -5.2E-10
            mak.B0 = 4.40760156E+06
            mak.B1 = -0.0451088
            mak.B2 = 1.0000568
            mak.B3 = 2.0E-10
            mak.B4 = -5.0E-11
            mak.B5 = -8.31E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 136946.345
            ppoint.Y = 4.436015767E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 158296.928
            ppoint.Y = 4.435026033E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 157052.46
            ppoint.Y = 4.407266147E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 135623.741
            ppoint.Y = 4.408254325E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΞΑΝΘΗ (271)
            mak = New FylloXartou
            ' The top-left corner is sheet 287's lower-right, the top-right is 209's lower-left,
            ' and the lower-right is 213's top-left. The coefficients match 209.
            mak.Id = "271"
            mak.fName = "ΞΑΝΘΗ"
            mak.Phi = 41.15
            mak.dLambda = 1.15
            mak.A0 = 580964.99
            mak.A1 = 0.9996376
            mak.A2 = -0.0111061
            mak.A3 = 9.8E-10
            mak.A4 = -8.1E-10
            mak.A5 = -6.0E-11
            mak.B0 = 4.56674266E+06
            mak.B1 = 0.011101
            mak.B2 = 0.999632
            mak.B3 = -1.2E-10
            mak.B4 = -2.0E-11
            mak.B5 = 1.89E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 562640.862
            ppoint.Y = 4.566385651E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 583587.897
            ppoint.Y = 4.566596579E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 583906.505
            ppoint.Y = 4.538842192E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 562879.802
            ppoint.Y = 4.538631518E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΞΗΡΟΚΑΜΠΙΟΝ (272)
            mak = New FylloXartou
            ' The lower-right corner is sheet 205's top-left. The coefficients are identical to
            ' 205.
            mak.Id = "272"
            mak.fName = "ΞΗΡΟΚΑΜΠΙΟΝ"
            mak.Phi = 36.45
            mak.dLambda = -1.15
            mak.A0 = 363106.91
            mak.A1 = 0.9997337
            mak.A2 = 0.0160302
            mak.A3 = -2.7E-09
            mak.A4 = 1.92E-09
            mak.A5 = -7.3E-10
            mak.B0 = 4.06806738E+06
            mak.B1 = -0.0160286
            mak.B2 = 0.9997373
            mak.B3 = 2.3E-10
            mak.B4 = -3.4E-10
            mak.B5 = -4.17E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 344078.829
            ppoint.Y = 4.095894339E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 366326.347
            ppoint.Y = 4.095514549E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 365890.572
            ppoint.Y = 4.067778388E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 343570.357
            ppoint.Y = 4.068157209E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΞΥΛΑΓΑΝΗ (273)
            mak = New FylloXartou
            ' The left edge equals sheet 213's right edge, and the right edge equals sheet 204's
            ' left edge. The coefficients match 204.
            mak.Id = "273"
            mak.fName = "ΞΥΛΑΓΑΝΗ"
            mak.Phi = 40.45
            mak.dLambda = 1.45
            mak.A0 = 623785.22
            mak.A1 = 0.9996697
            mak.A2 = -0.0167072
            mak.A3 = 1.82E-09
            mak.A4 = -1.19E-09
            mak.A5 = -9.0E-11
            mak.B0 = 4.51182659E+06
            mak.B1 = 0.0166824
            mak.B2 = 0.9996562
            mak.B3 = 5.0E-11
            mak.B4 = 3.5E-10
            mak.B5 = 3.47E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 604933.436
            ppoint.Y = 4.539113074E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 625960.651
            ppoint.Y = 4.539444177E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 626436.233
            ppoint.Y = 4.511690195E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 605329.719
            ppoint.Y = 4.511359515E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΞΥΛΟΚΑΣΤΡΟΝ (274)
            mak = New FylloXartou
            ' The bottom edge is sheet 238's top edge, and the right edge is sheet 296's left
            ' edge.
            mak.Id = "274"
            mak.fName = "ΞΥΛΟΚΑΣΤΡΟΝ"
            mak.Phi = 38.15
            mak.dLambda = -1.15
            mak.A0 = 365821.54
            mak.A1 = 0.9997155
            mak.A2 = 0.016596
            mak.A3 = -2.33E-09
            mak.A4 = 1.38E-09
            mak.A5 = -6.4E-10
            mak.B0 = 4.23448293E+06
            mak.B1 = -0.0165938
            mak.B2 = 0.999712
            mak.B3 = -6.3E-10
            mak.B4 = -5.0E-11
            mak.B5 = -4.01E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 368543.275
            ppoint.Y = 4.234211839E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 390420.37
            ppoint.Y = 4.233886784E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 390046.72
            ppoint.Y = 4.206145815E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 368094.842
            ppoint.Y = 4.20647017E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΟΛΥΜΠΙΑ (275)
            mak = New FylloXartou
            ' No corner is shared within this method. The top edge spans 22029.423 in X
            ' (301565.951 − 279536.528).
            mak.Id = "275"
            mak.fName = "ΟΛΥΜΠΙΑ"
            mak.Phi = 37.45
            mak.dLambda = -2.15
            mak.A0 = 276805.78
            mak.A1 = 0.9998655
            mak.A2 = 0.0271118
            mak.A3 = -2.85E-09
            mak.A4 = 2.73E-09
            mak.A5 = -4.8E-10
            mak.B0 = 4.1809237E+06
            mak.B1 = -0.0271094
            mak.B2 = 0.9998676
            mak.B3 = 2.3E-10
            mak.B4 = -1.8E-10
            mak.B5 = -5.62E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 279536.528
            ppoint.Y = 4.180613269E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 301565.951
            ppoint.Y = 4.180053936E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 300900.567
            ppoint.Y = 4.15231143E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 278797.082
            ppoint.Y = 4.152869462E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΟΛΥΜΠΟΣ ΚΑΡΠΑΘΟΥ (276)
            mak = New FylloXartou
            ' The left edge spans 28665.556 in Y (3976743.401 − 3948077.845), more than the
            ' roughly 27740 of most sheets.
            mak.Id = "276"
            mak.fName = "ΟΛΥΜΠΟΣ ΚΑΡΠΑΘΟΥ"
            mak.Phi = 35.45
            mak.dLambda = 3.15
            mak.A0 = 768203.68
            mak.A1 = 0.9999828
            mak.A2 = -0.0302224
            mak.A3 = 5.11E-09
            mak.A4 = -3.53E-09
            mak.A5 = -1.21E-09
            mak.B0 = 3.96011166E+06
            mak.B1 = 0.0302334
            mak.B2 = 1.0000149
            mak.B3 = 7.0E-11
            mak.B4 = -7.9E-10
            mak.B5 = 7.81E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 775089.213
            ppoint.Y = 3.976743401E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 797661.459
            ppoint.Y = 3.977477579E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 798627.673
            ppoint.Y = 3.948809818E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 775982.014
            ppoint.Y = 3.948077845E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΟΡΕΣΤΙΑΣ (277)
            mak = New FylloXartou
            ' Phi 41.45 is shared only with sheet 278, and the two sheets use different dLambda
            ' and coefficients.
            mak.Id = "277"
            mak.fName = "ΟΡΕΣΤΙΑΣ"
            mak.Phi = 41.45
            mak.dLambda = 2.45
            mak.A0 = 705050.85
            mak.A1 = 0.9997221
            mak.A2 = -0.0286626
            mak.A3 = 2.45E-09
            mak.A4 = -2.26E-09
            mak.A5 = -3.8E-10
            mak.B0 = 4.62473604E+06
            mak.B1 = 0.0286683
            mak.B2 = 0.9997294
            mak.B3 = 1.6E-10
            mak.B4 = 7.0E-11
            mak.B5 = 4.86E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 707670.265
            ppoint.Y = 4.624646436E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 728458.986
            ppoint.Y = 4.62528108E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 729344.692
            ppoint.Y = 4.597521025E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 708475.322
            ppoint.Y = 4.596887046E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΟΡΜΕΝΙΟΝ (278)
            mak = New FylloXartou
            ' The bottom edge equals sheet 218's top edge.
            mak.Id = "278"
            mak.fName = "ΟΡΜΕΝΙΟΝ"
            mak.Phi = 41.45
            mak.dLambda = 2.15
            mak.A0 = 663480.66
            mak.A1 = 0.9997153
            mak.A2 = -0.0228504
            mak.A3 = 1.42E-09
            mak.A4 = -2.28E-09
            mak.A5 = -2.5E-10
            mak.B0 = 4.62366501E+06
            mak.B1 = 0.0228504
            mak.B2 = 0.9997006
            mak.B3 = -1.4E-10
            mak.B4 = 1.2E-10
            mak.B5 = 3.87E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 666094.134
            ppoint.Y = 4.623558718E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 686881.995
            ppoint.Y = 4.624072323E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 687606.442
            ppoint.Y = 4.596313527E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 666738.002
            ppoint.Y = 4.59580046E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΑΛΑΙΚΑΣΤΡΟΝ (279)
            mak = New FylloXartou
            ' The coefficients are identical to sheet 246. The polygons do not touch.
            mak.Id = "279"
            mak.fName = "ΠΑΛΑΙΚΑΣΤΡΟΝ"
            mak.Phi = 35.15
            mak.dLambda = 2.15
            mak.A0 = 678873.31
            mak.A1 = 0.9997753
            mak.A2 = -0.019793
            mak.A3 = 2.4E-09
            mak.A4 = -2.18E-09
            mak.A5 = 2.1E-10
            mak.B0 = 3.90238378E+06
            mak.B1 = 0.0197793
            mak.B2 = 0.9997773
            mak.B3 = 1.6E-10
            mak.B4 = 2.7E-10
            mak.B5 = 4.62E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 704558.543
            ppoint.Y = 3.900825097E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 727314.12
            ppoint.Y = 3.901369559E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 728010.517
            ppoint.Y = 3.873635302E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 705185.178
            ppoint.Y = 3.873092541E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΑΛΑΙΟΧΩΡΑ (280)
            mak = New FylloXartou
            ' The top-right corner is sheet 297's lower-left.
            mak.Id = "280"
            mak.fName = "ΠΑΛΑΙΟΧΩΡΑ"
            mak.Phi = 35.15
            mak.dLambda = -0.15
            mak.A0 = 451456.89
            mak.A1 = 0.9996228
            mak.A2 = 0.005426
            mak.A3 = -9.4E-10
            mak.A4 = 7.0E-10
            mak.A5 = 4.0E-11
            mak.B0 = 3.90075066E+06
            mak.B1 = -0.0054257
            mak.B2 = 0.9996142
            mak.B3 = -7.0E-11
            mak.B4 = 5.0E-11
            mak.B5 = -1.39E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 454433.583
            ppoint.Y = 3.924497735E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 477117.405
            ppoint.Y = 3.924411643E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 477047.485
            ppoint.Y = 3.896685225E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 454293.679
            ppoint.Y = 3.896771047E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΑΛΙΟΥΡΙΟΝ (281)
            mak = New FylloXartou
            ' The top edge equals sheet 267's bottom edge, and the coefficients are identical to
            ' 267.
            mak.Id = "281"
            mak.fName = "ΠΑΛΙΟΥΡΙΟΝ"
            mak.Phi = 40.15
            mak.dLambda = -0.15
            mak.A0 = 454626.92
            mak.A1 = 0.9996202
            mak.A2 = 0.0060327
            mak.A3 = -2.5E-10
            mak.A4 = 4.4E-10
            mak.A5 = -3.0E-11
            mak.B0 = 4.4554365E+06
            mak.B1 = -0.0060317
            mak.B2 = 0.9996166
            mak.B3 = 6.0E-11
            mak.B4 = 1.0E-10
            mak.B5 = -8.9E-10
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 457118.151
            ppoint.Y = 4.427477005E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 478459.137
            ppoint.Y = 4.427387257E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 478381.568
            ppoint.Y = 4.399639452E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 456962.958
            ppoint.Y = 4.399729048E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΑΝΑΓΙΑ ΑΓΙΑΣ (282)
            mak = New FylloXartou
            ' No corner is shared within this method. Phi 39.45 and dLambda −0.45 appear only
            ' here.
            mak.Id = "282"
            mak.fName = "ΠΑΝΑΓΙΑ ΑΓΙΑΣ"
            mak.Phi = 39.45
            mak.dLambda = -0.45
            mak.A0 = 411462.95
            mak.A1 = 0.9996459
            mak.A2 = 0.0115743
            mak.A3 = -8.8E-10
            mak.A4 = 1.18E-09
            mak.A5 = 5.0E-10
            mak.B0 = 4.4003213E+06
            mak.B1 = -0.0115678
            mak.B2 = 0.9996399
            mak.B3 = 2.7E-10
            mak.B4 = 9.8E-10
            mak.B5 = -3.23E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 414125.205
            ppoint.Y = 4.40008756E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 435544.193
            ppoint.Y = 4.399878417E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 435312.594
            ppoint.Y = 4.372131416E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 413816.37
            ppoint.Y = 4.3723402E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΑΝΑΓΙΑ (283)
            mak = New FylloXartou
            ' The left edge equals sheet 219's right edge, and the top-left corner is also 293's
            ' lower-right.
            mak.Id = "283"
            mak.fName = "ΠΑΝΑΓΙΑ"
            mak.Phi = 39.45
            mak.dLambda = -2.15
            mak.A0 = 282959.49
            mak.A1 = 0.999794
            mak.A2 = 0.0283062
            mak.A3 = -3.1E-09
            mak.A4 = 2.77E-09
            mak.A5 = -4.5E-10
            mak.B0 = 4.40288353E+06
            mak.B1 = -0.0283143
            mak.B2 = 0.9997862
            mak.B3 = 5.0E-11
            mak.B4 = -2.8E-10
            mak.B5 = -5.52E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 265034.27
            ppoint.Y = 4.430979897E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 286379.109
            ppoint.Y = 4.430350904E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 285602.32
            ppoint.Y = 4.40259839E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 264179.651
            ppoint.Y = 4.403226389E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΑΠΠΑΔΑΤΑΙ (284)
            mak = New FylloXartou
            ' B3 is written as 0. The coefficients are identical to sheet 298. The left edge is
            ' 288's right edge, and the lower-right corner is 298's top-left.
            mak.Id = "284"
            mak.fName = "ΠΑΠΠΑΔΑΤΑΙ"
            mak.Phi = 39.15
            mak.dLambda = -2.45
            mak.A0 = 238247.86
            mak.A1 = 0.9998835
            mak.A2 = 0.0335501
            mak.A3 = -3.31E-09
            mak.A4 = 3.19E-09
            mak.A5 = -4.0E-10
            mak.B0 = 4.34871691E+06
            mak.B1 = -0.0335556
            mak.B2 = 0.9998845
            mak.B3 = 0
            mak.B4 = -2.4E-10
            mak.B5 = -6.24E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 220326.674
            ppoint.Y = 4.376907263E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 241828.574
            ppoint.Y = 4.376160598E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 240905.92
            ppoint.Y = 4.348407753E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 219326.917
            ppoint.Y = 4.349153115E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΑΠΠΑΔΙΑΝΙΚΑ (285)
            mak = New FylloXartou
            ' The top edge is shared with sheets 205, 222 and 237, and the lower-left corner is
            ' 205's lower-right. The coefficients match 222 and 237.
            mak.Id = "285"
            mak.fName = "ΠΑΠΠΑΔΙΑΝΙΚΑ"
            mak.Phi = 36.45
            mak.dLambda = -0.45
            mak.A0 = 407739.43
            mak.A1 = 0.9996729
            mak.A2 = 0.0108029
            mak.A3 = -1.32E-09
            mak.A4 = 1.11E-09
            mak.A5 = 3.0E-11
            mak.B0 = 4.06746846E+06
            mak.B1 = -0.0107992
            mak.B2 = 0.9996781
            mak.B3 = -7.0E-11
            mak.B4 = -8.0E-11
            mak.B5 = -2.57E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 388210.057
            ppoint.Y = 4.067457887E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 410528.934
            ppoint.Y = 4.067195698E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 410240.196
            ppoint.Y = 4.039462174E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 387849.092
            ppoint.Y = 4.039723669E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΑΡΑΛΙΟΝ ΑΣΤΡΟΣ (286)
            mak = New FylloXartou
            ' The top edge runs between sheet 234's lower-left and sheet 203's lower-left.
            mak.Id = "286"
            mak.fName = "ΠΑΡΑΛΙΟΝ ΑΣΤΡΟΣ"
            mak.Phi = 37.15
            mak.dLambda = -0.45
            mak.A0 = 408341.96
            mak.A1 = 0.9996365
            mak.A2 = 0.0109374
            mak.A3 = -1.45E-09
            mak.A4 = 7.8E-10
            mak.A5 = 8.3E-10
            mak.B0 = 4.12293308E+06
            mak.B1 = -0.0109287
            mak.B2 = 0.9996879
            mak.B3 = 4.4E-10
            mak.B4 = -1.51E-09
            mak.B5 = -1.33E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 389305.717
            ppoint.Y = 4.150667272E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 411405.356
            ppoint.Y = 4.150403122E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 411111.518
            ppoint.Y = 4.12266618E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 388938.377
            ppoint.Y = 4.122929692E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΑΡΑΝΕΣΤΙΟΝ (287)
            mak = New FylloXartou
            ' The left edge equals sheet 216's right edge, and the lower-right corner is sheet
            ' 271's top-left.
            mak.Id = "287"
            mak.fName = "ΠΑΡΑΝΕΣΤΙΟΝ"
            mak.Phi = 41.15
            mak.dLambda = 0.45
            mak.A0 = 539077.5
            mak.A1 = 0.9996118
            mak.A2 = -0.0053862
            mak.A3 = 1.06E-09
            mak.A4 = -5.2E-10
            mak.A5 = 8.3E-10
            mak.B0 = 4.56639769E+06
            mak.B1 = 0.0053607
            mak.B2 = 0.9996295
            mak.B3 = -3.0E-10
            mak.B4 = -1.62E-09
            mak.B5 = 2.0E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 541533.904
            ppoint.Y = 4.59399017E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 562400.72
            ppoint.Y = 4.594140988E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 562640.862
            ppoint.Y = 4.566385651E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 541693.986
            ppoint.Y = 4.566235003E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΑΡΑΜΥΘΙΑ (288)
            mak = New FylloXartou
            ' The coefficients are identical to sheet 290. The right edge is 284's left edge, and
            ' the left edge is 290's right edge.
            mak.Id = "288"
            mak.fName = "ΠΑΡΑΜΥΘΙΑ"
            mak.Phi = 39.15
            mak.dLambda = -3.15
            mak.A0 = 195095.61
            mak.A1 = 0.9999789
            mak.A2 = 0.0390932
            mak.A3 = -3.67E-09
            mak.A4 = 3.61E-09
            mak.A5 = -6.0E-10
            mak.B0 = 4.35028435E+06
            mak.B1 = -0.0390904
            mak.B2 = 0.9999804
            mak.B3 = 2.1E-10
            mak.B4 = -4.8E-10
            mak.B5 = -7.37E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 198823.75
            ppoint.Y = 4.377713835E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 220326.674
            ppoint.Y = 4.376907263E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 219326.917
            ppoint.Y = 4.349153115E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 197746.847
            ppoint.Y = 4.349958294E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΑΡΟΣ (289)
            mak = New FylloXartou
            ' B4 is written as 0. The right edge equals sheet 232's left edge.
            mak.Id = "289"
            mak.fName = "ΠΑΡΟΣ"
            mak.Phi = 37.15
            mak.dLambda = 1.15
            mak.A0 = 585694.53
            mak.A1 = 0.9996293
            mak.A2 = -0.0102099
            mak.A3 = 1.24E-09
            mak.A4 = -1.23E-09
            mak.A5 = -1.0E-10
            mak.B0 = 4.12287255E+06
            mak.B1 = 0.010199
            mak.B2 = 0.9996365
            mak.B3 = -2.2E-10
            mak.B4 = 0
            mak.B5 = 2.05E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 582576.545
            ppoint.Y = 4.122606067E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 604749.554
            ppoint.Y = 4.122853981E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 605095.317
            ppoint.Y = 4.095117709E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 582849.233
            ppoint.Y = 4.094870411E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΑΡΓΑ (290)
            mak = New FylloXartou
            ' The coefficients are identical to sheet 288. The lower-left corner is sheet 254's
            ' top-right.
            mak.Id = "290"
            mak.fName = "ΠΑΡΓΑ"
            mak.Phi = 39.15
            mak.dLambda = -3.15
            mak.A0 = 195095.61
            mak.A1 = 0.9999789
            mak.A2 = 0.0390932
            mak.A3 = -3.67E-09
            mak.A4 = 3.61E-09
            mak.A5 = -6.0E-10
            mak.B0 = 4.35028435E+06
            mak.B1 = -0.0390904
            mak.B2 = 0.9999804
            mak.B3 = 2.1E-10
            mak.B4 = -4.8E-10
            mak.B5 = -7.37E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 177319.73
            ppoint.Y = 4.378580359E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 198823.75
            ppoint.Y = 4.377713835E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 197746.847
            ppoint.Y = 4.349958294E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 176165.624
            ppoint.Y = 4.350823312E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΑΤΡΑΙ (291)
            mak = New FylloXartou
            ' The left edge equals sheet 235's right edge, and the top-right corner is 233's
            ' lower-left.
            mak.Id = "291"
            mak.fName = "ΠΑΤΡΑΙ"
            mak.Phi = 38.15
            mak.dLambda = -2.15
            mak.A0 = 278318.47
            mak.A1 = 0.9998303
            mak.A2 = 0.0274037
            mak.A3 = -1.81E-09
            mak.A4 = 2.56E-09
            mak.A5 = 1.1E-10
            mak.B0 = 4.23640818E+06
            mak.B1 = -0.0274162
            mak.B2 = 0.9998543
            mak.B3 = 6.0E-10
            mak.B4 = 1.0E-11
            mak.B5 = -5.03E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 281028.023
            ppoint.Y = 4.236103741E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 302908.064
            ppoint.Y = 4.235541964E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 302235.12
            ppoint.Y = 4.20779745E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 280280.181
            ppoint.Y = 4.208358015E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΕΛΑΣΓΙΑ (292)
            mak = New FylloXartou
            ' No corner is shared within this method. The top edge spans 21649.808 in X
            ' (413203.641 − 391553.833).
            mak.Id = "292"
            mak.fName = "ΠΕΛΑΣΓΙΑ"
            mak.Phi = 38.45
            mak.dLambda = -0.45
            mak.A0 = 410192.92
            mak.A1 = 0.9996655
            mak.A2 = 0.0112982
            mak.A3 = -1.47E-09
            mak.A4 = 1.17E-09
            mak.A5 = -1.0E-11
            mak.B0 = 4.28935375E+06
            mak.B1 = -0.0113001
            mak.B2 = 0.9996726
            mak.B3 = 2.7E-10
            mak.B4 = 2.9E-10
            mak.B5 = -2.15E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 391553.833
            ppoint.Y = 4.317116494E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 413203.641
            ppoint.Y = 4.316848983E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 412899.755
            ppoint.Y = 4.289105122E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 391173.933
            ppoint.Y = 4.289372126E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΕΝΤΑΛΟΦΟΣ (293)
            mak = New FylloXartou
            ' The top edge is sheet 241's bottom edge, and the right edge is shared with 219 and
            ' 283.
            mak.Id = "293"
            mak.fName = "ΠΕΝΤΑΛΟΦΟΣ"
            mak.Phi = 40.15
            mak.dLambda = -2.45
            mak.A0 = 242011.95
            mak.A1 = 0.9998371
            mak.A2 = 0.034258
            mak.A3 = -3.26E-09
            mak.A4 = 3.0E-09
            mak.A5 = -5.3E-10
            mak.B0 = 4.45971905E+06
            mak.B1 = -0.0342616
            mak.B2 = 0.9998322
            mak.B3 = 1.0E-10
            mak.B4 = -1.7E-10
            mak.B5 = -6.13E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 244626.03
            ppoint.Y = 4.459424399E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 265893.374
            ppoint.Y = 4.458734337E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 265034.27
            ppoint.Y = 4.430979897E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 243688.645
            ppoint.Y = 4.43166892E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΕΠΛΟΣ (294)
            mak = New FylloXartou
            ' The top-left corner is sheet 206's lower-right.
            mak.Id = "294"
            mak.fName = "ΠΕΠΛΟΣ"
            mak.Phi = 40.45
            mak.dLambda = 2.15
            mak.A0 = 665993.22
            mak.A1 = 0.999713
            mak.A2 = -0.0224023
            mak.A3 = 1.92E-09
            mak.A4 = -1.91E-09
            mak.A5 = -4.8E-10
            mak.B0 = 4.5126518E+06
            mak.B1 = 0.022399
            mak.B2 = 0.999704
            mak.B3 = 2.7E-10
            mak.B4 = -4.0E-11
            mak.B5 = 3.96E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 689044.55
            ppoint.Y = 4.540799027E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 710073.455
            ppoint.Y = 4.541371221E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 710866.501
            ppoint.Y = 4.513614779E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 689758.183
            ppoint.Y = 4.513043317E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΕΡΑΜΑ (295)
            mak = New FylloXartou
            ' The bottom edge equals sheet 211's top edge.
            mak.Id = "295"
            mak.fName = "ΠΕΡΑΜΑ"
            mak.Phi = 35.15
            mak.dLambda = 0.45
            mak.A0 = 542419.45
            mak.A1 = 0.9995716
            mak.A2 = -0.0046488
            mak.A3 = 3.79E-09
            mak.A4 = -6.9E-10
            mak.A5 = -9.9E-10
            mak.B0 = 3.9007165E+06
            mak.B1 = 0.0046776
            mak.B2 = 0.9995715
            mak.B3 = -1.22E-09
            mak.B4 = 1.39E-09
            mak.B5 = 3.18E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 545148.74
            ppoint.Y = 3.928194933E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 567823.48
            ppoint.Y = 3.928338544E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 568033.586
            ppoint.Y = 3.900611274E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 545288.795
            ppoint.Y = 3.900468095E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΕΡΑΧΩΡΑ (296)
            mak = New FylloXartou
            ' The left edge runs from sheet 274's top-right to sheet 238's top-right.
            mak.Id = "296"
            mak.fName = "ΠΕΡΑΧΩΡΑ"
            mak.Phi = 38.15
            mak.dLambda = -0.45
            mak.A0 = 409569.96
            mak.A1 = 0.9995751
            mak.A2 = 0.0111697
            mak.A3 = -7.0E-11
            mak.A4 = -6.7E-10
            mak.A5 = -2.35E-09
            mak.B0 = 4.23387496E+06
            mak.B1 = -0.0111594
            mak.B2 = 0.999552
            mak.B3 = 6.2E-10
            mak.B4 = -1.5E-09
            mak.B5 = 2.21E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 390420.37
            ppoint.Y = 4.233886784E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 412296.975
            ppoint.Y = 4.233620865E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 411998.088
            ppoint.Y = 4.205880467E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 390046.72
            ppoint.Y = 4.206145815E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΕΡΙΒΟΛΙΑ (297)
            mak = New FylloXartou
            ' The lower-left corner is sheet 280's top-right. The right edge sits at X ≈ 499801.
            mak.Id = "297"
            mak.fName = "ΠΕΡΙΒΟΛΙΑ"
            mak.Phi = 35.15
            mak.dLambda = 0.15
            mak.A0 = 496938.36
            mak.A1 = 0.9996032
            mak.A2 = 0.0003666
            mak.A3 = 1.3E-10
            mak.A4 = 2.4E-10
            mak.A5 = -8.5E-10
            mak.B0 = 3.90061884E+06
            mak.B1 = -0.0003713
            mak.B2 = 0.9995887
            mak.B3 = 5.9E-10
            mak.B4 = -9.0E-11
            mak.B5 = 9.0E-11
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 477187.759
            ppoint.Y = 3.952139212E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 499801.023
            ppoint.Y = 3.952110462E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 499801.084
            ppoint.Y = 3.924382969E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 477117.405
            ppoint.Y = 3.924411643E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΕΤΑΣ (298)
            mak = New FylloXartou
            ' The top-left corner is 284's lower-right, and the top-right is 229's lower-right.
            ' The coefficients match 284, including B3 = 0.
            mak.Id = "298"
            mak.fName = "ΠΕΤΑΣ"
            mak.Phi = 39.15
            mak.dLambda = -2.45
            mak.A0 = 238247.86
            mak.A1 = 0.9998835
            mak.A2 = 0.0335501
            mak.A3 = -3.31E-09
            mak.A4 = 3.19E-09
            mak.A5 = -4.0E-10
            mak.B0 = 4.34871691E+06
            mak.B1 = -0.0335556
            mak.B2 = 0.9998845
            mak.B3 = 0
            mak.B4 = -2.4E-10
            mak.B5 = -6.24E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 240905.92
            ppoint.Y = 4.348407753E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 262483.929
            ppoint.Y = 4.347722149E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 261642.861
            ppoint.Y = 4.319971418E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 239988.209
            ppoint.Y = 4.320655776E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΗΛΙΟΝ (299)
            mak = New FylloXartou
            ' The left edge equals sheet 200's right edge, and the coefficients are identical to
            ' sheet 200.
            mak.Id = "299"
            mak.fName = "ΠΗΛΙΟΝ"
            mak.Phi = 38.45
            mak.dLambda = -0.15
            mak.A0 = 453637.6
            mak.A1 = 0.9996193
            mak.A2 = 0.0058377
            mak.A3 = -6.5E-10
            mak.A4 = 5.9E-10
            mak.A5 = -1.0E-11
            mak.B0 = 4.28898093E+06
            mak.B1 = -0.0058421
            mak.B2 = 0.9996147
            mak.B3 = 2.4E-10
            mak.B4 = -5.1E-10
            mak.B5 = -1.53E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 456502.302
            ppoint.Y = 4.316492367E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 478151.329
            ppoint.Y = 4.316403234E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 478075.408
            ppoint.Y = 4.288660227E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 456350.403
            ppoint.Y = 4.288749183E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
            'ΠΙΣΩ ΜΕΡΙΑ (300)
            mak = New FylloXartou
            ' The lower-right corner is sheet 256's top-left. No coefficient set is shared.
            mak.Id = "300"
            mak.fName = "ΠΙΣΩ ΜΕΡΙΑ"
            mak.Phi = 37.45
            mak.dLambda = 1.15
            mak.A0 = 585124.89
            mak.A1 = 0.9996411
            mak.A2 = -0.0103188
            mak.A3 = 1.16E-09
            mak.A4 = -9.6E-10
            mak.A5 = 9.0E-11
            mak.B0 = 4.17833997E+06
            mak.B1 = 0.0103221
            mak.B2 = 0.9996385
            mak.B3 = 7.0E-11
            mak.B4 = 4.0E-11
            mak.B5 = 2.11E-09
            polin = New TwPolyline
            ppoint = New TwPoint
            ppoint.X = 565874.586
            ppoint.Y = 4.177935574E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 587899.876
            ppoint.Y = 4.178141502E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 588195.432
            ppoint.Y = 4.150403396E+06
            polin.AddPoint(ppoint)
            ppoint = New TwPoint
            ppoint.X = 566096.234
            ppoint.Y = 4.15019795E+06
            polin.AddPoint(ppoint)
            mak.Tpoly = polin
            FyllaXartou.Add(mak.fName, mak)
        End Sub

    End Class
End Class
End Namespace
