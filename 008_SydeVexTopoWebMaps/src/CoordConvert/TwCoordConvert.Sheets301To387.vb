Imports SydeVex.TopoWebMaps.SpatialTools
Imports SydeVex.GeoConvert
Imports SydeVex.TopoWebMaps.CoordConvert

Namespace CoordConvert

Partial Public Class TwCoordConvert

    Private Partial Class TwBesselTransform

        ''' <summary>
        ''' Adds sheets 301 to 387 to FyllaXartou, keyed by sheet name. Each block builds one
        ''' complete sheet in the same order: identity, reference latitude and longitude offset, the
        ''' twelve A and B coefficients, the four-corner outline, and last the Add call. Running
        ''' this method a second time adds every name again. If FyllaXartou rejects duplicate keys,
        ''' as a keyed Add on a Dictionary or a VB Collection does, the second run fails at the
        ''' first sheet.
        ''' </summary>
        Private Sub ColPopFylla4()
            ' One local carries each sheet from its New to its Add, and between those two points
            ' the object is only partly filled. The method makes 88 Add calls in a fixed order,
            ' one for each Id from 301 to 387, with 311 entered twice as 311a and 311b. Nothing
            ' here catches an exception, so if an Add throws, the sheets added before it stay in
            ' FyllaXartou and none of the later blocks runs.
            Dim NEO3 As FylloXartou
            ' NEO3, ppc and pc are reused in every block of this method. A New FylloXartou at the
            ' start of each block is what keeps, when FylloXartou is a class, the next sheet's
            ' fields from overwriting the sheet already added. Any new block must start the same
            ' way.
            NEO3 = New FylloXartou
            ' Id is a string because the split sheet uses 311a and 311b. Ids rise by one per block
            ' from 301 and are not the key used by Add; fName is.
            NEO3.Id = "301"
            ' The name is the key passed to Add at the end of the block, so it must be unique
            ' across the whole collection, not just this method. With exact key matching a lookup
            ' must reproduce it character for character. That includes the upper-case unaccented
            ' spelling, spaces, hyphens and parentheses used in some names further down.
            NEO3.fName = "ΠΛΑΚΑ"
            ' Every sheet in this method uses a Phi and a dLambda ending in .15 or .45. A new
            ' entry that does not fit this pattern deserves a second look before it goes in.
            NEO3.Phi = 37.45
            ' The sheets whose outline starts at about X 499,800 (301, 310, 322 and 380) all use
            ' dLambda 0.15. The value 0.15 does not by itself place a sheet there, though: 314,
            ' 327, 353, 354 and 356 carry it too, and their west edges lie between X 477,999.903
            ' and 478,853.076.
            NEO3.dLambda = 0.15
            ' On every sheet A1 and B2 sit close to 1, while A2 and B1 are small, close in size
            ' and of opposite sign; here they are 0.0003712 against -0.0003763. This gives a quick
            ' consistency check when typing in a new coefficient set.
            NEO3.A0 = 497040.38
            NEO3.A1 = 0.9996289
            NEO3.A2 = 0.0003712
            ' The third to fifth terms are of order 1e-9, millions of times smaller than A1 and
            ' B2. A dropped or added zero in these literals changes the value tenfold and still
            ' looks plausible, so count digits when editing. Literals without a type suffix are
            ' Double in VB.
            NEO3.A3 = -0.00000000026
            NEO3.A4 = 0.00000000034
            NEO3.A5 = 0.00000000111
            ' B0 follows Phi. The eight sheets at Phi 37.45 have B0 values from 4,177,897.35 here
            ' to 4,182,035.05 on 330 ΣΑΜΟΣ, about 4.1 km apart. The lowest B0 at the next Phi up,
            ' 38.15, is 4,233,371.01 on 322 ΡΑΦΗΝΑ. A new B0 that lies far from the others at the
            ' same Phi deserves a second look.
            NEO3.B0 = 4177897.35
            NEO3.B1 = -0.0003763
            NEO3.B2 = 0.9996216
            NEO3.B3 = -0.00000000015
            NEO3.B4 = 0.00000000052
            NEO3.B5 = -0.00000000022
            ' ppc is declared once for the whole procedure, and every later block assigns to it. A
            ' second Dim ppc in a later block would not compile, because VB does not allow the
            ' same local name to be declared twice in one procedure block.
            Dim ppc As TwPolyline
            ' Each sheet gets its own TwPolyline. Without the New at the start of each outline,
            ' corners would be appended to the previous sheet's outline, which is already attached
            ' to that sheet through Tpoly.
            ppc = New TwPolyline
            ' Like ppc, this one declaration serves the whole method. With four corners per sheet
            ' and 88 sheets, the method creates 352 TwPoint objects and makes 352 AddPoint calls.
            Dim pc As TwPoint
            ' Each corner gets a fresh TwPoint. If AddPoint keeps the object instead of copying X
            ' and Y, reusing one point would leave every corner equal to the last one set.
            pc = New TwPoint
            ' Corners run north-west, north-east, south-east, south-west, clockwise from the top
            ' left, and every outline in this method keeps that order. This sheet is about 21,950
            ' m wide (521,750.571 - 499,800.226) and 27,738 m tall (4,205,409.055 -
            ' 4,177,670.866), the common size in this table. This corner and the next are repeated
            ' with the same digits as the south-west and south-east corners of 322 ΡΑΦΗΝΑ,
            ' directly to the north.
            pc.X = 499800.226 : pc.Y = 4205409.055 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 521750.571 : pc.Y = 4205438.522 : ppc.AddPoint(pc)
            pc = New TwPoint
            ' From the corners, the west side is 4,205,409.055 - 4,177,670.866 = 27,738.189 m and
            ' the east side is 4,205,438.522 - 4,177,700.259 = 27,738.263 m, within 0.1 m of each
            ' other. The east side also leans 74.285 m in X (521,824.856 - 521,750.571). The
            ' outline is close to a rectangle but is not aligned with the axes, so its bounding
            ' box only approximates it.
            pc.X = 521824.856 : pc.Y = 4177700.259 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 499800.204 : pc.Y = 4177670.866 : ppc.AddPoint(pc)
            ' Tpoly is attached before the Add below, so the sheet never enters the collection
            ' without its outline.
            NEO3.Tpoly = ppc
            ' The key and the value both come from NEO3 at this moment, so the key is the fName
            ' string set above. Changing fName on the stored object afterwards would not change
            ' the key under which a keyed collection holds it.
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "302"
            NEO3.fName = "ΠΛΑΤΑΝΙΣΤΟΣ"
            NEO3.Phi = 38.15
            NEO3.dLambda = 0.45
            NEO3.A0 = 540805.9
            NEO3.A1 = 0.9996381
            ' The rotation terms change sign here. On every sheet in this method with dLambda 0.15
            ' or less, A2 is positive and B1 negative. On every sheet with dLambda 0.45 or more,
            ' as here, A2 is negative and B1 positive. A coefficient set whose signs break this
            ' rule for its dLambda deserves rechecking before it goes in.
            NEO3.A2 = -0.0050086
            NEO3.A3 = 0.00000000053
            NEO3.A4 = 0.00000000007
            NEO3.A5 = 0.00000000007
            NEO3.B0 = 4233471.85
            NEO3.B1 = 0.0050258
            NEO3.B2 = 0.9996628
            NEO3.B3 = -0.00000000007
            NEO3.B4 = 0.00000000067
            NEO3.B5 = 0.00000000089
            ppc = New TwPolyline
            pc = New TwPoint
            ' The outlines are tilted. On every sheet here whose west edge is at X 499,799 or
            ' further east, the north edge rises toward the east; here it rises by 4,233,414.311 -
            ' 4,233,266.59 = 147.721 m. On every sheet whose west edge lies below X 479,000, the
            ' north edge falls toward the east. A new outline tilted the wrong way for its side is
            ' worth checking.
            pc.X = 543551.591 : pc.Y = 4233266.59 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 565427.507 : pc.Y = 4233414.311 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 565651.674 : pc.Y = 4205674.363 : ppc.AddPoint(pc)
            pc = New TwPoint
            ' The outline is 21,875.916 m across the north edge (565,427.507 - 543,551.591) and
            ' 27,739.628 m down the west side (4,233,266.59 - 4,205,526.962). That height is
            ' within 1.5 m of 301's 27,738.189 m.
            pc.X = 543701.022 : pc.Y = 4205526.962 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' None of this sheet's four corners is repeated in any other block of this method, so
            ' its outline can be edited without a matching change to another sheet here. It
            ' measures 21,106.51 m across the north edge (394,270.655 - 373,164.145) and 27,752.85
            ' m down the west side (4,511,689.835 - 4,483,936.985).
            NEO3.Id = "303"
            NEO3.fName = "ΠΛΑΤΥ"
            NEO3.Phi = 40.45
            NEO3.dLambda = -1.15
            NEO3.A0 = 370551.91
            NEO3.A1 = 0.9996595
            ' A2 here, 0.0175033, is about 47 times 301's 0.0003712. On the sheets with dLambda
            ' 0.15, A2 stays between 0.0003098 and 0.0004059. Further from that value the term is
            ' much larger: 0.0050086 on 302 at 0.45 and 0.0399113 on 320 at -3.15. An A2 of the
            ' wrong order for its dLambda is a sign of a slipped digit.
            NEO3.A2 = 0.0175033
            NEO3.A3 = -0.00000000102
            NEO3.A4 = 0.00000000212
            NEO3.A5 = 0.00000000017
            NEO3.B0 = 4511926.57
            NEO3.B1 = -0.0174476
            NEO3.B2 = 0.999654
            NEO3.B3 = -0.00000000081
            NEO3.B4 = -0.00000000068
            NEO3.B5 = -0.00000000376
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 373164.145 : pc.Y = 4511689.835 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 394270.655 : pc.Y = 4511359.18 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 393876.424 : pc.Y = 4483606.778 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 372691.016 : pc.Y = 4483936.985 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "304"
            NEO3.fName = "ΠΛΑΤΥΚΑΜΠΟΣ"
            NEO3.Phi = 39.45
            NEO3.dLambda = -1.15
            ' Phi, dLambda and all twelve coefficients are identical to those of 323 ΡΑΨΑΝΗ, which
            ' lies directly north. Only the outline tells the two apart, so the coefficients alone
            ' cannot identify the sheet.
            NEO3.A0 = 368630.23
            NEO3.A1 = 0.9996727
            NEO3.A2 = 0.0171317
            NEO3.A3 = -0.00000000143
            NEO3.A4 = 0.00000000132
            NEO3.A5 = -0.00000000001
            NEO3.B0 = 4400936.37
            NEO3.B1 = -0.0171354
            NEO3.B2 = 0.9996806
            NEO3.B3 = 0.00000000023
            NEO3.B4 = -0.00000000032
            NEO3.B5 = -0.0000000031
            ppc = New TwPolyline
            pc = New TwPoint
            ' These first two corners are the last two corners of 323 ΡΑΨΑΝΗ, written with the
            ' same digits.
            pc.X = 371286.249 : pc.Y = 4400685.2 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 392705.915 : pc.Y = 4400356.481 : ppc.AddPoint(pc)
            pc = New TwPoint
            ' The south-west corner 370822.893/4372936.84 is also the north-east corner of 367
            ' ΦΑΡΣΑΛΑ.
            pc.X = 392319.831 : pc.Y = 4372608.679 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 370822.893 : pc.Y = 4372936.84 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 305 and 306 share Phi 39.15 and a full edge, with 305 lying to the east. Their
            ' dLambda values still differ, 2.45 against 2.15, and so do all twelve coefficients.
            ' Sharing an edge does not mean sharing a coefficient set.
            NEO3.Id = "305"
            NEO3.fName = "ΠΛΩΜΑΡΙΟΝ"
            NEO3.Phi = 39.15
            NEO3.dLambda = 2.45
            NEO3.A0 = 712815.51
            NEO3.A1 = 0.9998356
            NEO3.A2 = -0.0271599
            NEO3.A3 = 0.00000000316
            NEO3.A4 = -0.00000000222
            NEO3.A5 = 0.00000000111
            NEO3.B0 = 4347222.47
            NEO3.B1 = 0.0271762
            NEO3.B2 = 0.9998004
            NEO3.B3 = -0.00000000027
            NEO3.B4 = 0.00000000032
            NEO3.B5 = 0.00000000467
            ppc = New TwPolyline
            pc = New TwPoint
            ' The west edge of this sheet, 694101.149/4340980.752 to 694788.344/4313232.384, is
            ' the east edge of 306 ΠΟΛΙΧΝΙΤΟΣ.
            pc.X = 694101.149 : pc.Y = 4340980.752 : ppc.AddPoint(pc)
            pc = New TwPoint
            ' The north edge is 21,591.625 m long (715,692.774 - 694,101.149). The east side ends
            ' 763.674 m further east at the bottom than at the top (716,456.448 - 715,692.774), so
            ' this outline is a leaning quadrilateral rather than a box.
            pc.X = 715692.774 : pc.Y = 4341546.727 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 716456.448 : pc.Y = 4313797.334 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 694788.344 : pc.Y = 4313232.384 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "306"
            NEO3.fName = "ΠΟΛΙΧΝΙΤΟΣ"
            NEO3.Phi = 39.15
            NEO3.dLambda = 2.15
            NEO3.A0 = 669670.67
            NEO3.A1 = 0.9997204
            NEO3.A2 = -0.0216595
            NEO3.A3 = 0.00000000201
            NEO3.A4 = -0.00000000239
            NEO3.A5 = -0.00000000002
            NEO3.B0 = 4346168.76
            NEO3.B1 = 0.0216577
            NEO3.B2 = 0.9997199
            NEO3.B3 = 0.0000000001
            NEO3.B4 = -0.00000000014
            NEO3.B5 = 0.0000000043
            ppc = New TwPolyline
            pc = New TwPoint
            ' The second and third corners repeat the west edge of 305 ΠΛΩΜΑΡΙΟΝ; change both
            ' sheets together.
            pc.X = 672510.277 : pc.Y = 4340474.425 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 694101.149 : pc.Y = 4340980.752 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 694788.344 : pc.Y = 4313232.384 : ppc.AddPoint(pc)
            pc = New TwPoint
            ' 306's north edge is 21,590.872 m (694,101.149 - 672,510.277), only 0.753 m shorter
            ' than 305's. Other side-by-side pairs here are just as close, such as 315 and 318 at
            ' 21,108.315 and 21,107.775 m. This gives a quick check when typing a new outline next
            ' to an existing one.
            pc.X = 673121.026 : pc.Y = 4312726.994 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 307 shares only its north-east corner with 352 ΣΤΑΥΡΟΣ. The two meet diagonally at
            ' that point and have no common edge. 307's north edge is 21,184.641 m (457,430.986 -
            ' 436,246.345), close to 335's 21,187.324 m at the same Phi 40.15.
            NEO3.Id = "307"
            NEO3.fName = "ΠΟΛΥΓΥΡΟΣ"
            NEO3.Phi = 40.15
            NEO3.dLambda = -0.15
            NEO3.A0 = 454626.92
            NEO3.A1 = 0.9996202
            NEO3.A2 = 0.0060327
            NEO3.A3 = -0.00000000025
            NEO3.A4 = 0.00000000044
            NEO3.A5 = -0.00000000003
            NEO3.B0 = 4455436.5
            NEO3.B1 = -0.0060317
            NEO3.B2 = 0.9996166
            NEO3.B3 = 0.00000000006
            NEO3.B4 = 0.0000000001
            NEO3.B5 = -0.00000000089
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 436246.345 : pc.Y = 4483126.536 : ppc.AddPoint(pc)
            pc = New TwPoint
            ' The south-east corner of the next pair, 457430.986/4482976.493, coincides with the
            ' south-west corner of 352 ΣΤΑΥΡΟΣ; the corner here is that same point.
            pc.X = 457430.986 : pc.Y = 4482976.493 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 457274.16 : pc.Y = 4455226.148 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 436011.071 : pc.Y = 4455375.982 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 308 and 312 ΠΡΑΜΑΝΤΑ share dLambda -2.45 but not Phi (40.45 and 39.45), and every
            ' coefficient differs, for example A0 243,923.6 against 240,119.93. dLambda alone does
            ' not select a coefficient set. This outline is 21,030.757 m wide (247,467.352 -
            ' 226,436.595) and 27,759.064 m tall (4,543,449.354 - 4,515,690.29).
            NEO3.Id = "308"
            NEO3.fName = "ΠΟΝΤΓΚΟΡΙ"
            NEO3.Phi = 40.45
            NEO3.dLambda = -2.45
            NEO3.A0 = 243923.6
            NEO3.A1 = 0.9998098
            NEO3.A2 = 0.0346103
            NEO3.A3 = -0.00000000328
            NEO3.A4 = 0.00000000313
            NEO3.A5 = -0.00000000041
            NEO3.B0 = 4515225.18
            NEO3.B1 = -0.0345871
            NEO3.B2 = 0.9998054
            NEO3.B3 = -0.00000000037
            NEO3.B4 = -0.00000000033
            NEO3.B5 = -0.00000000593
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 226436.595 : pc.Y = 4543449.354 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 247467.352 : pc.Y = 4542696.102 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 246515.401 : pc.Y = 4514937.992 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 225405.107 : pc.Y = 4515690.29 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "309"
            NEO3.fName = "ΠΟΡΟΙΑ"
            NEO3.Phi = 41.15
            NEO3.dLambda = -0.45
            ' Phi, dLambda and coefficients are identical to those of 381 ΧΕΡΣΟΝ. That sheet
            ' touches this one only at this sheet's south-west corner, 416012.408/4566596.26.
            NEO3.A0 = 413415.77
            NEO3.A1 = 0.9996366
            NEO3.A2 = 0.0119018
            NEO3.A3 = -0.00000000145
            NEO3.A4 = 0.00000000085
            NEO3.A5 = 0.00000000023
            NEO3.B0 = 4566809.57
            NEO3.B1 = -0.0119003
            NEO3.B2 = 0.999631
            NEO3.B3 = -0.00000000018
            NEO3.B4 = -0.00000000042
            NEO3.B5 = -0.00000000193
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 416332.59 : pc.Y = 4594351.823 : ppc.AddPoint(pc)
            pc = New TwPoint
            ' The north edge is 20,866.96 m (437,199.55 - 416,332.59). Outlines at Phi 41.15 in
            ' this method measure 20,786.359 to 20,949.093 m across the north edge, against
            ' 22,636.784 to 22,754.268 m at Phi 35.15. Sheets therefore get narrower in X the
            ' further north they lie, and a new width far outside its Phi's range is worth
            ' checking.
            pc.X = 437199.55 : pc.Y = 4594140.687 : ppc.AddPoint(pc)
            pc = New TwPoint
            ' This south-east corner, 436959.439/4566385.354, is also the north-west corner of 336
            ' ΣΙΔΗΡΟΚΑΣΤΡΟΝ.
            pc.X = 436959.439 : pc.Y = 4566385.354 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 416012.408 : pc.Y = 4566596.26 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 310 shares Phi 41.15, dLambda 0.15 and all coefficients with 314, yet their outlines
            ' differ. 310 runs from X 499,800.499 to 520,747.217, while 314 lies west of it, from
            ' 478,773.482 to 499,799.841. Identical coefficients do not mean identical outlines.
            NEO3.Id = "310"
            NEO3.fName = "ΠΟΤΑΜΟΙ"
            NEO3.Phi = 41.15
            NEO3.dLambda = 0.15
            ' Phi, dLambda and coefficients are identical to those of 314 ΠΡΟΣΟΤΣΑΝΗ, a separate
            ' copy.
            NEO3.A0 = 497190.17
            NEO3.A1 = 0.9996089
            NEO3.A2 = 0.0004
            NEO3.A3 = 0.00000000002
            NEO3.A4 = 0.00000000011
            NEO3.A5 = -0.00000000008
            NEO3.B0 = 4566293.81
            NEO3.B1 = -0.0004027
            NEO3.B2 = 0.9996091
            NEO3.B3 = 0.00000000015
            NEO3.B4 = 0.00000000016
            NEO3.B5 = -0.00000000018
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 499800.517 : pc.Y = 4593869.527 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 520667.186 : pc.Y = 4593899.68 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 520747.217 : pc.Y = 4566144.621 : ppc.AddPoint(pc)
            pc = New TwPoint
            ' This south-west corner, 499,800.499/4,566,114.505, and 314's north-east corner,
            ' 499,799.789/4,566,114.283, are 0.71 m apart in X and 0.222 m apart in Y. They are
            ' not written with the same digits, so a lookup that joins sheets by exact corner
            ' equality does not link 310 to 314 at this point.
            pc.X = 499800.499 : pc.Y = 4566114.505 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' Sheet 311 is split into a northern part (311a, here) and a southern part (311b,
            ' next), each with its own Phi, dLambda and coefficients. The last two corners below
            ' are the first two corners of 311b, so the halves meet along one shared edge. Each
            ' half is about 13,866 m tall (4,039,723.669 - 4,025,857.116), half the usual height.
            NEO3.Id = "311a"
            ' The part name in parentheses belongs to the key. With exact key matching, a lookup
            ' by the bare name finds neither half.
            NEO3.fName = "ΠΟΤΑΜΟΣ (ΒΟΡΕΙΟ ΤΜΗΜΑ)"
            NEO3.Phi = 36.45
            NEO3.dLambda = -0.45
            ' These coefficients, and Phi and dLambda, are identical to those of 325 ΡΕΙΧΕΑ. Each
            ' sheet holds its own literals, so an edit here does not reach 325.
            NEO3.A0 = 407739.43
            NEO3.A1 = 0.9996729
            NEO3.A2 = 0.0108029
            NEO3.A3 = -0.00000000132
            NEO3.A4 = 0.00000000111
            NEO3.A5 = 0.00000000003
            NEO3.B0 = 4067468.46
            NEO3.B1 = -0.0107992
            NEO3.B2 = 0.9996781
            NEO3.B3 = -0.00000000007
            NEO3.B4 = -0.00000000008
            NEO3.B5 = -0.00000000257
            ppc = New TwPolyline
            pc = New TwPoint
            ' 311a's north edge is 22,391.104 m (410,240.196 - 387,849.092). That is about 1.3 km
            ' wider than 303's 21,106.51 m, which sits further north at Phi 40.45.
            pc.X = 387849.092 : pc.Y = 4039723.669 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 410240.196 : pc.Y = 4039462.174 : ppc.AddPoint(pc)
            pc = New TwPoint
            ' This Y carries four decimals where the rest carry three. It is repeated with the
            ' same digits in 311b, and the two must stay equal for the halves to meet without a
            ' gap.
            pc.X = 410096.681 : pc.Y = 4025595.9735 : ppc.AddPoint(pc)
            pc = New TwPoint
            ' The west side moves 179.415 m in X from top to bottom (387,849.092 to 387,669.677).
            ' 311b's west side moves the same 179.415 m (387,669.677 to 387,490.262) over the same
            ' 13,866.553 m height, and both east sides move 143.515 m each. The two halves
            ' therefore stack into one 27,733.106 m outline with straight sides. Editing a shared
            ' corner in only one half would put a kink or a gap in that line.
            pc.X = 387669.677 : pc.Y = 4025857.116 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "311b"
            NEO3.fName = "ΠΟΤΑΜΟΣ (ΝΟΤΙΟ ΤΜΗΜΑ)"
            NEO3.Phi = 36.15
            NEO3.dLambda = -0.45
            ' The southern half has its own set, close to but not equal to the northern one, e.g.
            ' A1 0.9997341 against 0.9996729. Keep them separate.
            NEO3.A0 = 407143.51
            NEO3.A1 = 0.9997341
            NEO3.A2 = 0.010682
            NEO3.A3 = -0.00000000099
            NEO3.A4 = 0.00000000113
            NEO3.A5 = -0.00000000136
            NEO3.B0 = 4012007.25
            NEO3.B1 = -0.0106792
            NEO3.B2 = 0.9997308
            NEO3.B3 = -0.00000000014
            NEO3.B4 = -0.00000000124
            NEO3.B5 = -0.00000000274
            ppc = New TwPolyline
            pc = New TwPoint
            ' These are the same two points as the south edge of 311a, now as the north edge of
            ' this half.
            pc.X = 387669.677 : pc.Y = 4025857.116 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 410096.681 : pc.Y = 4025595.9735 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 409953.166 : pc.Y = 4011729.773 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 387490.262 : pc.Y = 4011990.563 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' The outline is 21,423.494 m across the north edge (264,179.651 - 242,756.157) and
            ' 27,753.724 m down the west side (4,403,914.322 - 4,376,160.598). 312 and 363 have
            ' identical coefficients but meet only at that single corner, diagonally, with 363 to
            ' the north-west.
            NEO3.Id = "312"
            NEO3.fName = "ΠΡΑΜΑΝΤΑ"
            NEO3.Phi = 39.45
            NEO3.dLambda = -2.45
            ' Phi, dLambda and coefficients are identical to those of 363 ΤΣΕΠΕΛΟΒΟΝ. That sheet's
            ' south-east corner is this sheet's north-west corner, 242756.157/4403914.322.
            NEO3.A0 = 240119.93
            NEO3.A1 = 0.9998629
            NEO3.A2 = 0.0339001
            NEO3.A3 = -0.0000000034
            NEO3.A4 = 0.00000000318
            NEO3.A5 = -0.00000000049
            NEO3.B0 = 4404216.29
            NEO3.B1 = -0.0339085
            NEO3.B2 = 0.9998642
            NEO3.B3 = 0.00000000035
            NEO3.B4 = -0.00000000025
            NEO3.B5 = -0.00000000658
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 242756.157 : pc.Y = 4403914.322 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 264179.651 : pc.Y = 4403226.389 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 263329.53 : pc.Y = 4375473.804 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 241828.574 : pc.Y = 4376160.598 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 313 and 341 ΣΚΡΑ share a full edge and Phi 41.15, but not dLambda (-1.45 and -1.15),
            ' and every coefficient differs. The north edge here is 20,948.194 m (353,169.835 -
            ' 332,221.641), within 0.4 m of 341's 20,947.824 m.
            NEO3.Id = "313"
            NEO3.fName = "ΠΡΟΜΑΧΟΙ"
            NEO3.Phi = 41.15
            NEO3.dLambda = -1.45
            NEO3.A0 = 329638.18
            NEO3.A1 = 0.9996651
            NEO3.A2 = 0.0234008
            NEO3.A3 = -0.00000000146
            NEO3.A4 = 0.00000000148
            NEO3.A5 = -0.00000000063
            NEO3.B0 = 4568288.43
            NEO3.B1 = -0.0234243
            NEO3.B2 = 0.999635
            NEO3.B3 = 0.00000000095
            NEO3.B4 = -0.00000000137
            NEO3.B5 = -0.00000000412
            ppc = New TwPolyline
            pc = New TwPoint
            ' The north-east and south-east corners here are the north-west and south-west corners
            ' of 341 ΣΚΡΑ.
            pc.X = 332221.641 : pc.Y = 4568042.844 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 353169.835 : pc.Y = 4567590.715 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 352612.145 : pc.Y = 4539835.14 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 331584.202 : pc.Y = 4540286.722 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "314"
            NEO3.fName = "ΠΡΟΣΟΤΣΑΝΗ"
            NEO3.Phi = 41.15
            NEO3.dLambda = 0.15
            ' Same coefficients as 310 ΠΟΤΑΜΟΙ.
            NEO3.A0 = 497190.17
            NEO3.A1 = 0.9996089
            NEO3.A2 = 0.0004
            NEO3.A3 = 0.00000000002
            NEO3.A4 = 0.00000000011
            NEO3.A5 = -0.00000000008
            NEO3.B0 = 4566293.81
            NEO3.B1 = -0.0004027
            NEO3.B2 = 0.9996091
            NEO3.B3 = 0.00000000015
            NEO3.B4 = 0.00000000016
            NEO3.B5 = -0.00000000018
            ppc = New TwPolyline
            pc = New TwPoint
            ' This north-east corner 478853.076/4566144.374 and the south-east corner below are
            ' shared with 333 ΣΕΡΡΑΙ. The south-west corner 478773.482/4538390.535 is where this
            ' sheet, 327, 333 and 338 meet.
            pc.X = 478853.076 : pc.Y = 4566144.374 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 499799.789 : pc.Y = 4566114.283 : ppc.AddPoint(pc)
            pc = New TwPoint
            ' The last two corners of this outline are the first two corners of 327 ΡΟΔΟΛΙΘΟΣ in
            ' reverse order, so this sheet's whole south edge is 327's north edge. Together with
            ' the shared west edge of 333, 314 is tied to its neighbours along two full sides.
            pc.X = 499799.841 : pc.Y = 4538360.477 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 478773.482 : pc.Y = 4538390.535 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 315 and 318 ΠΥΡΓΟΙ share Phi 40.45 and a full edge but not dLambda (-2.15 and
            ' -1.45). Their north edges measure 21,108.315 m and 21,107.775 m, within 0.54 m of
            ' each other.
            NEO3.Id = "315"
            NEO3.fName = "ΠΤΟΛΕΜΑΙΣ"
            NEO3.Phi = 40.45
            NEO3.dLambda = -2.15
            ' Phi, dLambda and coefficients are identical to those of 372 ΦΛΩΡΙΝΑ, whose
            ' south-east corner is this sheet's north-west corner.
            NEO3.A0 = 286135.29
            NEO3.A1 = 0.9997525
            NEO3.A2 = 0.0288945
            NEO3.A3 = -0.00000000258
            NEO3.A4 = 0.00000000263
            NEO3.A5 = -0.00000000005
            NEO3.B0 = 4513884.8
            NEO3.B1 = -0.0288922
            NEO3.B2 = 0.9997499
            NEO3.B3 = 0.00000000027
            NEO3.B4 = -0.0000000002
            NEO3.B5 = -0.00000000514
            ppc = New TwPolyline
            pc = New TwPoint
            ' The east edge, 309842.204/4513042.885 to 309132.233/4485288.205, is the west edge of
            ' 318 ΠΥΡΓΟΙ. The south edge is the north edge of 335 ΣΙΑΤΙΣΤΑ.
            pc.X = 288733.889 : pc.Y = 4513614.325 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 309842.204 : pc.Y = 4513042.885 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 309132.233 : pc.Y = 4485288.205 : ppc.AddPoint(pc)
            pc = New TwPoint
            ' 315's south edge, which it shares with 335, is 21,187.324 m long (309,132.233 -
            ' 287,944.909). That is 79.009 m longer than its north edge, so the outline widens
            ' toward the south, as the width range by Phi would lead one to expect.
            pc.X = 287944.909 : pc.Y = 4485858.871 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 316 touches 326 and 344 only at single corners, both diagonal. With 326 it shares
            ' dLambda 2.45 but not Phi (41.45 against 41.15). With 344 it shares Phi, dLambda and
            ' all twelve coefficients. Its north edge is 20,869.37 m (729,344.692 - 708,475.322).
            NEO3.Id = "316"
            NEO3.fName = "ΠΥΘΙΟΝ"
            NEO3.Phi = 41.15
            NEO3.dLambda = 2.45
            ' Phi, dLambda and coefficients are identical to those of 344 ΣΟΥΦΛΙΟΝ. That sheet's
            ' north-east corner is this sheet's south-west corner, 709276.39/4569128.637.
            NEO3.A0 = 706634.88
            NEO3.A1 = 0.9997463
            NEO3.A2 = -0.0283854
            NEO3.A3 = 0.00000000235
            NEO3.A4 = -0.00000000248
            NEO3.A5 = -0.00000000026
            NEO3.B0 = 4569224.89
            NEO3.B1 = 0.0283881
            NEO3.B2 = 0.999746
            NEO3.B3 = 0.00000000016
            NEO3.B4 = 0.00000000002
            NEO3.B5 = 0.00000000502
            ppc = New TwPolyline
            pc = New TwPoint
            ' This north-west corner is the south-east corner of 326 ΡΙΖΙΑ.
            pc.X = 708475.322 : pc.Y = 4596887.046 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 729344.692 : pc.Y = 4597521.025 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 730226.011 : pc.Y = 4569761.909 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 709276.39 : pc.Y = 4569128.637 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 317's north edge is 22,250.343 m (299,581.202 - 277,330.859), and the outline is
            ' 27,740.927 m tall. The sheet to its north, 370 ΦΙΛΙΑΤΡΑ, differs from it in both Phi
            ' (37.15 against 36.45) and dLambda (-2.15 against -1.45).
            NEO3.Id = "317"
            NEO3.fName = "ΠΥΛΟΣ"
            NEO3.Phi = 36.45
            NEO3.dLambda = -1.45
            NEO3.A0 = 318470.97
            NEO3.A1 = 0.9998217
            NEO3.A2 = 0.0212606
            NEO3.A3 = -0.00000000166
            NEO3.A4 = 0.00000000222
            NEO3.A5 = -0.00000000045
            NEO3.B0 = 4068899.93
            NEO3.B1 = -0.0212553
            NEO3.B2 = 0.9998139
            NEO3.B3 = 0.0000000003
            NEO3.B4 = -0.00000000043
            NEO3.B5 = -0.00000000431
            ppc = New TwPolyline
            pc = New TwPoint
            ' The north edge here, 277330.859/4097384.741 to 299581.202/4096829.414, is the south
            ' edge of 370 ΦΙΛΙΑΤΡΑ.
            pc.X = 277330.859 : pc.Y = 4097384.741 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 299581.202 : pc.Y = 4096829.414 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 298927.247 : pc.Y = 4069089.894 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 276604.109 : pc.Y = 4069643.814 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "318"
            NEO3.fName = "ΠΥΡΓΟΙ"
            NEO3.Phi = 40.45
            NEO3.dLambda = -1.45
            NEO3.A0 = 328344.58
            NEO3.A1 = 0.9996969
            NEO3.A2 = 0.0231864
            NEO3.A3 = -0.000000002
            NEO3.A4 = 0.000000002
            NEO3.A5 = -0.00000000035
            NEO3.B0 = 4512785.39
            NEO3.B1 = -0.0231862
            NEO3.B2 = 0.999692
            NEO3.B3 = 0.00000000012
            NEO3.B4 = -0.00000000024
            NEO3.B5 = -0.0000000042
            ppc = New TwPolyline
            pc = New TwPoint
            ' The west edge repeats the east edge of 315 ΠΤΟΛΕΜΑΙΣ. The south-west corner is also
            ' the north-east corner of 335.
            pc.X = 309842.204 : pc.Y = 4513042.885 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 330949.979 : pc.Y = 4512531.668 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 330318.983 : pc.Y = 4484777.685 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 309132.233 : pc.Y = 4485288.205 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' None of 319's corners is repeated elsewhere in this method. Its north edge is
            ' 22,030.48 m (279,536.528 - 257,506.048), close to the 22,025.715 to 22,029.627 m of
            ' 359, 361, 362 and 375 at the same Phi 37.45.
            NEO3.Id = "319"
            NEO3.fName = "ΠΥΡΓΟΣ"
            NEO3.Phi = 37.45
            NEO3.dLambda = -2.15
            NEO3.A0 = 276805.78
            NEO3.A1 = 0.9998655
            NEO3.A2 = 0.0271118
            NEO3.A3 = -0.00000000285
            NEO3.A4 = 0.00000000273
            NEO3.A5 = -0.00000000048
            NEO3.B0 = 4180923.7
            NEO3.B1 = -0.0271094
            NEO3.B2 = 0.9998676
            NEO3.B3 = 0.00000000023
            NEO3.B4 = -0.00000000018
            NEO3.B5 = -0.00000000562
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 257506.048 : pc.Y = 4181231.58 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 279536.528 : pc.Y = 4180613.269 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 278797.082 : pc.Y = 4152869.462 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 256692.497 : pc.Y = 4153486.36 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' dLambda -3.15 is shared with 329 and 369. Those two lie at Phi 39.45, while 320 sits
            ' at 40.15 and touches neither. Its north edge is 21,269.964 m (202,088.849 -
            ' 180,818.885).
            NEO3.Id = "320"
            NEO3.fName = "ΠΩΓΩΝΙΑΝΗ"
            NEO3.Phi = 40.15
            NEO3.dLambda = -3.15
            NEO3.A0 = 199481.22
            NEO3.A1 = 0.9999334
            NEO3.A2 = 0.0399113
            NEO3.A3 = -0.00000000351
            NEO3.A4 = 0.00000000347
            NEO3.A5 = -0.00000000011
            NEO3.B0 = 4461296.81
            NEO3.B1 = -0.0399157
            NEO3.B2 = 0.9999094
            NEO3.B3 = 0.00000000012
            NEO3.B4 = -0.00000000068
            NEO3.B5 = -0.00000000728
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 180818.885 : pc.Y = 4461855.64 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 202088.849 : pc.Y = 4460985.013 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 200994.773 : pc.Y = 4433227.194 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 179646.381 : pc.Y = 4434096.525 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 321's north edge is 21,577.103 m (284,061.032 - 262,483.929). Of its corners, only
            ' the south-east one appears in another block, as the north-west corner of 376. That
            ' sheet keeps dLambda -2.15 but has Phi 38.45 instead of 39.15.
            NEO3.Id = "321"
            NEO3.fName = "ΡΑΠΤΟΠΟΥΛΟΝ"
            NEO3.Phi = 39.15
            NEO3.dLambda = -2.15
            NEO3.A0 = 281396.13
            NEO3.A1 = 0.9997828
            NEO3.A2 = 0.0280304
            NEO3.A3 = -0.00000000272
            NEO3.A4 = 0.00000000271
            NEO3.A5 = 0.00000000005
            NEO3.B0 = 4347388.14
            NEO3.B1 = -0.0280404
            NEO3.B2 = 0.9998105
            NEO3.B3 = -0.00000000042
            NEO3.B4 = -0.00000000025
            NEO3.B5 = -0.00000000476
            ppc = New TwPolyline
            pc = New TwPoint
            ' This sheet's south-east corner, 283296.564/4319346.692, is the north-west corner of
            ' 376 ΦΡΑΓΚΙΣΤΑ.
            pc.X = 262483.929 : pc.Y = 4347722.149 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 284061.032 : pc.Y = 4347096.291 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 283296.564 : pc.Y = 4319346.692 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 261642.861 : pc.Y = 4319971.418 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "322"
            NEO3.fName = "ΡΑΦΗΝΑ"
            NEO3.Phi = 38.15
            NEO3.dLambda = 0.15
            ' A0 follows dLambda. On the nine sheets here with dLambda 0.15, A0 runs from
            ' 496,938.36 on 380 ΧΑΝΙΑ to 497,190.17 on 310 and 314, about 252 m apart. An A0 far
            ' from this range on a 0.15 sheet deserves a second look.
            NEO3.A0 = 497060.64
            NEO3.A1 = 0.9996129
            NEO3.A2 = 0.0003098
            NEO3.A3 = 0.00000000119
            NEO3.A4 = -0.00000000097
            NEO3.A5 = -0.00000000244
            NEO3.B0 = 4233371.01
            NEO3.B1 = -0.000295
            NEO3.B2 = 0.9996194
            NEO3.B3 = 0.00000000061
            NEO3.B4 = -0.00000000157
            NEO3.B5 = 0.00000000248
            ppc = New TwPolyline
            pc = New TwPoint
            ' The south edge of this sheet, from this corner's neighbour 521750.571/4205438.522
            ' down to 499800.226/4205409.055, repeats the north edge of 301 ΠΛΑΚΑ exactly.
            ' Changing one of these corners means changing it in both sheets.
            pc.X = 499800.25 : pc.Y = 4233148.437 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 521675.869 : pc.Y = 4233177.972 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 521750.571 : pc.Y = 4205438.522 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 499800.226 : pc.Y = 4205409.055 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 323's north edge is 21,341.986 m (393,094.045 - 371,752.059). Its south edge, shared
            ' with 304, is 21,419.666 m (392,705.915 - 371,286.249). The outline narrows by 77.68
            ' m from bottom to top, even though 323 and 304 use the same coefficients.
            NEO3.Id = "323"
            NEO3.fName = "ΡΑΨΑΝΗ"
            NEO3.Phi = 39.45
            NEO3.dLambda = -1.15
            ' Same coefficients as 304 ΠΛΑΤΥΚΑΜΠΟΣ. This sheet sits directly north of it, and its
            ' last two corners are 304's first two.
            NEO3.A0 = 368630.23
            NEO3.A1 = 0.9996727
            NEO3.A2 = 0.0171317
            NEO3.A3 = -0.00000000143
            NEO3.A4 = 0.00000000132
            NEO3.A5 = -0.00000000001
            NEO3.B0 = 4400936.37
            NEO3.B1 = -0.0171354
            NEO3.B2 = 0.9996806
            NEO3.B3 = 0.00000000023
            NEO3.B4 = -0.00000000032
            NEO3.B5 = -0.0000000031
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 371752.059 : pc.Y = 4428434.667 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 393094.045 : pc.Y = 4428105.429 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 392705.915 : pc.Y = 4400356.481 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 371286.249 : pc.Y = 4400685.2 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 324's north edge is 22,674.454 m (545,148.74 - 522,474.286). The Phi 35.15 outlines,
            ' at 22,636.784 to 22,754.268 m, are wider than every other outline here except 328,
            ' 330, 342 and 356.
            NEO3.Id = "324"
            NEO3.fName = "ΡΕΘΥΜΝΟΝ"
            NEO3.Phi = 35.15
            NEO3.dLambda = 0.45
            ' Coefficients are close to those of 332 ΣΕΛΛΙΑ but not equal, e.g. A1 0.9995627
            ' against 0.9995682. The two sheets keep separate sets even though Phi and dLambda
            ' match.
            NEO3.A0 = 542419.81
            NEO3.A1 = 0.9995627
            NEO3.A2 = -0.0046795
            NEO3.A3 = 0.00000000082
            NEO3.A4 = -0.00000000133
            NEO3.A5 = 0.00000000289
            NEO3.B0 = 3900716.56
            NEO3.B1 = 0.0046816
            NEO3.B2 = 0.9995644
            NEO3.B3 = -0.00000000137
            NEO3.B4 = 0.00000000117
            NEO3.B5 = 0.00000000228
            ppc = New TwPolyline
            pc = New TwPoint
            ' The south edge, 522544.296/3900382.204 to 545288.795/3900468.095, is the north edge
            ' of 332 ΣΕΛΛΙΑ.
            pc.X = 522474.286 : pc.Y = 3928108.774 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 545148.74 : pc.Y = 3928194.933 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 545288.795 : pc.Y = 3900468.095 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 522544.296 : pc.Y = 3900382.204 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "325"
            NEO3.fName = "ΡΕΙΧΕΑ"
            NEO3.Phi = 36.45
            NEO3.dLambda = -0.45
            ' Same coefficients as 311a. The south edge here is the north edge of 351 ΣΠΕΤΣΟΠΟΥΛΑ.
            NEO3.A0 = 407739.43
            NEO3.A1 = 0.9996729
            NEO3.A2 = 0.0108029
            NEO3.A3 = -0.00000000132
            NEO3.A4 = 0.00000000111
            NEO3.A5 = 0.00000000003
            NEO3.B0 = 4067468.46
            NEO3.B1 = -0.0107992
            NEO3.B2 = 0.9996781
            NEO3.B3 = -0.00000000007
            NEO3.B4 = -0.00000000008
            NEO3.B5 = -0.00000000257
            ppc = New TwPolyline
            pc = New TwPoint
            ' This north edge, 410,819.377/4,094,930.37 to 433,065.126/4,094,725.946, repeats 351
            ' ΣΠΕΤΣΟΠΟΥΛΑ's south edge with the same digits. Moving either corner means editing
            ' 351 as well. That places 325 directly south of 351, which in turn lies south of 350
            ' ΣΠΕΤΣΑΙ.
            pc.X = 410819.377 : pc.Y = 4094930.37 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 433065.126 : pc.Y = 4094725.946 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 432847.322 : pc.Y = 4066991.802 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 410528.934 : pc.Y = 4067195.698 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' Phi 41.45 is the largest Phi in this method. This outline's north-east corner, at Y
            ' 4,624,646.436, is the furthest north of any corner here. The north edge is 20,788.27
            ' m (707,670.265 - 686,881.995).
            NEO3.Id = "326"
            NEO3.fName = "ΡΙΖΙΑ"
            NEO3.Phi = 41.45
            NEO3.dLambda = 2.45
            NEO3.A0 = 705050.85
            NEO3.A1 = 0.9997221
            NEO3.A2 = -0.0286626
            NEO3.A3 = 0.00000000245
            NEO3.A4 = -0.00000000226
            NEO3.A5 = -0.00000000038
            NEO3.B0 = 4624736.04
            NEO3.B1 = 0.0286683
            NEO3.B2 = 0.9997294
            NEO3.B3 = 0.00000000016
            NEO3.B4 = 0.00000000007
            NEO3.B5 = 0.00000000486
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 686881.995 : pc.Y = 4624072.323 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 707670.265 : pc.Y = 4624646.436 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 708475.322 : pc.Y = 4596887.046 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 687606.442 : pc.Y = 4596313.527 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "327"
            NEO3.fName = "ΡΟΔΟΛΙΘΟΣ"
            NEO3.Phi = 40.45
            NEO3.dLambda = 0.15
            ' 327 and 354 ΣΤΡΑΤΟΝΙΚΗ share Phi 40.45, dLambda 0.15 and the edge between them.
            ' Their coefficient sets still differ: A0 497,168.04 against 497,166.82 and A1
            ' 0.9996234 against 0.9995092. Each sheet must keep its own twelve values.
            NEO3.A0 = 497168.04
            NEO3.A1 = 0.9996234
            NEO3.A2 = 0.0004059
            NEO3.A3 = -0.00000000004
            NEO3.A4 = -0.00000000011
            NEO3.A5 = -0.0000000003
            NEO3.B0 = 4510794.51
            NEO3.B1 = -0.0003987
            NEO3.B2 = 0.9996108
            NEO3.B3 = -0.00000000002
            NEO3.B4 = 0.00000000042
            NEO3.B5 = 0.00000000007
            ppc = New TwPolyline
            pc = New TwPoint
            ' This outline's first three corners are shared: the north-west with 314, 333 and 338,
            ' and the north-east with 314. The south-west corner 478694.286/4510637.904 is where
            ' this sheet, 338, 352 and 354 meet.
            pc.X = 478773.482 : pc.Y = 4538390.535 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 499799.841 : pc.Y = 4538360.477 : ppc.AddPoint(pc)
            pc = New TwPoint
            ' This south-east corner is 354's north-east corner, so the whole south edge of 327 is
            ' 354's north edge. With the four-sheet corner below, 327 shares full edges with 314
            ' to the north, 338 to the west and 354 to the south.
            pc.X = 499799.894 : pc.Y = 4510607.89 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 478694.286 : pc.Y = 4510637.904 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' dLambda 4.15 is the second largest offset here, after 387's 5.45 and ahead of 378's
            ' 3.45. The outline is 23,900.784 m across the north edge (882,023.859 - 858,123.075)
            ' and 27,751.321 m down the west side (4,046,444.198 - 4,018,692.877).
            NEO3.Id = "328"
            NEO3.fName = "ΡΟΔΟΣ"
            NEO3.Phi = 36.15
            NEO3.dLambda = 4.15
            NEO3.A0 = 856398.54
            ' A1 and B2 are above 1 here (1.000347 and 1.0003529), as on 378 ΧΑΛΚΗ. A range check
            ' on the scale terms must allow values slightly above 1.
            NEO3.A1 = 1.000347
            NEO3.A2 = -0.0409876
            NEO3.A3 = 0.00000000445
            NEO3.A4 = -0.00000000428
            NEO3.A5 = -0.00000000143
            NEO3.B0 = 4018803.45
            NEO3.B1 = 0.0409873
            NEO3.B2 = 1.0003529
            NEO3.B3 = 0.00000000051
            NEO3.B4 = -0.00000000037
            NEO3.B5 = 0.0000000087
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 858123.075 : pc.Y = 4046444.198 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 882023.859 : pc.Y = 4047471.573 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 883251.857 : pc.Y = 4019717.483 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 859273.947 : pc.Y = 4018692.877 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 329's south-west corner, at X 155,814.532, is the smallest X of any corner in this
            ' method. The north edge is 21,427.529 m (178,479.989 - 157,052.46), against
            ' 21,426.409 m for 369 next door with the same coefficients.
            NEO3.Id = "329"
            NEO3.fName = "ΣΑΓΙΑΔΑ"
            NEO3.Phi = 39.45
            NEO3.dLambda = -3.15
            ' Phi, dLambda and coefficients are identical to those of 369 ΦΙΛΙΑΤΑΙ. This sheet's
            ' east edge, 178479.989/4406338.101 to 177319.73/4378580.359, is that sheet's west
            ' edge.
            NEO3.A0 = 197276.84
            NEO3.A1 = 0.9999511
            NEO3.A2 = 0.0395039
            NEO3.A3 = -0.00000000363
            NEO3.A4 = 0.00000000373
            NEO3.A5 = -0.00000000031
            NEO3.B0 = 4405788.91
            NEO3.B1 = -0.039501
            NEO3.B2 = 0.9999532
            NEO3.B3 = 0.0000000002
            NEO3.B4 = -0.00000000022
            NEO3.B5 = -0.00000000724
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 157052.46 : pc.Y = 4407266.147 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 178479.989 : pc.Y = 4406338.101 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 177319.73 : pc.Y = 4378580.359 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 155814.532 : pc.Y = 4379506.877 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 330 is the only sheet here with dLambda 3.15. The other three sheets at a dLambda of
            ' magnitude 3.15 (320, 329 and 369) use -3.15 and lie far to the west. 330 also has
            ' the largest B0 at Phi 37.45.
            NEO3.Id = "330"
            NEO3.fName = "ΣΑΜΟΣ"
            NEO3.Phi = 37.45
            NEO3.dLambda = 3.15
            NEO3.A0 = 761328.59
            NEO3.A1 = 0.9999423
            NEO3.A2 = -0.0316907
            NEO3.A3 = 0.00000000329
            NEO3.A4 = -0.00000000415
            NEO3.A5 = 0.0000000007
            NEO3.B0 = 4182035.05
            NEO3.B1 = 0.031689
            NEO3.B2 = 0.9999413
            NEO3.B3 = -0.00000000027
            NEO3.B4 = -0.00000000045
            NEO3.B5 = 0.00000000701
            ppc = New TwPolyline
            pc = New TwPoint
            ' This outline is about 24,213 m wide (770,492.564 - 746,279.245). Sheet widths vary
            ' across the table, so nothing can assume a fixed sheet size.
            pc.X = 746279.245 : pc.Y = 4188761.735 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 770492.564 : pc.Y = 4189523.542 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 771403.92 : pc.Y = 4161776.038 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 747108.908 : pc.Y = 4161015.974 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' dLambda 1.45 appears on two other sheets besides this one, 358 and 371, both far
            ' south at Phi 36.45 and 37.15. The north edge here is 20,947.828 m (646,430.482 -
            ' 625,482.654), inside the Phi 41.15 range.
            NEO3.Id = "331"
            NEO3.fName = "ΣΑΠΑΙ"
            NEO3.Phi = 41.15
            NEO3.dLambda = 1.45
            NEO3.A0 = 622853.46
            NEO3.A1 = 0.9996736
            NEO3.A2 = -0.0168639
            NEO3.A3 = 0.00000000177
            NEO3.A4 = -0.00000000135
            NEO3.A5 = 0.00000000029
            NEO3.B0 = 4567328.83
            NEO3.B1 = 0.0168717
            NEO3.B2 = 0.9996625
            NEO3.B3 = -0.00000000011
            NEO3.B4 = -0.00000000006
            NEO3.B5 = 0.00000000319
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 625482.654 : pc.Y = 4567199.29 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 646430.482 : pc.Y = 4567591.108 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 646988.202 : pc.Y = 4539835.527 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 625960.651 : pc.Y = 4539444.177 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "332"
            NEO3.fName = "ΣΕΛΛΙΑ"
            NEO3.Phi = 35.15
            NEO3.dLambda = 0.45
            ' 332's A0 542,419.8 and B0 3,900,716.6 differ from 324's 542,419.81 and 3,900,716.56
            ' by only 0.01 and 0.04. The two sets are easy to confuse when copying between blocks,
            ' though their other terms differ.
            NEO3.A0 = 542419.8
            NEO3.A1 = 0.9995682
            NEO3.A2 = -0.0046683
            NEO3.A3 = 0.00000000126
            NEO3.A4 = -0.00000000087
            NEO3.A5 = 0.00000000297
            NEO3.B0 = 3900716.6
            NEO3.B1 = 0.0046848
            NEO3.B2 = 0.9995708
            NEO3.B3 = -0.00000000137
            NEO3.B4 = 0.00000000184
            NEO3.B5 = 0.00000000316
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 522544.296 : pc.Y = 3900382.204 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 545288.795 : pc.Y = 3900468.095 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 545427.982 : pc.Y = 3872742.4 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 522613.871 : pc.Y = 3872656.772 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 333's west edge repeats the east edge of 336 ΣΙΔΗΡΟΚΑΣΤΡΟΝ, and its east edge
            ' repeats the west edge of 314. Its south edge is 338's north edge. 336, 333 and 314
            ' form a row in which each shared edge is written once in each sheet, so a corner
            ' moved in one block must be moved in the others too.
            NEO3.Id = "333"
            NEO3.fName = "ΣΕΡΡΑΙ"
            NEO3.Phi = 41.15
            NEO3.dLambda = -0.15
            ' 333 and 336 share Phi 41.15, dLambda -0.15 and the edge between them, yet their sets
            ' differ: A0 455,303.29 against 455,302.66, and A1 0.9996127 against 0.9995864.
            NEO3.A0 = 455303.29
            NEO3.A1 = 0.9996127
            NEO3.A2 = 0.0061435
            NEO3.A3 = -0.00000000069
            NEO3.A4 = 0.0000000011
            NEO3.A5 = 0.00000000055
            NEO3.B0 = 4566431.19
            NEO3.B1 = -0.006152
            NEO3.B2 = 0.9996201
            NEO3.B3 = -0.00000000011
            NEO3.B4 = 0.00000000034
            NEO3.B5 = -0.00000000152
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 457906.311 : pc.Y = 4566234.731 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 478853.076 : pc.Y = 4566144.374 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 478773.482 : pc.Y = 4538390.535 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 457747.063 : pc.Y = 4538480.789 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' At 22,754.268 m across the north edge (704,558.543 - 681,804.275), 334 is the widest
            ' of the Phi 35.15 outlines. dLambda 2.15 here matches 306, 368, 382, 383 and 385
            ' further north.
            NEO3.Id = "334"
            NEO3.fName = "ΣΗΤΕΙΑ"
            NEO3.Phi = 35.15
            NEO3.dLambda = 2.15
            NEO3.A0 = 678873.31
            NEO3.A1 = 0.9997753
            NEO3.A2 = -0.019793
            NEO3.A3 = 0.0000000024
            NEO3.A4 = -0.00000000218
            NEO3.A5 = 0.00000000021
            NEO3.B0 = 3902383.78
            NEO3.B1 = 0.0197793
            NEO3.B2 = 0.9997773
            NEO3.B3 = 0.00000000016
            NEO3.B4 = 0.00000000027
            NEO3.B5 = 0.00000000462
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 681804.275 : pc.Y = 3900338.031 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 704558.543 : pc.Y = 3900825.097 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 705185.178 : pc.Y = 3873092.541 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 682361.191 : pc.Y = 3872607.009 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "335"
            NEO3.fName = "ΣΙΑΤΙΣΤΑ"
            NEO3.Phi = 40.15
            NEO3.dLambda = -2.15
            NEO3.A0 = 284539.37
            NEO3.A1 = 0.9997625
            NEO3.A2 = 0.028591
            NEO3.A3 = -0.0000000025
            NEO3.A4 = 0.00000000271
            NEO3.A5 = -0.00000000025
            NEO3.B0 = 4458382.02
            NEO3.B1 = -0.0286009
            NEO3.B2 = 0.9997829
            NEO3.B3 = 0.00000000047
            NEO3.B4 = -0.00000000028
            NEO3.B5 = -0.00000000543
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 287944.909 : pc.Y = 4485858.871 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 309132.233 : pc.Y = 4485288.205 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 308425.907 : pc.Y = 4457534.541 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 287159.977 : pc.Y = 4458104.395 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 336's south edge is 347's north edge. Its corners 436,720.533/4,538,631.228 and
            ' 457,747.063/4,538,480.789 open 347's outline, so a corner edit here must be repeated
            ' there.
            NEO3.Id = "336"
            NEO3.fName = "ΣΙΔΗΡΟΚΑΣΤΡΟΝ"
            NEO3.Phi = 41.15
            NEO3.dLambda = -0.15
            NEO3.A0 = 455302.66
            NEO3.A1 = 0.9995864
            NEO3.A2 = 0.0060909
            NEO3.A3 = -0.00000000027
            NEO3.A4 = -0.00000000002
            NEO3.A5 = -0.00000000303
            NEO3.B0 = 4566431.42
            NEO3.B1 = -0.0061233
            NEO3.B2 = 0.9996205
            NEO3.B3 = 0.00000000111
            NEO3.B4 = -0.00000000017
            NEO3.B5 = -0.0000000014
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 436959.439 : pc.Y = 4566385.354 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 457906.311 : pc.Y = 4566234.731 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 457747.063 : pc.Y = 4538480.789 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 436720.533 : pc.Y = 4538631.228 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' The north edge is 22,318.733 m (605,439.071 - 583,120.338). 373 ΦΟΛΕΓΑΝΔΡΟΣ, which
            ' has the same coefficients and lies to the west, measures 22,318.28 m.
            NEO3.Id = "337"
            NEO3.fName = "ΣΙΚΙΝΟΣ"
            NEO3.Phi = 36.45
            NEO3.dLambda = 1.15
            NEO3.A0 = 586257.34
            NEO3.A1 = 0.9996395
            NEO3.A2 = -0.0100876
            NEO3.A3 = 0.00000000095
            NEO3.A4 = -0.00000000073
            NEO3.A5 = -0.00000000047
            NEO3.B0 = 4067409.6
            NEO3.B1 = 0.0100913
            NEO3.B2 = 0.9996493
            NEO3.B3 = -0.00000000059
            NEO3.B4 = -0.00000000014
            NEO3.B5 = 0.00000000229
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 583120.338 : pc.Y = 4067135.895 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 605439.071 : pc.Y = 4067382.565 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 605780.808 : pc.Y = 4039648.538 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 583389.85 : pc.Y = 4039402.519 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 338 shares all four sides with full neighbours: 333 on the north, 327 on the east,
            ' 352 on the south and 347 on the west. Every one of its corners also appears in at
            ' least two other blocks.
            NEO3.Id = "338"
            NEO3.fName = "ΣΙΤΟΧΩΡΙΟΝ"
            NEO3.Phi = 40.45
            NEO3.dLambda = -0.15
            NEO3.A0 = 454963.32
            NEO3.A1 = 0.9996189
            NEO3.A2 = 0.0060644
            NEO3.A3 = -0.00000000016
            NEO3.A4 = 0.00000000175
            NEO3.A5 = -0.00000000025
            NEO3.B0 = 4510931.51
            NEO3.B1 = -0.0060952
            NEO3.B2 = 0.9995924
            NEO3.B3 = 0.00000000041
            NEO3.B4 = 0.00000000148
            NEO3.B5 = -0.00000000116
            ppc = New TwPolyline
            pc = New TwPoint
            ' The first corner, 457747.063/4538480.789, is where four sheets meet: 333 ΣΕΡΡΑΙ
            ' south-west, 336 south-east, 338 north-west and 347 ΣΟΧΟΣ north-east. Moving it means
            ' editing all four.
            pc.X = 457747.063 : pc.Y = 4538480.789 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 478773.482 : pc.Y = 4538390.535 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 478694.286 : pc.Y = 4510637.904 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 457588.621 : pc.Y = 4510728.036 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "339"
            NEO3.fName = "ΣΚΙΑΘΟΣ"
            NEO3.Phi = 39.15
            NEO3.dLambda = -0.15
            ' Phi, dLambda and all twelve coefficients are identical to those of 340 ΣΚΟΠΕΛΟΣ,
            ' directly east, and 357 ΣΥΚΗ, directly north. Each holds its own copy.
            NEO3.A0 = 453963.6
            NEO3.A1 = 0.9996167
            NEO3.A2 = 0.0058984
            NEO3.A3 = -0.0000000005
            NEO3.A4 = 0.00000000045
            NEO3.A5 = -0.00000000033
            NEO3.B0 = 4344461.14
            NEO3.B1 = -0.0059025
            NEO3.B2 = 0.9996166
            NEO3.B3 = 0.00000000028
            NEO3.B4 = -0.00000000022
            NEO3.B5 = -0.00000000077
            ppc = New TwPolyline
            pc = New TwPoint
            ' The north edge of this sheet is the south edge of 357. The east edge,
            ' 456655.028/4344236.74 to 456502.302/4316492.367, is the west edge of 340.
            pc.X = 435082.23 : pc.Y = 4344385.584 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 456655.028 : pc.Y = 4344236.74 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 456502.302 : pc.Y = 4316492.367 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 434853.102 : pc.Y = 4316640.951 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "340"
            NEO3.fName = "ΣΚΟΠΕΛΟΣ"
            NEO3.Phi = 39.15
            NEO3.dLambda = -0.15
            NEO3.A0 = 453963.6
            NEO3.A1 = 0.9996167
            NEO3.A2 = 0.0058984
            NEO3.A3 = -0.0000000005
            NEO3.A4 = 0.00000000045
            NEO3.A5 = -0.00000000033
            NEO3.B0 = 4344461.14
            NEO3.B1 = -0.0059025
            NEO3.B2 = 0.9996166
            NEO3.B3 = 0.00000000028
            NEO3.B4 = -0.00000000022
            NEO3.B5 = -0.00000000077
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 456655.028 : pc.Y = 4344236.74 : ppc.AddPoint(pc)
            pc = New TwPoint
            ' 340's north edge is 21,572.636 m (478,227.664 - 456,655.028), 0.162 m shorter than
            ' 339's 21,572.798 m. Identical coefficients on neighbours do not make their outlines
            ' congruent.
            pc.X = 478227.664 : pc.Y = 4344147.444 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 478151.329 : pc.Y = 4316403.234 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 456502.302 : pc.Y = 4316492.367 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 341's west edge is 313's east edge. 364 ΤΥΜΠΑΚΙΟΝ also writes B3 as a literal 0.
            NEO3.Id = "341"
            NEO3.fName = "ΣΚΡΑ"
            NEO3.Phi = 41.15
            NEO3.dLambda = -1.15
            NEO3.A0 = 371527.43
            NEO3.A1 = 0.9996506
            NEO3.A2 = 0.0176662
            NEO3.A3 = -0.00000000099
            NEO3.A4 = 0.00000000176
            NEO3.A5 = -0.00000000003
            NEO3.B0 = 4567428.49
            NEO3.B1 = -0.0176464
            NEO3.B2 = 0.9996384
            ' Zero is written out so that every sheet sets all twelve coefficients in its block.
            NEO3.B3 = 0
            NEO3.B4 = -0.00000000047
            NEO3.B5 = -0.00000000279
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 353169.835 : pc.Y = 4567590.715 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 374117.659 : pc.Y = 4567198.923 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 373639.694 : pc.Y = 4539443.812 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 352612.145 : pc.Y = 4539835.14 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 342 is 27,743.04 m tall on its west side (4,314,606.701 - 4,286,863.661), in line
            ' with the usual height even though it is wider than most sheets.
            NEO3.Id = "342"
            NEO3.fName = "ΣΚΥΡΟΣ"
            NEO3.Phi = 38.45
            NEO3.dLambda = 0.45
            NEO3.A0 = 540521.72
            NEO3.A1 = 0.9996333
            NEO3.A2 = -0.0050726
            NEO3.A3 = 0.00000000057
            NEO3.A4 = -0.00000000048
            NEO3.A5 = -0.0000000006
            NEO3.B0 = 4288947.84
            NEO3.B1 = 0.0050778
            NEO3.B2 = 0.9996331
            NEO3.B3 = 0.0000000001
            NEO3.B4 = -0.0000000002
            NEO3.B5 = 0.00000000064
            ppc = New TwPolyline
            pc = New TwPoint
            ' This outline is about 24,541 m wide (560,431.85 - 535,890.392), wider than the 21 to
            ' 22 km of most sheets.
            pc.X = 535890.392 : pc.Y = 4314606.701 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 560431.85 : pc.Y = 4314757.128 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 560644.493 : pc.Y = 4287013.803 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 536016.951 : pc.Y = 4286863.661 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' At 20,786.359 m across the north edge (562,159.381 - 541,373.022), 343 is the
            ' narrowest outline in this method. It is 1.911 m narrower than 326's 20,788.27 m.
            NEO3.Id = "343"
            NEO3.fName = "ΣΜΟΛΓΙΑΝ"
            NEO3.Phi = 41.15
            NEO3.dLambda = 0.45
            NEO3.A0 = 539078.18
            NEO3.A1 = 0.9995727
            NEO3.A2 = -0.0054024
            NEO3.A3 = -0.00000000243
            NEO3.A4 = 0.00000000015
            NEO3.A5 = -0.0000000006
            NEO3.B0 = 4566397.68
            NEO3.B1 = 0.0055339
            NEO3.B2 = 0.9996222
            NEO3.B3 = 0.00000000147
            NEO3.B4 = -0.00000000102
            NEO3.B5 = -0.00000000634
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 541373.022 : pc.Y = 4621746.53 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 562159.381 : pc.Y = 4621897.513 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 562400.72 : pc.Y = 4594140.988 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 541533.904 : pc.Y = 4593990.17 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 344 and 316 ΠΥΘΙΟΝ hold the same twelve values and meet at one corner only, with 344
            ' to the south-west. The north edge here is 20,949.093 m (709,276.39 - 688,327.297),
            ' the widest at Phi 41.15.
            NEO3.Id = "344"
            NEO3.fName = "ΣΟΥΦΛΙΟΝ"
            NEO3.Phi = 41.15
            NEO3.dLambda = 2.45
            NEO3.A0 = 706634.88
            NEO3.A1 = 0.9997463
            NEO3.A2 = -0.0283854
            NEO3.A3 = 0.00000000235
            NEO3.A4 = -0.00000000248
            NEO3.A5 = -0.00000000026
            NEO3.B0 = 4569224.89
            NEO3.B1 = 0.0283881
            NEO3.B2 = 0.999746
            NEO3.B3 = 0.00000000016
            NEO3.B4 = 0.00000000002
            NEO3.B5 = 0.00000000502
            ppc = New TwPolyline
            pc = New TwPoint
            ' The north-east corner 709276.39/4569128.637 is the south-west corner of 316 ΠΥΘΙΟΝ.
            ' The south-west corner 689044.55/4540799.027 is the north-east corner of 368 ΦΕΡΑΙ.
            pc.X = 688327.297 : pc.Y = 4568555.759 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 709276.39 : pc.Y = 4569128.637 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 710073.455 : pc.Y = 4541371.221 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 689044.55 : pc.Y = 4540799.027 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "345"
            NEO3.fName = "ΣΟΦΑΔΕΣ"
            NEO3.Phi = 39.15
            NEO3.dLambda = -1.45
            ' 345 and 374 ΦΟΥΡΝΑ share Phi 39.15 and dLambda -1.45 and touch at one corner, yet
            ' their sets differ: A0 324,541.84 against 324,541.21, and A1 0.9997244 against
            ' 0.9996878.
            NEO3.A0 = 324541.84
            NEO3.A1 = 0.9997244
            NEO3.A2 = 0.0224688
            NEO3.A3 = -0.00000000261
            NEO3.A4 = 0.00000000205
            NEO3.A5 = 0.00000000048
            NEO3.B0 = 4346298.77
            NEO3.B1 = -0.0224808
            NEO3.B2 = 0.9997293
            NEO3.B3 = -0.00000000026
            NEO3.B4 = 0.00000000077
            NEO3.B5 = -0.00000000519
            ppc = New TwPolyline
            pc = New TwPoint
            ' The north-west corner 327827.52/4373772.338 is shared with 360 ΤΡΙΚΑΛΑ and 366
            ' ΦΑΡΚΑΔΩΝ. The south-west corner is the north-east corner of 374 ΦΟΥΡΝΑ.
            pc.X = 327827.52 : pc.Y = 4373772.338 : ppc.AddPoint(pc)
            pc = New TwPoint
            ' This north-east corner and the south-east corner below are the north-west and
            ' south-west corners of 367 ΦΑΡΣΑΛΑ, so 345's east edge is 367's west edge. The
            ' north-east corner is also 366's south-east corner.
            pc.X = 349325.485 : pc.Y = 4373324.721 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 348787.714 : pc.Y = 4345576.81 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 327212.842 : pc.Y = 4346023.647 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' None of 346's corners is repeated in another block here. The north edge is 21,950.96
            ' m (433,949.048 - 411,998.088), within 0.7 m of 301's 21,950.345 m at the same Phi
            ' 37.45.
            NEO3.Id = "346"
            NEO3.fName = "ΣΟΦΙΚΟΝ"
            NEO3.Phi = 37.45
            NEO3.dLambda = -0.45
            NEO3.A0 = 408951.81
            NEO3.A1 = 0.9997035
            NEO3.A2 = 0.0110568
            NEO3.A3 = -0.00000000215
            NEO3.A4 = 0.00000000072
            NEO3.A5 = 0.00000000097
            NEO3.B0 = 4178401.36
            NEO3.B1 = -0.0110595
            NEO3.B2 = 0.9996897
            NEO3.B3 = 0.00000000047
            NEO3.B4 = 0.00000000015
            NEO3.B5 = -0.00000000285
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 411998.088 : pc.Y = 4205880.467 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 433949.048 : pc.Y = 4205674.113 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 433726.169 : pc.Y = 4177935.327 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 411700.879 : pc.Y = 4178141.227 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 347, 338 and 352 all use Phi 40.45 and dLambda -0.15. Their A0 values differ by at
            ' most 0.21 m (454,963.16, 454,963.32 and 454,963.11), but A1 is 0.9995952, 0.9996189
            ' and 0.9996388. Copying one of these sets to another sheet would look right at a
            ' glance and still be wrong.
            NEO3.Id = "347"
            NEO3.fName = "ΣΟΧΟΣ"
            NEO3.Phi = 40.45
            NEO3.dLambda = -0.15
            NEO3.A0 = 454963.16
            NEO3.A1 = 0.9995952
            NEO3.A2 = 0.0060915
            NEO3.A3 = -0.00000000109
            NEO3.A4 = 0.0000000009
            NEO3.A5 = -0.00000000063
            NEO3.B0 = 4510931.52
            NEO3.B1 = -0.006098
            NEO3.B2 = 0.9996184
            NEO3.B3 = 0.00000000019
            NEO3.B4 = -0.00000000033
            NEO3.B5 = -0.00000000153
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 436720.533 : pc.Y = 4538631.228 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 457747.063 : pc.Y = 4538480.789 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 457588.621 : pc.Y = 4510728.036 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 436482.832 : pc.Y = 4510878.283 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' None of 348's corners is repeated in another block here. The north edge is
            ' 22,174.394 m (366,764.668 - 344,590.274), against 22,177.128 m for 370 at the same
            ' Phi 37.15.
            NEO3.Id = "348"
            NEO3.fName = "ΣΠΑΡΤΗ"
            NEO3.Phi = 37.15
            NEO3.dLambda = -1.15
            NEO3.A0 = 364001.39
            NEO3.A1 = 0.9997239
            NEO3.A2 = 0.0162086
            NEO3.A3 = -0.00000000195
            NEO3.A4 = 0.00000000172
            NEO3.A5 = -0.00000000012
            NEO3.B0 = 4123535.02
            NEO3.B1 = -0.0162181
            NEO3.B2 = 0.9997184
            NEO3.B3 = 0.00000000006
            NEO3.B4 = -0.00000000019
            NEO3.B5 = -0.0000000035
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 344590.274 : pc.Y = 4123632.537 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 366764.668 : pc.Y = 4123251.8 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 366326.347 : pc.Y = 4095514.549 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 344078.829 : pc.Y = 4095894.339 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 349's north-west corner is 374's south-east corner, a single diagonal contact. The
            ' north edge is 21,651.369 m (348,252.83 - 326,601.461), within 1.5 m of 376 at the
            ' same Phi 38.45.
            NEO3.Id = "349"
            NEO3.fName = "ΣΠΕΡΧΕΙΑΣ"
            NEO3.Phi = 38.45
            NEO3.dLambda = -1.45
            NEO3.A0 = 323299.2
            NEO3.A1 = 0.9997802
            NEO3.A2 = 0.0222175
            NEO3.A3 = -0.00000000277
            NEO3.A4 = 0.00000000233
            NEO3.A5 = -0.00000000118
            NEO3.B0 = 4290811.13
            NEO3.B1 = -0.0222002
            NEO3.B2 = 0.9998226
            NEO3.B3 = -0.00000000011
            NEO3.B4 = -0.00000000151
            NEO3.B5 = -0.00000000505
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 326601.461 : pc.Y = 4318276.008 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 348252.83 : pc.Y = 4317829.996 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 347720.841 : pc.Y = 4290084.256 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 325993.391 : pc.Y = 4290529.429 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 350 is 27,736.942 m tall on its west side (4,150,403.122 - 4,122,666.18). Its north
            ' edge of 22,099.198 m (433,504.554 - 411,405.356) is within 0.4 m of 365's, the sheet
            ' next to it.
            NEO3.Id = "350"
            NEO3.fName = "ΣΠΕΤΣΑΙ"
            NEO3.Phi = 37.15
            NEO3.dLambda = -0.45
            NEO3.A0 = 408341.79
            NEO3.A1 = 0.9996533
            NEO3.A2 = 0.0109229
            NEO3.A3 = -0.00000000105
            NEO3.A4 = 0.00000000161
            NEO3.A5 = -0.00000000053
            NEO3.B0 = 4122933.04
            NEO3.B1 = -0.010927
            NEO3.B2 = 0.9996643
            NEO3.B3 = -0.00000000011
            NEO3.B4 = -0.0000000001
            NEO3.B5 = -0.00000000233
            ppc = New TwPolyline
            pc = New TwPoint
            ' The south edge, 411111.518/4122666.18 to 433284.204/4122461.25, is the north edge of
            ' 351 ΣΠΕΤΣΟΠΟΥΛΑ. The east edge is the west edge of 365 ΥΔΡΑ.
            pc.X = 411405.356 : pc.Y = 4150403.122 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 433504.554 : pc.Y = 4150197.701 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 433284.204 : pc.Y = 4122461.25 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 411111.518 : pc.Y = 4122666.18 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "351"
            NEO3.fName = "ΣΠΕΤΣΟΠΟΥΛΑ"
            NEO3.Phi = 37.15
            NEO3.dLambda = -0.45
            ' Phi and dLambda match 350 ΣΠΕΤΣΑΙ, but the coefficients differ in the later digits,
            ' e.g. A1 0.9996365 against 0.9996533. The sheets are not interchangeable.
            NEO3.A0 = 408341.96
            NEO3.A1 = 0.9996365
            NEO3.A2 = 0.0109374
            NEO3.A3 = -0.00000000145
            NEO3.A4 = 0.00000000078
            NEO3.A5 = 0.00000000083
            NEO3.B0 = 4122933.08
            NEO3.B1 = -0.0109287
            NEO3.B2 = 0.9996879
            NEO3.B3 = 0.00000000044
            NEO3.B4 = -0.00000000151
            NEO3.B5 = -0.00000000133
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 411111.518 : pc.Y = 4122666.18 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 433284.204 : pc.Y = 4122461.25 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 433065.126 : pc.Y = 4094725.946 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 410819.377 : pc.Y = 4094930.37 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "352"
            NEO3.fName = "ΣΤΑΥΡΟΣ"
            NEO3.Phi = 40.45
            NEO3.dLambda = -0.15
            NEO3.A0 = 454963.11
            NEO3.A1 = 0.9996388
            NEO3.A2 = 0.0060769
            NEO3.A3 = -0.00000000009
            NEO3.A4 = 0.00000000033
            NEO3.A5 = 0.00000000132
            NEO3.B0 = 4510931.88
            NEO3.B1 = -0.0061165
            NEO3.B2 = 0.9996694
            NEO3.B3 = 0.00000000059
            NEO3.B4 = 0.00000000102
            NEO3.B5 = -0.00000000203
            ppc = New TwPolyline
            pc = New TwPoint
            ' The north edge repeats the south edge of 338 ΣΙΤΟΧΩΡΙΟΝ. The east edge repeats the
            ' west edge of 354 ΣΤΡΑΤΟΝΙΚΗ.
            pc.X = 457588.621 : pc.Y = 4510728.036 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 478694.286 : pc.Y = 4510637.904 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 478615.496 : pc.Y = 4482886.483 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 457430.986 : pc.Y = 4482976.493 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 353's west edge repeats 386's east edge, and its south-west corner touches 379
            ' diagonally. With a west edge near X 478,000 and dLambda 0.15, it is one of the 0.15
            ' sheets that lie west of X 499,800.
            NEO3.Id = "353"
            NEO3.fName = "ΣΤΕΝΗ ΔΙΡΦΥΟΣ"
            NEO3.Phi = 38.45
            NEO3.dLambda = 0.15
            NEO3.A0 = 497082.12
            NEO3.A1 = 0.9996506
            NEO3.A2 = 0.0003829
            NEO3.A3 = -0.00000000014
            NEO3.A4 = -0.00000000005
            NEO3.A5 = 0.0000000003
            NEO3.B0 = 4288846.54
            NEO3.B1 = -0.0003812
            NEO3.B2 = 0.9996581
            NEO3.B3 = 0.00000000001
            NEO3.B4 = 0.00000000031
            NEO3.B5 = 0.00000000009
            ppc = New TwPolyline
            pc = New TwPoint
            ' The north-west corner is the north-east corner of 386 ΨΑΧΝΑ. The south-west corner
            ' 477999.903/4260918.397 is shared with 379 and 386.
            pc.X = 478075.408 : pc.Y = 4288660.227 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 499800.323 : pc.Y = 4288630.597 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 499800.379 : pc.Y = 4260888.835 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 477999.903 : pc.Y = 4260918.397 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' A1 0.9995092 and B2 0.9994642 are the lowest scale terms in this method. A range
            ' check on these terms has to allow values this far below 1 as well as the values
            ' above 1 on 328 and 378.
            NEO3.Id = "354"
            NEO3.fName = "ΣΤΡΑΤΟΝΙΚΗ"
            NEO3.Phi = 40.45
            NEO3.dLambda = 0.15
            NEO3.A0 = 497166.82
            NEO3.A1 = 0.9995092
            NEO3.A2 = 0.0004031
            NEO3.A3 = -0.00000000311
            NEO3.A4 = 0.00000000301
            NEO3.A5 = 0.00000000139
            NEO3.B0 = 4510795.02
            NEO3.B1 = -0.0003139
            NEO3.B2 = 0.9994642
            NEO3.B3 = 0.00000000032
            NEO3.B4 = -0.00000000129
            NEO3.B5 = -0.00000000276
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 478694.286 : pc.Y = 4510637.904 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 499799.894 : pc.Y = 4510607.89 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 499799.946 : pc.Y = 4482856.504 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 478615.496 : pc.Y = 4482886.483 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' The north edge is 21,650.242 m (391,553.833 - 369,903.591). 355 shares Phi 38.45
            ' with 342, 349, 376, 382, 385 and 386, but none of these touches it.
            NEO3.Id = "355"
            NEO3.fName = "ΣΤΥΛΙΣ"
            NEO3.Phi = 38.45
            NEO3.dLambda = -1.15
            NEO3.A0 = 366746.94
            NEO3.A1 = 0.9996706
            NEO3.A2 = 0.0167449
            NEO3.A3 = -0.00000000089
            NEO3.A4 = 0.00000000173
            NEO3.A5 = 0.00000000108
            NEO3.B0 = 4289963.36
            NEO3.B1 = -0.016731
            NEO3.B2 = 0.9996969
            NEO3.B3 = -0.00000000063
            NEO3.B4 = 0.00000000041
            NEO3.B5 = -0.00000000289
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 369903.591 : pc.Y = 4317443.499 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 391553.833 : pc.Y = 4317116.494 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 391173.933 : pc.Y = 4289372.126 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 369447.659 : pc.Y = 4289698.501 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' At Phi 40.15, 307, 320 and 335 are 21,184.641 to 21,269.964 m wide, while this
            ' outline is 24,097.933 m (502,635.048 - 478,537.115), about 2.9 km wider. It is still
            ' 27,749.013 m tall (4,455,136.27 - 4,427,387.257).
            NEO3.Id = "356"
            NEO3.fName = "ΣΥΚΕΑ"
            NEO3.Phi = 40.15
            NEO3.dLambda = 0.15
            NEO3.A0 = 497146.35
            NEO3.A1 = 0.9996218
            NEO3.A2 = 0.0004028
            NEO3.A3 = -0.00000000017
            NEO3.A4 = 0.00000000026
            NEO3.A5 = 0.00000000027
            NEO3.B0 = 4455299.91
            NEO3.B1 = -0.0003894
            NEO3.B2 = 0.99961
            NEO3.B3 = 0.00000000016
            NEO3.B4 = 0.00000000013
            NEO3.B5 = -0.00000000027
            ppc = New TwPolyline
            pc = New TwPoint
            ' This outline runs from X 478,537.115 to 502,645.507, across the 499,800 line at
            ' which 301, 310, 314, 322, 327, 353, 354 and 380 begin or end.
            pc.X = 478537.115 : pc.Y = 4455136.27 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 502635.048 : pc.Y = 4455106.878 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 502645.507 : pc.Y = 4427357.913 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 478459.137 : pc.Y = 4427387.257 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 357's south edge, shared with 339, is 21,572.798 m long. Its north edge is
            ' 21,495.987 m (456,808.581 - 435,312.594), so the outline narrows 76.811 m northward,
            ' although the coefficients are the same as 339's.
            NEO3.Id = "357"
            NEO3.fName = "ΣΥΚΗ"
            NEO3.Phi = 39.15
            NEO3.dLambda = -0.15
            NEO3.A0 = 453963.6
            NEO3.A1 = 0.9996167
            NEO3.A2 = 0.0058984
            NEO3.A3 = -0.0000000005
            NEO3.A4 = 0.00000000045
            NEO3.A5 = -0.00000000033
            NEO3.B0 = 4344461.14
            NEO3.B1 = -0.0059025
            NEO3.B2 = 0.9996166
            NEO3.B3 = 0.00000000028
            NEO3.B4 = -0.00000000022
            NEO3.B5 = -0.00000000077
            ppc = New TwPolyline
            pc = New TwPoint
            ' The south edge here, 456808.581/4371982.302's neighbour 456655.028/4344236.74 to
            ' 435082.23/4344385.584, is the north edge of 339 ΣΚΙΑΘΟΣ, whose coefficients this
            ' sheet shares.
            pc.X = 435312.594 : pc.Y = 4372131.416 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 456808.581 : pc.Y = 4371982.302 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 456655.028 : pc.Y = 4344236.74 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 435082.23 : pc.Y = 4344385.584 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' The north edge is 22,247.317 m (649,589.278 - 627,341.961) and is also 371
            ' ΦΙΛΟΤΙΟΝ's south edge. 371 sits one Phi step north, at 37.15, with the same dLambda
            ' 1.45.
            NEO3.Id = "358"
            NEO3.fName = "ΣΧΟΙΝΟΥΣΑ"
            NEO3.Phi = 36.45
            NEO3.dLambda = 1.45
            NEO3.A0 = 630888.28
            NEO3.A1 = 0.9996968
            NEO3.A2 = -0.0153116
            NEO3.A3 = 0.00000000163
            NEO3.A4 = -0.00000000156
            NEO3.A5 = -0.00000000003
            NEO3.B0 = 4067976.46
            NEO3.B1 = 0.0153141
            NEO3.B2 = 0.9996877
            NEO3.B3 = 0.00000000006
            NEO3.B4 = 0.00000000025
            NEO3.B5 = 0.00000000313
            ppc = New TwPolyline
            pc = New TwPoint
            ' The north edge, 627341.961/4095423.461 to 649589.278/4095787.683, is the south edge
            ' of 371 ΦΙΛΟΤΙΟΝ.
            pc.X = 627341.961 : pc.Y = 4095423.461 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 649589.278 : pc.Y = 4095787.683 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 650078.392 : pc.Y = 4068050.819 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 627758.382 : pc.Y = 4067687.536 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' None of 359's corners appears in another block here. The north edge is 22,025.715 m
            ' (609,925.591 - 587,899.876), within 4 m of the other Phi 37.45 sheets 361, 362 and
            ' 375.
            NEO3.Id = "359"
            NEO3.fName = "ΤΗΝΟΣ"
            NEO3.Phi = 37.45
            NEO3.dLambda = 1.15
            NEO3.A0 = 585124.89
            NEO3.A1 = 0.9996411
            NEO3.A2 = -0.0103188
            NEO3.A3 = 0.00000000116
            NEO3.A4 = -0.00000000096
            NEO3.A5 = 0.00000000009
            NEO3.B0 = 4178339.97
            NEO3.B1 = 0.0103221
            NEO3.B2 = 0.9996385
            NEO3.B3 = 0.00000000007
            NEO3.B4 = 0.00000000004
            NEO3.B5 = 0.00000000211
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 587899.876 : pc.Y = 4178141.502 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 609925.591 : pc.Y = 4178406.281 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 610295.073 : pc.Y = 4150667.568 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 588195.432 : pc.Y = 4150403.396 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "360"
            NEO3.fName = "ΤΡΙΚΑΛΑ"
            NEO3.Phi = 39.45
            NEO3.dLambda = -1.45
            ' 360 and 366 ΦΑΡΚΑΔΩΝ share Phi 39.45, dLambda -1.45 and the edge between them. A0
            ' differs by only 0.18 (325,796.11 against 325,796.29), but A1 is 0.9997348 against
            ' 0.9997039. Each sheet keeps its own set.
            NEO3.A0 = 325796.11
            NEO3.A1 = 0.9997348
            NEO3.A2 = 0.0227072
            NEO3.A3 = -0.00000000133
            NEO3.A4 = 0.00000000164
            NEO3.A5 = -0.00000000055
            NEO3.B0 = 4401790.37
            NEO3.B1 = -0.0227092
            NEO3.B2 = 0.9997461
            NEO3.B3 = 0.00000000013
            NEO3.B4 = -0.00000000088
            NEO3.B5 = -0.00000000177
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 307024.24 : pc.Y = 4402030.302 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 328445.485 : pc.Y = 4401522.087 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 327827.52 : pc.Y = 4373772.338 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 306328.927 : pc.Y = 4374279.705 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "361"
            NEO3.fName = "ΤΡΙΠΟΛΙΣ"
            NEO3.Phi = 37.45
            NEO3.dLambda = -1.15
            NEO3.A0 = 364905.84
            NEO3.A1 = 0.9997185
            NEO3.A2 = 0.0164218
            NEO3.A3 = -0.00000000132
            NEO3.A4 = 0.00000000271
            NEO3.A5 = 0.00000000036
            NEO3.B0 = 4179006.52
            NEO3.B1 = -0.0164152
            NEO3.B2 = 0.999699
            NEO3.B3 = 0.00000000049
            NEO3.B4 = -0.00000000014
            NEO3.B5 = -0.00000000469
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 345622.043 : pc.Y = 4179112.138 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 367648.924 : pc.Y = 4178729.611 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 367205.531 : pc.Y = 4150990.161 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 345104.681 : pc.Y = 4151371.799 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 361 and 362 share Phi 37.45 but not dLambda (-1.15 and -1.45), and they have no
            ' common corner. Their north edges are 22,026.881 m and 22,028.47 m.
            NEO3.Id = "362"
            NEO3.fName = "ΤΡΟΠΑΙΑ"
            NEO3.Phi = 37.45
            NEO3.dLambda = -1.45
            NEO3.A0 = 320857.52
            NEO3.A1 = 0.9997806
            NEO3.A2 = 0.0217461
            NEO3.A3 = -0.00000000219
            NEO3.A4 = 0.00000000232
            NEO3.A5 = -0.00000000046
            NEO3.B0 = 4179847.36
            NEO3.B1 = -0.0217525
            NEO3.B2 = 0.9997788
            NEO3.B3 = 0.00000000006
            NEO3.B4 = -0.00000000041
            NEO3.B5 = -0.00000000454
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 301565.951 : pc.Y = 4180053.936 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 323594.421 : pc.Y = 4179553.565 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 323003.063 : pc.Y = 4151812.218 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 300900.567 : pc.Y = 4152311.43 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 363 repeats 312's twelve values with the same digits. The two outlines meet only at
            ' this sheet's south-east corner, with 363 to the north-west. An edit to either set
            ' has to be copied to the other to keep them equal.
            NEO3.Id = "363"
            NEO3.fName = "ΤΣΕΠΕΛΟΒΟΝ"
            NEO3.Phi = 39.45
            NEO3.dLambda = -2.45
            NEO3.A0 = 240119.93
            NEO3.A1 = 0.9998629
            NEO3.A2 = 0.0339001
            NEO3.A3 = -0.0000000034
            NEO3.A4 = 0.00000000318
            NEO3.A5 = -0.00000000049
            NEO3.B0 = 4404216.29
            NEO3.B1 = -0.0339085
            NEO3.B2 = 0.9998642
            NEO3.B3 = 0.00000000035
            NEO3.B4 = -0.00000000025
            NEO3.B5 = -0.00000000658
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 222342.171 : pc.Y = 4432418.01 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 243688.645 : pc.Y = 4431668.92 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 242756.157 : pc.Y = 4403914.322 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 221331.763 : pc.Y = 4404662.226 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "364"
            NEO3.fName = "ΤΥΜΠΑΚΙΟΝ"
            NEO3.Phi = 35.15
            NEO3.dLambda = 1.15
            NEO3.A0 = 587903.12
            NEO3.A1 = 0.9996239
            NEO3.A2 = -0.0096907
            NEO3.A3 = 0.00000000092
            NEO3.A4 = -0.00000000112
            NEO3.A5 = 0.00000000016
            NEO3.B0 = 3901042.1
            NEO3.B1 = 0.0096897
            NEO3.B2 = 0.9996203
            ' A literal 0, as on 341. This outline is 22,745.228 m across the north edge
            ' (590,778.814 - 568,033.586).
            NEO3.B3 = 0
            NEO3.B4 = -0.00000000015
            NEO3.B5 = 0.00000000195
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 568033.586 : pc.Y = 3900611.274 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 590778.814 : pc.Y = 3900811.739 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 591057.246 : pc.Y = 3873084.967 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 568242.388 : pc.Y = 3872885.129 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 365's west edge is 350's east edge. The north edge is 22,098.867 m (455,603.421 -
            ' 433,504.554). dLambda -0.15 puts 365 in the same A0 group as 307 and 333, yet its
            ' A0, 452,679.92, is the lowest of that group.
            NEO3.Id = "365"
            NEO3.fName = "ΥΔΡΑ"
            NEO3.Phi = 37.15
            NEO3.dLambda = -0.15
            NEO3.A0 = 452679.92
            NEO3.A1 = 0.999628
            NEO3.A2 = 0.0056605
            NEO3.A3 = 0.00000000007
            NEO3.A4 = 0.00000000085
            NEO3.A5 = 0.00000000045
            NEO3.B0 = 4122565.15
            NEO3.B1 = -0.005657
            NEO3.B2 = 0.9996206
            NEO3.B3 = -0.00000000001
            NEO3.B4 = 0.00000000016
            NEO3.B5 = -0.00000000155
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 433504.554 : pc.Y = 4150197.701 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 455603.421 : pc.Y = 4150050.996 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 455456.547 : pc.Y = 4122314.886 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 433284.204 : pc.Y = 4122461.25 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "366"
            NEO3.fName = "ΦΑΡΚΑΔΩΝ"
            NEO3.Phi = 39.45
            NEO3.dLambda = -1.45
            NEO3.A0 = 325796.29
            NEO3.A1 = 0.9997039
            NEO3.A2 = 0.022711
            NEO3.A3 = -0.0000000015
            NEO3.A4 = 0.00000000196
            NEO3.A5 = 0.00000000026
            NEO3.B0 = 4401790.36
            NEO3.B1 = -0.0227135
            NEO3.B2 = 0.9997116
            NEO3.B3 = -0.00000000074
            NEO3.B4 = -0.0000000002
            NEO3.B5 = -0.00000000314
            ppc = New TwPolyline
            pc = New TwPoint
            ' The west edge repeats the east edge of 360 ΤΡΙΚΑΛΑ. The south-east corner
            ' 349325.485/4373324.721 is also used by 345 and 367.
            pc.X = 328445.485 : pc.Y = 4401522.087 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 349866.129 : pc.Y = 4401073.725 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 349325.485 : pc.Y = 4373324.721 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 327827.52 : pc.Y = 4373772.338 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 367's west edge repeats 345's east edge, and its north-east corner is 304's
            ' south-west corner. Its north-west corner, 349,325.485/4,373,324.721, also appears as
            ' a corner of 345 and 366.
            NEO3.Id = "367"
            NEO3.fName = "ΦΑΡΣΑΛΑ"
            NEO3.Phi = 39.15
            NEO3.dLambda = -1.15
            NEO3.A0 = 367684.08
            NEO3.A1 = 0.999679
            NEO3.A2 = 0.0169527
            NEO3.A3 = -0.00000000171
            NEO3.A4 = 0.00000000169
            NEO3.A5 = -0.00000000017
            NEO3.B0 = 4345447.64
            NEO3.B1 = -0.0169511
            NEO3.B2 = 0.9996848
            NEO3.B3 = 0.00000000034
            NEO3.B4 = -0.00000000028
            NEO3.B5 = -0.00000000335
            ppc = New TwPolyline
            pc = New TwPoint
            ' The north-east corner 370822.893/4372936.84 is the south-west corner of 304
            ' ΠΛΑΤΥΚΑΜΠΟΣ.
            pc.X = 349325.485 : pc.Y = 4373324.721 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 370822.893 : pc.Y = 4372936.84 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 370362.004 : pc.Y = 4345189.61 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 348787.714 : pc.Y = 4345576.81 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 368's north-east corner is 344's south-west corner, a diagonal contact. The north
            ' edge is 21,028.4 m (689,044.55 - 668,016.15).
            NEO3.Id = "368"
            NEO3.fName = "ΦΕΡΑΙ"
            NEO3.Phi = 40.45
            NEO3.dLambda = 2.15
            NEO3.A0 = 665993.22
            NEO3.A1 = 0.999713
            NEO3.A2 = -0.0224023
            NEO3.A3 = 0.00000000192
            NEO3.A4 = -0.00000000191
            NEO3.A5 = -0.00000000048
            NEO3.B0 = 4512651.8
            NEO3.B1 = 0.022399
            NEO3.B2 = 0.999704
            NEO3.B3 = 0.00000000027
            NEO3.B4 = -0.00000000004
            NEO3.B5 = 0.00000000396
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 668016.15 : pc.Y = 4540287.135 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 689044.55 : pc.Y = 4540799.027 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 689758.183 : pc.Y = 4513043.317 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 668650.406 : pc.Y = 4512532.077 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 369 carries the same twelve values as 329, its neighbour to the west. Its north edge
            ' is 21,426.409 m (199,906.398 - 178,479.989), 1.12 m shorter than 329's.
            NEO3.Id = "369"
            NEO3.fName = "ΦΙΛΙΑΤΑΙ"
            NEO3.Phi = 39.45
            NEO3.dLambda = -3.15
            NEO3.A0 = 197276.84
            NEO3.A1 = 0.9999511
            NEO3.A2 = 0.0395039
            NEO3.A3 = -0.00000000363
            NEO3.A4 = 0.00000000373
            NEO3.A5 = -0.00000000031
            NEO3.B0 = 4405788.91
            NEO3.B1 = -0.039501
            NEO3.B2 = 0.9999532
            NEO3.B3 = 0.0000000002
            NEO3.B4 = -0.00000000022
            NEO3.B5 = -0.00000000724
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 178479.989 : pc.Y = 4406338.101 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 199906.398 : pc.Y = 4405470.138 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 198823.75 : pc.Y = 4377713.835 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 177319.73 : pc.Y = 4378580.359 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 370's south edge repeats 317's north edge. The outline is 22,177.128 m across the
            ' north edge (300,238.98 - 278,061.852) and 27,741.883 m tall (4,125,126.624 -
            ' 4,097,384.741).
            NEO3.Id = "370"
            NEO3.fName = "ΦΙΛΙΑΤΡΑ"
            NEO3.Phi = 37.15
            NEO3.dLambda = -2.15
            NEO3.A0 = 275310.52
            NEO3.A1 = 0.9998582
            NEO3.A2 = 0.0268044
            NEO3.A3 = -0.00000000192
            NEO3.A4 = 0.00000000285
            NEO3.A5 = -0.00000000038
            NEO3.B0 = 4125442.66
            NEO3.B1 = -0.0268048
            NEO3.B2 = 0.9998843
            NEO3.B3 = 0.0000000005
            NEO3.B4 = -0.00000000001
            NEO3.B5 = -0.00000000534
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 278061.852 : pc.Y = 4125126.624 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 300238.98 : pc.Y = 4124569.922 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 299581.202 : pc.Y = 4096829.414 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 277330.859 : pc.Y = 4097384.741 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 371's south edge is 358's north edge. Its own north edge is 22,174.203 m
            ' (649,097.305 - 626,923.102), 73.114 m shorter than that shared edge.
            NEO3.Id = "371"
            NEO3.fName = "ΦΙΛΟΤΙΟΝ"
            NEO3.Phi = 37.15
            NEO3.dLambda = 1.45
            NEO3.A0 = 630033.81
            NEO3.A1 = 0.9996885
            NEO3.A2 = -0.0154905
            NEO3.A3 = 0.00000000154
            NEO3.A4 = -0.0000000016
            NEO3.A5 = -0.00000000021
            NEO3.B0 = 4123442.34
            NEO3.B1 = 0.0154898
            NEO3.B2 = 0.9996921
            NEO3.B3 = 0.00000000008
            NEO3.B4 = -0.00000000004
            NEO3.B5 = 0.00000000311
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 626923.102 : pc.Y = 4123160.491 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 649097.305 : pc.Y = 4123525.608 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 649589.278 : pc.Y = 4095787.683 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 627341.961 : pc.Y = 4095423.461 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 372 repeats 315's twelve values. The two meet only at this sheet's south-east
            ' corner, with 372 to the north-west. The north edge here is 21,029.467 m (289,526.903
            ' - 268,497.436).
            NEO3.Id = "372"
            NEO3.fName = "ΦΛΩΡΙΝΑ"
            NEO3.Phi = 40.45
            NEO3.dLambda = -2.15
            NEO3.A0 = 286135.29
            NEO3.A1 = 0.9997525
            NEO3.A2 = 0.0288945
            NEO3.A3 = -0.00000000258
            NEO3.A4 = 0.00000000263
            NEO3.A5 = -0.00000000005
            NEO3.B0 = 4513884.8
            NEO3.B1 = -0.0288922
            NEO3.B2 = 0.9997499
            NEO3.B3 = 0.00000000027
            NEO3.B4 = -0.0000000002
            NEO3.B5 = -0.00000000514
            ppc = New TwPolyline
            pc = New TwPoint
            ' The south-east corner 288733.889/4513614.325 is the north-west corner of 315
            ' ΠΤΟΛΕΜΑΙΣ, whose coefficients this sheet shares.
            pc.X = 268497.436 : pc.Y = 4542003.252 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 289526.903 : pc.Y = 4541370.759 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 288733.889 : pc.Y = 4513614.325 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 267624.973 : pc.Y = 4514246.017 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "373"
            NEO3.fName = "ΦΟΛΕΓΑΝΔΡΟΣ"
            NEO3.Phi = 36.45
            NEO3.dLambda = 1.15
            ' Same coefficients as 337 ΣΙΚΙΝΟΣ, directly east. The east edge below is that sheet's
            ' west edge.
            NEO3.A0 = 586257.34
            NEO3.A1 = 0.9996395
            NEO3.A2 = -0.0100876
            NEO3.A3 = 0.00000000095
            NEO3.A4 = -0.00000000073
            NEO3.A5 = -0.00000000047
            NEO3.B0 = 4067409.6
            NEO3.B1 = 0.0100913
            NEO3.B2 = 0.9996493
            NEO3.B3 = -0.00000000059
            NEO3.B4 = -0.00000000014
            NEO3.B5 = 0.00000000229
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 560802.058 : pc.Y = 4066947.506 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 583120.338 : pc.Y = 4067135.895 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 583389.85 : pc.Y = 4039402.519 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 560999.359 : pc.Y = 4039214.633 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 374's north edge is 21,575.532 m (327,212.842 - 305,637.31). Besides its contact
            ' with 345, its south-east and south-west corners tie it to 349 and 376.
            NEO3.Id = "374"
            NEO3.fName = "ΦΟΥΡΝΑ"
            NEO3.Phi = 39.15
            NEO3.dLambda = -1.45
            NEO3.A0 = 324541.21
            NEO3.A1 = 0.9996878
            NEO3.A2 = 0.0224666
            NEO3.A3 = -0.00000000436
            NEO3.A4 = 0.00000000192
            NEO3.A5 = -0.00000000064
            NEO3.B0 = 4346298.66
            NEO3.B1 = -0.0225211
            NEO3.B2 = 0.9997246
            NEO3.B3 = 0.00000000043
            NEO3.B4 = -0.00000000066
            NEO3.B5 = -0.00000000626
            ppc = New TwPolyline
            pc = New TwPoint
            ' The north-east corner is shared with 345 ΣΟΦΑΔΕΣ. The south-east corner is the
            ' north-west corner of 349 ΣΠΕΡΧΕΙΑΣ. The south-west corner is the north-east corner
            ' of 376 ΦΡΑΓΚΙΣΤΑ.
            pc.X = 305637.31 : pc.Y = 4346530.126 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 327212.842 : pc.Y = 4346023.647 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 326601.461 : pc.Y = 4318276.008 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 304949.401 : pc.Y = 4318781.57 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' None of 375's corners appears in another block here. The north edge is 22,029.627 m
            ' (724,470.241 - 702,440.614), and dLambda 2.45 matches 305, 316, 326 and 344 further
            ' north.
            NEO3.Id = "375"
            NEO3.fName = "ΦΟΥΡΝΟΙ"
            NEO3.Phi = 37.45
            NEO3.dLambda = 2.45
            NEO3.A0 = 717273.56
            NEO3.A1 = 0.9998988
            NEO3.A2 = -0.0263498
            NEO3.A3 = 0.00000000103
            NEO3.A4 = -0.00000000212
            NEO3.A5 = -0.00000000009
            NEO3.B0 = 4180756.83
            NEO3.B1 = 0.0263206
            NEO3.B2 = 0.9998912
            NEO3.B3 = 0.0000000004
            NEO3.B4 = -0.00000000084
            NEO3.B5 = 0.00000000239
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 702440.614 : pc.Y = 4180161.484 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 724470.241 : pc.Y = 4180732.637 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 725224.535 : pc.Y = 4152988.569 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 703120.84 : pc.Y = 4152418.731 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 376's north edge is 21,652.837 m (304,949.401 - 283,296.564), against 21,651.369 m
            ' for 349 at the same Phi 38.45.
            NEO3.Id = "376"
            NEO3.fName = "ΦΡΑΓΚΙΣΤΑ"
            NEO3.Phi = 38.45
            NEO3.dLambda = -2.15
            NEO3.A0 = 279850.17
            NEO3.A1 = 0.999836
            NEO3.A2 = 0.027648
            NEO3.A3 = -0.000000003
            NEO3.A4 = 0.00000000431
            NEO3.A5 = -0.00000000061
            NEO3.B0 = 4291896.17
            NEO3.B1 = -0.0277098
            NEO3.B2 = 0.9998613
            NEO3.B3 = 0.00000000052
            NEO3.B4 = -0.00000000063
            NEO3.B5 = -0.00000000594
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 283296.564 : pc.Y = 4319346.692 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 304949.401 : pc.Y = 4318781.57 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 304265.216 : pc.Y = 4291034.024 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 282536.23 : pc.Y = 4291598.078 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' None of 377's corners appears in another block here. The north edge is 21,879.156 m
            ' (324,787.22 - 302,908.064), within 3.3 m of 302's 21,875.916 m at the same Phi
            ' 38.15.
            NEO3.Id = "377"
            NEO3.fName = "ΧΑΛΑΝΔΡΙΤΣΑ"
            NEO3.Phi = 38.15
            NEO3.dLambda = -1.45
            NEO3.A0 = 322071.49
            NEO3.A1 = 0.9997509
            NEO3.A2 = 0.0219907
            NEO3.A3 = -0.00000000197
            NEO3.A4 = 0.00000000174
            NEO3.A5 = -0.00000000094
            NEO3.B0 = 4235326.43
            NEO3.B1 = -0.0220079
            NEO3.B2 = 0.9997428
            NEO3.B3 = 0.00000000071
            NEO3.B4 = -0.00000000055
            NEO3.B5 = -0.00000000446
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 302908.064 : pc.Y = 4235541.964 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 324787.22 : pc.Y = 4235039.408 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 324189.143 : pc.Y = 4207295.964 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 302235.12 : pc.Y = 4207797.45 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' The outline is 20,963.366 m across the north edge (835,084.136 - 814,120.77) and
            ' 27,746.007 m tall (4,022,499.957 - 3,994,753.95). Phi 36.15 also appears on 311b,
            ' 328 and 387.
            NEO3.Id = "378"
            NEO3.fName = "ΧΑΛΚΗ"
            NEO3.Phi = 36.15
            NEO3.dLambda = 3.45
            NEO3.A0 = 811452.54
            ' A1 1.0001991 and B2 1.000183 are above 1, as on 328 ΡΟΔΟΣ.
            NEO3.A1 = 1.0001991
            NEO3.A2 = -0.0357896
            NEO3.A3 = 0.0000000036
            NEO3.A4 = -0.00000000365
            NEO3.A5 = -0.0000000009
            NEO3.B0 = 4017078.7
            NEO3.B1 = 0.0357825
            NEO3.B2 = 1.000183
            NEO3.B3 = 0.00000000063
            NEO3.B4 = 0.0000000001
            NEO3.B5 = 0.0000000083
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 814120.77 : pc.Y = 4022499.957 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 835084.136 : pc.Y = 4023284.378 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 836152.836 : pc.Y = 3995536.201 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 815122.423 : pc.Y = 3994753.95 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' The north edge is 21,800.57 m (477,999.903 - 456,199.333). The north-east corner
            ' ties 379 to both 353 and 386.
            NEO3.Id = "379"
            NEO3.fName = "ΧΑΛΚΙΣ"
            NEO3.Phi = 38.15
            NEO3.dLambda = -0.15
            NEO3.A0 = 453315.1
            NEO3.A1 = 0.9996398
            NEO3.A2 = 0.0057801
            NEO3.A3 = 0.0000000001
            NEO3.A4 = 0.00000000044
            NEO3.A5 = -0.00000000023
            NEO3.B0 = 4233504.44
            NEO3.B1 = -0.0057867
            NEO3.B2 = 0.9996432
            NEO3.B3 = 0.00000000015
            NEO3.B4 = -0.0000000003
            NEO3.B5 = -0.00000000076
            ppc = New TwPolyline
            pc = New TwPoint
            ' The north edge here is the south edge of 386 ΨΑΧΝΑ. The north-east corner
            ' 477999.903/4260918.397 is also the south-west corner of 353.
            pc.X = 456199.333 : pc.Y = 4261007.183 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 477999.903 : pc.Y = 4260918.397 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 477924.814 : pc.Y = 4233177.768 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 456049.096 : pc.Y = 4233266.361 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' At 22,636.784 m (522,436.767 - 499,799.983), 380 is the narrowest of the Phi 35.15
            ' outlines. It is 27,727.106 m tall (3,942,868.001 - 3,915,140.895).
            NEO3.Id = "380"
            NEO3.fName = "ΧΑΝΙΑ"
            NEO3.Phi = 35.15
            NEO3.dLambda = 0.15
            NEO3.A0 = 496938.36
            NEO3.A1 = 0.9996032
            NEO3.A2 = 0.0003666
            NEO3.A3 = 0.00000000013
            NEO3.A4 = 0.00000000024
            NEO3.A5 = -0.00000000085
            NEO3.B0 = 3900618.84
            NEO3.B1 = -0.0003713
            NEO3.B2 = 0.9995887
            NEO3.B3 = 0.00000000059
            NEO3.B4 = -0.00000000009
            NEO3.B5 = 0.00000000009
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 499799.983 : pc.Y = 3942868.001 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 522436.767 : pc.Y = 3942896.749 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 522507.01 : pc.Y = 3915169.556 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 499799.958 : pc.Y = 3915140.895 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 381 repeats 309's twelve values. Their outlines meet only at this sheet's north-east
            ' corner, with 381 to the south-west. Its north edge is 20,947.242 m (416,012.408 -
            ' 395,065.166).
            NEO3.Id = "381"
            NEO3.fName = "ΧΕΡΣΟΝ"
            NEO3.Phi = 41.15
            NEO3.dLambda = -0.45
            NEO3.A0 = 413415.77
            NEO3.A1 = 0.9996366
            NEO3.A2 = 0.0119018
            NEO3.A3 = -0.00000000145
            NEO3.A4 = 0.00000000085
            NEO3.A5 = 0.00000000023
            NEO3.B0 = 4566809.57
            NEO3.B1 = -0.0119003
            NEO3.B2 = 0.999631
            NEO3.B3 = -0.00000000018
            NEO3.B4 = -0.00000000042
            NEO3.B5 = -0.00000000193
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 395065.166 : pc.Y = 4566867.445 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 416012.408 : pc.Y = 4566596.26 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 415693.832 : pc.Y = 4538841.874 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 394666.905 : pc.Y = 4539112.734 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 382 and 383 ΧΙΟΣ - ΘΥΜΙΑΝΑ share dLambda 2.15 and one Phi step, but their outlines
            ' do not line up. Their west edges start 3,750.036 m apart (678,263.205 against
            ' 674,513.169), and no corner is shared, so they cannot be joined by matching corners.
            NEO3.Id = "382"
            ' The hyphen and the spaces around it are part of the key.
            NEO3.fName = "ΧΙΟΣ - ΒΡΟΝΤΑΔΟΣ"
            NEO3.Phi = 38.45
            NEO3.dLambda = 2.15
            ' Phi and dLambda are the same as for 385 ΨΑΡΑ, with a different coefficient set. Two
            ' sheets sharing Phi and dLambda cannot be told apart by those two values.
            NEO3.A0 = 670867.36
            NEO3.A1 = 0.9997462
            NEO3.A2 = -0.0214286
            NEO3.A3 = 0.00000000191
            NEO3.A4 = -0.00000000194
            NEO3.A5 = 0.00000000034
            NEO3.B0 = 4290676.65
            NEO3.B1 = 0.0214176
            NEO3.B2 = 0.9997583
            NEO3.B3 = -0.00000000005
            NEO3.B4 = 0.00000000038
            NEO3.B5 = 0.00000000368
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 678263.205 : pc.Y = 4276752.985 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 700029.44 : pc.Y = 4277268.985 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 700723.151 : pc.Y = 4249522.734 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 678881.418 : pc.Y = 4249007.774 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 383's north edge is 21,841.569 m (696,354.738 - 674,513.169). The part after the
            ' hyphen is what separates this key from 382's.
            NEO3.Id = "383"
            NEO3.fName = "ΧΙΟΣ - ΘΥΜΙΑΝΑ"
            NEO3.Phi = 38.15
            NEO3.dLambda = 2.15
            NEO3.A0 = 672050.45
            NEO3.A1 = 0.9997406
            NEO3.A2 = -0.0212045
            NEO3.A3 = 0.00000000195
            NEO3.A4 = -0.00000000213
            NEO3.A5 = -0.00000000005
            NEO3.B0 = 4235193.86
            NEO3.B1 = 0.0212056
            NEO3.B2 = 0.9997419
            NEO3.B3 = -0.00000000005
            NEO3.B4 = -0.00000000015
            NEO3.B5 = 0.00000000401
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 674513.169 : pc.Y = 4248911.898 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 696354.738 : pc.Y = 4249415.009 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 697029.593 : pc.Y = 4221669.983 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 675112.949 : pc.Y = 4221167.927 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' The north edge is 21,026.536 m (562,879.802 - 541,853.266). dLambda 0.45 puts 384 in
            ' the group with A2 negative and B1 positive.
            NEO3.Id = "384"
            NEO3.fName = "ΧΡΥΣΟΥΠΟΛΙΣ"
            NEO3.Phi = 40.45
            NEO3.dLambda = 0.45
            NEO3.A0 = 539373.17
            NEO3.A1 = 0.999618
            NEO3.A2 = -0.0052977
            NEO3.A3 = 0.00000000039
            NEO3.A4 = -0.00000000044
            NEO3.A5 = 0.00000000029
            NEO3.B0 = 4510897.89
            NEO3.B1 = 0.0052888
            NEO3.B2 = 0.9996134
            NEO3.B3 = 0.00000000022
            NEO3.B4 = 0.00000000046
            NEO3.B5 = 0.00000000139
            ppc = New TwPolyline
            pc = New TwPoint
            ' This outline is about 20,352 m tall (4,538,481.054 - 4,518,128.922), shorter than
            ' the usual 27.7 km, so height checks cannot assume a single value.
            pc.X = 541853.266 : pc.Y = 4538481.054 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 562879.802 : pc.Y = 4538631.518 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 563054.256 : pc.Y = 4518279.244 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 541969.559 : pc.Y = 4518128.922 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' None of 385's corners appears in another block here. The north edge is 21,726.741 m
            ' (648,982.846 - 627,256.105).
            NEO3.Id = "385"
            NEO3.fName = "ΨΑΡΑ"
            NEO3.Phi = 38.45
            NEO3.dLambda = 2.15
            NEO3.A0 = 670868.83
            NEO3.A1 = 0.9998409
            NEO3.A2 = -0.0212671
            NEO3.A3 = 0.00000000158
            NEO3.A4 = -0.00000000544
            NEO3.A5 = 0.00000000724
            NEO3.B0 = 4290676.21
            NEO3.B1 = 0.0213037
            NEO3.B2 = 0.9997805
            NEO3.B3 = -0.00000000077
            NEO3.B4 = 0.00000000236
            NEO3.B5 = 0.00000000341
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 627256.105 : pc.Y = 4289651.882 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 648982.846 : pc.Y = 4290029.741 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 649501.876 : pc.Y = 4262285.194 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 627699.496 : pc.Y = 4261908.079 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            ' 386's east edge repeats 353's west edge, and its south edge repeats 379's north
            ' edge. The corner 477,999.903/4,260,918.397 is therefore written in three blocks, and
            ' all three must change together.
            NEO3.Id = "386"
            NEO3.fName = "ΨΑΧΝΑ"
            NEO3.Phi = 38.45
            NEO3.dLambda = -0.15
            NEO3.A0 = 453637.6
            NEO3.A1 = 0.9996193
            NEO3.A2 = 0.0058377
            NEO3.A3 = -0.00000000065
            NEO3.A4 = 0.00000000059
            NEO3.A5 = -0.00000000001
            NEO3.B0 = 4288980.93
            NEO3.B1 = -0.0058421
            NEO3.B2 = 0.9996147
            NEO3.B3 = 0.00000000024
            NEO3.B4 = -0.00000000051
            NEO3.B5 = -0.00000000153
            ppc = New TwPolyline
            pc = New TwPoint
            pc.X = 456350.403 : pc.Y = 4288749.183 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 478075.408 : pc.Y = 4288660.227 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 477999.903 : pc.Y = 4260918.397 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 456199.333 : pc.Y = 4261007.183 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
            NEO3.Id = "387"
            NEO3.fName = "ΝΗΣΟΣ ΜΕΓΙΣΤΗ"
            ' Phi 36.15 is shared with 311b, 328 and 378, all of which lie west of this outline.
            ' The outline is 22,469.701 m across the north edge (1,013,131.078 - 990,661.377) and
            ' 27,768.678 m tall (4,034,408.09 - 4,006,639.412).
            NEO3.Phi = 36.15
            NEO3.dLambda = 5.45
            ' Coefficients here carry up to fifteen significant digits and are assigned in a
            ' different order from the other sheets. Each of the twelve fields is still set
            ' exactly once.
            NEO3.A0 = 721683.308773623
            ' A Double holds about 15 to 17 significant decimal digits, so mantissas of this
            ' length are near what can be stored. Adding further digits to these literals would
            ' not change the stored value.
            NEO3.A2 = -0.0254684160231337
            NEO3.A4 = -0.00000000264139485966507
            NEO3.A1 = 0.999844816587443
            NEO3.A5 = -0.000000000325223154848991
            NEO3.A3 = 0.00000000269727746553837
            NEO3.B0 = 4014622.79030058
            NEO3.B2 = 0.999873164637119
            NEO3.B4 = -0.000000000344110767417925
            NEO3.B1 = 0.0254699599833587
            NEO3.B5 = 0.00000000532087337069688
            NEO3.B3 = 0.0000000000953979657626715
            ppc = New TwPolyline
            pc = New TwPoint
            ' The corner X values here pass 1,000,000 (990,661.377 to 1,014,773.422), the only
            ' outline in this method to do so. dLambda 5.45 is also the largest offset here.
            pc.X = 990661.377 : pc.Y = 4034408.09 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 1013131.078 : pc.Y = 4035711.483 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 1014773.422 : pc.Y = 4007939.245 : ppc.AddPoint(pc)
            pc = New TwPoint
            pc.X = 992231.242 : pc.Y = 4006639.412 : ppc.AddPoint(pc)
            NEO3.Tpoly = ppc
            ' This is the method's last Add. After it, FyllaXartou holds the 88 sheets added here,
            ' on top of whatever it held before the call.
            FyllaXartou.Add(NEO3.fName, NEO3)
            NEO3 = New FylloXartou
        End Sub

    End Class

End Class

End Namespace
