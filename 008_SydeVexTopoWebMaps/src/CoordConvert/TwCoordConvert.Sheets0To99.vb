Imports System.Windows.Forms
Imports Sydevex.Proj4
Imports SharpMap.Utilities
Imports SydeVex.CadImporter

Namespace CoordConvert
    Partial Public Class TwCoordConvert

        Partial Private Class TwBesselTransform

#Region "Seventh Part---Creation of Coordinate systems with data FylloXarton"

            ''' <summary>
            ''' ColPopFylla1 fills FyllaXartou with 102 entries. Ids run from "0" to "99" as text,
            ''' but there is no "8" or "77": those two sheets appear as the halves "008a"/"008b" and
            ''' "077a"/"077b". Each block builds one FylloXartou in full (Id, fName, Phi, dLambda,
            ''' A0 to A5, B0 to B5 and a four-corner Tpoly) before it is handed to FyllaXartou.Add.
            ''' </summary>
            Private Sub ColPopFylla1()
                '//Astroscopeio
                Dim fylAstros As New FylloXartou
                ' Id is a string. The split sheets further down carry letter suffixes ("008a",
                ' "077b"), so not every Id parses as an integer.
                fylAstros.Id = "0"
                ' fName is the text shown for the sheet, and the end of the block passes it to
                ' FyllaXartou.Add as the key, so no two blocks in this method may use the same
                ' string. All 102 names here are different, including pairs where one name extends
                ' another, such as ΑΡΓΟΣ and ΑΡΓΟΣ ΟΡΕΣΤΙΚΟΝ, or ΑΓΙΑ and ΑΓΙΑ ΜΑΡΙΝΑ.
                fylAstros.fName = "ΑΣΤΕΡΟΣΚΟΠΕΙΟ"

                ' Every other Phi and dLambda in this method ends in .15 or .45. This value is the
                ' only exception.
                fylAstros.Phi = 37.5820132 '37° 34′ 55″ 
                ' dLambda is 0 here, the only zero dLambda in the method. Every other entry has a
                ' non-zero dLambda between -3.45 and 4.15, so this row has no place on the
                ' A0-against-dLambda trend described further down.
                fylAstros.dLambda = 0

                ' All twelve coefficients of this entry are zero, and its four corners below all
                ' sit at (0, 0), so its boundary encloses no area. It is still added to the table
                ' under its name like every other entry.
                fylAstros.A0 = 0
                fylAstros.A1 = 0
                fylAstros.A2 = 0
                fylAstros.A3 = 0
                fylAstros.A4 = 0
                fylAstros.A5 = 0

                ' The B terms come right after the A terms, each set in index order. Every block
                ' uses this layout except ΑΜΥΓΔΑΛΕΑ and ΓΥΘΕΙΟΝ, where both sets are assigned out
                ' of order.
                fylAstros.B0 = 0
                fylAstros.B1 = 0
                fylAstros.B2 = 0
                fylAstros.B3 = 0
                fylAstros.B4 = 0
                fylAstros.B5 = 0

                ' Each block declares its own pol... and prl... locals. When a block is copied to
                ' add a sheet, every local name must be changed. A name left over from the source
                ' block would make AddPoint write into a polyline that already belongs to an entry
                ' in the table.
                Dim polAstros As New TwPolyline
                Dim prlAstros As New TwPoint
                prlAstros.X = 0
                prlAstros.Y = 0
                polAstros.AddPoint(prlAstros)
                ' A new TwPoint is created before every corner, here and in every block below, so
                ' no two AddPoint calls receive the same instance.
                prlAstros = New TwPoint
                ' Four identical points give edges of length 0 and a shoelace area of 0.
                prlAstros.X = 0
                prlAstros.Y = 0
                polAstros.AddPoint(prlAstros)
                prlAstros = New TwPoint
                prlAstros.X = 0
                prlAstros.Y = 0
                polAstros.AddPoint(prlAstros)
                prlAstros = New TwPoint
                prlAstros.X = 0
                prlAstros.Y = 0
                polAstros.AddPoint(prlAstros)

                ' Tpoly is set only after all four corners are added, and Add comes last. Each
                ' entry is therefore complete when it reaches FyllaXartou. Every block keeps this
                ' order.
                fylAstros.Tpoly = polAstros

                ' The key is fName, not Id. The key is the whole string, including any dots,
                ' spaces and bracketed suffix.
                FyllaXartou.Add(fylAstros.fName, fylAstros)
                '//Abdhra
                Dim fylAbdir As New FylloXartou
                ' Ids rise by one from block to block in block order, but they are strings. An
                ' ordinal text sort puts "10" before "2" and "008a" before "1", so any code that
                ' needs block order has to sort numerically or keep insertion order.
                fylAbdir.Id = "1"
                fylAbdir.fName = "ΑΒΔΗΡΑ"

                ' No other entry pairs Phi 40.45 with dLambda 1.15, so this coefficient set has no
                ' twin in the method to compare against.
                fylAbdir.Phi = 40.45
                fylAbdir.dLambda = 1.15

                ' Across the table A0 follows dLambda and B0 follows Phi. A0 is about 188,700 to
                ' 199,500 at dLambda -3.15, 451,800 to 455,300 at -0.15, about 497,000 at 0.15 and
                ' 856,398.54 at 4.15. B0 is 3,900,600 to 3,901,600 at Phi 35.15 and 4,566,300 to
                ' 4,569,200 at 41.15. A new or edited row that falls far outside these ranges
                ' should be checked before it is kept.
                fylAbdir.A0 = 581578.39
                ' A1 and B2 stay close to 1. A2 and B1 are small, have opposite signs and in most
                ' sheets nearly equal size (here -0.0109579 and 0.0110169). A2 falls as dLambda
                ' rises: about 0.038 to 0.040 at -3.15, 0.0054 to 0.0061 at -0.15, 0.0004 at 0.15,
                ' -0.009 to -0.011 at 1.15 and -0.0409876 at 4.15.
                fylAbdir.A1 = 0.999646
                fylAbdir.A2 = -0.0109579
                fylAbdir.A3 = 0.0000000009
                ' The higher-order terms are tiny. 0.0000000009 is 9e-10 and -0.00000000195 is
                ' -1.95e-9. With this many zeros written out, one zero too many or too few changes
                ' a term tenfold, so count them when copying values between blocks.
                fylAbdir.A4 = -0.00000000195
                fylAbdir.A5 = -0.00000000033
                ' B0 does not depend on Phi alone. At Phi 40.45 it is 4511242.6 here (dLambda
                ' 1.15), 4511927.23 for ΑΛΕΞΑΝΔΡΕΙΑ (-1.15), 4512651.8 for ΑΙΝΟΣ (2.15),
                ' 4512785.39 for ΑΡΝΙΣΣΑ (-1.45), 4513884.8 for ΒΕΥΗ (-2.15) and 4515225.18 for
                ' ΑΝΤΑΡΤΙΚΟΝ (-2.45). Sheets with the same Phi therefore differ in B0 by as much
                ' as 3982.58.
                fylAbdir.B0 = 4511242.6
                fylAbdir.B1 = 0.0110169
                fylAbdir.B2 = 0.9995749
                fylAbdir.B3 = 0.00000000003
                fylAbdir.B4 = 0.00000000161
                fylAbdir.B5 = 0.00000000126

                ' Every block with non-zero corners adds them in the same order: the two with the
                ' larger Y first, left then right, then lower right and lower left. Here that is
                ' (562879.802, 4538631.518), (583906.505, 4538842.192), (584139.129, 4518489.715),
                ' (563054.256, 4518279.244). The first corner is not repeated at the end; only
                ' four points are added.
                Dim polAbdir As New TwPolyline
                Dim prlAbdir As New TwPoint
                ' Both side edges here are about 20,352 m long: the left is 4538631.518 -
                ' 4518279.244 = 20352.274, and the right is 20352.477. Most other sheets in this
                ' method measure about 27,720 to 27,760 m, so sheet height cannot be treated as a
                ' constant.
                prlAbdir.X = 562879.802
                prlAbdir.Y = 4538631.518
                polAbdir.AddPoint(prlAbdir)
                prlAbdir = New TwPoint
                ' The top edge rises 210.674 m from left to right (4538631.518 to 4538842.192)
                ' across 21026.703 m of X. In this method, top edges climb to the right for sheets
                ' east of X ≈ 499800 and fall for sheets west of it, as in ΑΓΙΑ ΕΙΡΗΝΗ.
                prlAbdir.X = 583906.505
                prlAbdir.Y = 4538842.192
                polAbdir.AddPoint(prlAbdir)
                prlAbdir = New TwPoint
                prlAbdir.X = 584139.129
                prlAbdir.Y = 4518489.715
                polAbdir.AddPoint(prlAbdir)
                prlAbdir = New TwPoint
                ' The bottom-left X is 174.454 m east of the top-left X (563054.256 against
                ' 562879.802). Sheets east of X ≈ 499800 lean this way, and sheets west of it lean
                ' the other way.
                prlAbdir.X = 563054.256
                prlAbdir.Y = 4518279.244
                polAbdir.AddPoint(prlAbdir)

                fylAbdir.Tpoly = polAbdir

                FyllaXartou.Add(fylAbdir.fName, fylAbdir)
                '//Agathonhsion
                Dim fylAgathonisio As New FylloXartou
                fylAgathonisio.Id = "2"
                fylAgathonisio.fName = "ΑΓΑΘΟΝΗΣΙΟΝ"

                ' Four entries use Phi 37.15: this one (dLambda 3.15), ΑΝΑΤΟΛΙΚΗ ΥΔΡΑ (-0.15), and
                ' ΑΣΤΡΟΣ and ΓΚΟΡΙΤΣΑ (both -1.15).
                fylAgathonisio.Phi = 37.15
                fylAgathonisio.dLambda = 3.15

                ' With dLambda 3.15, A2 (-0.0313506) and B1 (0.0313309) continue the trend in
                ' which A2 drops as dLambda grows.
                fylAgathonisio.A0 = 763077.78
                fylAgathonisio.A1 = 0.9999598
                fylAgathonisio.A2 = -0.0313506
                fylAgathonisio.A3 = 0.00000000202
                fylAgathonisio.A4 = -0.00000000316
                fylAgathonisio.A5 = -0.00000000109
                ' Within Phi 37.15, B0 is 4126548.48 here, 4123535.02 for ΑΣΤΡΟΣ and ΓΚΟΡΙΤΣΑ, and
                ' 4122565.15 for ΑΝΑΤΟΛΙΚΗ ΥΔΡΑ. In this group B0 is higher the farther dLambda is
                ' from 0, a spread of 3983.33.
                fylAgathonisio.B0 = 4126548.48
                fylAgathonisio.B1 = 0.0313309
                fylAgathonisio.B2 = 0.9999892
                fylAgathonisio.B3 = 0.00000000011
                fylAgathonisio.B4 = -0.0000000004
                fylAgathonisio.B5 = 0.00000000548

                Dim polAgathonisio As New TwPolyline
                Dim prlAgathonisio As New TwPoint
                ' The top edge rises 715.083 m (4153930.811 to 4154645.894) over 22106.656 m of X.
                ' The left edge moves 858.082 m east from top to bottom (757645.348 to 758503.43).
                prlAgathonisio.X = 757645.348
                prlAgathonisio.Y = 4153930.811
                polAgathonisio.AddPoint(prlAgathonisio)
                prlAgathonisio = New TwPoint
                prlAgathonisio.X = 779752.004
                prlAgathonisio.Y = 4154645.894
                polAgathonisio.AddPoint(prlAgathonisio)
                prlAgathonisio = New TwPoint
                prlAgathonisio.X = 780683.842
                prlAgathonisio.Y = 4126898.829
                polAgathonisio.AddPoint(prlAgathonisio)
                prlAgathonisio = New TwPoint
                ' The bottom edge is 22180.412 m wide (780683.842 - 758503.43), which is 73.756 m
                ' more than the top edge. The four corners form a quadrilateral that widens toward
                ' the bottom.
                prlAgathonisio.X = 758503.43
                prlAgathonisio.Y = 4126185.441
                polAgathonisio.AddPoint(prlAgathonisio)

                fylAgathonisio.Tpoly = polAgathonisio

                FyllaXartou.Add(fylAgathonisio.fName, fylAgathonisio)
                '//Agia Eirinh
                Dim fylAgiaEirinh As New FylloXartou
                fylAgiaEirinh.Id = "3"
                fylAgiaEirinh.fName = "ΑΓΙΑ ΕΙΡΗΝΗ"

                fylAgiaEirinh.Phi = 38.15
                fylAgiaEirinh.dLambda = -3.15

                ' ΑΘΕΡΑΣ and ΑΡΓΟΣΤΟΛΙΟΝ below have the same Phi and dLambda as this sheet but a
                ' different coefficient set (A0 190802.24, not 190802.5). Coefficients belong to
                ' each sheet, not to its origin, so two entries with equal Phi and dLambda cannot
                ' be assumed to carry equal values.
                fylAgiaEirinh.A0 = 190802.5
                fylAgiaEirinh.A1 = 1.0000044
                ' A2 and B1 differ in size by 0.0000308 here (0.0383079 against 0.0382771). In
                ' this method the gap ranges from 0 in ΑΓΡΑΦΑ to about 0.0019 in ΑΚΡΑ ΠΑΞΙΜΑΔΙ.
                fylAgiaEirinh.A2 = 0.0383079
                fylAgiaEirinh.A3 = -0.00000000434
                fylAgiaEirinh.A4 = 0.00000000402
                fylAgiaEirinh.A5 = -0.00000000162
                fylAgiaEirinh.B0 = 4239284.01
                fylAgiaEirinh.B1 = -0.0382771
                fylAgiaEirinh.B2 = 1.0000073
                fylAgiaEirinh.B3 = -0.00000000013
                fylAgiaEirinh.B4 = -0.00000000071
                fylAgiaEirinh.B5 = -0.00000000863

                Dim polAgiaEirinh As New TwPolyline
                Dim prlAgiaEirinh As New TwPoint
                ' The corners do not form an axis-aligned rectangle. The west edge runs from X
                ' 200792.085 at the top to 199769.24 at the bottom, a shift of 1022.845 m over
                ' 27751.205 m of Y, and the top edge is 21884.109 m wide.
                prlAgiaEirinh.X = 200792.085
                prlAgiaEirinh.Y = 4238670.731
                polAgiaEirinh.AddPoint(prlAgiaEirinh)
                prlAgiaEirinh = New TwPoint
                ' The right edge shifts 947.781 m west (222676.194 to 221728.413) over 27749.54 m
                ' of Y. That is less than the left edge's 1022.845 m, so the bottom edge, at
                ' 21959.173 m, is 75.064 m wider than the top.
                prlAgiaEirinh.X = 222676.194
                prlAgiaEirinh.Y = 4237891.543
                polAgiaEirinh.AddPoint(prlAgiaEirinh)
                prlAgiaEirinh = New TwPoint
                prlAgiaEirinh.X = 221728.413
                prlAgiaEirinh.Y = 4210142.003
                polAgiaEirinh.AddPoint(prlAgiaEirinh)
                prlAgiaEirinh = New TwPoint
                prlAgiaEirinh.X = 199769.24
                prlAgiaEirinh.Y = 4210919.526
                polAgiaEirinh.AddPoint(prlAgiaEirinh)

                fylAgiaEirinh.Tpoly = polAgiaEirinh

                FyllaXartou.Add(fylAgiaEirinh.fName, fylAgiaEirinh)
                '//Agia
                Dim fylAgia As New FylloXartou
                ' The key "ΑΓΙΑ" is a prefix of ΑΓΙΑ ΕΙΡΗΝΗ, ΑΓΙΑ ΜΑΡΙΝΑ and ΑΓΙΑ ΠΑΡΑΣΚΕΥΗ. Only
                ' exact-key comparison keeps these four entries apart; a prefix or substring
                ' search on the names would match all four.
                fylAgia.Id = "4"
                fylAgia.fName = "ΑΓΙΑ"

                fylAgia.Phi = 39.45
                fylAgia.dLambda = -0.45

                ' For dLambda -0.45, A0 grows with Phi: 407143.51 at 36.15, 407739.43 at 36.45,
                ' 409569.23 at 38.15, about 410824.5 at 39.15, 411462.95 here at 39.45, and
                ' 412106.94 at 40.15.
                fylAgia.A0 = 411462.95
                fylAgia.A1 = 0.9996459
                fylAgia.A2 = 0.0115743
                fylAgia.A3 = -0.00000000088
                fylAgia.A4 = 0.00000000118
                fylAgia.A5 = 0.0000000005
                fylAgia.B0 = 4400321.3
                fylAgia.B1 = -0.0115678
                fylAgia.B2 = 0.9996399
                fylAgia.B3 = 0.00000000027
                fylAgia.B4 = 0.00000000098
                fylAgia.B5 = -0.00000000323

                Dim polAgia As New TwPolyline
                Dim prlAgia As New TwPoint
                ' The left edge moves 386.084 m west from top to bottom (392705.915 to 392319.831)
                ' over 27747.802 m of Y. The top edge is 21419.29 m wide.
                prlAgia.X = 392705.915
                prlAgia.Y = 4400356.481
                polAgia.AddPoint(prlAgia)
                prlAgia = New TwPoint
                prlAgia.X = 414125.205
                prlAgia.Y = 4400087.56
                polAgia.AddPoint(prlAgia)
                prlAgia = New TwPoint
                ' The bottom edge, (413816.37, 4372340.2) to (392319.831, 4372608.679), is also
                ' ΒΟΛΟΣ's top edge. The bottom-left corner is also ΒΕΛΕΣΤΙΝΟΝ's top-right.
                prlAgia.X = 413816.37
                prlAgia.Y = 4372340.2
                polAgia.AddPoint(prlAgia)
                prlAgia = New TwPoint
                prlAgia.X = 392319.831
                prlAgia.Y = 4372608.679
                polAgia.AddPoint(prlAgia)

                fylAgia.Tpoly = polAgia

                FyllaXartou.Add(fylAgia.fName, fylAgia)
                '//Agios Khruksos
                Dim fylAgiosK As New FylloXartou
                fylAgiosK.Id = "5"
                fylAgiosK.fName = "ΑΓΙΟΣ ΚΗΡΥΚΟΣ"

                fylAgiosK.Phi = 37.45
                ' For positive dLambda, A0 falls as Phi rises, the reverse of the western groups.
                ' At dLambda 2.15 it is 675522.25 at Phi 36.45, 673222.19 here at 37.45, 670867.36
                ' at 38.45, 665993.22 at 40.45 and 664743.34 at 41.15. In both directions, A0
                ' moves away from the dLambda 0.15 values of about 497,000 as Phi grows.
                fylAgiosK.dLambda = 2.15

                fylAgiosK.A0 = 673222.19
                fylAgiosK.A1 = 0.9997523
                fylAgiosK.A2 = -0.0209967
                fylAgiosK.A3 = 0.00000000219
                fylAgiosK.A4 = -0.0000000029
                fylAgiosK.A5 = 0.0000000001
                fylAgiosK.B0 = 4179714.24
                fylAgiosK.B1 = 0.0209118
                fylAgiosK.B2 = 0.9997518
                fylAgiosK.B3 = 0.00000000102
                fylAgiosK.B4 = -0.00000000026
                fylAgiosK.B5 = 0.00000000262

                Dim polAgiosK As New TwPolyline
                Dim prlAgiosK As New TwPoint
                ' The top edge is 22028.652 m wide and rises 512.176 m from left to right
                ' (4179649.308 to 4180161.484).
                prlAgiosK.X = 680411.962
                prlAgiosK.Y = 4179649.308
                polAgiosK.AddPoint(prlAgiosK)
                prlAgiosK = New TwPoint
                prlAgiosK.X = 702440.614
                prlAgiosK.Y = 4180161.484
                polAgiosK.AddPoint(prlAgiosK)
                prlAgiosK = New TwPoint
                prlAgiosK.X = 703120.84
                prlAgiosK.Y = 4152418.731
                polAgiosK.AddPoint(prlAgiosK)
                prlAgiosK = New TwPoint
                ' Going down, the left edge moves 606.192 m east (680411.962 to 681018.154) and
                ' the right edge moves 680.226 m east (702440.614 to 703120.84). The two sides are
                ' not parallel, and the bottom edge ends up 74.034 m wider than the top.
                prlAgiosK.X = 681018.154
                prlAgiosK.Y = 4151907.735
                polAgiosK.AddPoint(prlAgiosK)

                fylAgiosK.Tpoly = polAgiosK

                FyllaXartou.Add(fylAgiosK.fName, fylAgiosK)
                '//Agia Marina
                Dim fylAgiaMar As New FylloXartou
                fylAgiaMar.Id = "6"
                fylAgiaMar.fName = "ΑΓΙΑ ΜΑΡΙΝΑ"

                fylAgiaMar.Phi = 37.45
                fylAgiaMar.dLambda = -0.15

                ' ΑΘΗΝΑΙ - ΠΕΙΡΑΙΕΥΣ has the same Phi and dLambda, with close but different
                ' values: A0 is 452995.99 here and 452996.01 there, and A4 is 0.00000000105 here
                ' and -0.00000000011 there.
                fylAgiaMar.A0 = 452995.99
                fylAgiaMar.A1 = 0.9996179
                fylAgiaMar.A2 = 0.0057364
                fylAgiaMar.A3 = -0.00000000067
                fylAgiaMar.A4 = 0.00000000105
                fylAgiaMar.A5 = -0.00000000058
                fylAgiaMar.B0 = 4178032.08
                fylAgiaMar.B1 = -0.0057042
                fylAgiaMar.B2 = 0.9995993
                fylAgiaMar.B3 = -0.00000000015
                fylAgiaMar.B4 = -0.00000000105
                fylAgiaMar.B5 = -0.00000000026

                Dim polAgiaMar As New TwPolyline
                Dim prlAgiaMar As New TwPoint
                ' The top edge repeats ΑΘΗΝΑΙ - ΠΕΙΡΑΙΕΥΣ's bottom edge, and the bottom edge
                ' repeats ΑΝΑΤΟΛΙΚΗ ΥΔΡΑ's top edge. The top-right corner is also ΑΘΗΝΑΙ -
                ' ΚΟΡΟΠΙΟΝ's bottom-left.
                prlAgiaMar.X = 455751.14
                prlAgiaMar.Y = 4177788.274
                polAgiaMar.AddPoint(prlAgiaMar)
                prlAgiaMar = New TwPoint
                ' The top edge is 22024.757 m wide and falls 88.212 m to the right (4177788.274 to
                ' 4177700.062), a small tilt for a sheet this close to X ≈ 499800.
                prlAgiaMar.X = 477775.897
                prlAgiaMar.Y = 4177700.062
                polAgiaMar.AddPoint(prlAgiaMar)
                prlAgiaMar = New TwPoint
                prlAgiaMar.X = 477702.068
                prlAgiaMar.Y = 4149962.994
                polAgiaMar.AddPoint(prlAgiaMar)
                prlAgiaMar = New TwPoint
                ' The side-edge shift grows with distance west of X ≈ 499800. It is 147.719 m here
                ' (455751.14 to 455603.421), 386.084 m for ΑΓΙΑ near X 392000, and 1022.845 m for
                ' ΑΓΙΑ ΕΙΡΗΝΗ near X 200000.
                prlAgiaMar.X = 455603.421
                prlAgiaMar.Y = 4150050.996
                polAgiaMar.AddPoint(prlAgiaMar)

                fylAgiaMar.Tpoly = polAgiaMar

                FyllaXartou.Add(fylAgiaMar.fName, fylAgiaMar)
                '//Agios Matheos
                Dim fylAgiosMatheos As New FylloXartou
                fylAgiosMatheos.Id = "7"
                fylAgiosMatheos.fName = "ΑΓΙΟΣ ΜΑΤΘΑΙΟΣ"

                fylAgiosMatheos.Phi = 39.45
                ' dLambda -3.45 appears only in this entry. Its A0 of 154430.02 sits below the
                ' -3.15 sheets, in line with the A0 trend.
                fylAgiosMatheos.dLambda = -3.45

                fylAgiosMatheos.A0 = 154430.02
                ' A1 and B2 are both above 1 here. A1 is above 1 in eight entries: ΑΓΙΑ ΕΙΡΗΝΗ,
                ' this one, ΑΘΕΡΑΣ, ΑΡΓΟΣΤΟΛΙΟΝ, ΑΡΧΑΓΓΕΛΟΣ, ΒΑΡΘΟΛΟΜΙΟΝ, ΒΟΛΙΜΑΙ and ΓΕΝΝΑΔΙΟΝ.
                ' Each of them has a dLambda of at least 2.45 in size, yet other far sheets such
                ' as ΑΓΙΟΣ ΠΕΤΡΟΣ (0.9999933) stay below 1.
                fylAgiosMatheos.A1 = 1.0000479
                fylAgiosMatheos.A2 = 0.0451055
                fylAgiosMatheos.A3 = -0.00000000438
                fylAgiosMatheos.A4 = 0.00000000415
                fylAgiosMatheos.A5 = -0.00000000052
                fylAgiosMatheos.B0 = 4407601.56
                fylAgiosMatheos.B1 = -0.0451088
                fylAgiosMatheos.B2 = 1.0000568
                fylAgiosMatheos.B3 = 0.0000000002
                fylAgiosMatheos.B4 = -0.00000000005
                fylAgiosMatheos.B5 = -0.00000000831

                Dim polAgiosMatheos As New TwPolyline
                Dim prlAgiosMatheos As New TwPoint
                ' The top edge falls 986.547 m (4380493.424 to 4379506.877) across 21506.45 m of
                ' X. The left edge moves 1308.684 m west from top to bottom, the largest left-edge
                ' shift of any sheet in this method.
                prlAgiosMatheos.X = 134308.082
                prlAgiosMatheos.Y = 4380493.424
                polAgiosMatheos.AddPoint(prlAgiosMatheos)
                prlAgiosMatheos = New TwPoint
                prlAgiosMatheos.X = 155814.532
                prlAgiosMatheos.Y = 4379506.877
                polAgiosMatheos.AddPoint(prlAgiosMatheos)
                prlAgiosMatheos = New TwPoint
                prlAgiosMatheos.X = 154583.168
                prlAgiosMatheos.Y = 4351748.227
                polAgiosMatheos.AddPoint(prlAgiosMatheos)
                prlAgiosMatheos = New TwPoint
                ' The left edge is 27760.35 m tall and the right edge 27758.65 m (4379506.877 -
                ' 4351748.227).
                prlAgiosMatheos.X = 132999.398
                prlAgiosMatheos.Y = 4352733.074
                polAgiosMatheos.AddPoint(prlAgiosMatheos)

                fylAgiosMatheos.Tpoly = polAgiosMatheos

                FyllaXartou.Add(fylAgiosMatheos.fName, fylAgiosMatheos)
                '//Agios Nikolaos Boiwn Borreio Tmhma topiko
                Dim fylanboiwnb As New FylloXartou
                ' ΑΓ.ΝΙΚΟΛΑΟΣ - ΒΟΙΩΝ is held as two entries: "008a" for the northern part (ΒΟΡ.
                ' ΤΜΗΜΑ) and "008b" for the southern part (ΝΟΤ. ΤΜΗΜΑ). Each half has its own Phi
                ' (36.45 here, 36.15 in "008b") and its own twelve coefficients.
                fylanboiwnb.Id = "008a"
                ' The bracketed text, with its dot and spaces, is part of the key, so a lookup
                ' must pass the full "ΑΓ.ΝΙΚΟΛΑΟΣ - ΒΟΙΩΝ (ΒΟΡ. ΤΜΗΜΑ)". The bare name without a
                ' suffix is not a key in this method.
                fylanboiwnb.fName = "ΑΓ.ΝΙΚΟΛΑΟΣ - ΒΟΙΩΝ (ΒΟΡ. ΤΜΗΜΑ)"

                fylanboiwnb.Phi = 36.45
                fylanboiwnb.dLambda = -0.45

                ' The two halves share dLambda, yet their A0 values are 595.92 apart (407739.43
                ' here, 407143.51 in "008b") and their A1 values differ too (0.9996729 here,
                ' 0.9997341 there).
                fylanboiwnb.A0 = 407739.43
                fylanboiwnb.A1 = 0.9996729
                fylanboiwnb.A2 = 0.0108029
                fylanboiwnb.A3 = -0.00000000132
                fylanboiwnb.A4 = 0.00000000111
                fylanboiwnb.A5 = 0.00000000003
                fylanboiwnb.B0 = 4067468.46
                fylanboiwnb.B1 = -0.0107992
                fylanboiwnb.B2 = 0.9996781
                fylanboiwnb.B3 = -0.00000000007
                fylanboiwnb.B4 = -0.00000000008
                fylanboiwnb.B5 = -0.00000000257

                Dim polanboiwnb As New TwPolyline
                Dim prlanboiwnb As New TwPoint
                ' The top edge is 22390.602 m wide and falls 203.364 m to the right (4039462.174
                ' to 4039258.81). The sheet lies west of X ≈ 499800, so its west edge moves west
                ' going down, from 410240.196 to 410096.681 at the split.
                prlanboiwnb.X = 410240.196
                prlanboiwnb.Y = 4039462.174
                polanboiwnb.AddPoint(prlanboiwnb)
                prlanboiwnb = New TwPoint
                prlanboiwnb.X = 432630.798
                prlanboiwnb.Y = 4039258.81
                polanboiwnb.AddPoint(prlanboiwnb)
                prlanboiwnb = New TwPoint
                ' Both ends of the split line are midpoints of the full sheet's side edges. East
                ' end: X = (432630.798 + 432415.555) / 2 = 432523.1765 and Y = (4039258.81 +
                ' 4011526.965) / 2 = 4025392.8875. Halving produces the fourth decimal place.
                prlanboiwnb.X = 432523.1765
                prlanboiwnb.Y = 4025392.8875
                polanboiwnb.AddPoint(prlanboiwnb)
                prlanboiwnb = New TwPoint
                ' West end: X = (410240.196 + 409953.166) / 2 = 410096.681 and Y = (4039462.174 +
                ' 4011729.773) / 2 = 4025595.9735. Each half is therefore 13866.2005 m tall on
                ' this edge.
                prlanboiwnb.X = 410096.681
                prlanboiwnb.Y = 4025595.9735
                polanboiwnb.AddPoint(prlanboiwnb)

                fylanboiwnb.Tpoly = polanboiwnb

                FyllaXartou.Add(fylanboiwnb.fName, fylanboiwnb)

                '//Agios Nikolaos Boiwn Notio Tmhma topiko
                Dim fylanboiwnn As New FylloXartou
                fylanboiwnn.Id = "008b"
                ' Only the bracketed part separates this key from "008a"'s. Id and fName are both
                ' typed by hand, so the letter in Id and the text in brackets must be changed
                ' together.
                fylanboiwnn.fName = "ΑΓ.ΝΙΚΟΛΑΟΣ - ΒΟΙΩΝ (ΝΟΤ. ΤΜΗΜΑ)"

                fylanboiwnn.Phi = 36.15
                fylanboiwnn.dLambda = -0.45

                ' A1 here is 0.9997341, against 0.9996729 in "008a". Halves of one sheet differ in
                ' every coefficient, not just in Phi.
                fylanboiwnn.A0 = 407143.51
                fylanboiwnn.A1 = 0.9997341
                fylanboiwnn.A2 = 0.010682
                fylanboiwnn.A3 = -0.00000000099
                fylanboiwnn.A4 = 0.00000000113
                fylanboiwnn.A5 = -0.00000000136
                ' B0 here is 55461.21 below "008a"'s 4067468.46, one step down the list of Phi
                ' values used in this method. Other single steps give nearly the same gap: ΑΓΙΑ
                ' (39.45) minus ΑΛΜΥΡΟΣ (39.15) is 55485.98, and ΑΓΡΑΦΑ (39.15) minus ΑΓΡΙΝΙΟΝ
                ' (38.45) is 55490.93. That holds even though the Phi figures differ by 0.3 in the
                ' first case and 0.7 in the second, so numeric Phi differences are not
                ' proportional to B0 gaps.
                fylanboiwnn.B0 = 4012007.25
                fylanboiwnn.B1 = -0.0106792
                fylanboiwnn.B2 = 0.9997308
                fylanboiwnn.B3 = -0.00000000014
                fylanboiwnn.B4 = -0.00000000124
                fylanboiwnn.B5 = -0.00000000274

                Dim polanboiwnn As New TwPolyline
                Dim prlanboiwnn As New TwPoint
                ' These first two corners are "008a"'s bottom-left and bottom-right, copied
                ' exactly. The split line has to be edited in both entries together.
                prlanboiwnn.X = 410096.681
                prlanboiwnn.Y = 4025595.9735
                polanboiwnn.AddPoint(prlanboiwnn)
                prlanboiwnn = New TwPoint
                prlanboiwnn.X = 432523.1765
                prlanboiwnn.Y = 4025392.8875
                polanboiwnn.AddPoint(prlanboiwnn)
                prlanboiwnn = New TwPoint
                ' The bottom edge is 22462.389 m wide (432415.555 - 409953.166), 71.787 m wider
                ' than the full sheet's top edge of 22390.602 m. The split line's width,
                ' 22426.4955, is exactly the mean of the two.
                prlanboiwnn.X = 432415.555
                prlanboiwnn.Y = 4011526.965
                polanboiwnn.AddPoint(prlanboiwnn)
                prlanboiwnn = New TwPoint
                prlanboiwnn.X = 409953.166
                prlanboiwnn.Y = 4011729.773
                polanboiwnn.AddPoint(prlanboiwnn)

                fylanboiwnn.Tpoly = polanboiwnn

                FyllaXartou.Add(fylanboiwnn.fName, fylanboiwnn)

                '//Agios Nikolaos Kritis
                Dim fylAgiosNk As New FylloXartou
                ' This key differs from the two ΒΟΙΩΝ keys above only in the text after the
                ' hyphen.
                fylAgiosNk.Id = "9"
                fylAgiosNk.fName = "ΑΓ.ΝΙΚΟΛΑΟΣ - ΚΡΗΤΗΣ"

                ' Phi 35.15 is the lowest Phi in this method. It is shared by this sheet,
                ' ΑΝΤΙΣΚΑΡΙΟΝ, ΑΝΩ ΒΙΑΝΝΟΣ, ΑΝΩΓΕΙΑ, ΑΧΕΝΤΡΙΑΣ, ΒΑΤΟΛΑΚΚΟΣ and ΒΡΥΣΣΑΙ.
                fylAgiosNk.Phi = 35.15
                fylAgiosNk.dLambda = 1.45

                fylAgiosNk.A0 = 633386.86
                fylAgiosNk.A1 = 0.9997053
                fylAgiosNk.A2 = -0.0147522
                fylAgiosNk.A3 = 0.00000000075
                fylAgiosNk.A4 = -0.0000000011
                fylAgiosNk.A5 = 0.00000000217
                fylAgiosNk.B0 = 3901598.13
                fylAgiosNk.B1 = 0.0147539
                fylAgiosNk.B2 = 0.9997007
                fylAgiosNk.B3 = -0.00000000118
                fylAgiosNk.B4 = 0.00000000084
                fylAgiosNk.B5 = 0.00000000167

                Dim polAgiosNk As New TwPolyline
                Dim prlAgiosNk As New TwPoint
                ' The top edge is 22719.419 m wide and the left edge 27729.011 m tall. Sheets are
                ' wider at low Phi: top widths at Phi 35.15 run from 22675.168 (ΑΝΩΓΕΙΑ) to
                ' 22815.457 (ΑΧΕΝΤΡΙΑΣ), apart from ΑΝΤΙΣΚΑΡΙΟΝ at 25096.317. At Phi 41.15 they
                ' run from 20866.714 to 20948.616.
                prlAgiosNk.X = 636103.343
                prlAgiosNk.Y = 3912476.333
                polAgiosNk.AddPoint(prlAgiosNk)
                prlAgiosNk = New TwPoint
                prlAgiosNk.X = 658822.762
                prlAgiosNk.Y = 3912849.207
                polAgiosNk.AddPoint(prlAgiosNk)
                prlAgiosNk = New TwPoint
                prlAgiosNk.X = 659311.411
                prlAgiosNk.Y = 3885119.051
                polAgiosNk.AddPoint(prlAgiosNk)
                prlAgiosNk = New TwPoint
                ' This bottom-left corner is also ΑΝΩ ΒΙΑΝΝΟΣ's top-right.
                prlAgiosNk.X = 636522.128
                prlAgiosNk.Y = 3884747.322
                polAgiosNk.AddPoint(prlAgiosNk)

                fylAgiosNk.Tpoly = polAgiosNk

                FyllaXartou.Add(fylAgiosNk.fName, fylAgiosNk)
                '//Agia Paraskeui
                Dim fylAgiaPar As New FylloXartou
                fylAgiaPar.Id = "10"
                fylAgiaPar.fName = "ΑΓΙΑ ΠΑΡΑΣΚΕΥΗ"

                fylAgiaPar.Phi = 39.15
                ' For dLambda 2.45, A0 falls as Phi rises: 720162.69 at Phi 36.45 (ΑΣΤΥΠΑΛΑΙΑ),
                ' 712815.51 here at 39.15, and 706634.88 at 41.15 (ΔΙΔΥΜΟΤΕΙΧΟΝ).
                fylAgiaPar.dLambda = 2.45

                fylAgiaPar.A0 = 712815.51
                fylAgiaPar.A1 = 0.9998356
                fylAgiaPar.A2 = -0.0271599
                fylAgiaPar.A3 = 0.00000000316
                fylAgiaPar.A4 = -0.00000000222
                fylAgiaPar.A5 = 0.00000000111
                fylAgiaPar.B0 = 4347222.47
                fylAgiaPar.B1 = 0.0271762
                fylAgiaPar.B2 = 0.9998004
                fylAgiaPar.B3 = -0.00000000027
                fylAgiaPar.B4 = 0.00000000032
                fylAgiaPar.B5 = 0.00000000467

                Dim polAgiaPar As New TwPolyline
                Dim prlAgiaPar As New TwPoint
                ' The top edge is 21514.732 m wide and rises 566.98 m to the right. The left edge
                ' moves 690.907 m east from top to bottom (693410.242 to 694101.149).
                prlAgiaPar.X = 693410.242
                prlAgiaPar.Y = 4368730.119
                polAgiaPar.AddPoint(prlAgiaPar)
                prlAgiaPar = New TwPoint
                prlAgiaPar.X = 714924.974
                prlAgiaPar.Y = 4369297.099
                polAgiaPar.AddPoint(prlAgiaPar)
                prlAgiaPar = New TwPoint
                prlAgiaPar.X = 715692.774
                prlAgiaPar.Y = 4341546.727
                polAgiaPar.AddPoint(prlAgiaPar)
                prlAgiaPar = New TwPoint
                prlAgiaPar.X = 694101.149
                prlAgiaPar.Y = 4340980.752
                polAgiaPar.AddPoint(prlAgiaPar)

                fylAgiaPar.Tpoly = polAgiaPar

                FyllaXartou.Add(fylAgiaPar.fName, fylAgiaPar)
                '//Agios Petros
                Dim fylAgiosP As New FylloXartou
                fylAgiosP.Id = "11"
                fylAgiosP.fName = "ΑΓΙΟΣ ΠΕΤΡΟΣ"

                fylAgiosP.Phi = 38.45
                fylAgiosP.dLambda = -3.15

                ' For dLambda -3.15, A0 grows steadily with Phi: 188691.7 at 37.45 (ΒΟΛΙΜΑΙ),
                ' about 190802.4 at 38.15, 192937.33 here at 38.45, 195095.61 at 39.15, 197276.84
                ' at 39.45 and 199481.22 at 40.15. Each step along that list adds between 2110.54
                ' and 2204.38.
                fylAgiosP.A0 = 192937.33
                fylAgiosP.A1 = 0.9999933
                fylAgiosP.A2 = 0.0386889
                fylAgiosP.A3 = -0.00000000345
                fylAgiosP.A4 = 0.00000000356
                fylAgiosP.A5 = -0.00000000197
                fylAgiosP.B0 = 4294782.89
                fylAgiosP.B1 = -0.0386633
                fylAgiosP.B2 = 0.9999962
                fylAgiosP.B3 = -0.00000000009
                fylAgiosP.B4 = -0.00000000107
                fylAgiosP.B5 = -0.00000000696

                Dim polAgiosP As New TwPolyline
                Dim prlAgiosP As New TwPoint
                ' The top edge is 21733.135 m wide and falls 802.191 m to the right (4294449.47 to
                ' 4293647.279). The left edge moves 1059.548 m west going down (195610.359 to
                ' 194550.811).
                prlAgiosP.X = 195610.359
                prlAgiosP.Y = 4294449.47
                polAgiosP.AddPoint(prlAgiosP)
                prlAgiosP = New TwPoint
                ' The top-right corner is also ΒΟΝΙΤΣΑ's bottom-left.
                prlAgiosP.X = 217343.494
                prlAgiosP.Y = 4293647.279
                polAgiosP.AddPoint(prlAgiosP)
                prlAgiosP = New TwPoint
                prlAgiosP.X = 216359.859
                prlAgiosP.Y = 4265895.568
                polAgiosP.AddPoint(prlAgiosP)
                prlAgiosP = New TwPoint
                ' The bottom-left corner is also ΑΘΕΡΑΣ's top-right.
                prlAgiosP.X = 194550.811
                prlAgiosP.Y = 4266696.184
                polAgiosP.AddPoint(prlAgiosP)


                fylAgiosP.Tpoly = polAgiosP

                FyllaXartou.Add(fylAgiosP.fName, fylAgiosP)
                '//Agiofyllon
                Dim fylAgiofyllon As New FylloXartou
                fylAgiofyllon.Id = "12"
                fylAgiofyllon.fName = "ΑΓΙΟΦΥΛΛΟΝ"

                fylAgiofyllon.Phi = 39.45
                fylAgiofyllon.dLambda = -2.15

                ' For dLambda -2.15, A0 rises with Phi: 276805.78 at 37.45 (ΑΜΑΛΙΑΣ), 279848.93 at
                ' 38.45 (ΑΓΡΙΝΙΟΝ), 281396.41 at 39.15 (ΑΓΡΑΦΑ), 282959.49 here at 39.45,
                ' 284539.37 at 40.15 (ΑΡΓΟΣ ΟΡΕΣΤΙΚΟΝ) and 286135.29 at 40.45 (ΒΕΥΗ).
                fylAgiofyllon.A0 = 282959.49
                fylAgiofyllon.A1 = 0.999794
                fylAgiofyllon.A2 = 0.0283062
                fylAgiofyllon.A3 = -0.0000000031
                fylAgiofyllon.A4 = 0.00000000277
                fylAgiofyllon.A5 = -0.00000000045
                fylAgiofyllon.B0 = 4402883.53
                fylAgiofyllon.B1 = -0.0283143
                fylAgiofyllon.B2 = 0.9997862
                fylAgiofyllon.B3 = 0.00000000005
                fylAgiofyllon.B4 = -0.00000000028
                fylAgiofyllon.B5 = -0.00000000552

                Dim polAgiofyllon As New TwPolyline
                Dim prlAgiofyllon As New TwPoint
                ' The top-left corner is also ΓΡΕΒΕΝΑ's bottom-right. The right edge is ΔΕΣΚΑΤΗ's
                ' left edge.
                prlAgiofyllon.X = 286379.109
                prlAgiofyllon.Y = 4430350.904
                polAgiofyllon.AddPoint(prlAgiofyllon)
                prlAgiofyllon = New TwPoint
                ' The top edge is 21344.13 m wide and the left edge 27752.514 m tall. Sheets whose
                ' top edges sit near the same Y have almost equal widths: ΓΟΝΝΟΙ 21342.419,
                ' ΕΛΑΣΣΩΝ 21342.915, ΔΕΣΚΑΤΗ 21343.486, ΔΟΛΙΑΝΑ 21347.398 and ΔΕΛΒΙΝΑΚΙΟΝ
                ' 21348.392 all lie within about 6 m of this one.
                prlAgiofyllon.X = 307723.239
                prlAgiofyllon.Y = 4429781.914
                polAgiofyllon.AddPoint(prlAgiofyllon)
                prlAgiofyllon = New TwPoint
                prlAgiofyllon.X = 307024.24
                prlAgiofyllon.Y = 4402030.302
                polAgiofyllon.AddPoint(prlAgiofyllon)
                prlAgiofyllon = New TwPoint
                prlAgiofyllon.X = 285602.32
                prlAgiofyllon.Y = 4402598.39
                polAgiofyllon.AddPoint(prlAgiofyllon)

                fylAgiofyllon.Tpoly = polAgiofyllon

                FyllaXartou.Add(fylAgiofyllon.fName, fylAgiofyllon)
                '//Agnanta
                Dim fylAgnanta As New FylloXartou
                fylAgnanta.Id = "13"
                fylAgnanta.fName = "ΑΓΝΑΝΤΑ"

                fylAgnanta.Phi = 39.15
                fylAgnanta.dLambda = -2.45

                ' ΑΡΤΑ repeats all twelve of these coefficients, including the explicit 0 for B3.
                ' A correction to one set does not reach the other and has to be typed twice.
                fylAgnanta.A0 = 238247.86
                fylAgnanta.A1 = 0.9998835
                ' A2 (0.0335501) and B1 (-0.0335556) differ in size by only 0.0000055.
                fylAgnanta.A2 = 0.0335501
                fylAgnanta.A3 = -0.00000000331
                fylAgnanta.A4 = 0.00000000319
                fylAgnanta.A5 = -0.0000000004
                fylAgnanta.B0 = 4348716.91
                fylAgnanta.B1 = -0.0335556
                fylAgnanta.B2 = 0.9998845
                fylAgnanta.B3 = 0
                fylAgnanta.B4 = -0.00000000024
                fylAgnanta.B5 = -0.00000000624

                Dim polAgnanta As New TwPolyline
                Dim prlAgnanta As New TwPoint
                ' The top edge is 21500.956 m wide and falls 686.794 m to the right (4376160.598
                ' to 4375473.804). The left edge moves 922.654 m west going down (241828.574 to
                ' 240905.92).
                prlAgnanta.X = 241828.574
                prlAgnanta.Y = 4376160.598
                polAgnanta.AddPoint(prlAgnanta)
                prlAgnanta = New TwPoint
                prlAgnanta.X = 263329.53
                prlAgnanta.Y = 4375473.804
                polAgnanta.AddPoint(prlAgnanta)
                prlAgnanta = New TwPoint
                prlAgnanta.X = 262483.929
                prlAgnanta.Y = 4347722.149
                polAgnanta.AddPoint(prlAgnanta)
                prlAgnanta = New TwPoint
                ' The bottom-left corner is also ΑΡΤΑ's top-right.
                prlAgnanta.X = 240905.92
                prlAgnanta.Y = 4348407.753
                polAgnanta.AddPoint(prlAgnanta)

                fylAgnanta.Tpoly = polAgnanta

                FyllaXartou.Add(fylAgnanta.fName, fylAgnanta)
                '//Agrafa
                Dim fylAgrafa As New FylloXartou
                fylAgrafa.Id = "14"
                fylAgrafa.fName = "ΑΓΡΑΦΑ"

                fylAgrafa.Phi = 39.15
                fylAgrafa.dLambda = -2.15

                fylAgrafa.A0 = 281396.41
                fylAgrafa.A1 = 0.9997997
                fylAgrafa.A2 = 0.0280371
                fylAgrafa.A3 = -0.00000000258
                fylAgrafa.A4 = 0.00000000311
                fylAgrafa.A5 = -0.00000000046
                fylAgrafa.B0 = 4347388.7
                ' A2 here is 0.0280371 and B1 is -0.0280371, exactly equal in size with opposite
                ' signs.
                fylAgrafa.B1 = -0.0280371
                fylAgrafa.B2 = 0.9998068
                fylAgrafa.B3 = 0.00000000023
                fylAgrafa.B4 = -0.00000000056
                fylAgrafa.B5 = -0.00000000584

                Dim polAgrafa As New TwPolyline
                Dim prlAgrafa As New TwPoint
                ' The top edge is 21576.278 m wide and the left edge 27749.599 m tall (4347096.291
                ' - 4319346.692).
                prlAgrafa.X = 284061.032
                prlAgrafa.Y = 4347096.291
                polAgrafa.AddPoint(prlAgrafa)
                prlAgrafa = New TwPoint
                prlAgrafa.X = 305637.31
                prlAgrafa.Y = 4346530.126
                polAgrafa.AddPoint(prlAgrafa)
                prlAgrafa = New TwPoint
                prlAgrafa.X = 304949.401
                prlAgrafa.Y = 4318781.57
                polAgrafa.AddPoint(prlAgrafa)
                prlAgrafa = New TwPoint
                ' The bottom-left corner is also ΑΛΕΥΡΑΔΑ's top-right.
                prlAgrafa.X = 283296.564
                prlAgrafa.Y = 4319346.692
                polAgrafa.AddPoint(prlAgrafa)

                fylAgrafa.Tpoly = polAgrafa

                FyllaXartou.Add(fylAgrafa.fName, fylAgrafa)
                '//Agrinio
                Dim fylAgrinio As New FylloXartou
                fylAgrinio.Id = "15"
                fylAgrinio.fName = "ΑΓΡΙΝΙΟΝ"

                fylAgrinio.Phi = 38.45
                fylAgrinio.dLambda = -2.15

                ' ΑΛΕΥΡΑΔΑ has the same Phi and dLambda with different values (A0 279850.11
                ' there), so the two sets are not interchangeable.
                fylAgrinio.A0 = 279848.93
                fylAgrinio.A1 = 0.9998078
                fylAgrinio.A2 = 0.0277117
                fylAgrinio.A3 = -0.00000000332
                fylAgrinio.A4 = 0.00000000259
                ' A5 is positive here (0.00000000101), while ΑΛΕΥΡΑΔΑ, which has the same Phi and
                ' dLambda, has A5 = -0.00000000153. Even the sign of a small term can differ
                ' between sheets of one origin.
                fylAgrinio.A5 = 0.00000000101
                fylAgrinio.B0 = 4291897.77
                fylAgrinio.B1 = -0.0277237
                fylAgrinio.B2 = 0.9998338
                fylAgrinio.B3 = -0.00000000101
                fylAgrinio.B4 = 0.00000000032
                fylAgrinio.B5 = -0.00000000466

                Dim polAgrinio As New TwPolyline
                Dim prlAgrinio As New TwPoint
                ' The top edge is ΑΛΕΥΡΑΔΑ's bottom edge. The top-left corner is also ΑΜΦΙΛΟΧΙΑ's
                ' bottom-right and ΑΣΤΑΚΟΣ's top-right, and the bottom-left corner is ΑΣΤΑΚΟΣ's
                ' bottom-right.
                prlAgrinio.X = 260806.339
                prlAgrinio.Y = 4292221.617
                polAgrinio.AddPoint(prlAgrinio)
                prlAgrinio = New TwPoint
                ' The top edge is 21729.891 m wide (282536.23 - 260806.339) and the bottom edge
                ' 21805.662 m (281780.044 - 259974.382), so the sheet is 75.771 m wider at the
                ' bottom.
                prlAgrinio.X = 282536.23
                prlAgrinio.Y = 4291598.078
                polAgrinio.AddPoint(prlAgrinio)
                prlAgrinio = New TwPoint
                prlAgrinio.X = 281780.044
                prlAgrinio.Y = 4263850.427
                polAgrinio.AddPoint(prlAgrinio)
                prlAgrinio = New TwPoint
                prlAgrinio.X = 259974.382
                prlAgrinio.Y = 4264472.726
                polAgrinio.AddPoint(prlAgrinio)

                fylAgrinio.Tpoly = polAgrinio

                FyllaXartou.Add(fylAgrinio.fName, fylAgrinio)
                '//Athera
                Dim fylAthera As New FylloXartou
                fylAthera.Id = "16"
                fylAthera.fName = "ΑΘΕΡΑΣ"

                fylAthera.Phi = 38.15
                fylAthera.dLambda = -3.15

                ' This set is identical to ΑΡΓΟΣΤΟΛΙΟΝ's (Id "50"), but not to ΑΓΙΑ ΕΙΡΗΝΗ's, even
                ' though all three share Phi 38.15 and dLambda -3.15.
                fylAthera.A0 = 190802.24
                fylAthera.A1 = 1.0000548
                fylAthera.A2 = 0.0382526
                fylAthera.A3 = -0.00000000374
                fylAthera.A4 = 0.00000000352
                fylAthera.A5 = 0.00000000017
                fylAthera.B0 = 4239283.57
                fylAthera.B1 = -0.0382625
                fylAthera.B2 = 1.0000599
                fylAthera.B3 = 0.00000000039
                fylAthera.B4 = 0.00000000019
                fylAthera.B5 = -0.00000000746

                Dim polAthera As New TwPolyline
                Dim prlAthera As New TwPoint
                ' The top edge is 21810.36 m wide. The left edge moves 1129.273 m west going down
                ' (172740.451 to 171611.178).
                prlAthera.X = 172740.451
                prlAthera.Y = 4267556.305
                polAthera.AddPoint(prlAthera)
                prlAthera = New TwPoint
                ' The top-right corner is also ΑΓΙΟΣ ΠΕΤΡΟΣ's bottom-left.
                prlAthera.X = 194550.811
                prlAthera.Y = 4266696.184
                polAthera.AddPoint(prlAthera)
                prlAthera = New TwPoint
                prlAthera.X = 193497.09
                prlAthera.Y = 4238943.649
                polAthera.AddPoint(prlAthera)
                prlAthera = New TwPoint
                ' The bottom edge is 21885.912 m wide. The right edge moves 1053.721 m west going
                ' down (194550.811 to 193497.09), less than the left edge does, which is why the
                ' bottom is wider.
                prlAthera.X = 171611.178
                prlAthera.Y = 4239802.009
                polAthera.AddPoint(prlAthera)

                fylAthera.Tpoly = polAthera

                FyllaXartou.Add(fylAthera.fName, fylAthera)
                '//Athens-Eleysis
                Dim fylAthElef As New FylloXartou
                fylAthElef.Id = "17"
                fylAthElef.fName = "ΑΘΗΝΑΙ - ΕΛΕΥΣΙΣ"

                ' No other entry pairs Phi 38.15 with dLambda -0.15.
                fylAthElef.Phi = 38.15
                fylAthElef.dLambda = -0.15

                fylAthElef.A0 = 453315.1
                fylAthElef.A1 = 0.9996398
                fylAthElef.A2 = 0.0057801
                ' A3 is positive here (0.0000000001, that is 1e-10). ΑΘΗΝΑΙ - ΠΕΙΡΑΙΕΥΣ, with
                ' dLambda -0.15, has A3 = -0.00000000007, so neighbouring sheets do not keep the
                ' same sign on these small terms.
                fylAthElef.A3 = 0.0000000001
                fylAthElef.A4 = 0.00000000044
                fylAthElef.A5 = -0.00000000023
                fylAthElef.B0 = 4233504.44
                fylAthElef.B1 = -0.0057867
                fylAthElef.B2 = 0.9996432
                fylAthElef.B3 = 0.00000000015
                fylAthElef.B4 = -0.0000000003
                fylAthElef.B5 = -0.00000000076

                Dim polAthElef As New TwPolyline
                Dim prlAthElef As New TwPoint
                ' The top edge is 21875.718 m wide and the left edge 27739.627 m tall. The left
                ' edge moves 149.397 m west going down (456049.096 to 455899.699).
                prlAthElef.X = 456049.096
                prlAthElef.Y = 4233266.361
                polAthElef.AddPoint(prlAthElef)
                prlAthElef = New TwPoint
                prlAthElef.X = 477924.814
                prlAthElef.Y = 4233177.768
                polAthElef.AddPoint(prlAthElef)
                prlAthElef = New TwPoint
                ' The bottom edge is ΑΘΗΝΑΙ - ΠΕΙΡΑΙΕΥΣ's top edge. The bottom-right corner is
                ' also ΑΘΗΝΑΙ - ΚΟΡΟΠΙΟΝ's top-left.
                prlAthElef.X = 477850.145
                prlAthElef.Y = 4205438.322
                polAthElef.AddPoint(prlAthElef)
                prlAthElef = New TwPoint
                prlAthElef.X = 455899.699
                prlAthElef.Y = 4205526.734
                polAthElef.AddPoint(prlAthElef)

                fylAthElef.Tpoly = polAthElef

                FyllaXartou.Add(fylAthElef.fName, fylAthElef)
                '//Athens-Koropion
                Dim fylAthKor As New FylloXartou
                fylAthKor.Id = "18"
                fylAthKor.fName = "ΑΘΗΝΑΙ - ΚΟΡΟΠΙΟΝ"

                fylAthKor.Phi = 37.45
                ' For dLambda 0.15, A0 changes only slightly with Phi: 496938.36 at 35.15,
                ' 497040.38 here at 37.45, 497061.31 at 38.15, 497101.84 at 39.15, 497146.35 at
                ' 40.15 and 497190.17 at 41.15, a total rise of 251.81.
                fylAthKor.dLambda = 0.15

                fylAthKor.A0 = 497040.38
                fylAthKor.A1 = 0.9996289
                ' The dLambda 0.15 rows hold the smallest A2 and B1 values in the method, between
                ' about 0.00036 and 0.00041 in size. Every other row has at least 0.0054.
                fylAthKor.A2 = 0.0003712
                fylAthKor.A3 = -0.00000000026
                fylAthKor.A4 = 0.00000000034
                fylAthKor.A5 = 0.00000000111
                fylAthKor.B0 = 4177897.35
                fylAthKor.B1 = -0.0003763
                fylAthKor.B2 = 0.9996216
                fylAthKor.B3 = -0.00000000015
                fylAthKor.B4 = 0.00000000052
                fylAthKor.B5 = -0.00000000022

                Dim polAthKor As New TwPolyline
                Dim prlAthKor As New TwPoint
                ' The left edge repeats ΑΘΗΝΑΙ - ΠΕΙΡΑΙΕΥΣ's right edge, and the bottom-left
                ' corner is also ΑΓΙΑ ΜΑΡΙΝΑ's top-right.
                prlAthKor.X = 477850.145
                prlAthKor.Y = 4205438.322
                polAthKor.AddPoint(prlAthKor)
                prlAthKor = New TwPoint
                ' The right edge is almost exactly vertical: X moves from 499800.49 to 499800.546,
                ' which is 0.056 m over 27738.188 m of Y. ΑΛΙΒΕΡΙΟΝ, ΑΛΟΝΝΗΣΟΣ, ΔΡΑΜΑ, ΒΑΤΟΛΑΚΚΟΣ
                ' and ΒΡΥΣΣΑΙ also have an edge at X ≈ 499800, and sheets on either side of that
                ' line lean in opposite directions.
                prlAthKor.X = 499800.49
                prlAthKor.Y = 4205408.882
                polAthKor.AddPoint(prlAthKor)
                prlAthKor = New TwPoint
                prlAthKor.X = 499800.546
                prlAthKor.Y = 4177670.694
                polAthKor.AddPoint(prlAthKor)
                prlAthKor = New TwPoint
                ' The bottom edge is 22024.649 m wide (499800.546 - 477775.897), 74.304 m more
                ' than the top edge's 21950.345 m.
                prlAthKor.X = 477775.897
                prlAthKor.Y = 4177700.062
                polAthKor.AddPoint(prlAthKor)

                fylAthKor.Tpoly = polAthKor

                FyllaXartou.Add(fylAthKor.fName, fylAthKor)
                '//Athens-Peiraieys
                Dim fylAthPei As New FylloXartou
                fylAthPei.Id = "19"
                fylAthPei.fName = "ΑΘΗΝΑΙ - ΠΕΙΡΑΙΕΥΣ"

                fylAthPei.Phi = 37.45
                fylAthPei.dLambda = -0.15

                fylAthPei.A0 = 452996.01
                fylAthPei.A1 = 0.9996362
                fylAthPei.A2 = 0.0057472
                fylAthPei.A3 = -0.00000000007
                ' A4 is -0.00000000011 here (-1.1e-10). Compared with ΑΓΙΑ ΜΑΡΙΝΑ's 0.00000000105,
                ' it differs in both sign and size by a factor of about ten.
                fylAthPei.A4 = -0.00000000011
                fylAthPei.A5 = -0.00000000028
                fylAthPei.B0 = 4178032.26
                fylAthPei.B1 = -0.0057297
                fylAthPei.B2 = 0.9996069
                fylAthPei.B3 = -0.00000000005
                ' B4 here is 0.0000000008, that is 8e-10, while ΑΓΙΑ ΜΑΡΙΝΑ has -0.00000000105 for
                ' the same term.
                fylAthPei.B4 = 0.0000000008
                fylAthPei.B5 = -0.00000000087

                Dim polAthPei As New TwPolyline
                Dim prlAthPei As New TwPoint
                ' Every corner of this sheet is shared. The top edge is ΑΘΗΝΑΙ - ΕΛΕΥΣΙΣ's bottom,
                ' the right edge is ΑΘΗΝΑΙ - ΚΟΡΟΠΙΟΝ's left and the bottom edge is ΑΓΙΑ ΜΑΡΙΝΑ's
                ' top.
                prlAthPei.X = 455899.699
                prlAthPei.Y = 4205526.734
                polAthPei.AddPoint(prlAthPei)
                prlAthPei = New TwPoint
                ' The top edge is 21950.446 m wide and the left edge 27738.46 m tall. ΑΘΗΝΑΙ -
                ' ΚΟΡΟΠΙΟΝ's top edge, which shares the right corner, is 21950.345 m wide.
                prlAthPei.X = 477850.145
                prlAthPei.Y = 4205438.322
                polAthPei.AddPoint(prlAthPei)
                prlAthPei = New TwPoint
                prlAthPei.X = 477775.897
                prlAthPei.Y = 4177700.062
                polAthPei.AddPoint(prlAthPei)
                prlAthPei = New TwPoint
                prlAthPei.X = 455751.14
                prlAthPei.Y = 4177788.274
                polAthPei.AddPoint(prlAthPei)

                fylAthPei.Tpoly = polAthPei

                FyllaXartou.Add(fylAthPei.fName, fylAthPei)
                '//Athws
                Dim fylAthws As New FylloXartou
                fylAthws.Id = "20"
                fylAthws.fName = "ΑΘΩΣ"

                ' dLambda is 0.15, like the sheets bounded at X ≈ 499800, but this sheet lies
                ' farther east, between X 513975.679 and 535368.633.
                fylAthws.Phi = 40.15
                fylAthws.dLambda = 0.15

                ' A0 is 497146.35, which is 16829.329 m west of the sheet's left edge at X
                ' 513975.679. A0 is therefore not a point on or inside this sheet's boundary.
                fylAthws.A0 = 497146.35
                fylAthws.A1 = 0.9996218
                fylAthws.A2 = 0.0004028
                fylAthws.A3 = -0.00000000017
                fylAthws.A4 = 0.00000000026
                fylAthws.A5 = 0.00000000027
                fylAthws.B0 = 4455299.91
                fylAthws.B1 = -0.0003894
                fylAthws.B2 = 0.99961
                fylAthws.B3 = 0.00000000016
                fylAthws.B4 = 0.00000000013
                fylAthws.B5 = -0.00000000027

                Dim polAthws As New TwPolyline
                Dim prlAthws As New TwPoint
                ' The top edge is 21262.925 m wide and rises 69.927 m to the right. The left edge
                ' moves 51.997 m east going down (513975.679 to 514027.676), the small tilt
                ' expected this close to X ≈ 499800.
                prlAthws.X = 513975.679
                prlAthws.Y = 4455119.849
                polAthws.AddPoint(prlAthws)
                prlAthws = New TwPoint
                prlAthws.X = 535238.604
                prlAthws.Y = 4455189.776
                polAthws.AddPoint(prlAthws)
                prlAthws = New TwPoint
                prlAthws.X = 535368.633
                prlAthws.Y = 4427440.681
                polAthws.AddPoint(prlAthws)
                prlAthws = New TwPoint
                prlAthws.X = 514027.676
                prlAthws.Y = 4427370.867
                polAthws.AddPoint(prlAthws)

                fylAthws.Tpoly = polAthws

                FyllaXartou.Add(fylAthws.fName, fylAthws)
                '// Αιγιαλή
                Dim fylAigiali As New FylloXartou
                fylAigiali.Id = "21"
                fylAigiali.fName = "ΑΙΓΙΑΛΗ"

                fylAigiali.Phi = 36.45
                fylAigiali.dLambda = 2.15

                ' ΑΜΟΡΓΟΣ (Id "34") uses exactly these twelve coefficients. They are separate
                ' literals, so both blocks need the same edit.
                fylAigiali.A0 = 675522.25
                fylAigiali.A1 = 0.9997942
                ' A2 (-0.0205583) and B1 (0.0205361) differ in size by 0.0000222. For positive
                ' dLambda A2 is negative and B1 positive, the reverse of the western rows.
                fylAigiali.A2 = -0.0205583
                fylAigiali.A3 = 0.00000000258
                fylAigiali.A4 = -0.000000002
                fylAigiali.A5 = -0.00000000163
                fylAigiali.B0 = 4068776.74
                fylAigiali.B1 = 0.0205361
                fylAigiali.B2 = 0.9997645
                fylAigiali.B3 = 0.00000000005
                fylAigiali.B4 = 0.00000000009
                fylAigiali.B5 = 0.00000000443

                Dim polAigiali As New TwPolyline
                Dim prlAigiali As New TwPoint
                ' The left edge is ΑΜΟΡΓΟΣ's right edge.
                prlAigiali.X = 671837.39
                prlAigiali.Y = 4096210.383
                polAigiali.AddPoint(prlAigiali)
                prlAigiali = New TwPoint
                ' The top edge is 22249.021 m wide and rises 481.216 m to the right. The left edge
                ' moves 561.831 m east going down (671837.39 to 672399.221).
                prlAigiali.X = 694086.411
                prlAigiali.Y = 4096691.599
                polAigiali.AddPoint(prlAigiali)
                prlAigiali = New TwPoint
                prlAigiali.X = 694720.993
                prlAigiali.Y = 4068952.439
                polAigiali.AddPoint(prlAigiali)
                prlAigiali = New TwPoint
                prlAigiali.X = 672399.221
                prlAigiali.Y = 4068472.45
                polAigiali.AddPoint(prlAigiali)

                fylAigiali.Tpoly = polAigiali

                FyllaXartou.Add(fylAigiali.fName, fylAigiali)
                '// Αίγιον
                Dim fylAigion As New FylloXartou
                fylAigion.Id = "22"
                fylAigion.fName = "ΑΙΓΙΟΝ"

                fylAigion.Phi = 38.15
                fylAigion.dLambda = -1.45

                ' ΑΜΥΓΔΑΛΕΑ has the same Phi and dLambda but its own values (A0 322072.849637829
                ' against 322071.49 here).
                fylAigion.A0 = 322071.49
                fylAigion.A1 = 0.9997509
                fylAigion.A2 = 0.0219907
                fylAigion.A3 = -0.00000000197
                fylAigion.A4 = 0.00000000174
                fylAigion.A5 = -0.00000000094
                fylAigion.B0 = 4235326.43
                fylAigion.B1 = -0.0220079
                fylAigion.B2 = 0.9997428
                fylAigion.B3 = 0.00000000071
                fylAigion.B4 = -0.00000000055
                fylAigion.B5 = -0.00000000446

                Dim polAigion As New TwPolyline
                Dim prlAigion As New TwPoint
                ' Three sides are shared. The top edge is ΑΜΥΓΔΑΛΕΑ's bottom, the right edge is
                ' ΔΕΡΒΕΝΙΟΝ's left and the bottom edge is ΔΑΦΝΗ's top.
                prlAigion.X = 324787.22
                prlAigion.Y = 4235039.408
                polAigion.AddPoint(prlAigion)
                prlAigion = New TwPoint
                ' The top edge is 21878.372 m wide. The left edge moves 598.077 m west going down
                ' (324787.22 to 324189.143).
                prlAigion.X = 346665.592
                prlAigion.Y = 4234596.034
                polAigion.AddPoint(prlAigion)
                prlAigion = New TwPoint
                prlAigion.X = 346142.351
                prlAigion.Y = 4206853.544
                polAigion.AddPoint(prlAigion)
                prlAigion = New TwPoint
                prlAigion.X = 324189.143
                prlAigion.Y = 4207295.964
                polAigion.AddPoint(prlAigion)

                fylAigion.Tpoly = polAigion

                FyllaXartou.Add(fylAigion.fName, fylAigion)
                '// Αινος
                Dim fylAinos As New FylloXartou
                fylAinos.Id = "23"
                fylAinos.fName = "ΑΙΝΟΣ"

                fylAinos.Phi = 40.45
                fylAinos.dLambda = 2.15

                ' ΑΛΕΞΑΝΔΡΟΥΠΟΛΙΣ uses exactly these twelve coefficients.
                fylAinos.A0 = 665993.22
                fylAinos.A1 = 0.999713
                fylAinos.A2 = -0.0224023
                fylAinos.A3 = 0.00000000192
                fylAinos.A4 = -0.00000000191
                fylAinos.A5 = -0.00000000048
                fylAinos.B0 = 4512651.8
                fylAinos.B1 = 0.022399
                fylAinos.B2 = 0.999704
                fylAinos.B3 = 0.00000000027
                fylAinos.B4 = -0.00000000004
                fylAinos.B5 = 0.00000000396

                Dim polAinos As New TwPolyline
                Dim prlAinos As New TwPoint
                ' The top-left corner is also ΑΛΕΞΑΝΔΡΟΥΠΟΛΙΣ's bottom-right.
                prlAinos.X = 668650.406
                prlAinos.Y = 4512532.077
                polAinos.AddPoint(prlAinos)
                prlAinos = New TwPoint
                ' The top edge is 21107.777 m wide and the left edge 27753.989 m tall. ΑΛΕΞΑΝΔΡΕΙΑ
                ' (21106.873) and ΒΕΡΟΙΑ (21107.293), whose tops sit near the same Y, are within 1
                ' m of this width.
                prlAinos.X = 689758.183
                prlAinos.Y = 4513043.317
                polAinos.AddPoint(prlAinos)
                prlAinos = New TwPoint
                prlAinos.X = 690468.185
                prlAinos.Y = 4485288.634
                polAinos.AddPoint(prlAinos)
                prlAinos = New TwPoint
                prlAinos.X = 669281.431
                prlAinos.Y = 4484778.088
                polAinos.AddPoint(prlAinos)

                fylAinos.Tpoly = polAinos

                FyllaXartou.Add(fylAinos.fName, fylAinos)
                '// Αισυμη
                Dim fylAisimi As New FylloXartou
                fylAisimi.Id = "24"
                fylAisimi.fName = "ΑΙΣΥΜΗ"

                fylAisimi.Phi = 41.15
                ' Phi 41.15 is the highest Phi in this method. It is shared by this sheet,
                ' ΑΧΛΑΔΟΧΩΡΙΟΝ, ΒΙΤΟΛΙΤΣΕ, ΒΥΡΣΙΝΗ, ΔΙΔΥΜΟΤΕΙΧΟΝ and ΔΡΑΜΑ.
                fylAisimi.dLambda = 2.15

                ' ΒΥΡΣΙΝΗ uses exactly these twelve coefficients.
                fylAisimi.A0 = 664743.34
                fylAisimi.A1 = 0.9996989
                fylAisimi.A2 = -0.0226246
                fylAisimi.A3 = 0.0000000022
                fylAisimi.A4 = -0.00000000203
                fylAisimi.A5 = 0.00000000004
                fylAisimi.B0 = 4568156.21
                fylAisimi.B1 = 0.0226223
                fylAisimi.B2 = 0.999695
                fylAisimi.B3 = -0.00000000002
                fylAisimi.B4 = -0.00000000028
                fylAisimi.B5 = 0.00000000416

                Dim polAisimi As New TwPolyline
                Dim prlAisimi As New TwPoint
                ' The top edge is ΒΥΡΣΙΝΗ's bottom edge, and the bottom edge is ΑΛΕΞΑΝΔΡΟΥΠΟΛΙΣ's
                ' top edge.
                prlAisimi.X = 646430.482
                prlAisimi.Y = 4567591.108
                polAisimi.AddPoint(prlAisimi)
                prlAisimi = New TwPoint
                ' The top edge is 20948.196 m wide, close to ΒΙΤΟΛΙΤΣΕ's 20948.616 and ΔΡΑΜΑ's
                ' 20946.718, which sit in the same row.
                prlAisimi.X = 667378.678
                prlAisimi.Y = 4568043.26
                polAisimi.AddPoint(prlAisimi)
                prlAisimi = New TwPoint
                prlAisimi.X = 668016.15
                prlAisimi.Y = 4540287.135
                polAisimi.AddPoint(prlAisimi)
                prlAisimi = New TwPoint
                prlAisimi.X = 646988.202
                prlAisimi.Y = 4539835.527
                polAisimi.AddPoint(prlAisimi)

                fylAisimi.Tpoly = polAisimi

                FyllaXartou.Add(fylAisimi.fName, fylAisimi)
                '// Ακρα Παξιμαδι
                Dim fylAIP As New FylloXartou
                fylAIP.Id = "25"
                fylAIP.fName = "ΑΚΡΑ ΠΑΞΙΜΑΔΙ"

                fylAIP.Phi = 38.15
                ' dLambda 0.45 appears only here and in ΓΑΥΡΙΟΝ (ΒΟΡΕΙΟ ΤΜΗΜΑ).
                fylAIP.dLambda = 0.45

                ' The same twelve coefficients and the same Phi and dLambda are repeated for
                ' ΓΑΥΡΙΟΝ (ΒΟΡΕΙΟ ΤΜΗΜΑ), Id "077a". Editing one set does not update the other.
                fylAIP.A0 = 540767.88
                ' A1 here, 0.9990853, is the lowest A1 in the method; every other row is at
                ' 0.9995705 or above. Only this sheet and "077a", which copies it, carry this
                ' value.
                fylAIP.A1 = 0.9990853
                fylAIP.A2 = -0.0075251
                fylAIP.A3 = -0.00000000241
                ' A4 is -0.00000004085, that is -4.085e-8, and B4 is 0.00000004928. Both are
                ' roughly ten times larger than the fourth-order terms of other rows, so a
                ' miscounted zero here could look like an ordinary value.
                fylAIP.A4 = -0.00000004085
                fylAIP.A5 = -0.00000001733
                fylAIP.B0 = 4233517.62
                fylAIP.B1 = 0.0055838
                ' B2 is 1.0026717, the largest B2 in the method. Elsewhere B2 stays between
                ' 0.999167 and 1.0003529.
                fylAIP.B2 = 1.0026717
                fylAIP.B3 = 0.00000000352
                fylAIP.B4 = 0.00000004928
                fylAIP.B5 = 0.00000001785

                Dim polAIP As New TwPolyline
                Dim prlAIP As New TwPoint
                ' The top edge is 21950.451 m wide. The left edge moves 74.285 m east going down
                ' (521750.571 to 521824.856).
                prlAIP.X = 521750.571
                prlAIP.Y = 4205438.522
                polAIP.AddPoint(prlAIP)
                prlAIP = New TwPoint
                ' The right edge's top corner is "077a"'s top-left, and its bottom corner is
                ' "077b"'s bottom-left. The two ΓΑΥΡΙΟΝ halves meet this edge only at those two
                ' points, because their split-line corners lie at X 543775.3175.
                prlAIP.X = 543701.022
                prlAIP.Y = 4205526.962
                polAIP.AddPoint(prlAIP)
                prlAIP = New TwPoint
                prlAIP.X = 543849.613
                prlAIP.Y = 4177788.498
                polAIP.AddPoint(prlAIP)
                prlAIP = New TwPoint
                prlAIP.X = 521824.856
                prlAIP.Y = 4177700.259
                polAIP.AddPoint(prlAIP)

                fylAIP.Tpoly = polAIP

                FyllaXartou.Add(fylAIP.fName, fylAIP)
                '// Αλεξανδρεια
                Dim fylaleksandreia As New FylloXartou
                fylaleksandreia.Id = "26"
                fylaleksandreia.fName = "ΑΛΕΞΑΝΔΡΕΙΑ"

                fylaleksandreia.Phi = 40.45
                fylaleksandreia.dLambda = -1.15

                ' ΓΙΑΝΝΙΤΣΑ has the same Phi and dLambda with different values (A0 370551.88
                ' against 370552.68 here).
                fylaleksandreia.A0 = 370552.68
                fylaleksandreia.A1 = 0.9997155
                fylaleksandreia.A2 = 0.0175123
                fylaleksandreia.A3 = -0.00000000108
                fylaleksandreia.A4 = 0.00000000163
                fylaleksandreia.A5 = 0.00000000204
                fylaleksandreia.B0 = 4511927.23
                fylaleksandreia.B1 = -0.0174755
                fylaleksandreia.B2 = 0.9996979
                fylaleksandreia.B3 = -0.00000000065
                fylaleksandreia.B4 = 0.00000000056
                fylaleksandreia.B5 = -0.00000000165

                Dim polaleksandreia As New TwPolyline
                Dim prlaleksandreia As New TwPoint
                ' The top edge is ΓΙΑΝΝΙΤΣΑ's bottom and the left edge is ΒΕΡΟΙΑ's right. The
                ' bottom-left corner is also ΒΕΒΕΛΝΤΟΣ's top-right.
                prlaleksandreia.X = 352057.272
                prlaleksandreia.Y = 4512080.658
                polaleksandreia.AddPoint(prlaleksandreia)
                prlaleksandreia = New TwPoint
                ' The top edge is 21106.873 m wide. The left edge moves 552.05 m west going down
                ' (352057.272 to 351505.222).
                prlaleksandreia.X = 373164.145
                prlaleksandreia.Y = 4511689.835
                polaleksandreia.AddPoint(prlaleksandreia)
                prlaleksandreia = New TwPoint
                prlaleksandreia.X = 372691.016
                prlaleksandreia.Y = 4483936.985
                polaleksandreia.AddPoint(prlaleksandreia)
                prlaleksandreia = New TwPoint
                prlaleksandreia.X = 351505.222
                prlaleksandreia.Y = 4484327.282
                polaleksandreia.AddPoint(prlaleksandreia)

                fylaleksandreia.Tpoly = polaleksandreia

                FyllaXartou.Add(fylaleksandreia.fName, fylaleksandreia)
                '// Αλεξανδρουπολις
                Dim fylaleksandroupoleis As New FylloXartou
                fylaleksandroupoleis.Id = "27"
                fylaleksandroupoleis.fName = "ΑΛΕΞΑΝΔΡΟΥΠΟΛΙΣ"

                fylaleksandroupoleis.Phi = 40.45
                fylaleksandroupoleis.dLambda = 2.15

                ' This set is identical to ΑΙΝΟΣ's above.
                fylaleksandroupoleis.A0 = 665993.22
                fylaleksandroupoleis.A1 = 0.999713
                fylaleksandroupoleis.A2 = -0.0224023
                fylaleksandroupoleis.A3 = 0.00000000192
                fylaleksandroupoleis.A4 = -0.00000000191
                fylaleksandroupoleis.A5 = -0.00000000048
                fylaleksandroupoleis.B0 = 4512651.8
                fylaleksandroupoleis.B1 = 0.022399
                fylaleksandroupoleis.B2 = 0.999704
                fylaleksandroupoleis.B3 = 0.00000000027
                fylaleksandroupoleis.B4 = -0.00000000004
                fylaleksandroupoleis.B5 = 0.00000000396

                Dim polaleksandroupoleis As New TwPolyline
                Dim prlaleksandroupoleis As New TwPoint
                ' The top edge is ΑΙΣΥΜΗ's bottom edge. The bottom-right corner is also ΑΙΝΟΣ's
                ' top-left.
                prlaleksandroupoleis.X = 646988.202
                prlaleksandroupoleis.Y = 4539835.527
                polaleksandroupoleis.AddPoint(prlaleksandroupoleis)
                prlaleksandroupoleis = New TwPoint
                ' The top edge is 21027.948 m wide and the bottom edge 21107.298 m, so this sheet
                ' is 79.35 m wider at the bottom.
                prlaleksandroupoleis.X = 668016.15
                prlaleksandroupoleis.Y = 4540287.135
                polaleksandroupoleis.AddPoint(prlaleksandroupoleis)
                prlaleksandroupoleis = New TwPoint
                prlaleksandroupoleis.X = 668650.406
                prlaleksandroupoleis.Y = 4512532.077
                polaleksandroupoleis.AddPoint(prlaleksandroupoleis)
                prlaleksandroupoleis = New TwPoint
                prlaleksandroupoleis.X = 647543.108
                prlaleksandroupoleis.Y = 4512081.043
                polaleksandroupoleis.AddPoint(prlaleksandroupoleis)

                fylaleksandroupoleis.Tpoly = polaleksandroupoleis

                FyllaXartou.Add(fylaleksandroupoleis.fName, fylaleksandroupoleis)
                '// Αλευραδα
                Dim fylaleuraas As New FylloXartou
                fylaleuraas.Id = "28"
                fylaleuraas.fName = "ΑΛΕΥΡΑΔΑ"

                ' One Phi value covers two rows of sheets. This sheet (top at Y 4319971.418) sits
                ' directly above ΑΓΡΙΝΙΟΝ (top at Y 4292221.617), and both carry Phi 38.45 and
                ' dLambda -2.15. Equal Phi and dLambda therefore do not mean the same place.
                fylaleuraas.Phi = 38.45
                fylaleuraas.dLambda = -2.15

                ' This shares its origin with ΑΓΡΙΝΙΟΝ but not its values (A0 279850.11 against
                ' 279848.93).
                fylaleuraas.A0 = 279850.11
                fylaleuraas.A1 = 0.9998524
                fylaleuraas.A2 = 0.0276683
                ' A3 is -0.00000000391 here and -0.00000000332 in ΑΓΡΙΝΙΟΝ.
                fylaleuraas.A3 = -0.00000000391
                fylaleuraas.A4 = 0.00000000361
                fylaleuraas.A5 = -0.00000000153
                fylaleuraas.B0 = 4291896.14
                fylaleuraas.B1 = -0.0276867
                fylaleuraas.B2 = 0.9998651
                fylaleuraas.B3 = 0.00000000026
                fylaleuraas.B4 = -0.00000000085
                fylaleuraas.B5 = -0.00000000776

                Dim polaleuraas As New TwPolyline
                Dim prlaleuraas As New TwPoint
                ' The top-left corner is also ΑΜΦΙΛΟΧΙΑ's top-right, the top-right corner is
                ' ΑΓΡΑΦΑ's bottom-left, and the bottom edge is ΑΓΡΙΝΙΟΝ's top edge.
                prlaleuraas.X = 261642.861
                prlaleuraas.Y = 4319971.418
                polaleuraas.AddPoint(prlaleuraas)
                prlaleuraas = New TwPoint
                ' The top edge is 21653.703 m wide. ΑΜΦΙΛΟΧΙΑ (21654.652) and ΒΟΝΙΤΣΑ (21655.689),
                ' in the same row, are within about 2 m of it.
                prlaleuraas.X = 283296.564
                prlaleuraas.Y = 4319346.692
                polaleuraas.AddPoint(prlaleuraas)
                prlaleuraas = New TwPoint
                prlaleuraas.X = 282536.23
                prlaleuraas.Y = 4291598.078
                polaleuraas.AddPoint(prlaleuraas)
                prlaleuraas = New TwPoint
                prlaleuraas.X = 260806.339
                prlaleuraas.Y = 4292221.617
                polaleuraas.AddPoint(prlaleuraas)

                fylaleuraas.Tpoly = polaleuraas

                FyllaXartou.Add(fylaleuraas.fName, fylaleuraas)
                '// Αλιβερι
                Dim fylaliveri As New FylloXartou
                fylaliveri.Id = "29"
                ' The key is ΑΛΙΒΕΡΙΟΝ as written here, not the shorter spelling in the heading
                ' comment.
                fylaliveri.fName = "ΑΛΙΒΕΡΙΟΝ"

                fylaliveri.Phi = 38.15
                fylaliveri.dLambda = 0.15

                ' A0 is 497061.31 while the sheet's left edge is at X 499800.272, so A0 lies
                ' 2738.962 m outside the boundary.
                fylaliveri.A0 = 497061.31
                fylaliveri.A1 = 0.9996101
                fylaliveri.A2 = 0.0003644
                fylaliveri.A3 = 0.00000000051
                fylaliveri.A4 = 0.0000000002
                fylaliveri.A5 = 0.00000000024
                fylaliveri.B0 = 4233369.39
                fylaliveri.B1 = -0.0003656
                fylaliveri.B2 = 0.9996466
                fylaliveri.B3 = -0.00000000024
                fylaliveri.B4 = -0.00000000055
                fylaliveri.B5 = -0.00000000026

                Dim polaliveri As New TwPolyline
                Dim prlaliveri As New TwPoint
                ' The left edge lies on X ≈ 499800 (499800.272 at the top, 499800.25 at the
                ' bottom).
                prlaliveri.X = 499800.272
                prlaliveri.Y = 4260889.014
                polaliveri.AddPoint(prlaliveri)
                prlaliveri = New TwPoint
                ' The top edge is 23253.846 m wide and the left edge 27740.577 m tall. That is
                ' about 1,400 m wider than ΑΘΗΝΑΙ - ΕΛΕΥΣΙΣ's 21875.718, which has the same Phi,
                ' so width cannot be derived from Phi alone.
                prlaliveri.X = 523054.118
                prlaliveri.Y = 4260922.687
                polaliveri.AddPoint(prlaliveri)
                prlaliveri = New TwPoint
                prlaliveri.X = 523134.247
                prlaliveri.Y = 4233182.037
                polaliveri.AddPoint(prlaliveri)
                prlaliveri = New TwPoint
                prlaliveri.X = 499800.25
                prlaliveri.Y = 4233148.437
                polaliveri.AddPoint(prlaliveri)

                fylaliveri.Tpoly = polaliveri

                FyllaXartou.Add(fylaliveri.fName, fylaliveri)
                '// Αλονησος
                Dim fylalonisos As New FylloXartou
                fylalonisos.Id = "30"
                ' The key has the doubled Ν (ΑΛΟΝΝΗΣΟΣ), which the heading comment drops.
                fylalonisos.fName = "ΑΛΟΝΝΗΣΟΣ"

                fylalonisos.Phi = 39.15
                fylalonisos.dLambda = 0.15

                fylalonisos.A0 = 497101.84
                ' A1 here, 0.9995705, is the lowest A1 in the dLambda 0.15 group, whose other rows
                ' run from 0.9996032 to 0.9996289.
                fylalonisos.A1 = 0.9995705
                fylalonisos.A2 = 0.0003652
                fylalonisos.A3 = -0.00000000088
                fylalonisos.A4 = -0.00000000077
                fylalonisos.A5 = -0.00000000239
                fylalonisos.B0 = 4344325.14
                fylalonisos.B1 = -0.0004004
                fylalonisos.B2 = 0.9995557
                fylalonisos.B3 = -0.00000000022
                fylalonisos.B4 = -0.00000000173
                fylalonisos.B5 = -0.00000000142

                Dim polalonisos As New TwPolyline
                Dim prlalonisos As New TwPoint
                ' The top edge is 21557.222 m wide and the left edge 27744.446 m tall. The left
                ' edge moves 76.417 m west going down (478242.979 to 478166.562).
                prlalonisos.X = 478242.979
                prlalonisos.Y = 4349696.426
                polalonisos.AddPoint(prlalonisos)
                prlalonisos = New TwPoint
                ' The right edge lies on X ≈ 499800 (499800.201 and 499800.257).
                prlalonisos.X = 499800.201
                prlalonisos.Y = 4349666.676
                polalonisos.AddPoint(prlalonisos)
                prlalonisos = New TwPoint
                prlalonisos.X = 499800.257
                prlalonisos.Y = 4321922.294
                polalonisos.AddPoint(prlalonisos)
                prlalonisos = New TwPoint
                prlalonisos.X = 478166.562
                prlalonisos.Y = 4321951.98
                polalonisos.AddPoint(prlalonisos)

                fylalonisos.Tpoly = polalonisos

                FyllaXartou.Add(fylalonisos.fName, fylalonisos)
                '// Αλμυρος
                Dim fylalmiros As New FylloXartou
                fylalmiros.Id = "31"
                fylalmiros.fName = "ΑΛΜΥΡΟΣ"

                fylalmiros.Phi = 39.15
                fylalmiros.dLambda = -0.45

                ' ΒΟΛΟΣ repeats these twelve values. ΑΡΓΑΛΑΣΤΗ has the same origin but carries its
                ' own set.
                fylalmiros.A0 = 410824.53
                fylalmiros.A1 = 0.9996479
                fylalmiros.A2 = 0.0114383
                fylalmiros.A3 = -0.00000000062
                fylalmiros.A4 = 0.00000000095
                fylalmiros.A5 = 0.00000000045
                fylalmiros.B0 = 4344835.32
                fylalmiros.B1 = -0.011442
                fylalmiros.B2 = 0.9996475
                fylalmiros.B3 = -0.00000000065
                fylalmiros.B4 = 0.00000000029
                fylalmiros.B5 = -0.00000000173

                Dim polalmiros As New TwPolyline
                Dim prlalmiros As New TwPoint
                ' The top edge is ΒΟΛΟΣ's bottom and the right edge is ΑΡΓΑΛΑΣΤΗ's left. The
                ' top-left corner is also ΒΕΛΕΣΤΙΝΟΝ's bottom-right.
                prlalmiros.X = 391935.799
                prlalmiros.Y = 4344862.019
                polalmiros.AddPoint(prlalmiros)
                prlalmiros = New TwPoint
                ' The top edge is 21573.382 m wide, within 0.4 m of ΑΡΓΑΛΑΣΤΗ's 21573.049 on the
                ' right.
                prlalmiros.X = 413509.181
                prlalmiros.Y = 4344594.013
                polalmiros.AddPoint(prlalmiros)
                prlalmiros = New TwPoint
                prlalmiros.X = 413203.641
                prlalmiros.Y = 4316848.983
                polalmiros.AddPoint(prlalmiros)
                prlalmiros = New TwPoint
                prlalmiros.X = 391553.833
                prlalmiros.Y = 4317116.494
                polalmiros.AddPoint(prlalmiros)

                fylalmiros.Tpoly = polalmiros

                FyllaXartou.Add(fylalmiros.fName, fylalmiros)
                '// Αμαλιας
                Dim fylamaliaas As New FylloXartou
                fylamaliaas.Id = "32"
                fylamaliaas.fName = "ΑΜΑΛΙΑΣ"

                fylamaliaas.Phi = 37.45
                fylamaliaas.dLambda = -2.15

                ' ΓΟΥΜΕΡΟΝ repeats these twelve values.
                fylamaliaas.A0 = 276805.78
                fylamaliaas.A1 = 0.9998655
                fylamaliaas.A2 = 0.0271118
                fylamaliaas.A3 = -0.00000000285
                fylamaliaas.A4 = 0.00000000273
                fylamaliaas.A5 = -0.00000000048
                fylamaliaas.B0 = 4180923.7
                fylamaliaas.B1 = -0.0271094
                fylamaliaas.B2 = 0.9998676
                fylamaliaas.B3 = 0.00000000023
                fylamaliaas.B4 = -0.00000000018
                fylamaliaas.B5 = -0.00000000562

                Dim polamaliaas As New TwPolyline
                Dim prlamaliaas As New TwPoint
                ' The left edge is ΒΑΡΘΟΛΟΜΙΟΝ's right edge, and the right edge is ΓΟΥΜΕΡΟΝ's left
                ' edge.
                prlamaliaas.X = 258324.22
                prlamaliaas.Y = 4208977.712
                polamaliaas.AddPoint(prlamaliaas)
                prlamaliaas = New TwPoint
                ' The top edge is 21955.961 m wide. The left edge moves 818.172 m west going down
                ' (258324.22 to 257506.048).
                prlamaliaas.X = 280280.181
                prlamaliaas.Y = 4208358.015
                polamaliaas.AddPoint(prlamaliaas)
                prlamaliaas = New TwPoint
                prlamaliaas.X = 279536.528
                prlamaliaas.Y = 4180613.269
                polamaliaas.AddPoint(prlamaliaas)
                prlamaliaas = New TwPoint
                prlamaliaas.X = 257506.048
                prlamaliaas.Y = 4181231.58
                polamaliaas.AddPoint(prlamaliaas)

                fylamaliaas.Tpoly = polamaliaas

                FyllaXartou.Add(fylamaliaas.fName, fylamaliaas)
                '// Αμμουδια
                Dim fylammoudia As New FylloXartou
                fylammoudia.Id = "33"
                fylammoudia.fName = "ΑΜΜΟΥΔΙΑ"

                fylammoudia.Phi = 39.15
                fylammoudia.dLambda = -3.15

                fylammoudia.A0 = 195095.61
                fylammoudia.A1 = 0.9999789
                fylammoudia.A2 = 0.0390932
                fylammoudia.A3 = -0.00000000367
                fylammoudia.A4 = 0.00000000361
                fylammoudia.A5 = -0.0000000006
                fylammoudia.B0 = 4350284.35
                fylammoudia.B1 = -0.0390904
                fylammoudia.B2 = 0.9999804
                fylammoudia.B3 = 0.00000000021
                fylammoudia.B4 = -0.00000000048
                fylammoudia.B5 = -0.00000000737

                Dim polammoudia As New TwPolyline
                Dim prlammoudia As New TwPoint
                ' The top edge is 21581.223 m wide. The left edge moves 1147.929 m west going down
                ' (176165.624 to 175017.695).
                prlammoudia.X = 176165.624
                prlammoudia.Y = 4350823.312
                polammoudia.AddPoint(prlammoudia)
                prlammoudia = New TwPoint
                prlammoudia.X = 197746.847
                prlammoudia.Y = 4349958.294
                polammoudia.AddPoint(prlammoudia)
                prlammoudia = New TwPoint
                prlammoudia.X = 196675.708
                prlammoudia.Y = 4322203.501
                polammoudia.AddPoint(prlammoudia)
                prlammoudia = New TwPoint
                prlammoudia.X = 175017.695
                prlammoudia.Y = 4323066.961
                polammoudia.AddPoint(prlammoudia)

                fylammoudia.Tpoly = polammoudia

                FyllaXartou.Add(fylammoudia.fName, fylammoudia)
                '// Αμοργος
                Dim fylamorgos As New FylloXartou
                fylamorgos.Id = "34"
                fylamorgos.fName = "ΑΜΟΡΓΟΣ"

                fylamorgos.Phi = 36.45
                fylamorgos.dLambda = 2.15

                ' This set is identical to ΑΙΓΙΑΛΗ's.
                fylamorgos.A0 = 675522.25
                fylamorgos.A1 = 0.9997942
                fylamorgos.A2 = -0.0205583
                fylamorgos.A3 = 0.00000000258
                fylamorgos.A4 = -0.000000002
                fylamorgos.A5 = -0.00000000163
                fylamorgos.B0 = 4068776.74
                fylamorgos.B1 = 0.0205361
                fylamorgos.B2 = 0.9997645
                fylamorgos.B3 = 0.00000000005
                fylamorgos.B4 = 0.00000000009
                fylamorgos.B5 = 0.00000000443

                Dim polamorgos As New TwPolyline
                Dim prlamorgos As New TwPoint
                ' The right edge is ΑΙΓΙΑΛΗ's left edge.
                prlamorgos.X = 649589.278
                prlamorgos.Y = 4095787.683
                polamorgos.AddPoint(prlamorgos)
                prlamorgos = New TwPoint
                ' The top edge is 22248.112 m wide, 0.909 m less than ΑΙΓΙΑΛΗ's 22249.021 on the
                ' right.
                prlamorgos.X = 671837.39
                prlamorgos.Y = 4096210.383
                polamorgos.AddPoint(prlamorgos)
                prlamorgos = New TwPoint
                prlamorgos.X = 672399.221
                prlamorgos.Y = 4068472.45
                polamorgos.AddPoint(prlamorgos)
                prlamorgos = New TwPoint
                prlamorgos.X = 650078.392
                prlamorgos.Y = 4068050.819
                polamorgos.AddPoint(prlamorgos)

                fylamorgos.Tpoly = polamorgos

                FyllaXartou.Add(fylamorgos.fName, fylamorgos)
                '// Αμυγδαλεια
                Dim fylamigdaleia As New FylloXartou
                fylamigdaleia.Id = "35"
                ' The key is ΑΜΥΓΔΑΛΕΑ as written here. The heading comment spells it differently,
                ' and only fName reaches the table.
                fylamigdaleia.fName = "ΑΜΥΓΔΑΛΕΑ"

                fylamigdaleia.Phi = 38.15
                fylamigdaleia.dLambda = -1.45

                ' These values carry about fifteen significant digits and are set in the order A0,
                ' A2, A4, A1, A5, A3. Each line writes a different member, so all six A terms
                ' still receive a value.
                fylamigdaleia.A0 = 322072.849637829
                fylamigdaleia.A2 = 0.0219556535573051
                fylamigdaleia.A4 = 0.00000000231665107926
                ' Rounded to seven places, this A1 is 0.9997539, against 0.9997509 for ΑΙΓΙΟΝ at
                ' the same origin.
                fylamigdaleia.A1 = 0.999753922098144
                fylamigdaleia.A5 = -0.00000000218376509847214
                fylamigdaleia.A3 = -0.0000000026289408357031

                ' The B terms follow the same shuffled order (B0, B2, B4, B1, B5, B3). Every B
                ' member is still assigned exactly once.
                fylamigdaleia.B0 = 4235327.90285544
                fylamigdaleia.B2 = 0.999883331523648
                fylamigdaleia.B4 = -0.0000000035871253879253
                fylamigdaleia.B1 = -0.021878078148597
                fylamigdaleia.B5 = -0.00000000670533038096716
                fylamigdaleia.B3 = -0.000000000118756853270992

                Dim polamigdaleia As New TwPolyline
                Dim prlamigdaleia As New TwPoint
                ' The bottom edge is ΑΙΓΙΟΝ's top edge. The top-right corner is also ΑΜΦΙΣΣΑ's
                ' bottom-left.
                prlamigdaleia.X = 325388.64
                prlamigdaleia.Y = 4262783.892
                polamigdaleia.AddPoint(prlamigdaleia)
                prlamigdaleia = New TwPoint
                ' The top edge is 21803.119 m wide, within about 1.2 m of ΑΡΑΧΩΒΑ (21801.892) and
                ' ΒΑΓΙΑ (21801.042) in the same row.
                prlamigdaleia.X = 347191.759
                prlamigdaleia.Y = 4262339.602
                polamigdaleia.AddPoint(prlamigdaleia)
                prlamigdaleia = New TwPoint
                prlamigdaleia.X = 346665.592
                prlamigdaleia.Y = 4234596.034
                polamigdaleia.AddPoint(prlamigdaleia)
                prlamigdaleia = New TwPoint
                prlamigdaleia.X = 324787.22
                prlamigdaleia.Y = 4235039.408
                polamigdaleia.AddPoint(prlamigdaleia)

                fylamigdaleia.Tpoly = polamigdaleia

                FyllaXartou.Add(fylamigdaleia.fName, fylamigdaleia)
                '// Αμφικλεια
                Dim fylamfikleia As New FylloXartou
                fylamfikleia.Id = "36"
                fylamfikleia.fName = "ΑΜΦΙΚΛΕΙΑ"

                fylamfikleia.Phi = 38.45
                fylamfikleia.dLambda = -1.15

                ' ΑΜΦΙΣΣΑ has the same origin with close but different values (A0 366746.6 there,
                ' 366746.52 here).
                fylamfikleia.A0 = 366746.52
                fylamfikleia.A1 = 0.9997048
                fylamfikleia.A2 = 0.0167687
                fylamfikleia.A3 = -0.00000000102
                fylamfikleia.A4 = 0.00000000221
                fylamfikleia.A5 = 0.0000000007
                fylamfikleia.B0 = 4289963.81
                fylamfikleia.B1 = -0.0167636
                fylamfikleia.B2 = 0.9996878
                fylamfikleia.B3 = -0.00000000037
                fylamfikleia.B4 = -0.0000000004
                fylamfikleia.B5 = -0.0000000029

                Dim polamfikleia As New TwPolyline
                Dim prlamfikleia As New TwPoint
                ' The left edge is ΑΜΦΙΣΣΑ's right edge, and the bottom edge is ΑΡΑΧΩΒΑ's top
                ' edge.
                prlamfikleia.X = 369447.659
                prlamfikleia.Y = 4289698.501
                polamfikleia.AddPoint(prlamfikleia)
                prlamfikleia = New TwPoint
                ' The top edge is 21726.274 m wide, 0.544 m less than ΑΜΦΙΣΣΑ's 21726.818 on the
                ' left.
                prlamfikleia.X = 391173.933
                prlamfikleia.Y = 4289372.126
                polamfikleia.AddPoint(prlamfikleia)
                prlamfikleia = New TwPoint
                prlamfikleia.X = 390796.109
                prlamfikleia.Y = 4261628.888
                polamfikleia.AddPoint(prlamfikleia)
                prlamfikleia = New TwPoint
                prlamfikleia.X = 368994.217
                prlamfikleia.Y = 4261954.61
                polamfikleia.AddPoint(prlamfikleia)

                fylamfikleia.Tpoly = polamfikleia

                FyllaXartou.Add(fylamfikleia.fName, fylamfikleia)
                '// Αμφιλοχια
                Dim fylamfisa As New FylloXartou
                ' The local fylamfisa holds ΑΜΦΙΛΟΧΙΑ and fylamfisam holds ΑΜΦΙΣΣΑ. Only fName
                ' reaches the table, so local names say nothing about which sheet a block builds.
                fylamfisa.Id = "37"
                fylamfisa.fName = "ΑΜΦΙΛΟΧΙΑ"

                fylamfisa.Phi = 38.45
                fylamfisa.dLambda = -2.45

                ' ΑΣΤΑΚΟΣ and ΒΟΝΙΤΣΑ repeat this exact set, including the explicit 0 for B4, so
                ' one correction means three edits.
                fylamfisa.A0 = 236395.18
                fylamfisa.A1 = 0.9999088
                fylamfisa.A2 = 0.0331796
                fylamfisa.A3 = -0.0000000033
                fylamfisa.A4 = 0.00000000321
                fylamfisa.A5 = -0.00000000052
                fylamfisa.B0 = 4293221.14
                fylamfisa.B1 = -0.0331876
                fylamfisa.B2 = 0.9999168
                fylamfisa.B3 = 0.00000000013
                fylamfisa.B4 = 0
                fylamfisa.B5 = -0.00000000647

                Dim polamfisa As New TwPolyline
                Dim prlamfisa As New TwPoint
                ' Every side is shared. The top-left corner is ΑΡΤΑ's bottom-right, the top-right
                ' is ΑΛΕΥΡΑΔΑ's top-left, the bottom edge is ΑΣΤΑΚΟΣ's top and the left edge is
                ' ΒΟΝΙΤΣΑ's right.
                prlamfisa.X = 239988.209
                prlamfisa.Y = 4320655.776
                polamfisa.AddPoint(prlamfisa)
                prlamfisa = New TwPoint
                ' The top edge is 21654.652 m wide, between ΑΛΕΥΡΑΔΑ's 21653.703 and ΒΟΝΙΤΣΑ's
                ' 21655.689 in the same row.
                prlamfisa.X = 261642.861
                prlamfisa.Y = 4319971.418
                polamfisa.AddPoint(prlamfisa)
                prlamfisa = New TwPoint
                prlamfisa.X = 260806.339
                prlamfisa.Y = 4292221.617
                polamfisa.AddPoint(prlamfisa)
                prlamfisa = New TwPoint
                prlamfisa.X = 239075.457
                prlamfisa.Y = 4292904.67
                polamfisa.AddPoint(prlamfisa)

                fylamfisa.Tpoly = polamfisa

                FyllaXartou.Add(fylamfisa.fName, fylamfisa)
                '// Αμφισσα
                Dim fylamfisam As New FylloXartou
                fylamfisam.Id = "38"
                fylamfisam.fName = "ΑΜΦΙΣΣΑ"

                fylamfisam.Phi = 38.45
                fylamfisam.dLambda = -1.15

                fylamfisam.A0 = 366746.6
                fylamfisam.A1 = 0.9996808
                fylamfisam.A2 = 0.0167739
                fylamfisam.A3 = -0.00000000061
                fylamfisam.A4 = 0.00000000198
                fylamfisam.A5 = -0.00000000048
                fylamfisam.B0 = 4289963.7
                fylamfisam.B1 = -0.0167698
                fylamfisam.B2 = 0.9996828
                ' B3 here is -0.0000000009 (-9e-10), against -0.00000000037 for ΑΜΦΙΚΛΕΙΑ at the
                ' same origin.
                fylamfisam.B3 = -0.0000000009
                fylamfisam.B4 = 0.00000000013
                fylamfisam.B5 = -0.00000000224

                Dim polamfisam As New TwPolyline
                Dim prlamfisam As New TwPoint
                ' The right edge is ΑΜΦΙΚΛΕΙΑ's left edge. The bottom-left corner is also
                ' ΑΜΥΓΔΑΛΕΑ's top-right.
                prlamfisam.X = 347720.841
                prlamfisam.Y = 4290084.256
                polamfisam.AddPoint(prlamfisam)
                prlamfisam = New TwPoint
                ' The top edge is 21726.818 m wide and shares its right end with ΑΜΦΙΚΛΕΙΑ.
                prlamfisam.X = 369447.659
                prlamfisam.Y = 4289698.501
                polamfisam.AddPoint(prlamfisam)
                prlamfisam = New TwPoint
                prlamfisam.X = 368994.217
                prlamfisam.Y = 4261954.61
                polamfisam.AddPoint(prlamfisam)
                prlamfisam = New TwPoint
                prlamfisam.X = 347191.759
                prlamfisam.Y = 4262339.602
                polamfisam.AddPoint(prlamfisam)

                fylamfisam.Tpoly = polamfisam

                FyllaXartou.Add(fylamfisam.fName, fylamfisam)
                '// Ανατολικη Υδρα
                Dim fylanatoliki As New FylloXartou
                fylanatoliki.Id = "39"
                fylanatoliki.fName = "ΑΝΑΤΟΛΙΚΗ ΥΔΡΑ"

                fylanatoliki.Phi = 37.15
                fylanatoliki.dLambda = -0.15

                ' For dLambda -0.15, A0 rises with Phi: 451761.85 at 35.45, 452679.92 here at
                ' 37.15, about 452996 at 37.45, 453315.1 at 38.15, 454626.92 at 40.15 and
                ' 455303.29 at 41.15.
                fylanatoliki.A0 = 452679.92
                fylanatoliki.A1 = 0.999628
                fylanatoliki.A2 = 0.0056605
                fylanatoliki.A3 = 0.00000000007
                fylanatoliki.A4 = 0.00000000085
                fylanatoliki.A5 = 0.00000000045
                fylanatoliki.B0 = 4122565.15
                fylanatoliki.B1 = -0.005657
                fylanatoliki.B2 = 0.9996206
                fylanatoliki.B3 = -0.00000000001
                fylanatoliki.B4 = 0.00000000016
                fylanatoliki.B5 = -0.00000000155

                Dim polanatoliki As New TwPolyline
                Dim prlanatoliki As New TwPoint
                ' The top edge is ΑΓΙΑ ΜΑΡΙΝΑ's bottom edge.
                prlanatoliki.X = 455603.421
                prlanatoliki.Y = 4150050.996
                polanatoliki.AddPoint(prlanatoliki)
                prlanatoliki = New TwPoint
                ' The top edge is 22098.647 m wide and the left edge 27736.11 m tall.
                prlanatoliki.X = 477702.068
                prlanatoliki.Y = 4149962.994
                polanatoliki.AddPoint(prlanatoliki)
                prlanatoliki = New TwPoint
                prlanatoliki.X = 477628.66
                prlanatoliki.Y = 4122227.092
                polanatoliki.AddPoint(prlanatoliki)
                prlanatoliki = New TwPoint
                prlanatoliki.X = 455456.547
                prlanatoliki.Y = 4122314.886
                polanatoliki.AddPoint(prlanatoliki)

                fylanatoliki.Tpoly = polanatoliki

                FyllaXartou.Add(fylanatoliki.fName, fylanatoliki)
                '// Ανδρος
                Dim fylandros As New FylloXartou
                fylandros.Id = "40"
                fylandros.fName = "ΑΝΔΡΟΣ"

                fylandros.Phi = 37.45
                fylandros.dLambda = 1.15

                ' These twelve values and this origin are repeated for ΓΑΥΡΙΟΝ (ΑΝΑΤΟΛ. ΤΜΗΜΑ), Id
                ' "077b".
                fylandros.A0 = 585124.89
                fylandros.A1 = 0.9996411
                fylandros.A2 = -0.0103188
                fylandros.A3 = 0.00000000116
                fylandros.A4 = -0.00000000096
                fylandros.A5 = 0.00000000009
                fylandros.B0 = 4178339.97
                fylandros.B1 = 0.0103221
                fylandros.B2 = 0.9996385
                fylandros.B3 = 0.00000000007
                fylandros.B4 = 0.00000000004
                fylandros.B5 = 0.00000000211

                Dim polandros As New TwPolyline
                Dim prlandros As New TwPoint
                ' The left edge runs from "077a"'s top-right to "077b"'s bottom-right. The
                ' midpoint (565763.13, 4191804.9685) is a corner of both ΓΑΥΡΙΟΝ halves but not of
                ' this sheet, which keeps four points.
                prlandros.X = 565651.674
                prlandros.Y = 4205674.363
                polandros.AddPoint(prlandros)
                prlandros = New TwPoint
                ' The top edge is 21950.961 m wide. The left edge moves 222.912 m east going down
                ' (565651.674 to 565874.586).
                prlandros.X = 587602.635
                prlandros.Y = 4205880.741
                polandros.AddPoint(prlandros)
                prlandros = New TwPoint
                prlandros.X = 587899.876
                prlandros.Y = 4178141.502
                polandros.AddPoint(prlandros)
                prlandros = New TwPoint
                prlandros.X = 565874.586
                prlandros.Y = 4177935.574
                polandros.AddPoint(prlandros)

                fylandros.Tpoly = polandros

                FyllaXartou.Add(fylandros.fName, fylandros)
                '// Ανταρτικον
                Dim fylantikid As New FylloXartou
                fylantikid.Id = "41"
                fylantikid.fName = "ΑΝΤΑΡΤΙΚΟΝ"

                fylantikid.Phi = 40.45
                fylantikid.dLambda = -2.45

                ' For dLambda -2.45, A0 rises with Phi: 232749.25 at 37.45 (ΒΑΡΘΟΛΟΜΙΟΝ),
                ' 236395.18 at 38.45, 238247.86 at 39.15, 242011.95 at 40.15 (ΓΡΑΜΟΣ) and 243923.6
                ' here at 40.45.
                fylantikid.A0 = 243923.6
                fylantikid.A1 = 0.9998098
                fylantikid.A2 = 0.0346103
                fylantikid.A3 = -0.00000000328
                fylantikid.A4 = 0.00000000313
                fylantikid.A5 = -0.00000000041
                fylantikid.B0 = 4515225.18
                fylantikid.B1 = -0.0345871
                fylantikid.B2 = 0.9998054
                fylantikid.B3 = -0.00000000037
                fylantikid.B4 = -0.00000000033
                fylantikid.B5 = -0.00000000593

                Dim polantikid As New TwPolyline
                Dim prlantikid As New TwPoint
                ' The top edge is 21030.084 m wide. The left edge moves 951.951 m west going down
                ' (247467.352 to 246515.401).
                prlantikid.X = 247467.352
                prlantikid.Y = 4542696.102
                polantikid.AddPoint(prlantikid)
                prlantikid = New TwPoint
                prlantikid.X = 268497.436
                prlantikid.Y = 4542003.252
                polantikid.AddPoint(prlantikid)
                prlantikid = New TwPoint
                prlantikid.X = 267624.973
                prlantikid.Y = 4514246.017
                polantikid.AddPoint(prlantikid)
                prlantikid = New TwPoint
                prlantikid.X = 246515.401
                prlantikid.Y = 4514937.992
                polantikid.AddPoint(prlantikid)

                fylantikid.Tpoly = polantikid

                FyllaXartou.Add(fylantikid.fName, fylantikid)
                '// Αντικυθηρα
                Dim fylantikiidira As New FylloXartou
                fylantikiidira.Id = "42"
                fylantikiidira.fName = "ΑΝΤΙΚΥΘΗΡΑ"

                ' Phi 35.45 appears only in this entry.
                fylantikiidira.Phi = 35.45
                fylantikiidira.dLambda = -0.15

                fylantikiidira.A0 = 451761.85
                fylantikiidira.A1 = 0.9996397
                fylantikiidira.A2 = 0.0054326
                fylantikiidira.A3 = -0.00000000022
                fylantikiidira.A4 = 0.00000000063
                fylantikiidira.A5 = 0.00000000006
                fylantikiidira.B0 = 3956197.62
                fylantikiidira.B1 = -0.0054298
                fylantikiidira.B2 = 0.9996287
                fylantikiidira.B3 = -0.00000000062
                fylantikiidira.B4 = -0.00000000088
                fylantikiidira.B5 = -0.00000000282

                Dim polantikiidira As New TwPolyline
                Dim prlantikiidira As New TwPoint
                ' The top edge is 22533.436 m wide and the left edge 27729.69 m tall.
                prlantikiidira.X = 426192.645
                prlantikiidira.Y = 3983844.55
                polantikiidira.AddPoint(prlantikiidira)
                prlantikiidira = New TwPoint
                prlantikiidira.X = 448726.081
                prlantikiidira.Y = 3983684.698
                polantikiidira.AddPoint(prlantikiidira)
                prlantikiidira = New TwPoint
                prlantikiidira.X = 448565.421
                prlantikiidira.Y = 3955955.467
                polantikiidira.AddPoint(prlantikiidira)
                prlantikiidira = New TwPoint
                prlantikiidira.X = 425961.068
                prlantikiidira.Y = 3956114.86
                polantikiidira.AddPoint(prlantikiidira)

                fylantikiidira.Tpoly = polantikiidira

                FyllaXartou.Add(fylantikiidira.fName, fylantikiidira)
                '// Αντισκαριον
                Dim fylantiskarion As New FylloXartou
                fylantiskarion.Id = "43"
                fylantiskarion.fName = "ΑΝΤΙΣΚΑΡΙΟΝ"

                fylantiskarion.Phi = 35.15
                fylantiskarion.dLambda = 1.15

                ' ΑΝΩΓΕΙΑ and ΑΧΕΝΤΡΙΑΣ share this origin, and each of the three has its own
                ' values. B3 is an explicit 0.
                fylantiskarion.A0 = 587903.12
                fylantiskarion.A1 = 0.9996239
                fylantiskarion.A2 = -0.0096907
                fylantiskarion.A3 = 0.00000000092
                fylantiskarion.A4 = -0.00000000112
                fylantiskarion.A5 = 0.00000000016
                fylantiskarion.B0 = 3901042.1
                fylantiskarion.B1 = 0.0096897
                fylantiskarion.B2 = 0.9996203
                fylantiskarion.B3 = 0
                fylantiskarion.B4 = -0.00000000015
                fylantiskarion.B5 = 0.00000000195

                Dim polantiskarion As New TwPolyline
                Dim prlantiskarion As New TwPoint
                ' The top edge is 25096.317 m wide, about 2,400 m more than ΑΝΩΓΕΙΑ's 22675.168 at
                ' the same Phi and dLambda. The sheet's Y range (3845143.326 to 3873084.967) also
                ' lies entirely below B0 (3901042.1).
                prlantiskarion.X = 565960.929
                prlantiskarion.Y = 3872868.28
                polantiskarion.AddPoint(prlantiskarion)
                prlantiskarion = New TwPoint
                ' The right edge is ΑΧΕΝΤΡΙΑΣ's left edge.
                prlantiskarion.X = 591057.246
                prlantiskarion.Y = 3873084.967
                polantiskarion.AddPoint(prlantiskarion)
                prlantiskarion = New TwPoint
                prlantiskarion.X = 591333.935
                prlantiskarion.Y = 3845359.307
                polantiskarion.AddPoint(prlantiskarion)
                prlantiskarion = New TwPoint
                ' The bottom edge is 25172.428 m wide (591333.935 - 566161.507), 76.111 m more
                ' than the top. The left edge is 27724.954 m tall.
                prlantiskarion.X = 566161.507
                prlantiskarion.Y = 3845143.326
                polantiskarion.AddPoint(prlantiskarion)

                fylantiskarion.Tpoly = polantiskarion

                FyllaXartou.Add(fylantiskarion.fName, fylantiskarion)
                '// Ανω Βιαννος
                Dim fylanwbiannos As New FylloXartou
                fylanwbiannos.Id = "44"
                fylanwbiannos.fName = "ΑΝΩ ΒΙΑΝΝΟΣ"

                fylanwbiannos.Phi = 35.15
                fylanwbiannos.dLambda = 1.45

                ' ΑΓ.ΝΙΚΟΛΑΟΣ - ΚΡΗΤΗΣ has the same origin with different values (A0 633386.86
                ' there, 633386.33 here).
                fylanwbiannos.A0 = 633386.33
                fylanwbiannos.A1 = 0.9997178
                fylanwbiannos.A2 = -0.014806
                fylanwbiannos.A3 = 0.00000000096
                fylanwbiannos.A4 = -0.00000000175
                fylanwbiannos.A5 = 0.00000000168
                fylanwbiannos.B0 = 3901598.47
                fylanwbiannos.B1 = 0.0147836
                fylanwbiannos.B2 = 0.9997164
                fylanwbiannos.B3 = -0.00000000093
                fylanwbiannos.B4 = 0.00000000086
                fylanwbiannos.B5 = 0.00000000263

                Dim polanwbiannos As New TwPolyline
                Dim prlanwbiannos As New TwPoint
                ' The top edge is 22788.393 m wide. The left edge moves 346.768 m east going down
                ' (613733.735 to 614080.503).
                prlanwbiannos.X = 613733.735
                prlanwbiannos.Y = 3884432.824
                polanwbiannos.AddPoint(prlanwbiannos)
                prlanwbiannos = New TwPoint
                ' This corner is also ΑΓ.ΝΙΚΟΛΑΟΣ - ΚΡΗΤΗΣ's bottom-left.
                prlanwbiannos.X = 636522.128
                prlanwbiannos.Y = 3884747.322
                polanwbiannos.AddPoint(prlanwbiannos)
                prlanwbiannos = New TwPoint
                prlanwbiannos.X = 636938.301
                prlanwbiannos.Y = 3857019.391
                polanwbiannos.AddPoint(prlanwbiannos)
                prlanwbiannos = New TwPoint
                prlanwbiannos.X = 614080.503
                prlanwbiannos.Y = 3856705.902
                polanwbiannos.AddPoint(prlanwbiannos)

                fylanwbiannos.Tpoly = polanwbiannos

                FyllaXartou.Add(fylanwbiannos.fName, fylanwbiannos)
                '// Ανωγεια
                Dim fylanoigeia As New FylloXartou
                fylanoigeia.Id = "45"
                fylanoigeia.fName = "ΑΝΩΓΕΙΑ"

                fylanoigeia.Phi = 35.15
                fylanoigeia.dLambda = 1.15

                ' A0 is 587903.08 here, 587903.12 for ΑΝΤΙΣΚΑΡΙΟΝ and 587913 for ΑΧΕΝΤΡΙΑΣ, so the
                ' three sheets of this origin differ in A0 by up to 9.92.
                fylanoigeia.A0 = 587903.08
                fylanoigeia.A1 = 0.9996394
                fylanoigeia.A2 = -0.0096683
                fylanoigeia.A3 = 0.00000000011
                fylanoigeia.A4 = -0.00000000077
                fylanoigeia.A5 = 0.00000000128
                fylanoigeia.B0 = 3901042
                fylanoigeia.B1 = 0.0096726
                fylanoigeia.B2 = 0.9996644
                fylanoigeia.B3 = -0.00000000002
                fylanoigeia.B4 = -0.00000000001
                fylanoigeia.B5 = 0.00000000099

                Dim polanoigeia As New TwPolyline
                Dim prlanoigeia As New TwPoint
                ' The top edge is 22675.168 m wide. This sheet spans Y 3900611.274 to 3928539.627,
                ' so it lies above B0 (3901042), while ΑΝΤΙΣΚΑΡΙΟΝ with nearly the same A0 and B0
                ' lies below it.
                prlanoigeia.X = 567823.48
                prlanoigeia.Y = 3928338.544
                polanoigeia.AddPoint(prlanoigeia)
                prlanoigeia = New TwPoint
                prlanoigeia.X = 590498.648
                prlanoigeia.Y = 3928539.627
                polanoigeia.AddPoint(prlanoigeia)
                prlanoigeia = New TwPoint
                prlanoigeia.X = 590778.814
                prlanoigeia.Y = 3900811.739
                polanoigeia.AddPoint(prlanoigeia)
                prlanoigeia = New TwPoint
                prlanoigeia.X = 568033.586
                prlanoigeia.Y = 3900611.274
                polanoigeia.AddPoint(prlanoigeia)

                fylanoigeia.Tpoly = polanoigeia

                FyllaXartou.Add(fylanoigeia.fName, fylanoigeia)
                '// Αραχωβα
                Dim fylaraxova As New FylloXartou
                fylaraxova.Id = "46"
                fylaraxova.fName = "ΑΡΑΧΩΒΑ"

                fylaraxova.Phi = 38.15
                fylaraxova.dLambda = -1.15

                ' ΔΕΡΒΕΝΙΟΝ has the same origin with different values (A0 365821.41 there).
                fylaraxova.A0 = 365822.16
                fylaraxova.A1 = 0.9996358
                fylaraxova.A2 = 0.016563
                fylaraxova.A3 = 0.00000000028
                fylaraxova.A4 = 0.00000000185
                fylaraxova.A5 = 0.00000000024
                fylaraxova.B0 = 4234483.24
                fylaraxova.B1 = -0.0166185
                fylaraxova.B2 = 0.9996973
                fylaraxova.B3 = 0.00000000072
                fylaraxova.B4 = 0.00000000014
                fylaraxova.B5 = -0.00000000247

                Dim polaraxova As New TwPolyline
                Dim prlaraxova As New TwPoint
                ' The top edge is ΑΜΦΙΚΛΕΙΑ's bottom edge. The bottom-left corner is also
                ' ΔΕΡΒΕΝΙΟΝ's top-right.
                prlaraxova.X = 368994.217
                prlaraxova.Y = 4261954.61
                polaraxova.AddPoint(prlaraxova)
                prlaraxova = New TwPoint
                ' The top edge is 21801.892 m wide, 0.85 m more than ΒΑΓΙΑ's 21801.042 in the same
                ' row.
                prlaraxova.X = 390796.109
                prlaraxova.Y = 4261628.888
                polaraxova.AddPoint(prlaraxova)
                prlaraxova = New TwPoint
                prlaraxova.X = 390420.37
                prlaraxova.Y = 4233886.784
                polaraxova.AddPoint(prlaraxova)
                prlaraxova = New TwPoint
                prlaraxova.X = 368543.275
                prlaraxova.Y = 4234211.839
                polaraxova.AddPoint(prlaraxova)

                fylaraxova.Tpoly = polaraxova

                FyllaXartou.Add(fylaraxova.fName, fylaraxova)
                '// Αργαλαστη
                Dim fylargalasti As New FylloXartou
                fylargalasti.Id = "47"
                fylargalasti.fName = "ΑΡΓΑΛΑΣΤΗ"

                fylargalasti.Phi = 39.15
                fylargalasti.dLambda = -0.45

                ' This has the same origin as ΑΛΜΥΡΟΣ and ΒΟΛΟΣ, but its own coefficient set.
                fylargalasti.A0 = 410824.95
                fylargalasti.A1 = 0.9996282
                fylargalasti.A2 = 0.0114542
                fylargalasti.A3 = 0.00000000052
                fylargalasti.A4 = 0.00000000113
                fylargalasti.A5 = 0.00000000096
                fylargalasti.B0 = 4344835.24
                fylargalasti.B1 = -0.0114073
                fylargalasti.B2 = 0.9996532
                fylargalasti.B3 = -0.00000000108
                fylargalasti.B4 = 0.00000000078
                fylargalasti.B5 = -0.00000000022

                Dim polargalasti As New TwPolyline
                Dim prlargalasti As New TwPoint
                ' The left edge is ΑΛΜΥΡΟΣ's right edge, and the top-left corner is also ΒΟΛΟΣ's
                ' bottom-right.
                prlargalasti.X = 413509.181
                prlargalasti.Y = 4344594.013
                polargalasti.AddPoint(prlargalasti)
                prlargalasti = New TwPoint
                ' The top edge is 21573.049 m wide, within 0.4 m of ΑΛΜΥΡΟΣ's 21573.382 on the
                ' left.
                prlargalasti.X = 435082.23
                prlargalasti.Y = 4344385.584
                polargalasti.AddPoint(prlargalasti)
                prlargalasti = New TwPoint
                prlargalasti.X = 434853.102
                prlargalasti.Y = 4316640.951
                polargalasti.AddPoint(prlargalasti)
                prlargalasti = New TwPoint
                prlargalasti.X = 413203.641
                prlargalasti.Y = 4316848.983
                polargalasti.AddPoint(prlargalasti)

                fylargalasti.Tpoly = polargalasti

                FyllaXartou.Add(fylargalasti.fName, fylargalasti)
                '// Αργος
                Dim fylargos As New FylloXartou
                fylargos.Id = "48"
                fylargos.fName = "ΑΡΓΟΣ"

                fylargos.Phi = 37.45
                fylargos.dLambda = -1.15

                ' For dLambda -1.15, A0 rises with Phi by about 900 to 950 per step: 363106.91 at
                ' 36.45, 364001.39 at 37.15, 364905.91 here at 37.45, 365822.16 at 38.15,
                ' 366746.52 at 38.45, 367684.08 at 39.15, 368630.23 at 39.45 and 370552.68 at
                ' 40.45.
                fylargos.A0 = 364905.91
                fylargos.A1 = 0.9997295
                fylargos.A2 = 0.0163542
                fylargos.A3 = -0.00000000195
                fylargos.A4 = 0.00000000036
                fylargos.A5 = 0.0000000001
                fylargos.B0 = 4179006.55
                fylargos.B1 = -0.0163949
                fylargos.B2 = 0.9996791
                fylargos.B3 = -0.0000000003
                fylargos.B4 = -0.00000000136
                fylargos.B5 = -0.00000000306

                Dim polargos As New TwPolyline
                Dim prlargos As New TwPoint
                prlargos.X = 367648.924
                prlargos.Y = 4178729.611
                polargos.AddPoint(prlargos)
                prlargos = New TwPoint
                ' The top edge is 22026.243 m wide, close to ΑΓΙΑ ΜΑΡΙΝΑ's 22024.757 and
                ' ΔΗΜΗΤΣΑΝΑ's 22027.622, whose tops sit near the same Y.
                prlargos.X = 389675.167
                prlargos.Y = 4178405.982
                polargos.AddPoint(prlargos)
                prlargos = New TwPoint
                prlargos.X = 389305.717
                prlargos.Y = 4150667.272
                polargos.AddPoint(prlargos)
                prlargos = New TwPoint
                ' The bottom edge is ΑΣΤΡΟΣ's top edge.
                prlargos.X = 367205.531
                prlargos.Y = 4150990.161
                polargos.AddPoint(prlargos)

                fylargos.Tpoly = polargos

                FyllaXartou.Add(fylargos.fName, fylargos)
                '// Αργος Ορεστικον
                Dim fylargosor As New FylloXartou
                fylargosor.Id = "49"
                fylargosor.fName = "ΑΡΓΟΣ ΟΡΕΣΤΙΚΟΝ"

                fylargosor.Phi = 40.15
                fylargosor.dLambda = -2.15

                ' ΓΡΕΒΕΝΑ has the same origin with different values (A0 284538.99 there, 284539.37
                ' here).
                fylargosor.A0 = 284539.37
                fylargosor.A1 = 0.9997625
                fylargosor.A2 = 0.028591
                fylargosor.A3 = -0.0000000025
                fylargosor.A4 = 0.00000000271
                fylargosor.A5 = -0.00000000025
                fylargosor.B0 = 4458382.02
                fylargosor.B1 = -0.0286009
                fylargosor.B2 = 0.9997829
                fylargosor.B3 = 0.00000000047
                fylargosor.B4 = -0.00000000028
                fylargosor.B5 = -0.00000000543

                Dim polargosor As New TwPolyline
                Dim prlargosor As New TwPoint
                ' The top edge is 21187.961 m wide, within about 1.5 m of ΓΡΑΜΟΣ's 21189.424 and
                ' ΒΕΒΕΛΝΤΟΣ's 21186.239.
                prlargosor.X = 266756.948
                prlargosor.Y = 4486489.709
                polargosor.AddPoint(prlargosor)
                prlargosor = New TwPoint
                prlargosor.X = 287944.909
                prlargosor.Y = 4485858.871
                polargosor.AddPoint(prlargosor)
                prlargosor = New TwPoint
                prlargosor.X = 287159.977
                prlargosor.Y = 4458104.395
                polargosor.AddPoint(prlargosor)
                prlargosor = New TwPoint
                ' The bottom edge is ΓΡΕΒΕΝΑ's top edge.
                prlargosor.X = 265893.374
                prlargosor.Y = 4458734.337
                polargosor.AddPoint(prlargosor)

                fylargosor.Tpoly = polargosor

                FyllaXartou.Add(fylargosor.fName, fylargosor)
                '// Αργοστολιον
                Dim fylargostoli As New FylloXartou
                fylargostoli.Id = "50"
                fylargostoli.fName = "ΑΡΓΟΣΤΟΛΙΟΝ"

                fylargostoli.Phi = 38.15
                fylargostoli.dLambda = -3.15

                ' This set is identical to ΑΘΕΡΑΣ's.
                fylargostoli.A0 = 190802.24
                fylargostoli.A1 = 1.0000548
                fylargostoli.A2 = 0.0382526
                fylargostoli.A3 = -0.00000000374
                fylargostoli.A4 = 0.00000000352
                fylargostoli.A5 = 0.00000000017
                fylargostoli.B0 = 4239283.57
                fylargostoli.B1 = -0.0382625
                fylargostoli.B2 = 1.0000599
                fylargostoli.B3 = 0.00000000039
                fylargostoli.B4 = 0.00000000019
                fylargostoli.B5 = -0.00000000746

                Dim polargostoli As New TwPolyline
                Dim prlargostoli As New TwPoint
                ' The top edge is 21885.446 m wide, within about 1.5 m of ΑΓΙΑ ΕΙΡΗΝΗ's 21884.109
                ' on the right.
                prlargostoli.X = 178906.639
                prlargostoli.Y = 4239509.291
                polargostoli.AddPoint(prlargostoli)
                prlargostoli = New TwPoint
                ' The right edge is ΑΓΙΑ ΕΙΡΗΝΗ's left edge.
                prlargostoli.X = 200792.085
                prlargostoli.Y = 4238670.731
                polargostoli.AddPoint(prlargostoli)
                prlargostoli = New TwPoint
                prlargostoli.X = 199769.24
                prlargostoli.Y = 4210919.526
                polargostoli.AddPoint(prlargostoli)
                prlargostoli = New TwPoint
                prlargostoli.X = 177808.679
                prlargostoli.Y = 4211756.292
                polargostoli.AddPoint(prlargostoli)

                fylargostoli.Tpoly = polargostoli

                FyllaXartou.Add(fylargostoli.fName, fylargostoli)
                '// Αρεοπολις
                Dim fylareopoli As New FylloXartou
                fylareopoli.Id = "51"
                fylareopoli.fName = "ΑΡΕΟΠΟΛΙΣ"

                fylareopoli.Phi = 36.45
                fylareopoli.dLambda = -1.15

                ' ΓΕΡΟΛΙΜΗΝ repeats these values. ΓΥΘΕΙΟΝ shares the origin but carries its own
                ' set.
                fylareopoli.A0 = 363106.91
                fylareopoli.A1 = 0.9997337
                fylareopoli.A2 = 0.0160302
                fylareopoli.A3 = -0.0000000027
                fylareopoli.A4 = 0.00000000192
                fylareopoli.A5 = -0.00000000073
                fylareopoli.B0 = 4068067.38
                fylareopoli.B1 = -0.0160286
                fylareopoli.B2 = 0.9997373
                fylareopoli.B3 = 0.00000000023
                fylareopoli.B4 = -0.00000000034
                fylareopoli.B5 = -0.00000000417

                Dim polareopoli As New TwPolyline
                Dim prlareopoli As New TwPoint
                ' The top edge is 22320.215 m wide.
                prlareopoli.X = 343570.357
                prlareopoli.Y = 4068157.209
                polareopoli.AddPoint(prlareopoli)
                prlareopoli = New TwPoint
                ' The top-right corner is also ΓΥΘΕΙΟΝ's bottom-left.
                prlareopoli.X = 365890.572
                prlareopoli.Y = 4067778.388
                polareopoli.AddPoint(prlareopoli)
                prlareopoli = New TwPoint
                prlareopoli.X = 365457.357
                prlareopoli.Y = 4040043.316
                polareopoli.AddPoint(prlareopoli)
                prlareopoli = New TwPoint
                prlareopoli.X = 343064.868
                prlareopoli.Y = 4040421.145
                polareopoli.AddPoint(prlareopoli)

                fylareopoli.Tpoly = polareopoli

                FyllaXartou.Add(fylareopoli.fName, fylareopoli)
                '// Αρναια
                Dim fylarnea As New FylloXartou
                fylarnea.Id = "52"
                fylarnea.fName = "ΑΡΝΑΙΑ"

                fylarnea.Phi = 40.15
                fylarnea.dLambda = -0.15

                fylarnea.A0 = 454626.92
                fylarnea.A1 = 0.9996202
                fylarnea.A2 = 0.0060327
                fylarnea.A3 = -0.00000000025
                fylarnea.A4 = 0.00000000044
                fylarnea.A5 = -0.00000000003
                fylarnea.B0 = 4455543.65
                fylarnea.B1 = -0.0060317
                fylarnea.B2 = 0.9996166
                fylarnea.B3 = 0.00000000006
                fylarnea.B4 = 0.0000000001
                fylarnea.B5 = -0.00000000089

                Dim polarnea As New TwPolyline
                Dim prlarnea As New TwPoint
                ' The top edge is 21184.51 m wide, 0.322 m less than ΒΑΣΙΛΙΚΑ's 21184.832 in the
                ' same row.
                prlarnea.X = 457430.986
                prlarnea.Y = 4482976.493
                polarnea.AddPoint(prlarnea)
                prlarnea = New TwPoint
                prlarnea.X = 478615.496
                prlarnea.Y = 4482886.483
                polarnea.AddPoint(prlarnea)
                prlarnea = New TwPoint
                prlarnea.X = 478537.115
                prlarnea.Y = 4455136.27
                polarnea.AddPoint(prlarnea)
                prlarnea = New TwPoint
                prlarnea.X = 457274.16
                prlarnea.Y = 4455226.148
                polarnea.AddPoint(prlarnea)

                fylarnea.Tpoly = polarnea

                FyllaXartou.Add(fylarnea.fName, fylarnea)
                '// Αρνισσα
                Dim fylarniisa As New FylloXartou
                fylarniisa.Id = "53"
                fylarniisa.fName = "ΑΡΝΙΣΣΑ"

                fylarniisa.Phi = 40.45
                fylarniisa.dLambda = -1.45

                ' ΒΕΡΟΙΑ and ΕΔΕΣΣΑ repeat this exact set.
                fylarniisa.A0 = 328344.58
                fylarniisa.A1 = 0.9996969
                fylarniisa.A2 = 0.0231864
                fylarniisa.A3 = -0.000000002
                fylarniisa.A4 = 0.000000002
                fylarniisa.A5 = -0.00000000035
                fylarniisa.B0 = 4512785.39
                fylarniisa.B1 = -0.0231862
                fylarniisa.B2 = 0.999692
                fylarniisa.B3 = 0.00000000012
                fylarniisa.B4 = -0.00000000024
                fylarniisa.B5 = -0.0000000042

                Dim polarniisa As New TwPolyline
                Dim prlarniisa As New TwPoint
                ' Every side is shared. The left edge is ΒΕΥΗ's right, the top edge is ΒΙΤΟΛΙΤΣΕ's
                ' bottom, the right edge is ΕΔΕΣΣΑ's left, and the bottom-right corner is ΒΕΡΟΙΑ's
                ' top-left.
                prlarniisa.X = 310555.805
                prlarniisa.Y = 4540798.589
                polarniisa.AddPoint(prlarniisa)
                prlarniisa = New TwPoint
                ' The top edge is 21028.397 m wide, within 0.5 m of ΕΔΕΣΣΑ (21027.943) and ΒΕΥΗ
                ' (21028.902) on either side.
                prlarniisa.X = 331584.202
                prlarniisa.Y = 4540286.722
                polarniisa.AddPoint(prlarniisa)
                prlarniisa = New TwPoint
                prlarniisa.X = 330949.979
                prlarniisa.Y = 4512531.668
                polarniisa.AddPoint(prlarniisa)
                prlarniisa = New TwPoint
                prlarniisa.X = 309842.204
                prlarniisa.Y = 4513042.885
                polarniisa.AddPoint(prlarniisa)

                fylarniisa.Tpoly = polarniisa

                FyllaXartou.Add(fylarniisa.fName, fylarniisa)
                '// Αρτα
                Dim fylarta As New FylloXartou
                fylarta.Id = "54"
                fylarta.fName = "ΑΡΤΑ"

                fylarta.Phi = 39.15
                fylarta.dLambda = -2.45

                ' This set is identical to ΑΓΝΑΝΤΑ's.
                fylarta.A0 = 238247.86
                fylarta.A1 = 0.9998835
                fylarta.A2 = 0.0335501
                fylarta.A3 = -0.00000000331
                fylarta.A4 = 0.00000000319
                fylarta.A5 = -0.0000000004
                fylarta.B0 = 4348716.91
                fylarta.B1 = -0.0335556
                fylarta.B2 = 0.9998845
                fylarta.B3 = 0
                fylarta.B4 = -0.00000000024
                fylarta.B5 = -0.00000000624

                Dim polarta As New TwPolyline
                Dim prlarta As New TwPoint
                ' The top-right corner is ΑΓΝΑΝΤΑ's bottom-left, the bottom-right corner is
                ' ΑΜΦΙΛΟΧΙΑ's top-left, and the bottom edge is ΒΟΝΙΤΣΑ's top edge.
                prlarta.X = 219326.917
                prlarta.Y = 4349153.115
                polarta.AddPoint(prlarta)
                prlarta = New TwPoint
                ' The top edge is 21579.003 m wide.
                prlarta.X = 240905.92
                prlarta.Y = 4348407.753
                polarta.AddPoint(prlarta)
                prlarta = New TwPoint
                prlarta.X = 239988.209
                prlarta.Y = 4320655.776
                polarta.AddPoint(prlarta)
                prlarta = New TwPoint
                prlarta.X = 218332.52
                prlarta.Y = 4321399.788
                polarta.AddPoint(prlarta)

                fylarta.Tpoly = polarta

                FyllaXartou.Add(fylarta.fName, fylarta)
                '// Αρχαγγελος
                Dim fylarxaggelos As New FylloXartou
                fylarxaggelos.Id = "55"
                fylarxaggelos.fName = "ΑΡΧΑΓΓΕΛΟΣ"

                fylarxaggelos.Phi = 36.15
                ' dLambda 4.15 is the largest dLambda in the method and appears only here and in
                ' ΓΕΝΝΑΔΙΟΝ. A0 856398.54 is the largest A0.
                fylarxaggelos.dLambda = 4.15

                ' ΓΕΝΝΑΔΙΟΝ repeats these values, though the two sheets share no corner.
                fylarxaggelos.A0 = 856398.54
                fylarxaggelos.A1 = 1.000347
                fylarxaggelos.A2 = -0.0409876
                fylarxaggelos.A3 = 0.00000000445
                fylarxaggelos.A4 = -0.00000000428
                fylarxaggelos.A5 = -0.00000000143
                fylarxaggelos.B0 = 4018803.45
                fylarxaggelos.B1 = 0.0409873
                fylarxaggelos.B2 = 1.0003529
                fylarxaggelos.B3 = 0.00000000051
                fylarxaggelos.B4 = -0.00000000037
                fylarxaggelos.B5 = 0.0000000087

                Dim polarxaggelos As New TwPolyline
                Dim prlarxaggelos As New TwPoint
                ' The top edge is 23977.91 m wide and rises 1024.606 m to the right. The left edge
                ' moves 1144.017 m east going down (859273.947 to 860417.964), the largest
                ' eastward shift in the method.
                prlarxaggelos.X = 859273.947
                prlarxaggelos.Y = 4018692.877
                polarxaggelos.AddPoint(prlarxaggelos)
                prlarxaggelos = New TwPoint
                prlarxaggelos.X = 883251.857
                prlarxaggelos.Y = 4019717.483
                polarxaggelos.AddPoint(prlarxaggelos)
                prlarxaggelos = New TwPoint
                prlarxaggelos.X = 884472.547
                prlarxaggelos.Y = 3991963.917
                polarxaggelos.AddPoint(prlarxaggelos)
                prlarxaggelos = New TwPoint
                prlarxaggelos.X = 860417.964
                prlarxaggelos.Y = 3990942.168
                polarxaggelos.AddPoint(prlarxaggelos)

                fylarxaggelos.Tpoly = polarxaggelos

                FyllaXartou.Add(fylarxaggelos.fName, fylarxaggelos)
                '// Αστακος
                Dim fylastakos As New FylloXartou
                fylastakos.Id = "56"
                fylastakos.fName = "ΑΣΤΑΚΟΣ"

                fylastakos.Phi = 38.45
                fylastakos.dLambda = -2.45

                ' This is the third use of the ΑΜΦΙΛΟΧΙΑ set.
                fylastakos.A0 = 236395.18
                fylastakos.A1 = 0.9999088
                fylastakos.A2 = 0.0331796
                fylastakos.A3 = -0.0000000033
                fylastakos.A4 = 0.00000000321
                fylastakos.A5 = -0.00000000052
                fylastakos.B0 = 4293221.14
                fylastakos.B1 = -0.0331876
                fylastakos.B2 = 0.9999168
                fylastakos.B3 = 0.00000000013
                fylastakos.B4 = 0
                fylastakos.B5 = -0.00000000647

                Dim polastakos As New TwPolyline
                Dim prlastakos As New TwPoint
                ' The top edge is ΑΜΦΙΛΟΧΙΑ's bottom and the right edge is ΑΓΡΙΝΙΟΝ's left. The
                ' top-left corner is also ΒΟΝΙΤΣΑ's bottom-right.
                prlastakos.X = 239075.457
                prlastakos.Y = 4292904.67
                polastakos.AddPoint(prlastakos)
                prlastakos = New TwPoint
                ' The top edge is 21730.882 m wide, within about 1 m of ΑΓΡΙΝΙΟΝ's 21729.891 on
                ' the right.
                prlastakos.X = 260806.339
                prlastakos.Y = 4292221.617
                polastakos.AddPoint(prlastakos)
                prlastakos = New TwPoint
                prlastakos.X = 259974.382
                prlastakos.Y = 4264472.726
                polastakos.AddPoint(prlastakos)
                prlastakos = New TwPoint
                prlastakos.X = 238167.684
                prlastakos.Y = 4265154.439
                polastakos.AddPoint(prlastakos)

                fylastakos.Tpoly = polastakos

                FyllaXartou.Add(fylastakos.fName, fylastakos)
                '// Αστρος
                Dim fylastros2 As New FylloXartou
                ' Visual Basic identifiers ignore case, so fylastros would be the same name as
                ' fylAstros declared at the top of this method. A second Dim of it here would not
                ' compile, which is why this local is fylastros2.
                fylastros2.Id = "57"
                fylastros2.fName = "ΑΣΤΡΟΣ"

                fylastros2.Phi = 37.15
                fylastros2.dLambda = -1.15

                ' ΓΚΟΡΙΤΣΑ repeats these values.
                fylastros2.A0 = 364001.39
                fylastros2.A1 = 0.9997239
                fylastros2.A2 = 0.0162086
                fylastros2.A3 = -0.00000000195
                fylastros2.A4 = 0.00000000172
                fylastros2.A5 = -0.00000000012
                fylastros2.B0 = 4123535.02
                fylastros2.B1 = -0.0162181
                fylastros2.B2 = 0.9997184
                fylastros2.B3 = 0.00000000006
                fylastros2.B4 = -0.00000000019
                fylastros2.B5 = -0.0000000035

                Dim polastros2 As New TwPolyline
                Dim prlastros2 As New TwPoint
                ' The top edge is ΑΡΓΟΣ's bottom edge, and the bottom edge is ΓΚΟΡΙΤΣΑ's top edge.
                prlastros2.X = 367205.531
                prlastros2.Y = 4150990.161
                polastros2.AddPoint(prlastros2)
                prlastros2 = New TwPoint
                ' The top edge is 22100.186 m wide, close to ΑΝΑΤΟΛΙΚΗ ΥΔΡΑ's 22098.647, whose top
                ' sits near the same Y.
                prlastros2.X = 389305.717
                prlastros2.Y = 4150667.272
                polastros2.AddPoint(prlastros2)
                prlastros2 = New TwPoint
                prlastros2.X = 388938.377
                prlastros2.Y = 4122929.692
                polastros2.AddPoint(prlastros2)
                prlastros2 = New TwPoint
                prlastros2.X = 366764.668
                prlastros2.Y = 4123251.8
                polastros2.AddPoint(prlastros2)

                fylastros2.Tpoly = polastros2

                FyllaXartou.Add(fylastros2.fName, fylastros2)
                '// Αστυπαλαια
                Dim fylastipalaia As New FylloXartou
                fylastipalaia.Id = "58"
                fylastipalaia.fName = "ΑΣΤΥΠΑΛΑΙΑ"

                fylastipalaia.Phi = 36.45
                fylastipalaia.dLambda = 2.45

                fylastipalaia.A0 = 720162.69
                fylastipalaia.A1 = 0.9998441
                fylastipalaia.A2 = -0.0257307
                fylastipalaia.A3 = 0.00000000309
                fylastipalaia.A4 = -0.00000000218
                fylastipalaia.A5 = -0.00000000151
                fylastipalaia.B0 = 4069798.96
                fylastipalaia.B1 = 0.0257285
                fylastipalaia.B2 = 0.999896
                fylastipalaia.B3 = 0.00000000015
                fylastipalaia.B4 = 0.00000000081
                fylastipalaia.B5 = 0.00000000467

                Dim polastipalaia As New TwPolyline
                Dim prlastipalaia As New TwPoint
                ' The top edge is 22323.138 m wide and rises 553.946 m to the right. The left edge
                ' moves 650.152 m east going down (700673.639 to 701323.791).
                prlastipalaia.X = 700673.639
                prlastipalaia.Y = 4069090.291
                polastipalaia.AddPoint(prlastipalaia)
                prlastipalaia = New TwPoint
                prlastipalaia.X = 722996.777
                prlastipalaia.Y = 4069644.237
                polastipalaia.AddPoint(prlastipalaia)
                prlastipalaia = New TwPoint
                prlastipalaia.X = 723719.298
                prlastipalaia.Y = 4041904.259
                polastipalaia.AddPoint(prlastipalaia)
                prlastipalaia = New TwPoint
                prlastipalaia.X = 701323.791
                prlastipalaia.Y = 4041351.774
                polastipalaia.AddPoint(prlastipalaia)

                fylastipalaia.Tpoly = polastipalaia

                FyllaXartou.Add(fylastipalaia.fName, fylastipalaia)
                '// Αχεντριας
                Dim fylaxentrias As New FylloXartou
                fylaxentrias.Id = "59"
                fylaxentrias.fName = "ΑΧΕΝΤΡΙΑΣ"

                fylaxentrias.Phi = 35.15
                fylaxentrias.dLambda = 1.15

                fylaxentrias.A0 = 587913
                fylaxentrias.A1 = 0.9996036
                ' A2 is -0.0091039 and B1 is 0.0097679, a gap of 0.000664. Other sheets with
                ' dLambda 1.15 keep the two within about 0.00006.
                fylaxentrias.A2 = -0.0091039
                fylaxentrias.A3 = 0.00000000473
                ' A4 is positive here (0.00000000783, that is 7.83e-9). Every other sheet with
                ' dLambda 1.15 has a negative A4 roughly ten times smaller.
                fylaxentrias.A4 = 0.00000000783
                fylaxentrias.A5 = 0.00000000145
                fylaxentrias.B0 = 3901034.5
                fylaxentrias.B1 = 0.0097679
                ' B2 here, 0.999167, is the lowest B2 in the method.
                fylaxentrias.B2 = 0.999167
                fylaxentrias.B3 = 0.00000000131
                fylaxentrias.B4 = -0.00000000659
                fylaxentrias.B5 = 0.00000000565

                Dim polaxentrias As New TwPolyline
                Dim prlaxentrias As New TwPoint
                ' The left edge is ΑΝΤΙΣΚΑΡΙΟΝ's right edge.
                prlaxentrias.X = 591057.246
                prlaxentrias.Y = 3873084.967
                polaxentrias.AddPoint(prlaxentrias)
                prlaxentrias = New TwPoint
                ' The top edge is 22815.457 m wide and starts at ΑΝΤΙΣΚΑΡΙΟΝ's top-right corner.
                prlaxentrias.X = 613872.703
                prlaxentrias.Y = 3873341.926
                polaxentrias.AddPoint(prlaxentrias)
                prlaxentrias = New TwPoint
                prlaxentrias.X = 614218.602
                prlaxentrias.Y = 3845615.434
                polaxentrias.AddPoint(prlaxentrias)
                prlaxentrias = New TwPoint
                prlaxentrias.X = 591333.935
                prlaxentrias.Y = 3845359.307
                polaxentrias.AddPoint(prlaxentrias)

                fylaxentrias.Tpoly = polaxentrias

                FyllaXartou.Add(fylaxentrias.fName, fylaxentrias)
                '// Αχλαδοχωριον
                Dim fylaxladoxwrion As New FylloXartou
                fylaxladoxwrion.Id = "60"
                fylaxladoxwrion.fName = "ΑΧΛΑΔΟΧΩΡΙΟΝ"

                fylaxladoxwrion.Phi = 41.15
                fylaxladoxwrion.dLambda = -0.15

                fylaxladoxwrion.A0 = 455303.29
                fylaxladoxwrion.A1 = 0.9996127
                fylaxladoxwrion.A2 = 0.0061435
                fylaxladoxwrion.A3 = -0.00000000069
                fylaxladoxwrion.A4 = 0.0000000011
                fylaxladoxwrion.A5 = 0.00000000055
                fylaxladoxwrion.B0 = 4566431.19
                fylaxladoxwrion.B1 = -0.006152
                fylaxladoxwrion.B2 = 0.9996201
                fylaxladoxwrion.B3 = -0.00000000011
                fylaxladoxwrion.B4 = 0.00000000034
                fylaxladoxwrion.B5 = -0.00000000152

                Dim polaxladoxwrion As New TwPolyline
                Dim prlaxladoxwrion As New TwPoint
                ' The top edge is 20866.714 m wide and the left edge 27755.163 m tall.
                prlaxladoxwrion.X = 458066.36
                prlaxladoxwrion.Y = 4593989.894
                polaxladoxwrion.AddPoint(prlaxladoxwrion)
                prlaxladoxwrion = New TwPoint
                prlaxladoxwrion.X = 478933.074
                prlaxladoxwrion.Y = 4593899.427
                polaxladoxwrion.AddPoint(prlaxladoxwrion)
                prlaxladoxwrion = New TwPoint
                prlaxladoxwrion.X = 478853.076
                prlaxladoxwrion.Y = 4566144.374
                polaxladoxwrion.AddPoint(prlaxladoxwrion)
                prlaxladoxwrion = New TwPoint
                prlaxladoxwrion.X = 457906.311
                prlaxladoxwrion.Y = 4566234.731
                polaxladoxwrion.AddPoint(prlaxladoxwrion)

                fylaxladoxwrion.Tpoly = polaxladoxwrion

                FyllaXartou.Add(fylaxladoxwrion.fName, fylaxladoxwrion)
                '// Βαγια
                Dim fylvagia As New FylloXartou
                fylvagia.Id = "61"
                fylvagia.fName = "ΒΑΓΙΑ"

                fylvagia.Phi = 38.15
                fylvagia.dLambda = -0.45

                fylvagia.A0 = 409569.23
                fylvagia.A1 = 0.9996647
                fylvagia.A2 = 0.0111731
                fylvagia.A3 = -0.00000000138
                fylvagia.A4 = 0.00000000126
                fylvagia.A5 = -0.00000000002
                fylvagia.B0 = 4233875.43
                fylvagia.B1 = -0.0111649
                fylvagia.B2 = 0.9996583
                fylvagia.B3 = 0.00000000009
                fylvagia.B4 = 0.00000000015
                fylvagia.B5 = -0.00000000275

                Dim polvagia As New TwPolyline
                Dim prlvagia As New TwPoint
                ' The top edge is 21801.042 m wide.
                prlvagia.X = 412597.531
                prlvagia.Y = 4261362.418
                polvagia.AddPoint(prlvagia)
                prlvagia = New TwPoint
                prlvagia.X = 434398.573
                prlvagia.Y = 4261155.185
                polvagia.AddPoint(prlvagia)
                prlvagia = New TwPoint
                prlvagia.X = 434173.183
                prlvagia.Y = 4233414.058
                polvagia.AddPoint(prlvagia)
                prlvagia = New TwPoint
                prlvagia.X = 412296.975
                prlvagia.Y = 4233620.865
                polvagia.AddPoint(prlvagia)

                fylvagia.Tpoly = polvagia

                FyllaXartou.Add(fylvagia.fName, fylvagia)
                '// Βαρθολομιον
                Dim fylvarthol As New FylloXartou
                fylvarthol.Id = "62"
                fylvarthol.fName = "ΒΑΡΘΟΛΟΜΙΟΝ"

                fylvarthol.Phi = 37.45
                fylvarthol.dLambda = -2.45

                fylvarthol.A0 = 232749.25
                fylvarthol.A1 = 1.0000795
                fylvarthol.A2 = 0.0323747
                fylvarthol.A3 = -0.00000000606
                fylvarthol.A4 = 0.00000000637
                fylvarthol.A5 = -0.00000000003
                fylvarthol.B0 = 4182235.55
                fylvarthol.B1 = -0.0324976
                fylvarthol.B2 = 1.0001254
                fylvarthol.B3 = 0.00000000284
                fylvarthol.B4 = -0.00000000183
                ' B5 is -0.00000001205, that is -1.205e-8. It has one zero fewer than most B5
                ' values in the method, which are of order 1e-9.
                fylvarthol.B5 = -0.00000001205

                Dim polvarthol As New TwPolyline
                Dim prlvarthol As New TwPoint
                ' The top edge is 21957.079 m wide, about 1 m more than ΑΜΑΛΙΑΣ's 21955.961 on the
                ' right.
                prlvarthol.X = 236367.141
                prlvarthol.Y = 4209656.562
                polvarthol.AddPoint(prlvarthol)
                prlvarthol = New TwPoint
                ' The right edge is ΑΜΑΛΙΑΣ's left edge.
                prlvarthol.X = 258324.22
                prlvarthol.Y = 4208977.712
                polvarthol.AddPoint(prlvarthol)
                prlvarthol = New TwPoint
                prlvarthol.X = 257506.048
                prlvarthol.Y = 4181231.58
                polvarthol.AddPoint(prlvarthol)
                prlvarthol = New TwPoint
                prlvarthol.X = 235474.401
                prlvarthol.Y = 4181908.928
                polvarthol.AddPoint(prlvarthol)

                fylvarthol.Tpoly = polvarthol

                FyllaXartou.Add(fylvarthol.fName, fylvarthol)
                '// Βασιλικα
                Dim fylvasilika As New FylloXartou
                fylvasilika.Id = "63"
                fylvasilika.fName = "ΒΑΣΙΛΙΚΑ"

                fylvasilika.Phi = 40.15
                fylvasilika.dLambda = -0.45

                fylvasilika.A0 = 412106.94
                fylvasilika.A1 = 0.9996474
                fylvasilika.A2 = 0.0116691
                fylvasilika.A3 = -0.00000000092
                fylvasilika.A4 = 0.00000000108
                fylvasilika.A5 = -0.0000000005
                fylvasilika.B0 = 4455812.81
                fylvasilika.B1 = -0.0116719
                fylvasilika.B2 = 0.999652
                fylvasilika.B3 = 0.0000000003
                fylvasilika.B4 = -0.00000000037
                fylvasilika.B5 = -0.00000000215

                Dim polvasilika As New TwPolyline
                Dim prlvasilika As New TwPoint
                ' The top edge is 21184.832 m wide.
                prlvasilika.X = 415061.513
                prlvasilika.Y = 4483336.625
                polvasilika.AddPoint(prlvasilika)
                prlvasilika = New TwPoint
                prlvasilika.X = 436246.345
                prlvasilika.Y = 4483126.536
                polvasilika.AddPoint(prlvasilika)
                prlvasilika = New TwPoint
                prlvasilika.X = 436011.071
                prlvasilika.Y = 4455375.982
                polvasilika.AddPoint(prlvasilika)
                prlvasilika = New TwPoint
                prlvasilika.X = 414747.782
                prlvasilika.Y = 4455585.769
                polvasilika.AddPoint(prlvasilika)

                fylvasilika.Tpoly = polvasilika

                FyllaXartou.Add(fylvasilika.fName, fylvasilika)
                '// Βασιλικον
                Dim fylvasilikon As New FylloXartou
                fylvasilikon.Id = "64"
                fylvasilikon.fName = "ΒΑΣΙΛΙΚΟΝ"

                fylvasilikon.Phi = 40.15
                fylvasilikon.dLambda = -3.15

                fylvasilikon.A0 = 199481.22
                fylvasilikon.A1 = 0.9999334
                fylvasilikon.A2 = 0.0399113
                fylvasilikon.A3 = -0.00000000351
                fylvasilikon.A4 = 0.00000000347
                fylvasilikon.A5 = -0.00000000011
                fylvasilikon.B0 = 4461296.81
                fylvasilikon.B1 = -0.0399157
                fylvasilikon.B2 = 0.9999094
                fylvasilikon.B3 = 0.00000000012
                fylvasilikon.B4 = -0.00000000068
                fylvasilikon.B5 = -0.00000000728

                Dim polvasilikon As New TwPolyline
                Dim prlvasilikon As New TwPoint
                ' The top edge is 21269.028 m wide, close to ΓΡΕΒΕΝΑ's 21266.603, whose top sits
                ' near the same Y.
                prlvasilikon.X = 202088.849
                prlvasilikon.Y = 4460985.013
                polvasilikon.AddPoint(prlvasilikon)
                prlvasilikon = New TwPoint
                ' The top-right corner is ΓΡΑΜΟΣ's bottom-left, the bottom edge is ΔΟΛΙΑΝΑ's top,
                ' and the bottom-left corner is ΔΕΛΒΙΝΑΚΙΟΝ's top-right.
                prlvasilikon.X = 223357.877
                prlvasilikon.Y = 4460174.611
                polvasilikon.AddPoint(prlvasilikon)
                prlvasilikon = New TwPoint
                prlvasilikon.X = 222342.171
                prlvasilikon.Y = 4432418.01
                polvasilikon.AddPoint(prlvasilikon)
                prlvasilikon = New TwPoint
                prlvasilikon.X = 200994.773
                prlvasilikon.Y = 4433227.194
                polvasilikon.AddPoint(prlvasilikon)

                fylvasilikon.Tpoly = polvasilikon

                FyllaXartou.Add(fylvasilikon.fName, fylvasilikon)
                '// Βατολακκος
                Dim fylvatolakos As New FylloXartou
                fylvatolakos.Id = "65"
                fylvatolakos.fName = "ΒΑΤΟΛΑΚΚΟΣ"

                fylvatolakos.Phi = 35.15
                fylvatolakos.dLambda = 0.15

                ' ΒΡΥΣΣΑΙ repeats these values.
                fylvatolakos.A0 = 496938.36
                fylvatolakos.A1 = 0.9996032
                fylvatolakos.A2 = 0.0003666
                fylvatolakos.A3 = 0.00000000013
                fylvatolakos.A4 = 0.00000000024
                fylvatolakos.A5 = -0.00000000085
                fylvatolakos.B0 = 3900618.84
                fylvatolakos.B1 = -0.0003713
                fylvatolakos.B2 = 0.9995887
                fylvatolakos.B3 = 0.00000000059
                fylvatolakos.B4 = -0.00000000009
                fylvatolakos.B5 = 0.00000000009

                Dim polvatolakos As New TwPolyline
                Dim prlvatolakos As New TwPoint
                ' The top edge is 22683.679 m wide.
                prlvatolakos.X = 477117.405
                prlvatolakos.Y = 3924411.643
                polvatolakos.AddPoint(prlvatolakos)
                prlvatolakos = New TwPoint
                ' The right edge lies on X ≈ 499801. ΒΡΥΣΣΑΙ's left edge lies near the same X but
                ' spans other Y values, so the two sheets share no corner.
                prlvatolakos.X = 499801.084
                prlvatolakos.Y = 3924382.969
                polvatolakos.AddPoint(prlvatolakos)
                prlvatolakos = New TwPoint
                prlvatolakos.X = 499801.143
                prlvatolakos.Y = 3896656.643
                polvatolakos.AddPoint(prlvatolakos)
                prlvatolakos = New TwPoint
                prlvatolakos.X = 477047.485
                prlvatolakos.Y = 3896685.225
                polvatolakos.AddPoint(prlvatolakos)

                fylvatolakos.Tpoly = polvatolakos

                FyllaXartou.Add(fylvatolakos.fName, fylvatolakos)
                '// Βεβελντο
                Dim fylbevelnto As New FylloXartou
                fylbevelnto.Id = "66"
                ' The key is ΒΕΒΕΛΝΤΟΣ, with the final Σ that the heading comment leaves out.
                fylbevelnto.fName = "ΒΕΒΕΛΝΤΟΣ"

                fylbevelnto.Phi = 40.15
                fylbevelnto.dLambda = -1.45

                ' For dLambda -1.45, A0 rises with Phi: 320857.52 at 37.45, about 322072 at 38.15,
                ' about 325796.3 at 39.45, 327063.85 here at 40.15, 328344.58 at 40.45 and
                ' 329638.18 at 41.15.
                fylbevelnto.A0 = 327063.85
                fylbevelnto.A1 = 0.9997106
                fylbevelnto.A2 = 0.0229562
                fylbevelnto.A3 = -0.00000000216
                fylbevelnto.A4 = 0.00000000205
                fylbevelnto.A5 = -0.00000000008
                fylbevelnto.B0 = 4457285.55
                fylbevelnto.B1 = -0.0229499
                fylbevelnto.B2 = 0.9997092
                fylbevelnto.B3 = 0.00000000034
                fylbevelnto.B4 = 0.00000000009
                fylbevelnto.B5 = -0.00000000422

                Dim polbevelnto As New TwPolyline
                Dim prlbevelnto As New TwPoint
                ' The top edge is ΒΕΡΟΙΑ's bottom edge, and the top-right corner is also
                ' ΑΛΕΞΑΝΔΡΕΙΑ's bottom-left.
                prlbevelnto.X = 330318.983
                prlbevelnto.Y = 4484777.685
                polbevelnto.AddPoint(prlbevelnto)
                prlbevelnto = New TwPoint
                ' The top edge is 21186.239 m wide.
                prlbevelnto.X = 351505.222
                prlbevelnto.Y = 4484327.282
                polbevelnto.AddPoint(prlbevelnto)
                prlbevelnto = New TwPoint
                prlbevelnto.X = 350956.01
                prlbevelnto.Y = 4456575.001
                polbevelnto.AddPoint(prlbevelnto)
                prlbevelnto = New TwPoint
                prlbevelnto.X = 329691.228
                prlbevelnto.Y = 4457024.753
                polbevelnto.AddPoint(prlbevelnto)

                fylbevelnto.Tpoly = polbevelnto

                FyllaXartou.Add(fylbevelnto.fName, fylbevelnto)
                '// Βελεστινον
                Dim fylbelestino As New FylloXartou
                fylbelestino.Id = "67"
                fylbelestino.fName = "ΒΕΛΕΣΤΙΝΟΝ"

                fylbelestino.Phi = 39.15
                fylbelestino.dLambda = -1.15

                ' ΔΟΜΟΚΟΣ has the same origin with different values (A0 367683.96 there, 367684.08
                ' here).
                fylbelestino.A0 = 367684.08
                fylbelestino.A1 = 0.999679
                fylbelestino.A2 = 0.0169527
                fylbelestino.A3 = -0.00000000171
                fylbelestino.A4 = 0.00000000169
                fylbelestino.A5 = -0.00000000017
                fylbelestino.B0 = 4345447.64
                fylbelestino.B1 = -0.0169511
                fylbelestino.B2 = 0.9996848
                fylbelestino.B3 = 0.00000000034
                fylbelestino.B4 = -0.00000000028
                fylbelestino.B5 = -0.00000000335

                Dim polbelestino As New TwPolyline
                Dim prlbelestino As New TwPoint
                ' The top edge is 21496.938 m wide, 0.4 m more than ΒΟΛΟΣ's 21496.539 on the
                ' right.
                prlbelestino.X = 370822.893
                prlbelestino.Y = 4372936.84
                polbelestino.AddPoint(prlbelestino)
                prlbelestino = New TwPoint
                ' The right edge is ΒΟΛΟΣ's left edge. The top-right corner is also ΑΓΙΑ's
                ' bottom-left, and the bottom-left corner is ΔΟΜΟΚΟΣ's top-right.
                prlbelestino.X = 392319.831
                prlbelestino.Y = 4372608.679
                polbelestino.AddPoint(prlbelestino)
                prlbelestino = New TwPoint
                prlbelestino.X = 391935.799
                prlbelestino.Y = 4344862.019
                polbelestino.AddPoint(prlbelestino)
                prlbelestino = New TwPoint
                prlbelestino.X = 370362.004
                prlbelestino.Y = 4345189.61
                polbelestino.AddPoint(prlbelestino)

                fylbelestino.Tpoly = polbelestino

                FyllaXartou.Add(fylbelestino.fName, fylbelestino)
                '// Βεροια
                Dim fylberoia As New FylloXartou
                fylberoia.Id = "68"
                fylberoia.fName = "ΒΕΡΟΙΑ"

                fylberoia.Phi = 40.45
                fylberoia.dLambda = -1.45

                ' These twelve values are the second copy of the ΑΡΝΙΣΣΑ set. ΕΔΕΣΣΑ holds the
                ' third, so a change to one means editing three blocks.
                fylberoia.A0 = 328344.58
                fylberoia.A1 = 0.9996969
                fylberoia.A2 = 0.0231864
                fylberoia.A3 = -0.000000002
                fylberoia.A4 = 0.000000002
                fylberoia.A5 = -0.00000000035
                fylberoia.B0 = 4512785.39
                fylberoia.B1 = -0.0231862
                fylberoia.B2 = 0.999692
                fylberoia.B3 = 0.00000000012
                fylberoia.B4 = -0.00000000024
                fylberoia.B5 = -0.0000000042

                Dim polberoia As New TwPolyline
                Dim prlberoia As New TwPoint
                ' Every side is shared. The top edge is ΕΔΕΣΣΑ's bottom, the right edge is
                ' ΑΛΕΞΑΝΔΡΕΙΑ's left and the bottom edge is ΒΕΒΕΛΝΤΟΣ's top.
                prlberoia.X = 330949.979
                prlberoia.Y = 4512531.668
                polberoia.AddPoint(prlberoia)
                prlberoia = New TwPoint
                ' The top edge is 21107.293 m wide.
                prlberoia.X = 352057.272
                prlberoia.Y = 4512080.658
                polberoia.AddPoint(prlberoia)
                prlberoia = New TwPoint
                prlberoia.X = 351505.222
                prlberoia.Y = 4484327.282
                polberoia.AddPoint(prlberoia)
                prlberoia = New TwPoint
                prlberoia.X = 330318.983
                prlberoia.Y = 4484777.685
                polberoia.AddPoint(prlberoia)

                fylberoia.Tpoly = polberoia

                FyllaXartou.Add(fylberoia.fName, fylberoia)
                '// Βευη
                Dim fylveua As New FylloXartou
                fylveua.Id = "69"
                fylveua.fName = "ΒΕΥΗ"

                fylveua.Phi = 40.45
                fylveua.dLambda = -2.15

                fylveua.A0 = 286135.29
                fylveua.A1 = 0.9997525
                fylveua.A2 = 0.0288945
                fylveua.A3 = -0.00000000258
                fylveua.A4 = 0.00000000263
                fylveua.A5 = -0.00000000005
                fylveua.B0 = 4513884.8
                fylveua.B1 = -0.0288922
                fylveua.B2 = 0.9997499
                fylveua.B3 = 0.00000000027
                fylveua.B4 = -0.0000000002
                fylveua.B5 = -0.00000000514

                Dim polveua As New TwPolyline
                Dim prlveua As New TwPoint
                ' The top edge is 21028.902 m wide.
                prlveua.X = 289526.903
                prlveua.Y = 4541370.759
                polveua.AddPoint(prlveua)
                prlveua = New TwPoint
                ' The right edge is ΑΡΝΙΣΣΑ's left edge, and the top-right corner is also
                ' ΒΙΤΟΛΙΤΣΕ's bottom-left.
                prlveua.X = 310555.805
                prlveua.Y = 4540798.589
                polveua.AddPoint(prlveua)
                prlveua = New TwPoint
                prlveua.X = 309842.204
                prlveua.Y = 4513042.885
                polveua.AddPoint(prlveua)
                prlveua = New TwPoint
                prlveua.X = 288733.889
                prlveua.Y = 4513614.325
                polveua.AddPoint(prlveua)

                fylveua.Tpoly = polveua

                FyllaXartou.Add(fylveua.fName, fylveua)
                '// Βιτολιτσε
                Dim fylvitolitse As New FylloXartou
                fylvitolitse.Id = "70"
                fylvitolitse.fName = "ΒΙΤΟΛΙΤΣΕ"

                fylvitolitse.Phi = 41.15
                fylvitolitse.dLambda = -1.45

                fylvitolitse.A0 = 329638.18
                fylvitolitse.A1 = 0.9996651
                fylvitolitse.A2 = 0.0234008
                fylvitolitse.A3 = -0.00000000146
                fylvitolitse.A4 = 0.00000000148
                fylvitolitse.A5 = -0.00000000063
                fylvitolitse.B0 = 4568288.43
                fylvitolitse.B1 = -0.0234243
                fylvitolitse.B2 = 0.999635
                fylvitolitse.B3 = 0.00000000095
                fylvitolitse.B4 = -0.00000000137
                fylvitolitse.B5 = -0.00000000412

                Dim polvitolitse As New TwPolyline
                Dim prlvitolitse As New TwPoint
                ' The top edge is 20948.616 m wide.
                prlvitolitse.X = 311273.025
                prlvitolitse.Y = 4568555.32
                polvitolitse.AddPoint(prlvitolitse)
                prlvitolitse = New TwPoint
                prlvitolitse.X = 332221.641
                prlvitolitse.Y = 4568042.844
                polvitolitse.AddPoint(prlvitolitse)
                prlvitolitse = New TwPoint
                ' The bottom edge is ΑΡΝΙΣΣΑ's top edge, and the bottom-right corner is also
                ' ΕΔΕΣΣΑ's top-left.
                prlvitolitse.X = 331584.202
                prlvitolitse.Y = 4540286.722
                polvitolitse.AddPoint(prlvitolitse)
                prlvitolitse = New TwPoint
                prlvitolitse.X = 310555.805
                prlvitolitse.Y = 4540798.589
                polvitolitse.AddPoint(prlvitolitse)

                fylvitolitse.Tpoly = polvitolitse

                FyllaXartou.Add(fylvitolitse.fName, fylvitolitse)
                '// Βολιμαι
                Dim fylvolimai As New FylloXartou
                fylvolimai.Id = "71"
                fylvolimai.fName = "ΒΟΛΙΜΑΙ"

                fylvolimai.Phi = 37.45
                fylvolimai.dLambda = -3.15

                fylvolimai.A0 = 188691.7
                fylvolimai.A1 = 1.0000492
                fylvolimai.A2 = 0.0377897
                fylvolimai.A3 = -0.00000000316
                fylvolimai.A4 = 0.00000000405
                fylvolimai.A5 = 0.00000000118
                fylvolimai.B0 = 4183787.61
                fylvolimai.B1 = -0.0378103
                fylvolimai.B2 = 1.0000914
                fylvolimai.B3 = -0.00000000025
                fylvolimai.B4 = -0.00000000053
                fylvolimai.B5 = -0.00000000762

                Dim polvolimai As New TwPolyline
                Dim prlvolimai As New TwPoint
                ' The top edge is 21974.591 m wide. The left edge moves 1040.835 m west going down
                ' (192240.341 to 191199.506).
                prlvolimai.X = 192240.341
                prlvolimai.Y = 4205641.593
                polvolimai.AddPoint(prlvolimai)
                prlvolimai = New TwPoint
                prlvolimai.X = 214214.932
                prlvolimai.Y = 4204844.677
                polvolimai.AddPoint(prlvolimai)
                prlvolimai = New TwPoint
                prlvolimai.X = 213248.673
                prlvolimai.Y = 4177095.571
                polvolimai.AddPoint(prlvolimai)
                prlvolimai = New TwPoint
                prlvolimai.X = 191199.506
                prlvolimai.Y = 4177890.704
                polvolimai.AddPoint(prlvolimai)

                fylvolimai.Tpoly = polvolimai

                FyllaXartou.Add(fylvolimai.fName, fylvolimai)
                '// Βολισσος
                Dim fylvoloss As New FylloXartou
                fylvoloss.Id = "72"
                fylvoloss.fName = "ΒΟΛΙΣΣΟΣ"

                fylvoloss.Phi = 38.45
                fylvoloss.dLambda = 2.15

                fylvoloss.A0 = 670867.36
                fylvoloss.A1 = 0.9997462
                fylvoloss.A2 = -0.0214286
                fylvoloss.A3 = 0.00000000191
                fylvoloss.A4 = -0.00000000194
                fylvoloss.A5 = 0.00000000034
                fylvoloss.B0 = 4290676.65
                fylvoloss.B1 = 0.0214176
                fylvoloss.B2 = 0.9997583
                fylvoloss.B3 = -0.00000000005
                fylvoloss.B4 = 0.00000000038
                fylvoloss.B5 = 0.00000000368

                Dim polvoloss As New TwPolyline
                Dim prlvoloss As New TwPoint
                ' The top edge is 21765.479 m wide. The whole sheet lies below B0 (4290676.65),
                ' with its top at Y 4276296.356.
                prlvoloss.X = 656497.726
                prlvoloss.Y = 4276296.356
                polvoloss.AddPoint(prlvoloss)
                prlvoloss = New TwPoint
                prlvoloss.X = 678263.205
                prlvoloss.Y = 4276752.985
                polvoloss.AddPoint(prlvoloss)
                prlvoloss = New TwPoint
                prlvoloss.X = 678881.418
                prlvoloss.Y = 4249007.774
                polvoloss.AddPoint(prlvoloss)
                prlvoloss = New TwPoint
                prlvoloss.X = 657040.474
                prlvoloss.Y = 4248552.076
                polvoloss.AddPoint(prlvoloss)

                fylvoloss.Tpoly = polvoloss

                FyllaXartou.Add(fylvoloss.fName, fylvoloss)
                '// Βολος
                Dim fylvolos As New FylloXartou
                fylvolos.Id = "73"
                fylvolos.fName = "ΒΟΛΟΣ"

                fylvolos.Phi = 39.15
                fylvolos.dLambda = -0.45

                ' This set is identical to ΑΛΜΥΡΟΣ's.
                fylvolos.A0 = 410824.53
                fylvolos.A1 = 0.9996479
                fylvolos.A2 = 0.0114383
                fylvolos.A3 = -0.00000000062
                fylvolos.A4 = 0.00000000095
                fylvolos.A5 = 0.00000000045
                fylvolos.B0 = 4344835.32
                fylvolos.B1 = -0.011442
                fylvolos.B2 = 0.9996475
                fylvolos.B3 = -0.00000000065
                fylvolos.B4 = 0.00000000029
                fylvolos.B5 = -0.00000000173

                Dim polvolos As New TwPolyline
                Dim prlvolos As New TwPoint
                ' The top edge is ΑΓΙΑ's bottom, the left edge is ΒΕΛΕΣΤΙΝΟΝ's right and the
                ' bottom edge is ΑΛΜΥΡΟΣ's top. The bottom-right corner is also ΑΡΓΑΛΑΣΤΗ's
                ' top-left.
                prlvolos.X = 392319.831
                prlvolos.Y = 4372608.679
                polvolos.AddPoint(prlvolos)
                prlvolos = New TwPoint
                ' The top edge is 21496.539 m wide.
                prlvolos.X = 413816.37
                prlvolos.Y = 4372340.2
                polvolos.AddPoint(prlvolos)
                prlvolos = New TwPoint
                prlvolos.X = 413509.181
                prlvolos.Y = 4344594.013
                polvolos.AddPoint(prlvolos)
                prlvolos = New TwPoint
                prlvolos.X = 391935.799
                prlvolos.Y = 4344862.019
                polvolos.AddPoint(prlvolos)

                fylvolos.Tpoly = polvolos

                FyllaXartou.Add(fylvolos.fName, fylvolos)
                '// Βονιτσα
                Dim fylvonitsa As New FylloXartou
                fylvonitsa.Id = "74"
                fylvonitsa.fName = "ΒΟΝΙΤΣΑ"

                fylvonitsa.Phi = 38.45
                fylvonitsa.dLambda = -2.45

                ' This is the third copy of the ΑΜΦΙΛΟΧΙΑ set.
                fylvonitsa.A0 = 236395.18
                fylvonitsa.A1 = 0.9999088
                fylvonitsa.A2 = 0.0331796
                fylvonitsa.A3 = -0.0000000033
                fylvonitsa.A4 = 0.00000000321
                fylvonitsa.A5 = -0.00000000052
                fylvonitsa.B0 = 4293221.14
                fylvonitsa.B1 = -0.0331876
                fylvonitsa.B2 = 0.9999168
                fylvonitsa.B3 = 0.00000000013
                fylvonitsa.B4 = 0
                fylvonitsa.B5 = -0.00000000647

                Dim polvonitsa As New TwPolyline
                Dim prlvonitsa As New TwPoint
                ' The top edge is ΑΡΤΑ's bottom and the right edge is ΑΜΦΙΛΟΧΙΑ's left. The
                ' bottom-left corner is also ΑΓΙΟΣ ΠΕΤΡΟΣ's top-right.
                prlvonitsa.X = 218332.52
                prlvonitsa.Y = 4321399.788
                polvonitsa.AddPoint(prlvonitsa)
                prlvonitsa = New TwPoint
                ' The top edge is 21655.689 m wide.
                prlvonitsa.X = 239988.209
                prlvonitsa.Y = 4320655.776
                polvonitsa.AddPoint(prlvonitsa)
                prlvonitsa = New TwPoint
                prlvonitsa.X = 239075.457
                prlvonitsa.Y = 4292904.67
                polvonitsa.AddPoint(prlvonitsa)
                prlvonitsa = New TwPoint
                prlvonitsa.X = 217343.494
                prlvonitsa.Y = 4293647.279
                polvonitsa.AddPoint(prlvonitsa)

                fylvonitsa.Tpoly = polvonitsa

                FyllaXartou.Add(fylvonitsa.fName, fylvonitsa)
                '// Βρυσσαι
                Dim fylvrisaai As New FylloXartou
                fylvrisaai.Id = "75"
                fylvrisaai.fName = "ΒΡΥΣΣΑΙ"

                fylvrisaai.Phi = 35.15
                fylvrisaai.dLambda = 0.15

                ' This set is identical to ΒΑΤΟΛΑΚΚΟΣ's.
                fylvrisaai.A0 = 496938.36
                fylvrisaai.A1 = 0.9996032
                fylvrisaai.A2 = 0.0003666
                fylvrisaai.A3 = 0.00000000013
                fylvrisaai.A4 = 0.00000000024
                fylvrisaai.A5 = -0.00000000085
                fylvrisaai.B0 = 3900618.84
                fylvrisaai.B1 = -0.0003713
                fylvrisaai.B2 = 0.9995887
                fylvrisaai.B3 = 0.00000000059
                fylvrisaai.B4 = -0.00000000009
                fylvrisaai.B5 = 0.00000000009

                Dim polvrisaai As New TwPolyline
                Dim prlvrisaai As New TwPoint
                ' The left edge lies on X ≈ 499800 (499799.958 and 499799.93).
                prlvrisaai.X = 499799.958
                prlvrisaai.Y = 3915140.895
                polvrisaai.AddPoint(prlvrisaai)
                prlvrisaai = New TwPoint
                ' The top edge is 22707.052 m wide. ΔΡΑΜΑ, also bounded at X ≈ 499800 but at Phi
                ' 41.15, is 20946.718 m wide, 1760.334 m narrower.
                prlvrisaai.X = 522507.01
                prlvrisaai.Y = 3915169.556
                polvrisaai.AddPoint(prlvrisaai)
                prlvrisaai = New TwPoint
                prlvrisaai.X = 522576.817
                prlvrisaai.Y = 3887443.527
                polvrisaai.AddPoint(prlvrisaai)
                prlvrisaai = New TwPoint
                prlvrisaai.X = 499799.93
                prlvrisaai.Y = 3887414.951
                polvrisaai.AddPoint(prlvrisaai)

                fylvrisaai.Tpoly = polvrisaai

                FyllaXartou.Add(fylvrisaai.fName, fylvrisaai)
                '// Βυρσινη
                Dim fylvirsini As New FylloXartou
                fylvirsini.Id = "76"
                fylvirsini.fName = "ΒΥΡΣΙΝΗ"

                fylvirsini.Phi = 41.15
                fylvirsini.dLambda = 2.15

                ' This set is identical to ΑΙΣΥΜΗ's.
                fylvirsini.A0 = 664743.34
                fylvirsini.A1 = 0.9996989
                fylvirsini.A2 = -0.0226246
                fylvirsini.A3 = 0.0000000022
                fylvirsini.A4 = -0.00000000203
                fylvirsini.A5 = 0.00000000004
                fylvirsini.B0 = 4568156.21
                fylvirsini.B1 = 0.0226223
                fylvirsini.B2 = 0.999695
                fylvirsini.B3 = -0.00000000002
                fylvirsini.B4 = -0.00000000028
                fylvirsini.B5 = 0.00000000416

                Dim polvirsini As New TwPolyline
                Dim prlvirsini As New TwPoint
                prlvirsini.X = 645869.958
                prlvirsini.Y = 4595347.794
                polvirsini.AddPoint(prlvirsini)
                prlvirsini = New TwPoint
                ' The top edge is 20868.044 m wide, close to ΔΙΔΥΜΟΤΕΙΧΟΝ's 20868.88 and
                ' ΑΧΛΑΔΟΧΩΡΙΟΝ's 20866.714.
                prlvirsini.X = 666738.002
                prlvirsini.Y = 4595800.46
                polvirsini.AddPoint(prlvirsini)
                prlvirsini = New TwPoint
                ' The bottom edge is ΑΙΣΥΜΗ's top edge.
                prlvirsini.X = 667378.678
                prlvirsini.Y = 4568043.26
                polvirsini.AddPoint(prlvirsini)
                prlvirsini = New TwPoint
                prlvirsini.X = 646430.482
                prlvirsini.Y = 4567591.108
                polvirsini.AddPoint(prlvirsini)


                fylvirsini.Tpoly = polvirsini

                FyllaXartou.Add(fylvirsini.fName, fylvirsini)
                '// Γαυριον βορειο τμημα
                Dim avria As New FylloXartou
                ' ΓΑΥΡΙΟΝ is split like ΑΓ.ΝΙΚΟΛΑΟΣ - ΒΟΙΩΝ: this northern half is "077a" and the
                ' eastern half is "077b", and no entry has Id "77". This half takes ΑΚΡΑ
                ' ΠΑΞΙΜΑΔΙ's origin and coefficients, and the other takes ΑΝΔΡΟΣ's, so the two
                ' halves carry different parameter sets.
                avria.Id = "077a"
                avria.fName = "ΓΑΥΡΙΟΝ (ΒΟΡΕΙΟ ΤΜΗΜΑ)"

                avria.Phi = 38.15
                avria.dLambda = 0.45

                ' These twelve values are a copy of ΑΚΡΑ ΠΑΞΙΜΑΔΙ's, including the large A4, B2
                ' and B4 noted there.
                avria.A0 = 540767.88
                avria.A1 = 0.9990853
                avria.A2 = -0.0075251
                avria.A3 = -0.00000000241
                avria.A4 = -0.00000004085
                avria.A5 = -0.00000001733
                avria.B0 = 4233517.62
                avria.B1 = 0.0055838
                avria.B2 = 1.0026717
                avria.B3 = 0.00000000352
                avria.B4 = 0.00000004928
                avria.B5 = 0.00000001785

                Dim polavria As New TwPolyline
                Dim prlavria As New TwPoint
                ' The top-left corner is also ΑΚΡΑ ΠΑΞΙΜΑΔΙ's top-right, and the top-right corner
                ' is ΑΝΔΡΟΣ's top-left.
                prlavria.X = 543701.022
                prlavria.Y = 4205526.962
                polavria.AddPoint(prlavria)
                prlavria = New TwPoint
                ' The top edge is 21950.652 m wide, 0.201 m more than ΑΚΡΑ ΠΑΞΙΜΑΔΙ's top edge on
                ' the left.
                prlavria.X = 565651.674
                prlavria.Y = 4205674.363
                polavria.AddPoint(prlavria)
                prlavria = New TwPoint
                ' The split corners are midpoints of the full sheet's side edges. East end: X =
                ' (565651.674 + 565874.586) / 2 = 565763.13 and Y = (4205674.363 + 4177935.574) /
                ' 2 = 4191804.9685.
                prlavria.X = 565763.13
                prlavria.Y = 4191804.9685
                polavria.AddPoint(prlavria)
                prlavria = New TwPoint
                ' West end: X = (543701.022 + 543849.613) / 2 = 543775.3175 and Y = (4205526.962 +
                ' 4177788.498) / 2 = 4191657.73.
                prlavria.X = 543775.3175
                prlavria.Y = 4191657.73
                polavria.AddPoint(prlavria)

                avria.Tpoly = polavria

                FyllaXartou.Add(avria.fName, avria)
                '// Γαυριον ανατολικο τμημα
                Dim avria2 As New FylloXartou
                ' This half's Phi, dLambda and twelve coefficients match ΑΝΔΡΟΣ exactly, not
                ' ΓΑΥΡΙΟΝ "077a".
                avria2.Id = "077b"
                avria2.fName = "ΓΑΥΡΙΟΝ (ΑΝΑΤΟΛ. ΤΜΗΜΑ)"

                avria2.Phi = 37.45
                avria2.dLambda = 1.15

                avria2.A0 = 585124.89
                avria2.A1 = 0.9996411
                avria2.A2 = -0.0103188
                avria2.A3 = 0.00000000116
                avria2.A4 = -0.00000000096
                avria2.A5 = 0.00000000009
                avria2.B0 = 4178339.97
                avria2.B1 = 0.0103221
                avria2.B2 = 0.9996385
                avria2.B3 = 0.00000000007
                avria2.B4 = 0.00000000004
                avria2.B5 = 0.00000000211

                Dim polavria2 As New TwPolyline
                Dim prlavria2 As New TwPoint
                ' These first two corners are "077a"'s bottom-left and bottom-right, copied
                ' exactly. The split line has to be edited in both entries together.
                prlavria2.X = 543775.3175
                prlavria2.Y = 4191657.73
                polavria2.AddPoint(prlavria2)
                prlavria2 = New TwPoint
                ' The split line is 21987.8125 m long, the mean of the full sheet's top edge
                ' (21950.652) and bottom edge (22024.973).
                prlavria2.X = 565763.13
                prlavria2.Y = 4191804.9685
                polavria2.AddPoint(prlavria2)
                prlavria2 = New TwPoint
                ' The bottom-right corner is also ΑΝΔΡΟΣ's bottom-left, and the bottom-left corner
                ' is ΑΚΡΑ ΠΑΞΙΜΑΔΙ's bottom-right.
                prlavria2.X = 565874.586
                prlavria2.Y = 4177935.574
                polavria2.AddPoint(prlavria2)
                prlavria2 = New TwPoint
                prlavria2.X = 543849.613
                prlavria2.Y = 4177788.498
                polavria2.AddPoint(prlavria2)

                avria2.Tpoly = polavria2

                FyllaXartou.Add(avria2.fName, avria2)
                '// Γενναδιον
                Dim fylgennadio As New FylloXartou
                fylgennadio.Id = "78"
                fylgennadio.fName = "ΓΕΝΝΑΔΙΟΝ"

                fylgennadio.Phi = 36.15
                fylgennadio.dLambda = 4.15

                ' This set is identical to ΑΡΧΑΓΓΕΛΟΣ's.
                fylgennadio.A0 = 856398.54
                fylgennadio.A1 = 1.000347
                fylgennadio.A2 = -0.0409876
                fylgennadio.A3 = 0.00000000445
                fylgennadio.A4 = -0.00000000428
                fylgennadio.A5 = -0.00000000143
                fylgennadio.B0 = 4018803.45
                fylgennadio.B1 = 0.0409873
                fylgennadio.B2 = 1.0003529
                fylgennadio.B3 = 0.00000000051
                fylgennadio.B4 = -0.00000000037
                fylgennadio.B5 = 0.0000000087

                Dim polgennadio As New TwPolyline
                Dim prlgennadio As New TwPoint
                ' The top edge is 24016.468 m wide. The left edge moves 1063.999 m east going down
                ' (835868.475 to 836932.474).
                prlgennadio.X = 835868.475
                prlgennadio.Y = 4002935.642
                polgennadio.AddPoint(prlgennadio)
                prlgennadio = New TwPoint
                prlgennadio.X = 859884.943
                prlgennadio.Y = 4003892.428
                polgennadio.AddPoint(prlgennadio)
                prlgennadio = New TwPoint
                prlgennadio.X = 861025.298
                prlgennadio.Y = 3976142.028
                polgennadio.AddPoint(prlgennadio)
                prlgennadio = New TwPoint
                prlgennadio.X = 836932.474
                prlgennadio.Y = 3975187.957
                polgennadio.AddPoint(prlgennadio)

                fylgennadio.Tpoly = polgennadio

                FyllaXartou.Add(fylgennadio.fName, fylgennadio)
                '// Γερολιμην
                Dim fylgerolimin As New FylloXartou
                fylgerolimin.Id = "79"
                fylgerolimin.fName = "ΓΕΡΟΛΙΜΗΝ"

                fylgerolimin.Phi = 36.45
                fylgerolimin.dLambda = -1.15

                ' This set is identical to ΑΡΕΟΠΟΛΙΣ's. Its corners are not shared with ΑΡΕΟΠΟΛΙΣ
                ' (top-left X 346050.58 here, bottom-left X 343064.868 there).
                fylgerolimin.A0 = 363106.91
                fylgerolimin.A1 = 0.9997337
                fylgerolimin.A2 = 0.0160302
                fylgerolimin.A3 = -0.0000000027
                fylgerolimin.A4 = 0.00000000192
                fylgerolimin.A5 = -0.00000000073
                fylgerolimin.B0 = 4068067.38
                fylgerolimin.B1 = -0.0160286
                fylgerolimin.B2 = 0.9997373
                fylgerolimin.B3 = 0.00000000023
                fylgerolimin.B4 = -0.00000000034
                fylgerolimin.B5 = -0.00000000417

                Dim polgerolimin As New TwPolyline
                Dim prlgerolimin As New TwPoint
                ' The top edge is 22392.383 m wide.
                prlgerolimin.X = 346050.58
                prlgerolimin.Y = 4040367.402
                polgerolimin.AddPoint(prlgerolimin)
                prlgerolimin = New TwPoint
                prlgerolimin.X = 368442.963
                prlgerolimin.Y = 4039997.344
                polgerolimin.AddPoint(prlgerolimin)
                prlgerolimin = New TwPoint
                prlgerolimin.X = 368021.889
                prlgerolimin.Y = 4012263.489
                polgerolimin.AddPoint(prlgerolimin)
                prlgerolimin = New TwPoint
                prlgerolimin.X = 345557.666
                prlgerolimin.Y = 4012632.546
                polgerolimin.AddPoint(prlgerolimin)

                fylgerolimin.Tpoly = polgerolimin

                FyllaXartou.Add(fylgerolimin.fName, fylgerolimin)
                '// Γιαννιτσα
                Dim fylgiannits As New FylloXartou
                fylgiannits.Id = "80"
                fylgiannits.fName = "ΓΙΑΝΝΙΤΣΑ"

                fylgiannits.Phi = 40.45
                fylgiannits.dLambda = -1.15

                ' ΑΛΕΞΑΝΔΡΕΙΑ shares this origin but carries different values.
                fylgiannits.A0 = 370551.88
                fylgiannits.A1 = 0.999667
                fylgiannits.A2 = 0.0174749
                fylgiannits.A3 = -0.00000000254
                fylgiannits.A4 = 0.000000002
                fylgiannits.A5 = -0.00000000119
                fylgiannits.B0 = 4511926.58
                fylgiannits.B1 = -0.0174424
                fylgiannits.B2 = 0.9996652
                fylgiannits.B3 = 0.00000000128
                fylgiannits.B4 = 0.00000000004
                fylgiannits.B5 = -0.00000000426


                Dim polgiannits As New TwPolyline
                Dim prlgiannits As New TwPoint
                ' The left edge is ΕΔΕΣΣΑ's right edge, and the bottom edge is ΑΛΕΞΑΝΔΡΕΙΑ's top
                ' edge.
                prlgiannits.X = 352612.145
                prlgiannits.Y = 4539835.14
                polgiannits.AddPoint(prlgiannits)
                prlgiannits = New TwPoint
                ' The top edge is 21027.549 m wide.
                prlgiannits.X = 373639.694
                prlgiannits.Y = 4539443.812
                polgiannits.AddPoint(prlgiannits)
                prlgiannits = New TwPoint
                prlgiannits.X = 373164.145
                prlgiannits.Y = 4511689.835
                polgiannits.AddPoint(prlgiannits)
                prlgiannits = New TwPoint
                prlgiannits.X = 352057.272
                prlgiannits.Y = 4512080.658
                polgiannits.AddPoint(prlgiannits)

                fylgiannits.Tpoly = polgiannits

                FyllaXartou.Add(fylgiannits.fName, fylgiannits)
                '// Γκοριτσα
                Dim fylgkoritsa As New FylloXartou
                fylgkoritsa.Id = "81"
                fylgkoritsa.fName = "ΓΚΟΡΙΤΣΑ"

                fylgkoritsa.Phi = 37.15
                fylgkoritsa.dLambda = -1.15

                ' This set is identical to ΑΣΤΡΟΣ's.
                fylgkoritsa.A0 = 364001.39
                fylgkoritsa.A1 = 0.9997239
                fylgkoritsa.A2 = 0.0162086
                fylgkoritsa.A3 = -0.00000000195
                fylgkoritsa.A4 = 0.00000000172
                fylgkoritsa.A5 = -0.00000000012
                fylgkoritsa.B0 = 4123535.02
                fylgkoritsa.B1 = -0.0162181
                fylgkoritsa.B2 = 0.9997184
                fylgkoritsa.B3 = 0.00000000006
                fylgkoritsa.B4 = -0.00000000019
                fylgkoritsa.B5 = -0.0000000035

                Dim polgkoritsa As New TwPolyline
                Dim prlgkoritsa As New TwPoint
                ' The top edge is ΑΣΤΡΟΣ's bottom edge, and the bottom edge is ΓΥΘΕΙΟΝ's top edge.
                prlgkoritsa.X = 366764.668
                prlgkoritsa.Y = 4123251.8
                polgkoritsa.AddPoint(prlgkoritsa)
                prlgkoritsa = New TwPoint
                ' The top edge is 22173.709 m wide.
                prlgkoritsa.X = 388938.377
                prlgkoritsa.Y = 4122929.692
                polgkoritsa.AddPoint(prlgkoritsa)
                prlgkoritsa = New TwPoint
                prlgkoritsa.X = 388573.156
                prlgkoritsa.Y = 4095193.228
                polgkoritsa.AddPoint(prlgkoritsa)
                prlgkoritsa = New TwPoint
                prlgkoritsa.X = 366326.347
                prlgkoritsa.Y = 4095514.549
                polgkoritsa.AddPoint(prlgkoritsa)

                fylgkoritsa.Tpoly = polgkoritsa

                FyllaXartou.Add(fylgkoritsa.fName, fylgkoritsa)
                '// Γόννοι
                Dim fylgonnoi As New FylloXartou
                fylgonnoi.Id = "82"
                fylgonnoi.fName = "ΓΟΝΝΟΙ"

                fylgonnoi.Phi = 39.45
                fylgonnoi.dLambda = -1.15

                fylgonnoi.A0 = 368630.23
                fylgonnoi.A1 = 0.9996727
                fylgonnoi.A2 = 0.0171317
                fylgonnoi.A3 = -0.00000000143
                fylgonnoi.A4 = 0.00000000132
                fylgonnoi.A5 = -0.00000000001
                fylgonnoi.B0 = 4400936.37
                fylgonnoi.B1 = -0.0171354
                fylgonnoi.B2 = 0.9996806
                fylgonnoi.B3 = 0.00000000023
                fylgonnoi.B4 = -0.00000000032
                fylgonnoi.B5 = -0.0000000031

                Dim polgonnoi As New TwPolyline
                Dim prlgonnoi As New TwPoint
                ' The left edge is ΕΛΑΣΣΩΝ's right edge.
                prlgonnoi.X = 350409.64
                prlgonnoi.Y = 4428823.817
                polgonnoi.AddPoint(prlgonnoi)
                prlgonnoi = New TwPoint
                ' The top edge is 21342.419 m wide.
                prlgonnoi.X = 371752.059
                prlgonnoi.Y = 4428434.667
                polgonnoi.AddPoint(prlgonnoi)
                prlgonnoi = New TwPoint
                prlgonnoi.X = 371286.249
                prlgonnoi.Y = 4400685.2
                polgonnoi.AddPoint(prlgonnoi)
                prlgonnoi = New TwPoint
                prlgonnoi.X = 349866.129
                prlgonnoi.Y = 4401073.725
                polgonnoi.AddPoint(prlgonnoi)

                fylgonnoi.Tpoly = polgonnoi

                FyllaXartou.Add(fylgonnoi.fName, fylgonnoi)
                '// Γούμερον
                Dim fylgoumeron As New FylloXartou
                fylgoumeron.Id = "83"
                fylgoumeron.fName = "ΓΟΥΜΕΡΟΝ"

                fylgoumeron.Phi = 37.45
                fylgoumeron.dLambda = -2.15

                ' This set is identical to ΑΜΑΛΙΑΣ's.
                fylgoumeron.A0 = 276805.78
                fylgoumeron.A1 = 0.9998655
                fylgoumeron.A2 = 0.0271118
                fylgoumeron.A3 = -0.00000000285
                fylgoumeron.A4 = 0.00000000273
                fylgoumeron.A5 = -0.00000000048
                fylgoumeron.B0 = 4180923.7
                fylgoumeron.B1 = -0.0271094
                fylgoumeron.B2 = 0.9998676
                fylgoumeron.B3 = 0.00000000023
                fylgoumeron.B4 = -0.00000000018
                fylgoumeron.B5 = -0.00000000562

                Dim polgoumeron As New TwPolyline
                Dim prlgoumeron As New TwPoint
                ' The left edge is ΑΜΑΛΙΑΣ's right edge.
                prlgoumeron.X = 280280.181
                prlgoumeron.Y = 4208358.015
                polgoumeron.AddPoint(prlgoumeron)
                prlgoumeron = New TwPoint
                ' The top edge is 21954.939 m wide, about 1 m less than ΑΜΑΛΙΑΣ's 21955.961 on the
                ' left.
                prlgoumeron.X = 302235.12
                prlgoumeron.Y = 4207797.45
                polgoumeron.AddPoint(prlgoumeron)
                prlgoumeron = New TwPoint
                prlgoumeron.X = 301565.951
                prlgoumeron.Y = 4180053.936
                polgoumeron.AddPoint(prlgoumeron)
                prlgoumeron = New TwPoint
                prlgoumeron.X = 279536.528
                prlgoumeron.Y = 4180613.269
                polgoumeron.AddPoint(prlgoumeron)

                fylgoumeron.Tpoly = polgoumeron

                FyllaXartou.Add(fylgoumeron.fName, fylgoumeron)
                '// Γραμος
                Dim fylgramos As New FylloXartou
                fylgramos.Id = "84"
                fylgramos.fName = "ΓΡΑΜΟΣ"

                fylgramos.Phi = 40.15
                fylgramos.dLambda = -2.45

                fylgramos.A0 = 242011.95
                fylgramos.A1 = 0.9998371
                fylgramos.A2 = 0.034258
                fylgramos.A3 = -0.00000000326
                fylgramos.A4 = 0.000000003
                fylgramos.A5 = -0.00000000053
                fylgramos.B0 = 4459719.05
                fylgramos.B1 = -0.0342616
                fylgramos.B2 = 0.9998322
                fylgramos.B3 = 0.0000000001
                fylgramos.B4 = -0.00000000017
                fylgramos.B5 = -0.00000000613

                Dim polgramos As New TwPolyline
                Dim prlgramos As New TwPoint
                prlgramos.X = 224378.862
                prlgramos.Y = 4487932.036
                polgramos.AddPoint(prlgramos)
                prlgramos = New TwPoint
                ' The top edge is 21189.424 m wide.
                prlgramos.X = 245568.286
                prlgramos.Y = 4487180.752
                polgramos.AddPoint(prlgramos)
                prlgramos = New TwPoint
                prlgramos.X = 244626.03
                prlgramos.Y = 4459424.399
                polgramos.AddPoint(prlgramos)
                prlgramos = New TwPoint
                ' The bottom-left corner is also ΒΑΣΙΛΙΚΟΝ's top-right.
                prlgramos.X = 223357.877
                prlgramos.Y = 4460174.611
                polgramos.AddPoint(prlgramos)

                fylgramos.Tpoly = polgramos

                FyllaXartou.Add(fylgramos.fName, fylgramos)
                '// Γρεβενα
                Dim fylgreveni As New FylloXartou
                fylgreveni.Id = "85"
                fylgreveni.fName = "ΓΡΕΒΕΝΑ"

                fylgreveni.Phi = 40.15
                fylgreveni.dLambda = -2.15

                fylgreveni.A0 = 284538.99
                fylgreveni.A1 = 0.9997706
                fylgreveni.A2 = 0.0285791
                fylgreveni.A3 = -0.00000000289
                fylgreveni.A4 = 0.00000000233
                fylgreveni.A5 = 0.00000000006
                fylgreveni.B0 = 4458382.39
                fylgreveni.B1 = -0.0286019
                fylgreveni.B2 = 0.9997867
                fylgreveni.B3 = 0.00000000064
                fylgreveni.B4 = 0.00000000029
                fylgreveni.B5 = -0.00000000556

                Dim polgreveni As New TwPolyline
                Dim prlgreveni As New TwPoint
                ' The top edge is ΑΡΓΟΣ ΟΡΕΣΤΙΚΟΝ's bottom edge. The bottom-right corner is also
                ' ΑΓΙΟΦΥΛΛΟΝ's top-left.
                prlgreveni.X = 265893.374
                prlgreveni.Y = 4458734.337
                polgreveni.AddPoint(prlgreveni)
                prlgreveni = New TwPoint
                ' The top edge is 21266.603 m wide.
                prlgreveni.X = 287159.977
                prlgreveni.Y = 4458104.395
                polgreveni.AddPoint(prlgreveni)
                prlgreveni = New TwPoint
                prlgreveni.X = 286379.109
                prlgreveni.Y = 4430350.904
                polgreveni.AddPoint(prlgreveni)
                prlgreveni = New TwPoint
                prlgreveni.X = 265034.27
                prlgreveni.Y = 4430979.897
                polgreveni.AddPoint(prlgreveni)

                fylgreveni.Tpoly = polgreveni

                FyllaXartou.Add(fylgreveni.fName, fylgreveni)
                '// Γυθειον
                Dim fylgutheio As New FylloXartou
                fylgutheio.Id = "86"
                fylgutheio.fName = "ΓΥΘΕΙΟΝ"

                fylgutheio.Phi = 36.45
                fylgutheio.dLambda = -1.15

                ' Like ΑΜΥΓΔΑΛΕΑ, these values carry about fifteen digits and are set out of index
                ' order. Each line writes a different member, so every A and B term is still
                ' assigned. ΑΡΕΟΠΟΛΙΣ and ΓΕΡΟΛΙΜΗΝ share this origin with a different set.
                fylgutheio.A0 = 363106.788877529
                fylgutheio.A2 = 0.0160332547514412
                fylgutheio.A4 = 0.00000000149292990836139
                ' Rounded to seven places, this A1 is 0.9997377, against 0.9997337 for ΑΡΕΟΠΟΛΙΣ
                ' and ΓΕΡΟΛΙΜΗΝ at the same origin.
                fylgutheio.A1 = 0.999737725160465
                fylgutheio.A5 = -0.000000000495749440133205
                fylgutheio.A3 = -0.00000000177605945994408

                fylgutheio.B0 = 4068066.58236611
                fylgutheio.B2 = 0.99975436021233
                fylgutheio.B4 = -0.00000000086605156600912
                fylgutheio.B1 = -0.016045086628685
                fylgutheio.B5 = -0.00000000260967314960455
                fylgutheio.B3 = 0.000000000310829987025071

                Dim polgutheio As New TwPolyline
                Dim prlgutheio As New TwPoint
                ' The top edge is ΓΚΟΡΙΤΣΑ's bottom edge. The bottom-left corner is also
                ' ΑΡΕΟΠΟΛΙΣ's top-right.
                prlgutheio.X = 366326.347
                prlgutheio.Y = 4095514.549
                polgutheio.AddPoint(prlgutheio)
                prlgutheio = New TwPoint
                ' The top edge is 22246.809 m wide, close to ΔΕΣΠΟΤΙΚΟΝ's 22246.084 and ΔΥΤΙΚΗ
                ' ΗΡΑΚΛΕΙΑ's 22246.644.
                prlgutheio.X = 388573.156
                prlgutheio.Y = 4095193.228
                polgutheio.AddPoint(prlgutheio)
                prlgutheio = New TwPoint
                prlgutheio.X = 388210.057
                prlgutheio.Y = 4067457.887
                polgutheio.AddPoint(prlgutheio)
                prlgutheio = New TwPoint
                prlgutheio.X = 365890.572
                prlgutheio.Y = 4067778.388
                polgutheio.AddPoint(prlgutheio)

                fylgutheio.Tpoly = polgutheio

                FyllaXartou.Add(fylgutheio.fName, fylgutheio)
                '// Δαφνη
                Dim fyldafni As New FylloXartou
                fyldafni.Id = "87"
                fyldafni.fName = "ΔΑΦΝΗ"

                fyldafni.Phi = 37.45
                fyldafni.dLambda = -1.45

                ' ΔΗΜΗΤΣΑΝΑ repeats these values.
                fyldafni.A0 = 320857.52
                fyldafni.A1 = 0.9997806
                fyldafni.A2 = 0.0217461
                fyldafni.A3 = -0.00000000219
                fyldafni.A4 = 0.00000000232
                fyldafni.A5 = -0.00000000046
                fyldafni.B0 = 4179847.36
                fyldafni.B1 = -0.0217525
                fyldafni.B2 = 0.9997788
                fyldafni.B3 = 0.00000000006
                fyldafni.B4 = -0.00000000041
                fyldafni.B5 = -0.00000000454

                Dim poldafni As New TwPolyline
                Dim prldafni As New TwPoint
                ' The top edge is ΑΙΓΙΟΝ's bottom and the bottom edge is ΔΗΜΗΤΣΑΝΑ's top. The
                ' top-right corner is also ΔΕΡΒΕΝΙΟΝ's bottom-left.
                prldafni.X = 324189.143
                prldafni.Y = 4207295.964
                poldafni.AddPoint(prldafni)
                prldafni = New TwPoint
                ' The top edge is 21953.208 m wide.
                prldafni.X = 346142.351
                prldafni.Y = 4206853.544
                poldafni.AddPoint(prldafni)
                prldafni = New TwPoint
                prldafni.X = 345622.043
                prldafni.Y = 4179112.138
                poldafni.AddPoint(prldafni)
                prldafni = New TwPoint
                prldafni.X = 323594.421
                prldafni.Y = 4179553.565
                poldafni.AddPoint(prldafni)

                fyldafni.Tpoly = poldafni

                FyllaXartou.Add(fyldafni.fName, fyldafni)
                '// Δελβινακιον
                Dim fyldelvina As New FylloXartou
                fyldelvina.Id = "88"
                fyldelvina.fName = "ΔΕΛΒΙΝΑΚΙΟΝ"

                fyldelvina.Phi = 39.45
                fyldelvina.dLambda = -3.15

                ' ΔΟΛΙΑΝΑ repeats these values.
                fyldelvina.A0 = 197276.84
                fyldelvina.A1 = 0.9999511
                fyldelvina.A2 = 0.0395039
                fyldelvina.A3 = -0.00000000363
                fyldelvina.A4 = 0.00000000373
                fyldelvina.A5 = -0.00000000031
                fyldelvina.B0 = 4405788.91
                fyldelvina.B1 = -0.039501
                fyldelvina.B2 = 0.9999532
                fyldelvina.B3 = 0.0000000002
                fyldelvina.B4 = -0.00000000022
                fyldelvina.B5 = -0.00000000724

                Dim poldelvina As New TwPolyline
                Dim prldelvina As New TwPoint
                ' The top edge is 21348.392 m wide. The left edge moves 1166.392 m west going down
                ' (179646.381 to 178479.989).
                prldelvina.X = 179646.381
                prldelvina.Y = 4434096.525
                poldelvina.AddPoint(prldelvina)
                prldelvina = New TwPoint
                ' The right edge is ΔΟΛΙΑΝΑ's left edge, and the top-right corner is also
                ' ΒΑΣΙΛΙΚΟΝ's bottom-left.
                prldelvina.X = 200994.773
                prldelvina.Y = 4433227.194
                poldelvina.AddPoint(prldelvina)
                prldelvina = New TwPoint
                prldelvina.X = 199906.398
                prldelvina.Y = 4405470.138
                poldelvina.AddPoint(prldelvina)
                prldelvina = New TwPoint
                prldelvina.X = 178479.989
                prldelvina.Y = 4406338.101
                poldelvina.AddPoint(prldelvina)

                fyldelvina.Tpoly = poldelvina

                FyllaXartou.Add(fyldelvina.fName, fyldelvina)
                '// Δερβενιον
                Dim fyldervenio As New FylloXartou
                fyldervenio.Id = "89"
                fyldervenio.fName = "ΔΕΡΒΕΝΙΟΝ"

                fyldervenio.Phi = 38.15
                fyldervenio.dLambda = -1.15

                fyldervenio.A0 = 365821.41
                fyldervenio.A1 = 0.999728
                ' A2 (0.0166074) and B1 (-0.0165573) differ in size by 0.0000501, against
                ' 0.0000555 for ΑΡΑΧΩΒΑ at the same origin.
                fyldervenio.A2 = 0.0166074
                fyldervenio.A3 = -0.00000000149
                fyldervenio.A4 = 0.00000000209
                fyldervenio.A5 = 0.000000001
                fyldervenio.B0 = 4234482.96
                fyldervenio.B1 = -0.0165573
                fyldervenio.B2 = 0.9997059
                fyldervenio.B3 = 0.00000000001
                fyldervenio.B4 = -0.00000000027
                fyldervenio.B5 = -0.00000000245

                Dim poldervenio As New TwPolyline
                Dim prldervenio As New TwPoint
                ' The left edge is ΑΙΓΙΟΝ's right edge, and the top-right corner is also ΑΡΑΧΩΒΑ's
                ' bottom-left.
                prldervenio.X = 346665.592
                prldervenio.Y = 4234596.034
                poldervenio.AddPoint(prldervenio)
                prldervenio = New TwPoint
                ' The top edge is 21877.683 m wide, within about 0.7 m of ΑΙΓΙΟΝ's 21878.372 on
                ' the left.
                prldervenio.X = 368543.275
                prldervenio.Y = 4234211.839
                poldervenio.AddPoint(prldervenio)
                prldervenio = New TwPoint
                prldervenio.X = 368094.842
                prldervenio.Y = 4206470.17
                poldervenio.AddPoint(prldervenio)
                prldervenio = New TwPoint
                prldervenio.X = 346142.351
                prldervenio.Y = 4206853.544
                poldervenio.AddPoint(prldervenio)

                fyldervenio.Tpoly = poldervenio

                FyllaXartou.Add(fyldervenio.fName, fyldervenio)
                '// Δεσκάτη
                Dim fyldeskati As New FylloXartou
                fyldeskati.Id = "90"
                fyldeskati.fName = "ΔΕΣΚΑΤΗ"

                fyldeskati.Phi = 39.45
                fyldeskati.dLambda = -1.45

                ' ΕΛΑΣΣΩΝ shares this origin with different values (A0 325796.29 there, 325796.38
                ' here).
                fyldeskati.A0 = 325796.38
                fyldeskati.A1 = 0.9996989
                fyldeskati.A2 = 0.0226771
                fyldeskati.A3 = -0.00000000256
                fyldeskati.A4 = 0.00000000339
                fyldeskati.A5 = 0.00000000039
                fyldeskati.B0 = 4401790.18
                fyldeskati.B1 = -0.0227047
                fyldeskati.B2 = 0.99974
                fyldeskati.B3 = 0.0000000002
                fyldeskati.B4 = -0.0000000009
                fyldeskati.B5 = -0.00000000514

                Dim poldeskati As New TwPolyline
                Dim prldeskati As New TwPoint
                ' The left edge is ΑΓΙΟΦΥΛΛΟΝ's right edge, and the right edge is ΕΛΑΣΣΩΝ's left
                ' edge.
                prldeskati.X = 307723.239
                prldeskati.Y = 4429781.914
                poldeskati.AddPoint(prldeskati)
                prldeskati = New TwPoint
                ' The top edge is 21343.486 m wide.
                prldeskati.X = 329066.725
                prldeskati.Y = 4429272.891
                poldeskati.AddPoint(prldeskati)
                prldeskati = New TwPoint
                prldeskati.X = 328445.485
                prldeskati.Y = 4401522.087
                poldeskati.AddPoint(prldeskati)
                prldeskati = New TwPoint
                prldeskati.X = 307024.24
                prldeskati.Y = 4402030.302
                poldeskati.AddPoint(prldeskati)

                fyldeskati.Tpoly = poldeskati

                FyllaXartou.Add(fyldeskati.fName, fyldeskati)
                '// Δεσποτικον
                Dim fyldespotiko As New FylloXartou
                fyldespotiko.Id = "91"
                fyldespotiko.fName = "ΔΕΣΠΟΤΙΚΟΝ"

                fyldespotiko.Phi = 36.45
                ' For dLambda 1.15, A0 falls as Phi rises: about 587903 at 35.15, 586257.34 here
                ' at 36.45, 585124.89 at 37.45 and 581578.39 at 40.45 (ΑΒΔΗΡΑ).
                fyldespotiko.dLambda = 1.15

                fyldespotiko.A0 = 586257.34
                fyldespotiko.A1 = 0.9996395
                fyldespotiko.A2 = -0.0100876
                fyldespotiko.A3 = 0.00000000095
                fyldespotiko.A4 = -0.00000000073
                fyldespotiko.A5 = -0.00000000047
                fyldespotiko.B0 = 4067409.6
                fyldespotiko.B1 = 0.0100913
                fyldespotiko.B2 = 0.9996493
                fyldespotiko.B3 = -0.00000000059
                fyldespotiko.B4 = -0.00000000014
                fyldespotiko.B5 = 0.00000000229

                Dim poldespotiko As New TwPolyline
                Dim prldespotiko As New TwPoint
                ' The top edge is 22246.084 m wide.
                prldespotiko.X = 582849.233
                prldespotiko.Y = 4094870.411
                poldespotiko.AddPoint(prldespotiko)
                prldespotiko = New TwPoint
                ' The right edge is ΔΥΤΙΚΗ ΗΡΑΚΛΕΙΑ's left edge.
                prldespotiko.X = 605095.317
                prldespotiko.Y = 4095117.709
                poldespotiko.AddPoint(prldespotiko)
                prldespotiko = New TwPoint
                prldespotiko.X = 605439.071
                prldespotiko.Y = 4067382.565
                poldespotiko.AddPoint(prldespotiko)
                prldespotiko = New TwPoint
                prldespotiko.X = 583120.338
                prldespotiko.Y = 4067135.895
                poldespotiko.AddPoint(prldespotiko)

                fyldespotiko.Tpoly = poldespotiko

                FyllaXartou.Add(fyldespotiko.fName, fyldespotiko)
                '// Δημητσανα
                Dim fyldimitsana As New FylloXartou
                fyldimitsana.Id = "92"
                fyldimitsana.fName = "ΔΗΜΗΤΣΑΝΑ"

                fyldimitsana.Phi = 37.45
                fyldimitsana.dLambda = -1.45

                ' This set is identical to ΔΑΦΝΗ's.
                fyldimitsana.A0 = 320857.52
                fyldimitsana.A1 = 0.9997806
                fyldimitsana.A2 = 0.0217461
                fyldimitsana.A3 = -0.00000000219
                fyldimitsana.A4 = 0.00000000232
                fyldimitsana.A5 = -0.00000000046
                fyldimitsana.B0 = 4179847.36
                fyldimitsana.B1 = -0.0217525
                fyldimitsana.B2 = 0.9997788
                fyldimitsana.B3 = 0.00000000006
                fyldimitsana.B4 = -0.00000000041
                fyldimitsana.B5 = -0.00000000454

                Dim poldimitsana As New TwPolyline
                Dim prldimitsana As New TwPoint
                ' The top edge is ΔΑΦΝΗ's bottom edge.
                prldimitsana.X = 323594.421
                prldimitsana.Y = 4179553.565
                poldimitsana.AddPoint(prldimitsana)
                prldimitsana = New TwPoint
                ' The top edge is 22027.622 m wide.
                prldimitsana.X = 345622.043
                prldimitsana.Y = 4179112.138
                poldimitsana.AddPoint(prldimitsana)
                prldimitsana = New TwPoint
                prldimitsana.X = 345104.681
                prldimitsana.Y = 4151371.799
                poldimitsana.AddPoint(prldimitsana)
                prldimitsana = New TwPoint
                prldimitsana.X = 323003.063
                prldimitsana.Y = 4151812.218
                poldimitsana.AddPoint(prldimitsana)

                fyldimitsana.Tpoly = poldimitsana

                FyllaXartou.Add(fyldimitsana.fName, fyldimitsana)
                '// Διδυμοτειχον
                Dim fyldidimoteixon As New FylloXartou
                fyldidimoteixon.Id = "93"
                fyldidimoteixon.fName = "ΔΙΔΥΜΟΤΕΙΧΟΝ"

                fyldidimoteixon.Phi = 41.15
                fyldidimoteixon.dLambda = 2.45

                fyldidimoteixon.A0 = 706634.88
                fyldidimoteixon.A1 = 0.9997463
                fyldidimoteixon.A2 = -0.0283854
                fyldidimoteixon.A3 = 0.00000000235
                fyldidimoteixon.A4 = -0.00000000248
                fyldidimoteixon.A5 = -0.00000000026
                fyldidimoteixon.B0 = 4569224.89
                fyldidimoteixon.B1 = 0.0283881
                fyldidimoteixon.B2 = 0.999746
                fyldidimoteixon.B3 = 0.00000000016
                fyldidimoteixon.B4 = 0.00000000002
                fyldidimoteixon.B5 = 0.00000000502

                Dim poldidimoteixon As New TwPolyline
                Dim prldidimoteixon As New TwPoint
                ' The top edge is 20868.88 m wide and rises 573.519 m to the right (4596313.527 to
                ' 4596887.046).
                prldidimoteixon.X = 687606.442
                prldidimoteixon.Y = 4596313.527
                poldidimoteixon.AddPoint(prldidimoteixon)
                prldidimoteixon = New TwPoint
                prldidimoteixon.X = 708475.322
                prldidimoteixon.Y = 4596887.046
                poldidimoteixon.AddPoint(prldidimoteixon)
                prldidimoteixon = New TwPoint
                prldidimoteixon.X = 709276.39
                prldidimoteixon.Y = 4569128.637
                poldidimoteixon.AddPoint(prldidimoteixon)
                prldidimoteixon = New TwPoint
                prldidimoteixon.X = 688327.297
                prldidimoteixon.Y = 4568555.759
                poldidimoteixon.AddPoint(prldidimoteixon)

                fyldidimoteixon.Tpoly = poldidimoteixon

                FyllaXartou.Add(fyldidimoteixon.fName, fyldidimoteixon)
                '// Δολιανα
                Dim fyldoliana As New FylloXartou
                fyldoliana.Id = "94"
                fyldoliana.fName = "ΔΟΛΙΑΝΑ"

                fyldoliana.Phi = 39.45
                fyldoliana.dLambda = -3.15

                ' This set is identical to ΔΕΛΒΙΝΑΚΙΟΝ's.
                fyldoliana.A0 = 197276.84
                fyldoliana.A1 = 0.9999511
                fyldoliana.A2 = 0.0395039
                fyldoliana.A3 = -0.00000000363
                fyldoliana.A4 = 0.00000000373
                fyldoliana.A5 = -0.00000000031
                fyldoliana.B0 = 4405788.91
                fyldoliana.B1 = -0.039501
                fyldoliana.B2 = 0.9999532
                fyldoliana.B3 = 0.0000000002
                fyldoliana.B4 = -0.00000000022
                fyldoliana.B5 = -0.00000000724

                Dim poldoliana As New TwPolyline
                Dim prldoliana As New TwPoint
                ' The top edge is ΒΑΣΙΛΙΚΟΝ's bottom edge, and the left edge is ΔΕΛΒΙΝΑΚΙΟΝ's
                ' right edge.
                prldoliana.X = 200994.773
                prldoliana.Y = 4433227.194
                poldoliana.AddPoint(prldoliana)
                prldoliana = New TwPoint
                ' The top edge is 21347.398 m wide.
                prldoliana.X = 222342.171
                prldoliana.Y = 4432418.01
                poldoliana.AddPoint(prldoliana)
                prldoliana = New TwPoint
                prldoliana.X = 221331.763
                prldoliana.Y = 4404662.226
                poldoliana.AddPoint(prldoliana)
                prldoliana = New TwPoint
                prldoliana.X = 199906.398
                prldoliana.Y = 4405470.138
                poldoliana.AddPoint(prldoliana)

                fyldoliana.Tpoly = poldoliana

                FyllaXartou.Add(fyldoliana.fName, fyldoliana)
                '// Δομοκος
                Dim fyldomokou As New FylloXartou
                fyldomokou.Id = "95"
                fyldomokou.fName = "ΔΟΜΟΚΟΣ"

                fyldomokou.Phi = 39.15
                fyldomokou.dLambda = -1.15

                fyldomokou.A0 = 367683.96
                fyldomokou.A1 = 0.9996854
                fyldomokou.A2 = 0.0169372
                fyldomokou.A3 = -0.00000000091
                fyldomokou.A4 = 0.00000000141
                fyldomokou.A5 = -0.00000000104
                fyldomokou.B0 = 4345448.14
                fyldomokou.B1 = -0.0169219
                fyldomokou.B2 = 0.9997116
                fyldomokou.B3 = 0.00000000087
                fyldomokou.B4 = -0.0000000001
                fyldomokou.B5 = -0.00000000184

                Dim poldomokou As New TwPolyline
                Dim prldomokou As New TwPoint
                ' The top edge is 21574.29 m wide, close to ΑΛΜΥΡΟΣ's 21573.382, whose top sits
                ' near the same Y.
                prldomokou.X = 348787.714
                prldomokou.Y = 4345576.81
                poldomokou.AddPoint(prldomokou)
                prldomokou = New TwPoint
                ' The top-right corner is also ΒΕΛΕΣΤΙΝΟΝ's bottom-left.
                prldomokou.X = 370362.004
                prldomokou.Y = 4345189.61
                poldomokou.AddPoint(prldomokou)
                prldomokou = New TwPoint
                prldomokou.X = 369903.591
                prldomokou.Y = 4317443.499
                poldomokou.AddPoint(prldomokou)
                prldomokou = New TwPoint
                prldomokou.X = 348252.83
                prldomokou.Y = 4317829.996
                poldomokou.AddPoint(prldomokou)

                fyldomokou.Tpoly = poldomokou

                FyllaXartou.Add(fyldomokou.fName, fyldomokou)
                '// Δράμα
                Dim fyldrama As New FylloXartou
                fyldrama.Id = "96"
                fyldrama.fName = "ΔΡΑΜΑ"

                fyldrama.Phi = 41.15
                fyldrama.dLambda = 0.15

                fyldrama.A0 = 497190.17
                fyldrama.A1 = 0.9996089
                fyldrama.A2 = 0.0004
                fyldrama.A3 = 0.00000000002
                fyldrama.A4 = 0.00000000011
                fyldrama.A5 = -0.00000000008
                fyldrama.B0 = 4566293.81
                fyldrama.B1 = -0.0004027
                fyldrama.B2 = 0.9996091
                fyldrama.B3 = 0.00000000015
                fyldrama.B4 = 0.00000000016
                fyldrama.B5 = -0.00000000018

                Dim poldrama As New TwPolyline
                Dim prldrama As New TwPoint
                ' The left edge lies on X ≈ 499800 (499800.499 and 499800.481).
                prldrama.X = 499800.499
                prldrama.Y = 4566114.505
                poldrama.AddPoint(prldrama)
                prldrama = New TwPoint
                ' The top edge is 20946.718 m wide.
                prldrama.X = 520747.217
                prldrama.Y = 4566144.621
                poldrama.AddPoint(prldrama)
                prldrama = New TwPoint
                prldrama.X = 520826.847
                prldrama.Y = 4538390.778
                poldrama.AddPoint(prldrama)
                prldrama = New TwPoint
                prldrama.X = 499800.481
                prldrama.Y = 4538360.693
                poldrama.AddPoint(prldrama)

                fyldrama.Tpoly = poldrama

                FyllaXartou.Add(fyldrama.fName, fyldrama)
                '// Δυτικη Ηρακλεια
                Dim fyldyh As New FylloXartou
                fyldyh.Id = "97"
                fyldyh.fName = "ΔΥΤΙΚΗ ΗΡΑΚΛΕΙΑ"

                fyldyh.Phi = 36.45
                fyldyh.dLambda = 1.45

                ' For dLambda 1.45, A0 falls as Phi rises: about 633386.6 at 35.15 (ΑΓ.ΝΙΚΟΛΑΟΣ -
                ' ΚΡΗΤΗΣ, ΑΝΩ ΒΙΑΝΝΟΣ) and 630888.28 here at 36.45.
                fyldyh.A0 = 630888.28
                fyldyh.A1 = 0.9996968
                fyldyh.A2 = -0.0153116
                fyldyh.A3 = 0.00000000163
                fyldyh.A4 = -0.00000000156
                fyldyh.A5 = -0.00000000003
                fyldyh.B0 = 4067976.46
                fyldyh.B1 = 0.0153141
                fyldyh.B2 = 0.9996877
                fyldyh.B3 = 0.00000000006
                fyldyh.B4 = 0.00000000025
                fyldyh.B5 = 0.00000000313

                Dim poldyh As New TwPolyline
                Dim prldyh As New TwPoint
                ' The left edge is ΔΕΣΠΟΤΙΚΟΝ's right edge.
                prldyh.X = 605095.317
                prldyh.Y = 4095117.709
                poldyh.AddPoint(prldyh)
                prldyh = New TwPoint
                ' The top edge is 22246.644 m wide, 0.56 m more than ΔΕΣΠΟΤΙΚΟΝ's on the left.
                prldyh.X = 627341.961
                prldyh.Y = 4095423.461
                poldyh.AddPoint(prldyh)
                prldyh = New TwPoint
                prldyh.X = 627758.382
                prldyh.Y = 4067687.536
                poldyh.AddPoint(prldyh)
                prldyh = New TwPoint
                prldyh.X = 605439.071
                prldyh.Y = 4067382.565
                poldyh.AddPoint(prldyh)

                fyldyh.Tpoly = poldyh

                FyllaXartou.Add(fyldyh.fName, fyldyh)
                '// Εδεσσα
                Dim fyledesa As New FylloXartou
                fyledesa.Id = "98"
                fyledesa.fName = "ΕΔΕΣΣΑ"

                fyledesa.Phi = 40.45
                fyledesa.dLambda = -1.45

                ' This is the third copy of the ΑΡΝΙΣΣΑ set, after ΒΕΡΟΙΑ.
                fyledesa.A0 = 328344.58
                fyledesa.A1 = 0.9996969
                fyledesa.A2 = 0.0231864
                fyledesa.A3 = -0.000000002
                fyledesa.A4 = 0.000000002
                fyledesa.A5 = -0.00000000035
                fyledesa.B0 = 4512785.39
                fyledesa.B1 = -0.0231862
                fyledesa.B2 = 0.999692
                fyledesa.B3 = 0.00000000012
                fyledesa.B4 = -0.00000000024
                fyledesa.B5 = -0.0000000042

                Dim polyledesa As New TwPolyline
                Dim prlyledesa As New TwPoint
                ' The left edge is ΑΡΝΙΣΣΑ's right edge, the right edge is ΓΙΑΝΝΙΤΣΑ's left edge
                ' and the bottom edge is ΒΕΡΟΙΑ's top edge.
                prlyledesa.X = 331584.202
                prlyledesa.Y = 4540286.722
                polyledesa.AddPoint(prlyledesa)
                prlyledesa = New TwPoint
                ' The top edge is 21027.943 m wide.
                prlyledesa.X = 352612.145
                prlyledesa.Y = 4539835.14
                polyledesa.AddPoint(prlyledesa)
                prlyledesa = New TwPoint
                prlyledesa.X = 352057.272
                prlyledesa.Y = 4512080.658
                polyledesa.AddPoint(prlyledesa)
                prlyledesa = New TwPoint
                prlyledesa.X = 330949.979
                prlyledesa.Y = 4512531.668
                polyledesa.AddPoint(prlyledesa)

                fyledesa.Tpoly = polyledesa

                FyllaXartou.Add(fyledesa.fName, fyledesa)
                '// Ελασσων
                Dim fyellason As New FylloXartou
                fyellason.Id = "99"
                fyellason.fName = "ΕΛΑΣΣΩΝ"

                fyellason.Phi = 39.45
                fyellason.dLambda = -1.45

                ' ΔΕΣΚΑΤΗ shares this origin with different values.
                fyellason.A0 = 325796.29
                fyellason.A1 = 0.9997039
                fyellason.A2 = 0.022711
                fyellason.A3 = -0.0000000015
                fyellason.A4 = 0.00000000196
                fyellason.A5 = 0.00000000026
                fyellason.B0 = 4401790.36
                fyellason.B1 = -0.0227135
                fyellason.B2 = 0.9997116
                fyellason.B3 = -0.00000000074
                fyellason.B4 = -0.0000000002
                fyellason.B5 = -0.00000000314

                Dim polyellason As New TwPolyline
                Dim prlyellason As New TwPoint
                ' The left edge is ΔΕΣΚΑΤΗ's right edge, and the right edge is ΓΟΝΝΟΙ's left edge.
                prlyellason.X = 329066.725
                prlyellason.Y = 4429272.891
                polyellason.AddPoint(prlyellason)
                prlyellason = New TwPoint
                ' The top edge is 21342.915 m wide, within 0.5 m of ΓΟΝΝΟΙ's 21342.419 on the
                ' right.
                prlyellason.X = 350409.64
                prlyellason.Y = 4428823.817
                polyellason.AddPoint(prlyellason)
                prlyellason = New TwPoint
                prlyellason.X = 349866.129
                prlyellason.Y = 4401073.725
                polyellason.AddPoint(prlyellason)
                prlyellason = New TwPoint
                prlyellason.X = 328445.485
                prlyellason.Y = 4401522.087
                polyellason.AddPoint(prlyellason)

                fyellason.Tpoly = polyellason

                ' This is the last Add. By this point the method has added 102 entries: Ids "0" to
                ' "99" without "8" and "77", plus "008a", "008b", "077a" and "077b".
                FyllaXartou.Add(fyellason.fName, fyellason)

            End Sub

#End Region

        End Class

    End Class

End Namespace
