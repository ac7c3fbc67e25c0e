' Fills the FyllaXartou collection with one hundred FylloXartou records, with Id running from
' "100" to "199", each written out as a fixed block of literal values. Every block sets Id, fName,
' Phi, dLambda and the twelve values A0 to A5 and B0 to B5, then builds a TwPolyline from four
' TwPoint corners and assigns it to Tpoly. The finished record goes to FyllaXartou.Add with its
' fName as key, so the collection is keyed by name, not by Id. The method never clears FyllaXartou
' or checks for an existing key, so a second call behaves however that collection's Add treats a
' repeated key. Many records repeat another record's full set of values or copy a neighbour's
' exact corner coordinates, and each copy is an independent literal, so an edit to one copy does
' not reach the others.
Option Strict Off
Imports Acad = Autodesk.AutoCAD.ApplicationServices.Application
Imports SydeVex.Utility.DynamicLinkLibraries
Imports SydeVex.FdoConnections
Imports SydeVex.Utility.WinForms.Windows
Imports SydeVex.CadAps
Imports SydeVex.Cad3d
Imports SydeVex.Cad3d.Geometry
Imports SydeVex.Cad3d.Models
Imports SydeVex.Utility.TextFiles
Imports SydeVex.Utility.DataTables
Imports SydeVex.Maths.SpatialReference
Imports Autodesk.AutoCAD.Geometry
Imports SydeVex.Maths.Geometry
Imports SydeVex.Maths.Matrices
Imports Autodesk.Civil.ApplicationServices

Namespace CoordConvert
    Partial Public Class TwCoordConvert

        Private Partial Class TwBesselTransform


            ''' <summary>
            ''' The method has no loop or branch: the hundred records are literals, and the same
            ''' three locals (Geia, TPol, tp) are rebound to new objects for each record. The only
            ''' ordering that matters is inside one block: every field, Tpoly included, is set
            ''' before the record is passed to Add, and the next block starts only after that Add.
            ''' </summary>
            Private Sub ColPopFylla2()
                ' Geia is declared once here and rebound with New FylloXartou before every later
                ' block, so each record starts from a fresh instance and no value set for one
                ' record is carried into the next through the variable.
                Dim Geia As New FylloXartou
                '************************ΕΛΑΤΕΙΑ*********************
                Geia.Id = "100"
                ' fName is also the key passed to Add at the end of the block, so lookups must use
                ' this exact Greek upper-case string; Id is stored only as a text field and is not
                ' used as a key anywhere in this method.
                Geia.fName = "ΕΛΑΤΕΙΑ"
                ' In every block of this method, Phi and dLambda end in .15 or .45, here 38.45 and
                ' -0.45. Equal Phi and dLambda do not imply equal coefficients: records 106 and
                ' 119 both use 38.15 and -0.15 but set different A and B values.
                Geia.Phi = 38.45
                Geia.dLambda = -0.45
                ' This record's whole A0 to B5 set, from 410192.92 through -0.00000000215, is
                ' repeated verbatim in record 198 (ΛΙΒΑΝΑΤΑΙ), whose outline adjoins this one on
                ' the larger-X side. The two copies are separate literals and must be changed
                ' together if they are meant to stay equal.
                Geia.A0 = 410192.92
                Geia.A1 = 0.9996655
                Geia.A2 = 0.0112982
                Geia.A3 = -0.00000000147
                Geia.A4 = 0.00000000117
                Geia.A5 = -0.00000000001
                Geia.B0 = 4289353.75
                Geia.B1 = -0.0113001
                Geia.B2 = 0.9996726
                Geia.B3 = 0.00000000027
                Geia.B4 = 0.00000000029
                Geia.B5 = -0.00000000215
                ' TPol, like Geia and tp, is declared once and rebound with New TwPolyline in each
                ' later block, so every record gets its own polyline instead of sharing one
                ' instance across records.
                Dim TPol As New TwPolyline
                Dim tp As New TwPoint
                ' Corners are added in the order larger-Y/smaller-X, larger-Y/larger-X,
                ' smaller-Y/larger-X, smaller-Y/smaller-X. That is clockwise when X grows to the
                ' right and Y grows upward. The first corner is not repeated at the end, and the
                ' blocks below keep this same order.
                tp.X = 391173.933
                ' Here the top edge spans 412899.755 - 391173.933 = 21725.822 in X, and the left
                ' edge spans 4289372.126 - 4261628.888 = 27743.238 in Y. The top edge drops by
                ' 4289372.126 - 4289105.122 = 267.004, so the outline is a tilted quadrilateral,
                ' not an axis-aligned box.
                tp.Y = 4289372.126
                TPol.AddPoint(tp)
                ' A new TwPoint is created before each AddPoint, so no two vertices are the same
                ' object. Changing X and Y on the previous tp instead would alter a point that
                ' TPol may already hold.
                tp = New TwPoint
                ' The corner (412899.755, 4289105.122) recurs as record 125's lower-left and
                ' record 198's upper-left. Together with the lower-right corner below, it forms
                ' the edge shared with 198, so moving it here alone would open a gap or overlap
                ' with that neighbour.
                tp.X = 412899.755
                tp.Y = 4289105.122
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 412597.531
                tp.Y = 4261362.418
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The lower edge, from (412597.531, 4261362.418) to this corner, is copied exactly
                ' as the upper edge of record 188 (ΛΕΒΑΔΕΙΑ), which has different coefficients.
                tp.X = 390796.109
                tp.Y = 4261628.888
                TPol.AddPoint(tp)

                ' Tpoly is assigned before Add, so the record is complete when the collection
                ' receives it.
                Geia.Tpoly = TPol
                ' The key is fName, not Id. Two records in this method with the same name would
                ' share one key, so any added record needs a name distinct from every other name
                ' passed to FyllaXartou.
                FyllaXartou.Add(Geia.fName, Geia)
                '**********************ΕΜΠΩΝΑΣ*********************
                Geia = New FylloXartou
                ' Record 101 has the largest dLambda (4.15) and the largest A0 (856398.54) in this
                ' method, and both A1 and B2 exceed 1. Its top edge rises from Y 4030684.004 to
                ' 4031643.422, a climb of 959.418 over an X span of 858737.724 - 834798.067 =
                ' 23939.657. Record 100's top edge drops instead, so the outlines are tilted in
                ' opposite directions.
                Geia.Id = "101"
                Geia.fName = "ΕΜΠΩΝΑΣ"
                Geia.Phi = 36.15
                Geia.dLambda = 4.15
                Geia.A0 = 856398.54
                Geia.A1 = 1.000347
                Geia.A2 = -0.0409876
                Geia.A3 = 0.00000000445
                Geia.A4 = -0.00000000428
                Geia.A5 = -0.00000000143
                Geia.B0 = 4018803.45
                Geia.B1 = 0.0409873
                Geia.B2 = 1.0003529
                Geia.B3 = 0.00000000051
                Geia.B4 = -0.00000000037
                Geia.B5 = 0.0000000087
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 834798.067
                tp.Y = 4030684.004
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 858737.724
                tp.Y = 4031643.422
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 859884.943
                tp.Y = 4003892.428
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 835868.475
                tp.Y = 4002935.642
                TPol.AddPoint(tp)

                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '********************ΕΠΑΝΩ ΑΡΧΑΝΑΙ*******************
                Geia = New FylloXartou
                ' The name contains a space, and the full string with that space is the key passed
                ' to Add. Phi, dLambda and every value from A0 to B5 equal those of record 115
                ' (ΗΡΑΚΛΕΙΟΝ), and this outline's upper corners are 115's lower corners. The two
                ' records therefore form one strip described by one coefficient set that is
                ' written twice.
                Geia.Id = "102"
                Geia.fName = "ΕΠΑΝΩ ΑΡΧΑΝΑΙ"
                Geia.Phi = 35.15
                Geia.dLambda = 1.15
                Geia.A0 = 587903.13
                Geia.A1 = 0.9996119
                Geia.A2 = -0.0096913
                Geia.A3 = 0.0000000023
                Geia.A4 = -0.00000000129
                Geia.A5 = -0.00000000079
                Geia.B0 = 3901042.23
                Geia.B1 = 0.009718
                Geia.B2 = 0.9996302
                Geia.B3 = -0.00000000042
                Geia.B4 = -0.00000000012
                Geia.B5 = 0.00000000267
                TPol = New TwPolyline
                tp = New TwPoint
                ' The top edge spans 613524.627 - 590778.814 = 22745.813 in X, and the left edge
                ' spans 3900811.739 - 3873084.967 = 27726.772 in Y.
                tp.X = 590778.814
                tp.Y = 3900811.739
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 613524.627
                tp.Y = 3901069.505
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 613872.703
                tp.Y = 3873341.926
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 591057.246
                tp.Y = 3873084.967
                TPol.AddPoint(tp)

                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '*******************ΕΠΑΝΟΜΗ***************************
                Geia = New FylloXartou
                ' The upper edge, (393876.424, 4483606.778) to (415061.513, 4483336.625), is
                ' record 118's lower edge. The left edge down to (393484.218, 4455855.529) is
                ' record 153's right edge. This record's coefficients differ from both neighbours'
                ' sets, so a shared corner does not mean a shared coefficient set.
                Geia.Id = "103"
                Geia.fName = "ΕΠΑΝΟΜΗ"
                Geia.Phi = 40.15
                Geia.dLambda = -0.45
                Geia.A0 = 412106.94
                Geia.A1 = 0.9996474
                Geia.A2 = 0.0116691
                Geia.A3 = -0.00000000092
                Geia.A4 = 0.00000000108
                Geia.A5 = -0.0000000005
                Geia.B0 = 4455812.81
                Geia.B1 = -0.0116719
                Geia.B2 = 0.999652
                Geia.B3 = 0.0000000003
                Geia.B4 = -0.00000000037
                Geia.B5 = -0.00000000215
                TPol = New TwPolyline
                tp = New TwPoint
                ' The top-edge X span is 415061.513 - 393876.424 = 21185.089, about 540 less than
                ' record 100's 21725.822.
                tp.X = 393876.424
                tp.Y = 4483606.778
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 415061.513
                tp.Y = 4483336.625
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 414747.782
                tp.Y = 4455585.769
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 393484.218
                tp.Y = 4455855.529
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '************************ΕΡΕΣΟΣ*************************
                Geia = New FylloXartou
                ' None of this outline's corners recurs in another record of this method. The top
                ' edge rises from Y 4352976.519 to 4353423.577, i.e. by 447.058 over an X span of
                ' 672224.129 - 650669.725 = 21554.404. The right edge falls from 4353423.577 to
                ' 4325675.663, a height of 27747.914.
                Geia.Id = "104"
                Geia.fName = "ΕΡΕΣΟΣ"
                Geia.Phi = 39.15
                Geia.dLambda = 2.15
                Geia.A0 = 669670.67
                Geia.A1 = 0.9997204
                Geia.A2 = -0.0216595
                Geia.A3 = 0.00000000201
                Geia.A4 = -0.00000000239
                Geia.A5 = -0.00000000002
                Geia.B0 = 4346168.76
                Geia.B1 = 0.0216577
                Geia.B2 = 0.9997199
                Geia.B3 = 0.0000000001
                Geia.B4 = -0.00000000014
                Geia.B5 = 0.0000000043
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 650669.725
                tp.Y = 4352976.519
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 672224.129
                tp.Y = 4353423.577
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 672836.42
                tp.Y = 4325675.663
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 651205.409
                tp.Y = 4325229.395
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '********************ΕΡΜΟΥΠΟΛΙΣ*************************
                Geia = New FylloXartou
                ' A5 and B5 have opposite signs here, -0.0000000001 and 0.00000000205. The outline
                ' spans 588195.432 - 566096.234 = 22099.198 in X along its top and 4150197.95 -
                ' 4122461.495 = 27736.455 in Y along the left edge.
                Geia.Id = "105"
                Geia.fName = "ΕΡΜΟΥΠΟΛΙΣ"
                Geia.Phi = 37.15
                Geia.dLambda = 1.15
                Geia.A0 = 585694.53
                Geia.A1 = 0.9996293
                Geia.A2 = -0.0102099
                Geia.A3 = 0.00000000124
                Geia.A4 = -0.00000000123
                Geia.A5 = -0.0000000001
                Geia.B0 = 4122872.55
                Geia.B1 = 0.010199
                Geia.B2 = 0.9996365
                Geia.B3 = -0.00000000022
                ' B4 is written as a literal 0, the only zero among this record's twelve values.
                ' Because it is assigned explicitly like the rest, the record does not depend on
                ' whatever FylloXartou leaves in an unset field.
                Geia.B4 = 0
                Geia.B5 = 0.00000000205
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 566096.234
                tp.Y = 4150197.95
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 588195.432
                tp.Y = 4150403.396
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 588489.3
                tp.Y = 4122666.45
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 566316.615
                tp.Y = 4122461.495
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '**********************ΕΡΥΘΡΑΙ************************
                Geia = New FylloXartou
                ' Record 119 (ΘΗΒΑΙ) has the same Phi 38.15 and dLambda -0.15 and almost the same
                ' A0 (453315.1 against 453315.02). Its A1, however, is 0.9996398 against 0.9996023
                ' here, and other values differ too, so the two sets are not interchangeable. This
                ' outline's upper edge is 119's lower edge, and its left edge is record 137's
                ' right edge.
                Geia.Id = "106"
                Geia.fName = "ΕΡΥΘΡΑΙ"
                Geia.Phi = 38.15
                Geia.dLambda = -0.15
                Geia.A0 = 453315.02
                Geia.A1 = 0.9996023
                Geia.A2 = 0.0057615
                Geia.A3 = -0.00000000201
                Geia.A4 = 0.00000000027
                Geia.A5 = -0.00000000006
                Geia.B0 = 4233504.49
                Geia.B1 = -0.005829
                Geia.B2 = 0.9996627
                Geia.B3 = -0.0000000011
                Geia.B4 = 0.00000000051
                Geia.B5 = -0.00000000236
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 434173.183
                tp.Y = 4233414.058
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top-edge X span is 456049.096 - 434173.183 = 21875.913, and the left-edge
                ' height is 4233414.058 - 4205674.113 = 27739.945.
                tp.X = 456049.096
                tp.Y = 4233266.361
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 455899.699
                tp.Y = 4205526.734
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 433949.048
                tp.Y = 4205674.113
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '********************ΕΥΖΩΝΟΙ********************************
                Geia = New FylloXartou
                ' B3 is a literal 0 in this record. The upper-right corner (395065.166,
                ' 4566867.445) is record 150's lower-left. The lower edge, (394666.905,
                ' 4539112.734) to (373639.694, 4539443.812), is record 176's upper edge, and its
                ' end (394666.905, 4539112.734) is also record 162's upper-left, so three outlines
                ' meet at that point.
                Geia.Id = "107"
                Geia.fName = "ΕΥΖΩΝΟΙ"
                Geia.Phi = 41.15
                Geia.dLambda = -1.15
                Geia.A0 = 371527.43
                Geia.A1 = 0.9996506
                Geia.A2 = 0.0176662
                Geia.A3 = -0.00000000099
                Geia.A4 = 0.00000000176
                Geia.A5 = -0.00000000003
                Geia.B0 = 4567428.49
                Geia.B1 = -0.0176464
                Geia.B2 = 0.9996384
                Geia.B3 = 0
                Geia.B4 = -0.00000000047
                Geia.B5 = -0.00000000279
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 374117.659
                tp.Y = 4567198.923
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 395065.166 - 374117.659 = 20947.507 in X and drops 4567198.923 -
                ' 4566867.445 = 331.478 in Y.
                tp.X = 395065.166
                tp.Y = 4566867.445
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 394666.905
                tp.Y = 4539112.734
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 373639.694
                tp.Y = 4539443.812
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '*******************ΕΥΗΝΟΧΩΡΙΟΝ***********************
                Geia = New FylloXartou
                ' The upper edge, (281780.044, 4263850.427) to (303584.766, 4263287.487), is
                ' record 117's lower edge. Its right-hand corner is also record 164's lower-left,
                ' so three outlines touch there. The top falls 562.94 over an X span of 21804.722.
                Geia.Id = "108"
                Geia.fName = "ΕΥΗΝΟΧΩΡΙΟΝ"
                Geia.Phi = 38.15
                Geia.dLambda = -2.15
                Geia.A0 = 278318.47
                Geia.A1 = 0.9998303
                Geia.A2 = 0.0274037
                Geia.A3 = -0.00000000181
                Geia.A4 = 0.00000000256
                Geia.A5 = 0.00000000011
                Geia.B0 = 4236408.18
                Geia.B1 = -0.0274162
                Geia.B2 = 0.9998543
                Geia.B3 = 0.0000000006
                Geia.B4 = 0.00000000001
                Geia.B5 = -0.00000000503
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 281780.044
                tp.Y = 4263850.427
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 303584.766
                tp.Y = 4263287.487
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 302908.064
                tp.Y = 4235541.964
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 281028.023
                tp.Y = 4236103.741
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '*******************ΕΥΞΕΙΝΟΥΠΟΛΙΣ**********************
                Geia = New FylloXartou
                ' Only one corner is shared: the lower-left (369903.591, 4317443.499) is record
                ' 183's upper-right. The top spans 391935.799 - 370362.004 = 21573.795 in X and
                ' drops 4345189.61 - 4344862.019 = 327.591 in Y.
                Geia.Id = "109"
                Geia.fName = "ΕΥΞΕΙΝΟΥΠΟΛΙΣ"
                Geia.Phi = 39.15
                Geia.dLambda = -1.15
                Geia.A0 = 367684.08
                Geia.A1 = 0.999679
                Geia.A2 = 0.0169527
                Geia.A3 = -0.00000000171
                Geia.A4 = 0.00000000169
                Geia.A5 = -0.00000000017
                Geia.B0 = 4345447.64
                Geia.B1 = -0.0169511
                Geia.B2 = 0.9996848
                Geia.B3 = 0.00000000034
                Geia.B4 = -0.00000000028
                Geia.B5 = -0.00000000335
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 370362.004
                tp.Y = 4345189.61
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 391935.799
                tp.Y = 4344862.019
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 391553.833
                tp.Y = 4317116.494
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 369903.591
                tp.Y = 4317443.499
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '*****************ΕΧΙΝΑΔΕΣ*****************************
                Geia = New FylloXartou
                ' The upper-left corner (238167.684, 4265154.439) is record 130's lower-right, and
                ' 130's lower-left is record 123's upper-right. So 130's lower edge runs from 123
                ' to this record. This record's left edge starts 238167.684 - 216359.859 =
                ' 21807.825 further along X than 123's right edge.
                Geia.Id = "110"
                Geia.fName = "ΕΧΙΝΑΔΕΣ"
                Geia.Phi = 38.15
                Geia.dLambda = -2.45
                Geia.A0 = 234562.88
                Geia.A1 = 0.9999311
                Geia.A2 = 0.0328613
                Geia.A3 = -0.00000000295
                Geia.A4 = 0.00000000304
                Geia.A5 = -0.00000000137
                Geia.B0 = 4237728.47
                Geia.B1 = -0.032857
                Geia.B2 = 0.9999141
                Geia.B3 = 0.00000000037
                Geia.B4 = 0.00000000016
                Geia.B5 = -0.00000000581
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 238167.684
                tp.Y = 4265154.439
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 259974.382
                tp.Y = 4264472.726
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 259147.004
                tp.Y = 4236724.766
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 237264.907
                tp.Y = 4237405.061
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '*************************ΕΧΙΝΟΣ*************************
                Geia = New FylloXartou
                ' The A0 to B5 set and Phi/dLambda are identical to record 120 (ΙΑΣΜΟΣ), which
                ' touches this outline only at a corner: this record's lower-right (583587.897,
                ' 4566596.579) is 120's upper-left. The lower-left (562640.862, 4566385.651) is
                ' record 189's upper-right, and 189 uses a different set.
                Geia.Id = "111"
                Geia.fName = "ΕΧΙΝΟΣ"
                Geia.Phi = 41.15
                Geia.dLambda = 1.15
                Geia.A0 = 580964.99
                Geia.A1 = 0.9996376
                Geia.A2 = -0.0111061
                Geia.A3 = 0.00000000098
                Geia.A4 = -0.00000000081
                Geia.A5 = -0.00000000006
                Geia.B0 = 4566742.66
                Geia.B1 = 0.011101
                Geia.B2 = 0.999632
                Geia.B3 = -0.00000000012
                Geia.B4 = -0.00000000002
                Geia.B5 = 0.00000000189
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 562400.72
                tp.Y = 4594140.988
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 583267.684 - 562400.72 = 20866.964 in X and rises 4594352.148 -
                ' 4594140.988 = 211.16 in Y.
                tp.X = 583267.684
                tp.Y = 4594352.148
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 583587.897
                tp.Y = 4566596.579
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 562640.862
                tp.Y = 4566385.651
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '*******************ΖΑΓΚΛΙΒΕΡΙΟΝ*****************
                Geia = New FylloXartou
                ' The left edge, (436482.832, 4510878.283) to (436246.345, 4483126.536), is record
                ' 116's right edge, and the upper-left corner is also record 187's lower-right.
                ' The top-edge X span is 457588.621 - 436482.832 = 21105.789, and the left edge
                ' covers 27751.747 in Y.
                Geia.Id = "112"
                Geia.fName = "ΖΑΓΚΛΙΒΕΡΙΟΝ"
                Geia.Phi = 40.45
                Geia.dLambda = -0.15
                Geia.A0 = 454963.16
                Geia.A1 = 0.9995952
                Geia.A2 = 0.0060915
                Geia.A3 = -0.00000000109
                Geia.A4 = 0.0000000009
                Geia.A5 = -0.00000000063
                Geia.B0 = 4510931.52
                Geia.B1 = -0.006098
                Geia.B2 = 0.9996184
                Geia.B3 = 0.00000000019
                Geia.B4 = -0.00000000033
                Geia.B5 = -0.00000000153
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 436482.832
                tp.Y = 4510878.283
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 457588.621
                tp.Y = 4510728.036
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 457430.986
                tp.Y = 4482976.493
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 436246.345
                tp.Y = 4483126.536
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '******************ΖΑΓΟΡΑ********************
                Geia = New FylloXartou
                ' None of these corners appears in another record of this method. With Phi 39.15
                ' and dLambda -0.45, A0 is 410824.42, close to but not equal to record 100's
                ' 410192.92, which has the same dLambda and Phi 38.45. The left-edge height is
                ' 4372340.2 - 4344594.013 = 27746.187.
                Geia.Id = "113"
                Geia.fName = "ΖΑΓΟΡΑ"
                Geia.Phi = 39.15
                Geia.dLambda = -0.45
                Geia.A0 = 410824.42
                Geia.A1 = 0.9996643
                Geia.A2 = 0.0114359
                Geia.A3 = -0.00000000208
                Geia.A4 = 0.00000000087
                Geia.A5 = -0.00000000032
                Geia.B0 = 4344835.57
                Geia.B1 = -0.0114467
                Geia.B2 = 0.9996184
                Geia.B3 = 0.00000000063
                Geia.B4 = 0.00000000063
                Geia.B5 = -0.00000000213
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 413816.37
                tp.Y = 4372340.2
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 435312.594
                tp.Y = 4372131.416
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 435082.23
                tp.Y = 4344385.584
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 413509.181
                tp.Y = 4344594.013
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '***********ΖΑΚΥΝΘΟΣ****************************
                Geia = New FylloXartou
                ' A2 is 0.0324714 and B1 is exactly -0.0324714, the same magnitude; in record 100,
                ' by contrast, they are 0.0112982 and -0.0113001. No corner is shared. The top
                ' edge falls from 4197444.834 to 4196707.554, i.e. 737.28 over an X span of
                ' 21993.175.
                Geia.Id = "114"
                Geia.fName = "ΖΑΚΥΝΘΟΣ"
                Geia.Phi = 37.45
                Geia.dLambda = -2.45
                Geia.A0 = 232751.7
                Geia.A1 = 0.9999545
                Geia.A2 = 0.0324714
                Geia.A3 = -0.00000000343
                Geia.A4 = 0.00000000333
                Geia.A5 = -0.00000000041
                Geia.B0 = 4182239.13
                Geia.B1 = -0.0324714
                Geia.B2 = 0.9999518
                Geia.B3 = 0.00000000015
                Geia.B4 = -0.00000000018
                Geia.B5 = -0.00000000694
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 213956.728
                tp.Y = 4197444.834
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 235949.903
                tp.Y = 4196707.554
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 235059.517
                tp.Y = 4168960.324
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 212991.928
                tp.Y = 4169695.935
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '*****************ΗΡΑΚΛΕΙΟΝ*************************
                Geia = New FylloXartou
                ' Every value from Phi to B5 repeats record 102. Only the outline differs: it sits
                ' directly above 102's, with its lower edge equal to 102's upper edge. This name
                ' and 102's therefore resolve to identical coefficients but to adjacent polygons.
                Geia.Id = "115"
                Geia.fName = "ΗΡΑΚΛΕΙΟΝ"
                Geia.Phi = 35.15
                Geia.dLambda = 1.15
                Geia.A0 = 587903.13
                Geia.A1 = 0.9996119
                Geia.A2 = -0.0096913
                Geia.A3 = 0.0000000023
                Geia.A4 = -0.00000000129
                Geia.A5 = -0.00000000079
                Geia.B0 = 3901042.23
                Geia.B1 = 0.009718
                Geia.B2 = 0.9996302
                Geia.B3 = -0.00000000042
                Geia.B4 = -0.00000000012
                Geia.B5 = 0.00000000267
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 590498.648
                tp.Y = 3928539.627
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 613174.381
                tp.Y = 3928798.189
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' These two lower corners are record 102's first two corners. They appear here in
                ' reverse order because this outline runs clockwise from its own upper-left.
                tp.X = 613524.627
                tp.Y = 3901069.505
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 590778.814
                tp.Y = 3900811.739
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '*******************ΘΕΡΜΗ***************
                Geia = New FylloXartou
                ' Records 116, 118, 162 and 187 carry the identical A0 to B5 set (A0 412758.03)
                ' and the same Phi/dLambda. Their outlines form a two-by-two block around the
                ' corner (415376.865, 4511088.66), which is this record's upper-left, 118's
                ' upper-right, 162's lower-right and 187's lower-left. This record's right edge is
                ' also record 112's left edge.
                Geia.Id = "116"
                Geia.fName = "ΘΕΡΜΗ"
                Geia.Phi = 40.45
                Geia.dLambda = -0.45
                Geia.A0 = 412758.03
                Geia.A1 = 0.9996334
                Geia.A2 = 0.0117896
                Geia.A3 = -0.00000000106
                Geia.A4 = 0.00000000105
                Geia.A5 = -0.00000000002
                Geia.B0 = 4511308.92
                Geia.B1 = -0.0117829
                Geia.B2 = 0.9996386
                Geia.B3 = 0.00000000014
                Geia.B4 = -0.00000000014
                Geia.B5 = -0.00000000204
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 415376.865
                tp.Y = 4511088.66
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 436482.832 - 415376.865 = 21105.967 in X and drops 4511088.66 -
                ' 4510878.283 = 210.377 in Y.
                tp.X = 436482.832
                tp.Y = 4510878.283
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 436246.345
                tp.Y = 4483126.536
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 415061.513
                tp.Y = 4483336.625
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '**************ΘΕΡΜΟΝ********************
                Geia = New FylloXartou
                ' A5 is positive here (0.0000000029) while B3 is negative. The upper-right corner
                ' (304265.216, 4291034.024) is shared with records 145 and 164, the right edge is
                ' 164's left edge, and the lower edge is record 108's upper edge.
                Geia.Id = "117"
                Geia.fName = "ΘΕΡΜΟΝ"
                Geia.Phi = 38.45
                Geia.dLambda = -2.15
                Geia.A0 = 279848.21
                Geia.A1 = 0.9997972
                Geia.A2 = 0.0276783
                Geia.A3 = -0.00000000074
                Geia.A4 = 0.00000000196
                Geia.A5 = 0.0000000029
                Geia.B0 = 4291896.68
                Geia.B1 = -0.0276454
                Geia.B2 = 0.9998328
                Geia.B3 = -0.0000000022
                Geia.B4 = 0.00000000151
                Geia.B5 = -0.00000000349
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 282536.23
                tp.Y = 4291598.078
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 304265.216
                tp.Y = 4291034.024
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 303584.766
                tp.Y = 4263287.487
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 281780.044
                tp.Y = 4263850.427
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '**********************ΘΕΣΣΑΛΟΝΙΚΗ*************************
                Geia = New FylloXartou
                ' This record has the same coefficient set as 116, 162 and 187. Its lower edge
                ' equals record 103's upper edge, its right edge equals 116's left edge, and its
                ' upper edge equals 162's lower edge. Its lower-left corner (393876.424,
                ' 4483606.778) is also record 153's upper-right, so three different coefficient
                ' sets meet at that point.
                Geia.Id = "118"
                Geia.fName = "ΘΕΣΣΑΛΟΝΙΚΗ"
                Geia.Phi = 40.45
                Geia.dLambda = -0.45
                Geia.A0 = 412758.03
                Geia.A1 = 0.9996334
                Geia.A2 = 0.0117896
                Geia.A3 = -0.00000000106
                Geia.A4 = 0.00000000105
                Geia.A5 = -0.00000000002
                Geia.B0 = 4511308.92
                Geia.B1 = -0.0117829
                Geia.B2 = 0.9996386
                Geia.B3 = 0.00000000014
                Geia.B4 = -0.00000000014
                Geia.B5 = -0.00000000204
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 394270.655
                tp.Y = 4511359.18
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 415376.865 - 394270.655 = 21106.21 in X and drops 4511359.18 -
                ' 4511088.66 = 270.52 in Y.
                tp.X = 415376.865
                tp.Y = 4511088.66
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 415061.513
                tp.Y = 4483336.625
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 393876.424
                tp.Y = 4483606.778
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '********************ΘΗΒΑΙ*************************
                Geia = New FylloXartou
                ' The upper-left corner (434398.573, 4261155.185) is shared with records 198 and
                ' 185. The upper edge is 185's lower edge, and the lower edge is 106's upper edge.
                ' Record 106 has the same Phi/dLambda, yet A3 here is positive (0.0000000001)
                ' where 106 has -0.00000000201.
                Geia.Id = "119"
                Geia.fName = "ΘΗΒΑΙ"
                Geia.Phi = 38.15
                Geia.dLambda = -0.15
                Geia.A0 = 453315.1
                Geia.A1 = 0.9996398
                Geia.A2 = 0.0057801
                Geia.A3 = 0.0000000001
                Geia.A4 = 0.00000000044
                Geia.A5 = -0.00000000023
                Geia.B0 = 4233504.44
                Geia.B1 = -0.0057867
                Geia.B2 = 0.9996432
                Geia.B3 = 0.00000000015
                Geia.B4 = -0.0000000003
                Geia.B5 = -0.00000000076
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 434398.573
                tp.Y = 4261155.185
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 456199.333 - 434398.573 = 21800.76 in X and drops 4261155.185 -
                ' 4261007.183 = 148.002 in Y.
                tp.X = 456199.333
                tp.Y = 4261007.183
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 456049.096
                tp.Y = 4233266.361
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 434173.183
                tp.Y = 4233414.058
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '******************ΙΑΣΜΟΣ**********************
                Geia = New FylloXartou
                ' This record shares its full coefficient set with record 111 but only one corner
                ' with it, (583587.897, 4566596.579). Its right edge, (604535.143, 4566867.793) to
                ' (604933.436, 4539113.074), is record 170's left edge, and 170 uses a different
                ' set.
                Geia.Id = "120"
                Geia.fName = "ΙΑΣΜΟΣ"
                Geia.Phi = 41.15
                Geia.dLambda = 1.15
                Geia.A0 = 580964.99
                Geia.A1 = 0.9996376
                Geia.A2 = -0.0111061
                Geia.A3 = 0.00000000098
                Geia.A4 = -0.00000000081
                Geia.A5 = -0.00000000006
                Geia.B0 = 4566742.66
                Geia.B1 = 0.011101
                Geia.B2 = 0.999632
                Geia.B3 = -0.00000000012
                Geia.B4 = -0.00000000002
                Geia.B5 = 0.00000000189
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 583587.897
                tp.Y = 4566596.579
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 604535.143 - 583587.897 = 20947.246 in X and rises 4566867.793 -
                ' 4566596.579 = 271.214 in Y.
                tp.X = 604535.143
                tp.Y = 4566867.793
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 604933.436
                tp.Y = 4539113.074
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 583906.505
                tp.Y = 4538842.192
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '*********************ΙΕΡΑΠΕΤΡΑ***********************
                Geia = New FylloXartou
                ' No corner of this outline recurs elsewhere in this method. The top rises
                ' 3885119.051 - 3884747.322 = 371.729 over an X span of 659311.411 - 636522.128 =
                ' 22789.283, and A5 (0.00000000217) is positive here.
                Geia.Id = "121"
                Geia.fName = "ΙΕΡΑΠΕΤΡΑ"
                Geia.Phi = 35.15
                Geia.dLambda = 1.45
                Geia.A0 = 633386.86
                Geia.A1 = 0.9997053
                Geia.A2 = -0.0147522
                Geia.A3 = 0.00000000075
                Geia.A4 = -0.0000000011
                Geia.A5 = 0.00000000217
                Geia.B0 = 3901598.13
                Geia.B1 = 0.0147539
                Geia.B2 = 0.9997007
                Geia.B3 = -0.00000000118
                Geia.B4 = 0.00000000084
                Geia.B5 = 0.00000000167
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 636522.128
                tp.Y = 3884747.322
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 659311.411
                tp.Y = 3885119.051
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 659797.012
                tp.Y = 3857389.939
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 636938.301
                tp.Y = 3857019.391
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '***********************ΙΕΡΙΣΣΟΣ****************************
                Geia = New FylloXartou
                ' Records 122, 131 and 146 share one coefficient set (A0 497146.35). Here the
                ' lower-right corner has X exactly 499800 and the upper-right 499799.946. Record
                ' 146's left edge uses 499800.443 and 499800.422, with Y values about 0.2 away
                ' from these. The two outlines nearly meet but share no exact corner, unlike most
                ' adjoining records here.
                Geia.Id = "122"
                Geia.fName = "ΙΕΡΙΣΣΟΣ"
                Geia.Phi = 40.15
                Geia.dLambda = 0.15
                Geia.A0 = 497146.35
                Geia.A1 = 0.9996218
                Geia.A2 = 0.0004028
                Geia.A3 = -0.00000000017
                Geia.A4 = 0.00000000026
                Geia.A5 = 0.00000000027
                Geia.B0 = 4455299.91
                Geia.B1 = -0.0003894
                Geia.B2 = 0.99961
                Geia.B3 = 0.00000000016
                Geia.B4 = 0.00000000013
                Geia.B5 = -0.00000000027
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 478615.496
                tp.Y = 4482886.483
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 499799.946
                tp.Y = 4482856.504
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 499800
                tp.Y = 4455106.337
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 478537.115
                tp.Y = 4455136.27
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '******************ΙΘΑΚΗ*****************************
                Geia = New FylloXartou
                ' A1 (1.0000548) and B2 (1.0000599) both exceed 1. Only the upper-right corner
                ' (216359.859, 4265895.568) is shared, as record 130's lower-left. The top drops
                ' 4266696.184 - 4265895.568 = 800.616 over an X span of 216359.859 - 194550.811 =
                ' 21809.048.
                Geia.Id = "123"
                Geia.fName = "ΙΘΑΚΗ"
                Geia.Phi = 38.15
                Geia.dLambda = -3.15
                Geia.A0 = 190802.24
                Geia.A1 = 1.0000548
                Geia.A2 = 0.0382526
                Geia.A3 = -0.00000000374
                Geia.A4 = 0.00000000352
                Geia.A5 = 0.00000000017
                Geia.B0 = 4239283.57
                Geia.B1 = -0.0382625
                Geia.B2 = 1.0000599
                Geia.B3 = 0.00000000039
                Geia.B4 = 0.00000000019
                Geia.B5 = -0.00000000746
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 194550.811
                tp.Y = 4266696.184
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 216359.859
                tp.Y = 4265895.568
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 215381.633
                tp.Y = 4238144.68
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 193497.09
                tp.Y = 4238943.649
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '************************ΙΟΣ*******************************
                Geia = New FylloXartou
                ' No corner is shared with another record here. The outline spans 627758.382 -
                ' 605439.071 = 22319.311 in X along the top and 4067382.565 - 4039648.538 =
                ' 27734.027 in Y on the left, and its top rises by 304.971.
                Geia.Id = "124"
                Geia.fName = "ΙΟΣ"
                Geia.Phi = 36.45
                Geia.dLambda = 1.45
                Geia.A0 = 630888.28
                Geia.A1 = 0.9996968
                Geia.A2 = -0.0153116
                Geia.A3 = 0.00000000163
                Geia.A4 = -0.00000000156
                Geia.A5 = -0.00000000003
                Geia.B0 = 4067976.46
                Geia.B1 = 0.0153141
                Geia.B2 = 0.9996877
                Geia.B3 = 0.00000000006
                Geia.B4 = 0.00000000025
                Geia.B5 = 0.00000000313
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 605439.071
                tp.Y = 4067382.565
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 627758.382
                tp.Y = 4067687.536
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 628172.361
                tp.Y = 4039952.709
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 605780.808
                tp.Y = 4039648.538
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '******************ΙΣΤΙΑΙΑ**************************
                Geia = New FylloXartou
                ' Phi and dLambda equal record 100's, and the values are close to 100's but not
                ' the same (A0 410194.52 against 410192.92, A1 0.9996332 against 0.9996655). The
                ' lower edge is record 198's upper edge. This puts the outline directly above 198
                ' and diagonally above 100, with the corner (412899.755, 4289105.122) common to
                ' all three.
                Geia.Id = "125"
                Geia.fName = "ΙΣΤΙΑΙΑ"
                Geia.Phi = 38.45
                Geia.dLambda = -0.45
                Geia.A0 = 410194.52
                Geia.A1 = 0.9996332
                Geia.A2 = 0.0112338
                Geia.A3 = -0.00000000086
                Geia.A4 = 0.00000000267
                Geia.A5 = 0.00000000007
                Geia.B0 = 4289353.04
                Geia.B1 = -0.0112851
                Geia.B2 = 0.9996386
                Geia.B3 = -0.00000000077
                Geia.B4 = -0.00000000017
                Geia.B5 = -0.00000000135
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 413203.641
                tp.Y = 4316848.983
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 434853.102 - 413203.641 = 21649.461 in X; the left-edge height is
                ' 4316848.983 - 4289105.122 = 27743.861.
                tp.X = 434853.102
                tp.Y = 4316640.951
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 434625.215
                tp.Y = 4288897.477
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 412899.755
                tp.Y = 4289105.122
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*************************ΙΤΕΑ*************************
                Geia = New FylloXartou
                ' The upper-left corner (347191.759, 4262339.602) is record 199's lower-right. The
                ' top spans 368994.217 - 347191.759 = 21802.458 in X, and the left edge spans
                ' 4262339.602 - 4234596.034 = 27743.568 in Y.
                Geia.Id = "126"
                Geia.fName = "ΙΤΕΑ"
                Geia.Phi = 38.15
                Geia.dLambda = -1.15
                Geia.A0 = 365821.54
                Geia.A1 = 0.9997155
                Geia.A2 = 0.016596
                Geia.A3 = -0.00000000233
                Geia.A4 = 0.00000000138
                Geia.A5 = -0.00000000064
                Geia.B0 = 4234482.93
                Geia.B1 = -0.0165938
                Geia.B2 = 0.999712
                Geia.B3 = -0.00000000063
                Geia.B4 = -0.00000000005
                Geia.B5 = -0.00000000401
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 347191.759
                tp.Y = 4262339.602
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 368994.217
                tp.Y = 4261954.61
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 368543.275
                tp.Y = 4234211.839
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 346665.592
                tp.Y = 4234596.034
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '*********************ΙΩΑΝΝΙΝΑ******************************
                Geia = New FylloXartou
                ' The left edge, (221331.763, 4404662.226) to (220326.674, 4376907.263), is record
                ' 165's right edge, even though 165 has dLambda -3.15 against -2.45 here and a
                ' different A0 to B5 set. Points on that edge lie on both outlines, each of which
                ' carries its own values.
                Geia.Id = "127"
                Geia.fName = "ΙΩΑΝΝΙΝΑ"
                Geia.Phi = 39.45
                Geia.dLambda = -2.45
                Geia.A0 = 240119.93
                Geia.A1 = 0.9998629
                Geia.A2 = 0.0339001
                Geia.A3 = -0.0000000034
                Geia.A4 = 0.00000000318
                Geia.A5 = -0.00000000049
                Geia.B0 = 4404216.29
                Geia.B1 = -0.0339085
                Geia.B2 = 0.9998642
                Geia.B3 = 0.00000000035
                Geia.B4 = -0.00000000025
                Geia.B5 = -0.00000000658
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 221331.763
                tp.Y = 4404662.226
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 242756.157
                tp.Y = 4403914.322
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 241828.574
                tp.Y = 4376160.598
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 220326.674
                tp.Y = 4376907.263
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '***************************ΚΑΒΑΛΑ*********************
                Geia = New FylloXartou
                ' The upper edge, (520826.847, 4538390.778) to (541853.266, 4538481.054), is
                ' record 177's lower edge. The top rises 90.276 over an X span of 21026.419, much
                ' less than record 101's 959.418.
                Geia.Id = "128"
                Geia.fName = "ΚΑΒΑΛΑ"
                Geia.Phi = 40.45
                Geia.dLambda = 0.45
                Geia.A0 = 539373.17
                Geia.A1 = 0.999618
                Geia.A2 = -0.0052977
                Geia.A3 = 0.00000000039
                Geia.A4 = -0.00000000044
                Geia.A5 = 0.00000000029
                Geia.B0 = 4510897.89
                Geia.B1 = 0.0052888
                Geia.B2 = 0.9996134
                Geia.B3 = 0.00000000022
                Geia.B4 = 0.00000000046
                Geia.B5 = 0.00000000139
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 520826.847
                tp.Y = 4538390.778
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 541853.266
                tp.Y = 4538481.054
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 542011.742
                tp.Y = 4510728.298
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 520906.071
                tp.Y = 4510638.141
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '**********************ΚΑΛΑΜΑΙ (ΚΑΛΑΜΑΤΑ)****************
                Geia = New FylloXartou
                ' The name includes a parenthesised alternative, and the whole string, space and
                ' parentheses included, becomes the key. The coefficient set equals record 156's,
                ' but 156 touches this outline at one corner only, (322415.081, 4124071.901). The
                ' lower edge is record 138's upper edge, and the upper-right corner is record
                ' 169's lower-left.
                Geia.Id = "129"
                Geia.fName = "ΚΑΛΑΜΑΙ (ΚΑΛΑΜΑΤΑ)"
                Geia.Phi = 37.15
                Geia.dLambda = -1.45
                Geia.A0 = 319657.5
                Geia.A1 = 0.9997985
                Geia.A2 = 0.0215042
                Geia.A3 = -0.00000000209
                Geia.A4 = 0.00000000226
                Geia.A5 = -0.00000000046
                Geia.B0 = 4124371.61
                Geia.B1 = -0.0215025
                Geia.B2 = 0.9997914
                Geia.B3 = 0.0000000002
                Geia.B4 = -0.00000000024
                Geia.B5 = -0.00000000438
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 322415.081
                tp.Y = 4124071.901
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 344590.274
                tp.Y = 4123632.537
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 344078.829
                tp.Y = 4095894.339
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 321830.487
                tp.Y = 4096332.618
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '***************************ΚΑΛΑΜΟΣ*******************
                Geia = New FylloXartou
                ' The lower edge runs between record 123's upper-right and record 110's upper-left
                ' corners. The upper-left corner (217343.494, 4293647.279) is record 192's
                ' lower-right. B5 here, -0.00000000887, has the largest magnitude of that term in
                ' this method.
                Geia.Id = "130"
                Geia.fName = "ΚΑΛΑΜΟΣ"
                Geia.Phi = 38.45
                Geia.dLambda = -2.45
                Geia.A0 = 236395.55
                Geia.A1 = 0.9998981
                Geia.A2 = 0.0331868
                Geia.A3 = -0.00000000486
                Geia.A4 = 0.00000000306
                Geia.A5 = -0.00000000003
                Geia.B0 = 4293220.55
                Geia.B1 = -0.033223
                Geia.B2 = 0.9998956
                Geia.B3 = 0.00000000117
                Geia.B4 = -0.00000000037
                Geia.B5 = -0.00000000887
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 217343.494
                tp.Y = 4293647.279
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 239075.457
                tp.Y = 4292904.67
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 238167.684
                tp.Y = 4265154.439
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 216359.859
                tp.Y = 4265895.568
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '**************************ΚΑΛΑΜΙΤΣΙΟΝ**************
                Geia = New FylloXartou
                ' This record has the same coefficients as records 122 and 146 but shares no
                ' corner with either. Its top at Y 4427387.257 lies 4455136.27 - 4427387.257 =
                ' 27749.013 below 122's lower-left corner. The top-edge X span, 502645.507 -
                ' 478459.137 = 24186.37, is wider than the roughly 21,000 to 23,000 of most
                ' records here.
                Geia.Id = "131"
                Geia.fName = "ΚΑΛΑΜΙΤΣΙΟΝ"
                Geia.Phi = 40.15
                Geia.dLambda = 0.15
                Geia.A0 = 497146.35
                Geia.A1 = 0.9996218
                Geia.A2 = 0.0004028
                Geia.A3 = -0.00000000017
                Geia.A4 = 0.00000000026
                Geia.A5 = 0.00000000027
                Geia.B0 = 4455299.91
                Geia.B1 = -0.0003894
                Geia.B2 = 0.99961
                Geia.B3 = 0.00000000016
                Geia.B4 = 0.00000000013
                Geia.B5 = -0.00000000027
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 478459.137
                tp.Y = 4427387.257
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 502645.507
                tp.Y = 4427357.913
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 502655.906
                tp.Y = 4399610.155
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 478381.568
                tp.Y = 4399639.452
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '***********************ΚΑΛΑΜΠΑΚΑ*******************
                Geia = New FylloXartou
                ' This record shares its coefficient set with record 149, whose right edge is this
                ' outline's left edge, (285602.32, 4402598.39) to (284829.623, 4374846.848). The
                ' lower-right corner (306328.927, 4374279.705) is record 140's upper-left, where a
                ' different set applies.
                Geia.Id = "132"
                Geia.fName = "ΚΑΛΑΜΠΑΚΑ"
                Geia.Phi = 39.45
                Geia.dLambda = -2.15
                Geia.A0 = 282959.49
                Geia.A1 = 0.999794
                Geia.A2 = 0.0283062
                Geia.A3 = -0.0000000031
                Geia.A4 = 0.00000000277
                Geia.A5 = -0.00000000045
                Geia.B0 = 4402883.53
                Geia.B1 = -0.0283143
                Geia.B2 = 0.9997862
                Geia.B3 = 0.00000000005
                Geia.B4 = -0.00000000028
                Geia.B5 = -0.00000000552
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 285602.32
                tp.Y = 4402598.39
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 307024.24 - 285602.32 = 21421.92 in X and drops 4402598.39 -
                ' 4402030.302 = 568.088 in Y.
                tp.X = 307024.24
                tp.Y = 4402030.302
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 306328.927
                tp.Y = 4374279.705
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 284829.623
                tp.Y = 4374846.848
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '***************ΚΑΛΑΝΔΡΑ*********************
                Geia = New FylloXartou
                ' This record shares its coefficient set with record 148 and lies directly below
                ' it: its upper edge, (435777.02, 4427626.6) to (457118.151, 4427477.005), is
                ' 148's lower edge. The left-edge height is 4427626.6 - 4399878.417 = 27748.183.
                Geia.Id = "133"
                Geia.fName = "ΚΑΛΑΝΔΡΑ"
                Geia.Phi = 40.15
                Geia.dLambda = -0.15
                Geia.A0 = 454626.92
                Geia.A1 = 0.9996202
                Geia.A2 = 0.0060327
                Geia.A3 = -0.00000000025
                Geia.A4 = 0.00000000044
                Geia.A5 = -0.00000000003
                Geia.B0 = 4455436.5
                Geia.B1 = -0.0060317
                Geia.B2 = 0.9996166
                Geia.B3 = 0.00000000006
                Geia.B4 = 0.0000000001
                Geia.B5 = -0.00000000089
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 435777.02
                tp.Y = 4427626.6
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 457118.151
                tp.Y = 4427477.005
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 456962.958
                tp.Y = 4399729.048
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 435544.193
                tp.Y = 4399878.417
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '**********************ΚΑΛΥΜΝΟΣ***********************
                Geia = New FylloXartou
                ' Records 134, 160 and 182 share this coefficient set (A0 764806.23) but no
                ' corner. The left-edge height here is only 4113850.254 - 4087031.69 = 26818.564,
                ' about 900 less than most records, while the X span is 772200.91 - 748508.491 =
                ' 23692.419.
                Geia.Id = "134"
                Geia.fName = "ΚΑΛΥΜΝΟΣ"
                Geia.Phi = 36.45
                Geia.dLambda = 3.15
                Geia.A0 = 764806.23
                Geia.A1 = 1.0000216
                Geia.A2 = -0.0309756
                Geia.A3 = 0.0000000028
                Geia.A4 = -0.00000000312
                Geia.A5 = -0.00000000014
                Geia.B0 = 4071065.87
                Geia.B1 = 0.0309675
                Geia.B2 = 1.0000044
                Geia.B3 = 0.00000000006
                Geia.B4 = -0.00000000028
                Geia.B5 = 0.00000000684
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 748508.491
                tp.Y = 4113850.254
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 772200.91
                tp.Y = 4114583.25
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 773066.048
                tp.Y = 4087762.918
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 749298.22
                tp.Y = 4087031.69
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*******************ΚΑΝΑΛΛΑΚΙΟΝ*******************
                Geia = New FylloXartou
                ' The lower edge, from (218332.52, 4321399.788) back to (196675.708, 4322203.501),
                ' is record 192's upper edge. The top drops 4349958.294 - 4349153.115 = 805.179
                ' over an X span of 219326.917 - 197746.847 = 21580.07.
                Geia.Id = "135"
                Geia.fName = "ΚΑΝΑΛΛΑΚΙΟΝ"
                Geia.Phi = 39.15
                Geia.dLambda = -3.15
                Geia.A0 = 195095.61
                Geia.A1 = 0.9999789
                Geia.A2 = 0.0390932
                Geia.A3 = -0.00000000367
                Geia.A4 = 0.00000000361
                Geia.A5 = -0.0000000006
                Geia.B0 = 4350284.35
                Geia.B1 = -0.0390904
                Geia.B2 = 0.9999804
                Geia.B3 = 0.00000000021
                Geia.B4 = -0.00000000048
                Geia.B5 = -0.00000000737
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 197746.847
                tp.Y = 4349958.294
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 219326.917
                tp.Y = 4349153.115
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 218332.52
                tp.Y = 4321399.788
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 196675.708
                tp.Y = 4322203.501
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '***********************ΚΑΝΔΗΛΑ***************
                Geia = New FylloXartou
                ' No corner recurs in another record of this method. The top spans 368094.842 -
                ' 346142.351 = 21952.491 in X, and the left edge spans 4206853.544 - 4179112.138 =
                ' 27741.406 in Y.
                Geia.Id = "136"
                Geia.fName = "ΚΑΝΔΗΛΑ"
                Geia.Phi = 37.45
                Geia.dLambda = -1.15
                Geia.A0 = 364905.8
                Geia.A1 = 0.9997169
                Geia.A2 = 0.0163973
                Geia.A3 = -0.00000000153
                Geia.A4 = 0.00000000199
                Geia.A5 = -0.00000000037
                Geia.B0 = 4179006.59
                Geia.B1 = -0.0164035
                Geia.B2 = 0.9997233
                Geia.B3 = 0.00000000023
                Geia.B4 = -0.00000000036
                Geia.B5 = -0.00000000335
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 346142.351
                tp.Y = 4206853.544
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 368094.842
                tp.Y = 4206470.17
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 367648.924
                tp.Y = 4178729.611
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 345622.043
                tp.Y = 4179112.138
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*********************ΚΑΠΑΡΕΛΛΙΟΝ****************************
                Geia = New FylloXartou
                ' The values are close to record 188's (A0 409569.69 against 409569.23), but the
                ' signs of A3, A4 and B5 differ. The upper-left corner is 188's lower-right, the
                ' right edge is record 106's left edge, and the lower-left corner (411998.088,
                ' 4205880.467) is record 173's upper-right.
                Geia.Id = "137"
                Geia.fName = "ΚΑΠΑΡΕΛΛΙΟΝ"
                Geia.Phi = 38.15
                Geia.dLambda = -0.45
                Geia.A0 = 409569.69
                Geia.A1 = 0.9996032
                Geia.A2 = 0.0111691
                Geia.A3 = 0.00000000008
                Geia.A4 = -0.00000000029
                Geia.A5 = -0.00000000101
                Geia.B0 = 4233875.04
                Geia.B1 = -0.0111433
                Geia.B2 = 0.9995753
                Geia.B3 = -0.00000000028
                Geia.B4 = -0.0000000007
                Geia.B5 = 0.00000000202
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 412296.975
                tp.Y = 4233620.865
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top-edge X span is 434173.183 - 412296.975 = 21876.208, almost equal to
                ' record 106's 21875.913 on the adjoining outline.
                tp.X = 434173.183
                tp.Y = 4233414.058
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 433949.048
                tp.Y = 4205674.113
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 411998.088
                tp.Y = 4205880.467
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '******************************ΚΑΡΔΑΜΥΛΗ***************
                Geia = New FylloXartou
                ' This record has the same coefficient set as record 175, whose right edge is this
                ' outline's left edge. The upper edge, (321830.487, 4096332.618) to (344078.829,
                ' 4095894.339), is record 129's lower edge, so this outline adjoins records with
                ' two different sets on two sides.
                Geia.Id = "138"
                Geia.fName = "ΚΑΡΔΑΜΥΛΗ"
                Geia.Phi = 36.45
                Geia.dLambda = -1.45
                Geia.A0 = 318470.97
                Geia.A1 = 0.9998217
                Geia.A2 = 0.0212606
                Geia.A3 = -0.00000000166
                Geia.A4 = 0.00000000222
                Geia.A5 = -0.00000000045
                Geia.B0 = 4068899.93
                Geia.B1 = -0.0212553
                Geia.B2 = 0.9998139
                Geia.B3 = 0.0000000003
                Geia.B4 = -0.00000000043
                Geia.B5 = -0.00000000431
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 321830.487
                tp.Y = 4096332.618
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 344078.829
                tp.Y = 4095894.339
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 343570.357
                tp.Y = 4068157.209
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 321249.288
                tp.Y = 4068594.368
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '********************ΚΑΡΔΑΜΟΣ*****************
                Geia = New FylloXartou
                ' This record has the same coefficient set as record 170, which meets this outline
                ' only at (625482.654, 4567199.29): 170's upper-right and this record's
                ' lower-left. The top rises 4595347.794 - 4594955.543 = 392.251 over an X span of
                ' 20867.705.
                Geia.Id = "139"
                Geia.fName = "ΚΑΡΔΑΜΟΣ"
                Geia.Phi = 41.15
                Geia.dLambda = 1.45
                Geia.A0 = 622853.46
                Geia.A1 = 0.9996736
                Geia.A2 = -0.0168639
                Geia.A3 = 0.00000000177
                Geia.A4 = -0.00000000135
                Geia.A5 = 0.00000000029
                Geia.B0 = 4567328.83
                Geia.B1 = 0.0168717
                Geia.B2 = 0.9996625
                Geia.B3 = -0.00000000011
                Geia.B4 = -0.00000000006
                Geia.B5 = 0.00000000319
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 625002.253
                tp.Y = 4594955.543
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 645869.958
                tp.Y = 4595347.794
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 646430.482
                tp.Y = 4567591.108
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 625482.654
                tp.Y = 4567199.29
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol

                FyllaXartou.Add(Geia.fName, Geia)
                '*****************ΚΑΡΔΙΤΣΑ*************************
                Geia = New FylloXartou
                ' The upper-left corner (306328.927, 4374279.705) is record 132's lower-right, and
                ' the lower-right corner (327212.842, 4346023.647) is record 190's upper-left.
                ' Outlines 132, 140 and 190 therefore step diagonally toward smaller Y and larger
                ' X. The top spans 21498.593 in X and drops 507.367.
                Geia.Id = "140"
                Geia.fName = "ΚΑΡΔΙΤΣΑ"
                Geia.Phi = 39.15
                Geia.dLambda = -1.45
                Geia.A0 = 324541.65
                Geia.A1 = 0.9997474
                Geia.A2 = 0.0224766
                Geia.A3 = -0.00000000203
                Geia.A4 = 0.0000000012
                Geia.A5 = -0.00000000177
                Geia.B0 = 4346298.09
                Geia.B1 = -0.0225156
                Geia.B2 = 0.999773
                Geia.B3 = 0.00000000057
                Geia.B4 = -0.00000000033
                Geia.B5 = -0.00000000215
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 306328.927
                tp.Y = 4374279.705
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 327827.52
                tp.Y = 4373772.338
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 327212.842
                tp.Y = 4346023.647
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 305637.31
                tp.Y = 4346530.126
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '************************ΚΑΡΙΤΣΑ*********************
                Geia = New FylloXartou
                ' No corner recurs elsewhere in this method. The top spans 414435.678 - 393094.045
                ' = 21341.633 in X, and the left edge spans 4428105.429 - 4400356.481 = 27748.948
                ' in Y; A5 (0.0000000005) is positive.
                Geia.Id = "141"
                Geia.fName = "ΚΑΡΙΤΣΑ"
                Geia.Phi = 39.45
                Geia.dLambda = -0.45
                Geia.A0 = 411462.95
                Geia.A1 = 0.9996459
                Geia.A2 = 0.0115743
                Geia.A3 = -0.00000000088
                Geia.A4 = 0.00000000118
                Geia.A5 = 0.0000000005
                Geia.B0 = 4400321.3
                Geia.B1 = -0.0115678
                Geia.B2 = 0.9996399
                Geia.B3 = 0.00000000027
                Geia.B4 = 0.00000000098
                Geia.B5 = -0.00000000323
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 393094.045
                tp.Y = 4428105.429
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 414435.678
                tp.Y = 4427836.073
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 414125.205
                tp.Y = 4400087.56
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 392705.915
                tp.Y = 4400356.481
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '**********************ΚΑΡΚΙΝΑΓΡΙΟΝ***************
                Geia = New FylloXartou
                ' No corner is shared. The top rises 4179649.308 - 4179196.066 = 453.242 over an X
                ' span of 680411.962 - 658384.178 = 22027.784. A5 (0.0000000001) is positive while
                ' A4 (-0.0000000029) is negative.
                Geia.Id = "142"
                Geia.fName = "ΚΑΡΚΙΝΑΓΡΙΟΝ"
                Geia.Phi = 37.45
                Geia.dLambda = 2.15
                Geia.A0 = 673222.19
                Geia.A1 = 0.9997523
                Geia.A2 = -0.0209967
                Geia.A3 = 0.00000000219
                Geia.A4 = -0.0000000029
                Geia.A5 = 0.0000000001
                Geia.B0 = 4179714.24
                Geia.B1 = 0.0209118
                Geia.B2 = 0.9997518
                Geia.B3 = 0.00000000102
                Geia.B4 = -0.00000000026
                Geia.B5 = 0.00000000262
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 658384.178
                tp.Y = 4179196.066
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 680411.962
                tp.Y = 4179649.308
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 681018.154
                tp.Y = 4151907.735
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 658916.37
                tp.Y = 4151455.528
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*********************ΚΑΡΟΥΣΑΔΕΣ*********************
                Geia = New FylloXartou
                ' Records 143, 158, 193 and 195 share this coefficient set (A0 154430.02). The
                ' lower-right corner (135623.741, 4408254.325) is also 195's upper-right and 158's
                ' upper-left. The lower-left (112765.044, 4409374.719) differs from 195's
                ' upper-left (114193.756, 4409302.69), so 195's top spans 21429.985 against
                ' 22775.281 here, and the two share no full edge.
                Geia.Id = "143"
                Geia.fName = "ΚΑΡΟΥΣΑΔΕΣ"
                Geia.Phi = 39.45
                Geia.dLambda = -3.45
                Geia.A0 = 154430.02
                Geia.A1 = 1.0000479
                Geia.A2 = 0.0451055
                Geia.A3 = -0.00000000438
                Geia.A4 = 0.00000000415
                Geia.A5 = -0.00000000052
                Geia.B0 = 4407601.56
                Geia.B1 = -0.0451088
                Geia.B2 = 1.0000568
                Geia.B3 = 0.0000000002
                Geia.B4 = -0.00000000005
                Geia.B5 = -0.00000000831
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 114171.064
                tp.Y = 4437137.915
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 136946.345
                tp.Y = 4436015.767
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 135623.741
                tp.Y = 4408254.325
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 112765.044
                tp.Y = 4409374.719
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '********************ΚΑΡΠΑΘΟΣ**************
                Geia = New FylloXartou
                ' No corner is shared. The left-edge height, 3948077.845 - 3919413.172 =
                ' 28664.673, is about 900 more than most records. A3 (0.00000000511) has the
                ' largest magnitude of that term in this method.
                Geia.Id = "144"
                Geia.fName = "ΚΑΡΠΑΘΟΣ"
                Geia.Phi = 35.45
                Geia.dLambda = 3.15
                Geia.A0 = 768203.68
                Geia.A1 = 0.9999828
                Geia.A2 = -0.0302224
                Geia.A3 = 0.00000000511
                Geia.A4 = -0.00000000353
                Geia.A5 = -0.00000000121
                Geia.B0 = 3960111.66
                Geia.B1 = 0.0302334
                Geia.B2 = 1.0000149
                Geia.B3 = 0.00000000007
                Geia.B4 = -0.00000000079
                Geia.B5 = 0.00000000781
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 775982.014
                tp.Y = 3948077.845
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 798627.673
                tp.Y = 3948809.818
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 799587.805
                tp.Y = 3920142.881
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 776869.192
                tp.Y = 3919413.172
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '********************ΚΑΡΠΕΝΗΣΙΟΝ***************
                Geia = New FylloXartou
                ' This record has the same coefficient set as record 164, which lies directly
                ' below; this lower edge is 164's upper edge. The lower-left corner is shared with
                ' records 117 and 164, and the upper-right (326601.461, 4318276.008) is record
                ' 190's lower-left.
                Geia.Id = "145"
                Geia.fName = "ΚΑΡΠΕΝΗΣΙΟΝ"
                Geia.Phi = 38.45
                Geia.dLambda = -1.45
                Geia.A0 = 323299.2
                Geia.A1 = 0.9997464
                Geia.A2 = 0.0222371
                Geia.A3 = -0.00000000296
                Geia.A4 = 0.00000000199
                Geia.A5 = -0.00000000048
                Geia.B0 = 4290811.42
                Geia.B1 = -0.0222404
                Geia.B2 = 0.9997713
                Geia.B3 = 0.00000000021
                Geia.B4 = 0.00000000042
                Geia.B5 = -0.00000000437
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 304949.401
                tp.Y = 4318781.57
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 326601.461 - 304949.401 = 21652.06 in X and drops 4318781.57 -
                ' 4318276.008 = 505.562 in Y.
                tp.X = 326601.461
                tp.Y = 4318276.008
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 325993.391
                tp.Y = 4290529.429
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 304265.216
                tp.Y = 4291034.024
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '****************ΚΑΡΥΑΙ**************************
                Geia = New FylloXartou
                ' This record shares its set with records 122 and 131. Its left edge sits at X
                ' 499800.443 and 499800.422, within half a unit of 122's right edge (499799.946
                ' and 499800) but not equal, so no corner is shared. The top spans 524515.641 -
                ' 499800.443 = 24715.198 in X and rises 40.837.
                Geia.Id = "146"
                Geia.fName = "ΚΑΡΥΑΙ"
                Geia.Phi = 40.15
                Geia.dLambda = 0.15
                Geia.A0 = 497146.35
                Geia.A1 = 0.9996218
                Geia.A2 = 0.0004028
                Geia.A3 = -0.00000000017
                Geia.A4 = 0.00000000026
                Geia.A5 = 0.00000000027
                Geia.B0 = 4455299.91
                Geia.B1 = -0.0003894
                Geia.B2 = 0.99961
                Geia.B3 = 0.00000000016
                Geia.B4 = 0.00000000013
                Geia.B5 = -0.00000000027
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 499800.443
                tp.Y = 4482856.713
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 524515.641
                tp.Y = 4482897.55
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 524607.129
                tp.Y = 4455147.318
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 499800.422
                tp.Y = 4455106.54
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '******************ΚΑΡΥΣΤΟΣ***********************
                Geia = New FylloXartou
                ' A4 and A5 are both 0.00000000007. No corner is shared. The top spans 543551.591
                ' - 521675.869 = 21875.722 in X, and the left edge spans 4233177.972 - 4205438.522
                ' = 27739.45 in Y.
                Geia.Id = "147"
                Geia.fName = "ΚΑΡΥΣΤΟΣ"
                Geia.Phi = 38.15
                Geia.dLambda = 0.45
                Geia.A0 = 540805.9
                Geia.A1 = 0.9996381
                Geia.A2 = -0.0050086
                Geia.A3 = 0.00000000053
                Geia.A4 = 0.00000000007
                Geia.A5 = 0.00000000007
                Geia.B0 = 4233471.85
                Geia.B1 = 0.0050258
                Geia.B2 = 0.9996628
                Geia.B3 = -0.00000000007
                Geia.B4 = 0.00000000067
                Geia.B5 = 0.00000000089
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 521675.869
                tp.Y = 4233177.972
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 543551.591
                tp.Y = 4233266.59
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 543701.022
                tp.Y = 4205526.962
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 521750.571
                tp.Y = 4205438.522
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '******************************ΚΑΣΣΑΝΔΡΕΙΑ***************
                Geia = New FylloXartou
                ' This record has the same coefficient set as record 133, which lies directly
                ' below and shares this lower edge. The top drops 4455375.982 - 4455226.148 =
                ' 149.834 over an X span of 457274.16 - 436011.071 = 21263.089.
                Geia.Id = "148"
                Geia.fName = "ΚΑΣΣΑΝΔΡΕΙΑ"
                Geia.Phi = 40.15
                Geia.dLambda = -0.15
                Geia.A0 = 454626.92
                Geia.A1 = 0.9996202
                Geia.A2 = 0.0060327
                Geia.A3 = -0.00000000025
                Geia.A4 = 0.00000000044
                Geia.A5 = -0.00000000003
                Geia.B0 = 4455436.5
                Geia.B1 = -0.0060317
                Geia.B2 = 0.9996166
                Geia.B3 = 0.00000000006
                Geia.B4 = 0.0000000001
                Geia.B5 = -0.00000000089
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 436011.071
                tp.Y = 4455375.982
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 457274.16
                tp.Y = 4455226.148
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 457118.151
                tp.Y = 4427477.005
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 435777.02
                tp.Y = 4427626.6
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '**********************ΚΑΣΤΑΝΕΑ*********************
                Geia = New FylloXartou
                ' This record has the same set as record 132. Its right edge, (285602.32,
                ' 4402598.39) to (284829.623, 4374846.848), is 132's left edge, so the two form
                ' one strip with one set written twice. The top drops 4403226.389 - 4402598.39 =
                ' 627.999 over an X span of 21422.669.
                Geia.Id = "149"
                Geia.fName = "ΚΑΣΤΑΝΕΑ"
                Geia.Phi = 39.45
                Geia.dLambda = -2.15
                Geia.A0 = 282959.49
                Geia.A1 = 0.999794
                Geia.A2 = 0.0283062
                Geia.A3 = -0.0000000031
                Geia.A4 = 0.00000000277
                Geia.A5 = -0.00000000045
                Geia.B0 = 4402883.53
                Geia.B1 = -0.0283143
                Geia.B2 = 0.9997862
                Geia.B3 = 0.00000000005
                Geia.B4 = -0.00000000028
                Geia.B5 = -0.00000000552
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 264179.651
                tp.Y = 4403226.389
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 285602.32
                tp.Y = 4402598.39
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 284829.623
                tp.Y = 4374846.848
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 263329.53
                tp.Y = 4375473.804
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '****************ΚΑΣΤΑΝΟΥΣΣΑ**************************
                Geia = New FylloXartou
                ' This record has the same set as record 157, which touches it only at this
                ' record's lower-right corner (416012.408, 4566596.26). The lower-left corner
                ' (395065.166, 4566867.445) is record 107's upper-right, where a different set
                ' applies.
                Geia.Id = "150"
                Geia.fName = "ΚΑΣΤΑΝΟΥΣΣΑ"
                Geia.Phi = 41.15
                Geia.dLambda = -0.45
                Geia.A0 = 413415.77
                Geia.A1 = 0.9996366
                Geia.A2 = 0.0119018
                Geia.A3 = -0.00000000145
                Geia.A4 = 0.00000000085
                Geia.A5 = 0.00000000023
                Geia.B0 = 4566809.57
                Geia.B1 = -0.0119003
                Geia.B2 = 0.999631
                Geia.B3 = -0.00000000018
                Geia.B4 = -0.00000000042
                Geia.B5 = -0.00000000193
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 395465.432
                tp.Y = 4594623.314
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 416332.59 - 395465.432 = 20867.158 in X and drops 4594623.314 -
                ' 4594351.823 = 271.491 in Y.
                tp.X = 416332.59
                tp.Y = 4594351.823
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 416012.408
                tp.Y = 4566596.26
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 395065.166
                tp.Y = 4566867.445
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*******************ΚΑΣΤΕΛΛΙΟΝ (ΚΙΣΣΑΜΟΣ)**********************
                Geia = New FylloXartou
                ' The key includes the parenthesised alternative name. No corner is shared. The
                ' top spans 477187.759 - 454574.356 = 22613.403 in X, and the left edge spans
                ' 3952225.566 - 3924497.735 = 27727.831 in Y.
                Geia.Id = "151"
                Geia.fName = "ΚΑΣΤΕΛΛΙΟΝ (ΚΙΣΣΑΜΟΣ)"
                Geia.Phi = 35.15
                Geia.dLambda = -0.15
                Geia.A0 = 451456.89
                Geia.A1 = 0.9996228
                Geia.A2 = 0.005426
                Geia.A3 = -0.00000000094
                Geia.A4 = 0.0000000007
                Geia.A5 = 0.00000000004
                Geia.B0 = 3900750.66
                Geia.B1 = -0.0054257
                Geia.B2 = 0.9996142
                Geia.B3 = -0.00000000007
                Geia.B4 = 0.00000000005
                Geia.B5 = -0.00000000139
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 454574.356
                tp.Y = 3952225.566
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 477187.759
                tp.Y = 3952139.212
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 477117.405
                tp.Y = 3924411.643
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 454433.583
                tp.Y = 3924497.735
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '***********************ΚΑΣΤΟΡΙΑ************************
                Geia = New FylloXartou
                ' No corner is shared. The top drops 4514246.017 - 4513614.325 = 631.692 over an X
                ' span of 288733.889 - 267624.973 = 21108.916, and the left-edge height is
                ' 27756.308.
                Geia.Id = "152"
                Geia.fName = "ΚΑΣΤΟΡΙΑ"
                Geia.Phi = 40.45
                Geia.dLambda = -2.15
                Geia.A0 = 286135.29
                Geia.A1 = 0.9997525
                Geia.A2 = 0.0288945
                Geia.A3 = -0.00000000258
                Geia.A4 = 0.00000000263
                Geia.A5 = -0.00000000005
                Geia.B0 = 4513884.8
                Geia.B1 = -0.0288922
                Geia.B2 = 0.9997499
                Geia.B3 = 0.00000000027
                Geia.B4 = -0.0000000002
                Geia.B5 = -0.00000000514
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 267624.973
                tp.Y = 4514246.017
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 288733.889
                tp.Y = 4513614.325
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 287944.909
                tp.Y = 4485858.871
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 266756.948
                tp.Y = 4486489.709
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '**************************ΚΑΤΕΡΙΝΗ*************
                Geia = New FylloXartou
                ' Records 153, 168 and 172 share this set (A0 369585.94). This record's right edge
                ' is record 103's left edge, its left edge is 168's right edge, and its
                ' upper-right corner is also 118's lower-left.
                Geia.Id = "153"
                Geia.fName = "ΚΑΤΕΡΙΝΗ"
                Geia.Phi = 40.15
                Geia.dLambda = -1.15
                Geia.A0 = 369585.94
                Geia.A1 = 0.9996775
                Geia.A2 = 0.0173122
                Geia.A3 = -0.00000000104
                Geia.A4 = 0.00000000181
                Geia.A5 = -0.00000000036
                Geia.B0 = 4456429.27
                Geia.B1 = -0.0173071
                Geia.B2 = 0.9996669
                Geia.B3 = 0.0000000001
                Geia.B4 = 0.00000000023
                Geia.B5 = -0.00000000303
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 372691.016
                tp.Y = 4483936.985
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 393876.424 - 372691.016 = 21185.408 in X and drops 4483936.985 -
                ' 4483606.778 = 330.207 in Y.
                tp.X = 393876.424
                tp.Y = 4483606.778
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 393484.218
                tp.Y = 4455855.529
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 372220.317
                tp.Y = 4456185.266
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '***************ΚΑΤΩ ΝΕΥΡΟΚΟΠΙΟΝ************************
                Geia = New FylloXartou
                ' The name contains a space and is used whole as the key. A3 here is positive
                ' (0.00000000002), whereas records 122 and 146, which have the same dLambda 0.15,
                ' have a negative A3. The right edge sits at X 499799.738 and 499799.789, and no
                ' corner is shared.
                Geia.Id = "154"
                Geia.fName = "ΚΑΤΩ ΝΕΥΡΟΚΟΠΙΟΝ"
                Geia.Phi = 41.15
                Geia.dLambda = 0.15
                Geia.A0 = 497190.17
                Geia.A1 = 0.9996089
                Geia.A2 = 0.0004
                Geia.A3 = 0.00000000002
                Geia.A4 = 0.00000000011
                Geia.A5 = -0.00000000008
                Geia.B0 = 4566293.81
                Geia.B1 = -0.0004027
                Geia.B2 = 0.9996091
                Geia.B3 = 0.00000000015
                Geia.B4 = 0.00000000016
                Geia.B5 = -0.00000000018
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 478933.074
                tp.Y = 4593899.427
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 499799.738
                tp.Y = 4593869.299
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 499799.789
                tp.Y = 4566114.283
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 478853.076
                tp.Y = 4566144.374
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '******************ΚΑΤΩ ΧΩΡΙΟΝ************************
                Geia = New FylloXartou
                ' The name contains a space and is used whole as the key. No corner is shared. The
                ' top rises 3900338.031 - 3899908.336 = 429.695 over an X span of 681804.275 -
                ' 659051.176 = 22753.099.
                Geia.Id = "155"
                Geia.fName = "ΚΑΤΩ ΧΩΡΙΟΝ"
                Geia.Phi = 35.15
                Geia.dLambda = 2.15
                Geia.A0 = 678873.31
                Geia.A1 = 0.9997753
                Geia.A2 = -0.019793
                Geia.A3 = 0.0000000024
                Geia.A4 = -0.00000000218
                Geia.A5 = 0.00000000021
                Geia.B0 = 3902383.78
                Geia.B1 = 0.0197793
                Geia.B2 = 0.9997773
                Geia.B3 = 0.00000000016
                Geia.B4 = 0.00000000027
                Geia.B5 = 0.00000000462
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 659051.176
                tp.Y = 3899908.336
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 681804.275
                tp.Y = 3900338.031
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 682361.191
                tp.Y = 3872607.009
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 659538.405
                tp.Y = 3872178.665
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*************************ΚΑΤΩ ΦΙΓΑΛΕΙΑ**************************
                Geia = New FylloXartou
                ' This record has the same set as record 129 but meets it only at this lower-right
                ' corner (322415.081, 4124071.901). The left edge, (300900.567, 4152311.43) to
                ' (300238.98, 4124569.922), is record 180's right edge.
                Geia.Id = "156"
                Geia.fName = "ΚΑΤΩ ΦΙΓΑΛΕΙΑ"
                Geia.Phi = 37.15
                Geia.dLambda = -1.45
                Geia.A0 = 319657.5
                Geia.A1 = 0.9997985
                Geia.A2 = 0.0215042
                Geia.A3 = -0.00000000209
                Geia.A4 = 0.00000000226
                Geia.A5 = -0.00000000046
                Geia.B0 = 4124371.61
                Geia.B1 = -0.0215025
                Geia.B2 = 0.9997914
                Geia.B3 = 0.0000000002
                Geia.B4 = -0.00000000024
                Geia.B5 = -0.00000000438
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 300900.567
                tp.Y = 4152311.43
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 323003.063
                tp.Y = 4151812.218
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 322415.081
                tp.Y = 4124071.901
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 300238.98
                tp.Y = 4124569.922
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '***********************ΚΕΡΚΙΝΗ************************
                Geia = New FylloXartou
                ' This record has the same set as record 150, and this upper-left corner is 150's
                ' lower-right. The lower edge is record 187's upper edge, so points on that edge
                ' lie on outlines carrying different sets.
                Geia.Id = "157"
                Geia.fName = "ΚΕΡΚΙΝΗ"
                Geia.Phi = 41.15
                Geia.dLambda = -0.45
                Geia.A0 = 413415.77
                Geia.A1 = 0.9996366
                Geia.A2 = 0.0119018
                Geia.A3 = -0.00000000145
                Geia.A4 = 0.00000000085
                Geia.A5 = 0.00000000023
                Geia.B0 = 4566809.57
                Geia.B1 = -0.0119003
                Geia.B2 = 0.999631
                Geia.B3 = -0.00000000018
                Geia.B4 = -0.00000000042
                Geia.B5 = -0.00000000193
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 416012.408
                tp.Y = 4566596.26
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 436959.439 - 416012.408 = 20947.031 in X and drops 4566596.26 -
                ' 4566385.354 = 210.906 in Y.
                tp.X = 436959.439
                tp.Y = 4566385.354
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 436720.533
                tp.Y = 4538631.228
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 415693.832
                tp.Y = 4538841.874
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '******************ΚΕΡΚΥΡΑ*************************
                Geia = New FylloXartou
                ' This record belongs to the 143/158/193/195 set. Its left edge is record 195's
                ' right edge, its upper-left corner is also 143's lower-right, and its lower-right
                ' corner (155814.532, 4379506.877) is record 193's upper-left.
                Geia.Id = "158"
                Geia.fName = "ΚΕΡΚΥΡΑ"
                Geia.Phi = 39.45
                Geia.dLambda = -3.45
                Geia.A0 = 154430.02
                Geia.A1 = 1.0000479
                Geia.A2 = 0.0451055
                Geia.A3 = -0.00000000438
                Geia.A4 = 0.00000000415
                Geia.A5 = -0.00000000052
                Geia.B0 = 4407601.56
                Geia.B1 = -0.0451088
                Geia.B2 = 1.0000568
                Geia.B3 = 0.0000000002
                Geia.B4 = -0.00000000005
                Geia.B5 = -0.00000000831
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 135623.741
                tp.Y = 4408254.325
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 157052.46
                tp.Y = 4407266.147
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 155814.532
                tp.Y = 4379506.877
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 134308.082
                tp.Y = 4380493.424
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '******************ΚΕΡΤΕΖΗ*************************
                Geia = New FylloXartou
                ' No corner is shared. The top spans 324189.143 - 302235.12 = 21954.023 in X, and
                ' the left edge spans 4207797.45 - 4180053.936 = 27743.514 in Y.
                Geia.Id = "159"
                Geia.fName = "ΚΕΡΤΕΖΗ"
                Geia.Phi = 37.45
                Geia.dLambda = -1.45
                Geia.A0 = 320857.52
                Geia.A1 = 0.9997806
                Geia.A2 = 0.0217461
                Geia.A3 = -0.00000000219
                Geia.A4 = 0.00000000232
                Geia.A5 = -0.00000000046
                Geia.B0 = 4179847.36
                Geia.B1 = -0.0217525
                Geia.B2 = 0.9997788
                Geia.B3 = 0.00000000006
                Geia.B4 = -0.00000000041
                Geia.B5 = -0.00000000454
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 302235.12
                tp.Y = 4207797.45
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 324189.143
                tp.Y = 4207295.964
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 323594.421
                tp.Y = 4179553.565
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 301565.951
                tp.Y = 4180053.936
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*****************ΚΕΦΑΛΟΣ*******************
                Geia = New FylloXartou
                ' This record has the same set as records 134 and 182 and shares no corner with
                ' them. Its left-edge height is 4087119.443 - 4059376.75 = 27742.693, unlike 134's
                ' 26818.564 under the same values.
                Geia.Id = "160"
                Geia.fName = "ΚΕΦΑΛΟΣ"
                Geia.Phi = 36.45
                Geia.dLambda = 3.15
                Geia.A0 = 764806.23
                Geia.A1 = 1.0000216
                Geia.A2 = -0.0309756
                Geia.A3 = 0.0000000028
                Geia.A4 = -0.00000000312
                Geia.A5 = -0.00000000014
                Geia.B0 = 4071065.87
                Geia.B1 = 0.0309675
                Geia.B2 = 1.0000044
                Geia.B3 = 0.00000000006
                Geia.B4 = -0.00000000028
                Geia.B5 = 0.00000000684
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 752269.111
                tp.Y = 4087119.443
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 774551.59
                tp.Y = 4087810.823
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 775446.285
                tp.Y = 4060066.355
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 753091.082
                tp.Y = 4059376.75
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*********************ΚΗΦΙΣΙΑ****************************
                Geia = New FylloXartou
                ' These values carry more digits than those of the other records in this method
                ' (e.g. A0 497060.5704, A3 -0.000000000799145). The right edge lies at X
                ' 499800.435 and 499800.49, and no corner is shared.
                Geia.Id = "161"
                Geia.fName = "ΚΗΦΙΣΙΑ"
                Geia.Phi = 38.15
                Geia.dLambda = 0.15
                Geia.A0 = 497060.5704
                Geia.A1 = 0.999636174
                Geia.A2 = 0.000309004
                Geia.A3 = -0.000000000799145
                Geia.A4 = -0.00000000104274
                Geia.A5 = 0.000000000664216
                Geia.B0 = 4233371.151
                Geia.B1 = -0.000302227
                Geia.B2 = 0.999641741
                Geia.B3 = 0.00000000243162
                Geia.B4 = -0.00000000178152
                Geia.B5 = 0.00000000125327
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 477924.814
                tp.Y = 4233177.768
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 499800.435
                tp.Y = 4233148.262
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 499800.49
                tp.Y = 4205408.882
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 477850.145
                tp.Y = 4205438.322
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '******************ΚΙΛΚΙΣ**********************
                Geia = New FylloXartou
                ' This record has the same set as 116, 118 and 187. The upper-left corner
                ' (394666.905, 4539112.734) is shared with records 107 and 176, and 176's right
                ' edge is this left edge. The lower edge is 118's upper edge, and the right edge
                ' is 187's left edge.
                Geia.Id = "162"
                Geia.fName = "ΚΙΛΚΙΣ"
                Geia.Phi = 40.45
                Geia.dLambda = -0.45
                Geia.A0 = 412758.03
                Geia.A1 = 0.9996334
                Geia.A2 = 0.0117896
                Geia.A3 = -0.00000000106
                Geia.A4 = 0.00000000105
                Geia.A5 = -0.00000000002
                Geia.B0 = 4511308.92
                Geia.B1 = -0.0117829
                Geia.B2 = 0.9996386
                Geia.B3 = 0.00000000014
                Geia.B4 = -0.00000000014
                Geia.B5 = -0.00000000204
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 394666.905
                tp.Y = 4539112.734
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 415693.832
                tp.Y = 4538841.874
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 415376.865
                tp.Y = 4511088.66
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 394270.655
                tp.Y = 4511359.18
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '************************ΚΙΜΩΛΟΣ*********************
                Geia = New FylloXartou
                ' No corner is shared. The top spans 560709.584 - 538425.477 = 22284.107 in X, and
                ' the left edge spans 4079759.642 - 4052026.565 = 27733.077 in Y.
                Geia.Id = "163"
                Geia.fName = "ΚΙΜΩΛΟΣ"
                Geia.Phi = 36.45
                Geia.dLambda = 0.45
                Geia.A0 = 541628.29
                Geia.A1 = 0.9996078
                Geia.A2 = -0.0048699
                Geia.A3 = 0.00000000064
                Geia.A4 = -0.00000000065
                Geia.A5 = 0.00000000029
                Geia.B0 = 4067075.64
                Geia.B1 = 0.0048678
                Geia.B2 = 0.9996096
                Geia.B3 = 0.00000000004
                Geia.B4 = 0.00000000019
                Geia.B5 = 0.00000000102
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 538425.477
                tp.Y = 4079759.642
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 560709.584
                tp.Y = 4079889.905
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 560907.431
                tp.Y = 4052156.492
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 538550.927
                tp.Y = 4052026.565
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '************************ΚΛΕΠΑ***********************
                Geia = New FylloXartou
                ' This record has the same set as record 145 directly above. Its right edge is
                ' record 199's left edge, its left edge is record 117's right edge, and its
                ' lower-left corner is record 108's upper-right. It therefore touches four other
                ' records at exactly copied coordinates.
                Geia.Id = "164"
                Geia.fName = "ΚΛΕΠΑ"
                Geia.Phi = 38.45
                Geia.dLambda = -1.45
                Geia.A0 = 323299.2
                Geia.A1 = 0.9997464
                Geia.A2 = 0.0222371
                Geia.A3 = -0.00000000296
                Geia.A4 = 0.00000000199
                Geia.A5 = -0.00000000048
                Geia.B0 = 4290811.42
                Geia.B1 = -0.0222404
                Geia.B2 = 0.9997713
                Geia.B3 = 0.00000000021
                Geia.B4 = 0.00000000042
                Geia.B5 = -0.00000000437
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 304265.216
                tp.Y = 4291034.024
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 325993.391 - 304265.216 = 21728.175 in X and drops 4291034.024 -
                ' 4290529.429 = 504.595 in Y.
                tp.X = 325993.391
                tp.Y = 4290529.429
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 325388.64
                tp.Y = 4262783.892
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 303584.766
                tp.Y = 4263287.487
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '***************ΚΛΗΜΑΤΙΑ*********************
                Geia = New FylloXartou
                ' The right edge is record 127's left edge, although the two sets differ. The top
                ' drops 4405470.138 - 4404662.226 = 807.912 over an X span of 221331.763 -
                ' 199906.398 = 21425.365.
                Geia.Id = "165"
                Geia.fName = "ΚΛΗΜΑΤΙΑ"
                Geia.Phi = 39.45
                Geia.dLambda = -3.15
                Geia.A0 = 197276.84
                Geia.A1 = 0.9999511
                Geia.A2 = 0.0395039
                Geia.A3 = -0.00000000363
                Geia.A4 = 0.00000000373
                Geia.A5 = -0.00000000031
                Geia.B0 = 4405788.91
                Geia.B1 = -0.039501
                Geia.B2 = 0.9999532
                Geia.B3 = 0.0000000002
                Geia.B4 = -0.00000000022
                Geia.B5 = -0.00000000724
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 199906.398
                tp.Y = 4405470.138
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 221331.763
                tp.Y = 4404662.226
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 220326.674
                tp.Y = 4376907.263
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 198823.75
                tp.Y = 4377713.835
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*******************ΚΝΙΔΗ*****************
                Geia = New FylloXartou
                ' A2 (0.0285712) and B1 (-0.0286207) differ by 0.0000495 in magnitude. The right
                ' edge, (308425.907, 4457534.541) to (307723.239, 4429781.914), is record 196's
                ' left edge.
                Geia.Id = "166"
                Geia.fName = "ΚΝΙΔΗ"
                Geia.Phi = 40.15
                Geia.dLambda = -2.15
                Geia.A0 = 284538.88
                Geia.A1 = 0.9997838
                Geia.A2 = 0.0285712
                Geia.A3 = -0.00000000278
                Geia.A4 = 0.00000000241
                Geia.A5 = 0.00000000044
                Geia.B0 = 4458382.53
                Geia.B1 = -0.0286207
                Geia.B2 = 0.9997869
                Geia.B3 = 0.00000000014
                Geia.B4 = 0.00000000014
                Geia.B5 = -0.00000000546
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 287159.977
                tp.Y = 4458104.395
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 308425.907 - 287159.977 = 21265.93 in X and drops 4458104.395 -
                ' 4457534.541 = 569.854 in Y.
                tp.X = 308425.907
                tp.Y = 4457534.541
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 307723.239
                tp.Y = 4429781.914
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 286379.109
                tp.Y = 4430350.904
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '********************ΚΟΖΑΝΗ***************
                Geia = New FylloXartou
                ' Records 167, 196 and 197 share this set (A0 327063.85), and this record's lower
                ' edge is 196's upper edge.
                Geia.Id = "167"
                Geia.fName = "ΚΟΖΑΝΗ"
                Geia.Phi = 40.15
                Geia.dLambda = -1.45
                Geia.A0 = 327063.85
                Geia.A1 = 0.9997106
                Geia.A2 = 0.0229562
                Geia.A3 = -0.00000000216
                Geia.A4 = 0.00000000205
                Geia.A5 = -0.00000000008
                Geia.B0 = 4457285.55
                Geia.B1 = -0.0229499
                Geia.B2 = 0.9997092
                Geia.B3 = 0.00000000034
                Geia.B4 = 0.00000000009
                Geia.B5 = -0.00000000422
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 309132.233
                tp.Y = 4485288.205
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 330318.983 - 309132.233 = 21186.75 in X and drops 4485288.205 -
                ' 4484777.685 = 510.52 in Y.
                tp.X = 330318.983
                tp.Y = 4484777.685
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 329691.228
                tp.Y = 4457024.753
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 308425.907
                tp.Y = 4457534.541
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*******************ΚΟΛΙΝΔΡΟΣ******************
                Geia = New FylloXartou
                ' This record has the same set as 153 and 172. Its right edge is 153's left edge
                ' and its lower edge is 172's upper edge, so three records with one set meet along
                ' two edges.
                Geia.Id = "168"
                Geia.fName = "ΚΟΛΙΝΔΡΟΣ"
                Geia.Phi = 40.15
                Geia.dLambda = -1.15
                Geia.A0 = 369585.94
                Geia.A1 = 0.9996775
                Geia.A2 = 0.0173122
                Geia.A3 = -0.00000000104
                Geia.A4 = 0.00000000181
                Geia.A5 = -0.00000000036
                Geia.B0 = 4456429.27
                Geia.B1 = -0.0173071
                Geia.B2 = 0.9996669
                Geia.B3 = 0.0000000001
                Geia.B4 = 0.00000000023
                Geia.B5 = -0.00000000303
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 351505.222
                tp.Y = 4484327.282
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 372691.016 - 351505.222 = 21185.794 in X and drops 4484327.282 -
                ' 4483936.985 = 390.297 in Y.
                tp.X = 372691.016
                tp.Y = 4483936.985
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 372220.317
                tp.Y = 4456185.266
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 350956.01
                tp.Y = 4456575.001
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*******************ΚΟΛΛΙΝΑΙ**************
                Geia = New FylloXartou
                ' The lower-left corner (344590.274, 4123632.537) is record 129's upper-right. B5
                ' is -0.0000000035, and the top spans 367205.531 - 345104.681 = 22100.85 in X.
                Geia.Id = "169"
                Geia.fName = "ΚΟΛΛΙΝΑΙ"
                Geia.Phi = 37.15
                Geia.dLambda = -1.15
                Geia.A0 = 364001.39
                Geia.A1 = 0.9997239
                Geia.A2 = 0.0162086
                Geia.A3 = -0.00000000195
                Geia.A4 = 0.00000000172
                Geia.A5 = -0.00000000012
                Geia.B0 = 4123535.02
                Geia.B1 = -0.0162181
                Geia.B2 = 0.9997184
                Geia.B3 = 0.00000000006
                Geia.B4 = -0.00000000019
                Geia.B5 = -0.0000000035
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 345104.681
                tp.Y = 4151371.799
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 367205.531
                tp.Y = 4150990.161
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 366764.668
                tp.Y = 4123251.8
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 344590.274
                tp.Y = 4123632.537
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '**********************ΚΟΜΟΤΗΝΗ*************
                Geia = New FylloXartou
                ' This record has the same set as 139, which touches it at this record's
                ' upper-right corner. The left edge is record 120's right edge.
                Geia.Id = "170"
                Geia.fName = "ΚΟΜΟΤΗΝΗ"
                Geia.Phi = 41.15
                Geia.dLambda = 1.45
                Geia.A0 = 622853.46
                Geia.A1 = 0.9996736
                Geia.A2 = -0.0168639
                Geia.A3 = 0.00000000177
                Geia.A4 = -0.00000000135
                Geia.A5 = 0.00000000029
                Geia.B0 = 4567328.83
                Geia.B1 = 0.0168717
                Geia.B2 = 0.9996625
                Geia.B3 = -0.00000000011
                Geia.B4 = -0.00000000006
                Geia.B5 = 0.00000000319
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 604535.143
                tp.Y = 4566867.793
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 625482.654 - 604535.143 = 20947.511 in X and rises 4567199.29 -
                ' 4566867.793 = 331.497 in Y.
                tp.X = 625482.654
                tp.Y = 4567199.29
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 625960.651
                tp.Y = 4539444.177
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 604933.436
                tp.Y = 4539113.074
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '******************ΚΟΝΙΤΣΑ*********************
                Geia = New FylloXartou
                ' No corner is shared. The top drops 4460174.611 - 4459424.399 = 750.212 over an X
                ' span of 244626.03 - 223357.877 = 21268.153.
                Geia.Id = "171"
                Geia.fName = "ΚΟΝΙΤΣΑ"
                Geia.Phi = 40.15
                Geia.dLambda = -2.45
                Geia.A0 = 242011.95
                Geia.A1 = 0.9998371
                Geia.A2 = 0.034258
                Geia.A3 = -0.00000000326
                Geia.A4 = 0.000000003
                Geia.A5 = -0.00000000053
                Geia.B0 = 4459719.05
                Geia.B1 = -0.0342616
                Geia.B2 = 0.9998322
                Geia.B3 = 0.0000000001
                Geia.B4 = -0.00000000017
                Geia.B5 = -0.00000000613
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 223357.877
                tp.Y = 4460174.611
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 244626.03
                tp.Y = 4459424.399
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 243688.645
                tp.Y = 4431668.92
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 222342.171
                tp.Y = 4432418.01
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '**************************ΚΟΝΤΑΡΙΩΤΙΣΣΑ*********************
                Geia = New FylloXartou
                ' This record has the same set as 153 and 168. Its upper edge is 168's lower edge,
                ' and its left edge is record 197's right edge, which belongs to a different set.
                Geia.Id = "172"
                Geia.fName = "ΚΟΝΤΑΡΙΩΤΙΣΣΑ"
                Geia.Phi = 40.15
                Geia.dLambda = -1.15
                Geia.A0 = 369585.94
                Geia.A1 = 0.9996775
                Geia.A2 = 0.0173122
                Geia.A3 = -0.00000000104
                Geia.A4 = 0.00000000181
                Geia.A5 = -0.00000000036
                Geia.B0 = 4456429.27
                Geia.B1 = -0.0173071
                Geia.B2 = 0.9996669
                Geia.B3 = 0.0000000001
                Geia.B4 = 0.00000000023
                Geia.B5 = -0.00000000303
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 350956.01
                tp.Y = 4456575.001
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 372220.317 - 350956.01 = 21264.307 in X and drops 4456575.001 -
                ' 4456185.266 = 389.735 in Y.
                tp.X = 372220.317
                tp.Y = 4456185.266
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 371752.059
                tp.Y = 4428434.667
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 350409.64
                tp.Y = 4428823.817
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '****************ΚΟΡΙΝΘΟΣ**********************
                Geia = New FylloXartou
                ' The upper-right corner (411998.088, 4205880.467) is record 137's lower-left. The
                ' top spans 411998.088 - 390046.72 = 21951.368 in X, and the left edge spans
                ' 4206145.815 - 4178405.982 = 27739.833 in Y.
                Geia.Id = "173"
                Geia.fName = "ΚΟΡΙΝΘΟΣ"
                Geia.Phi = 37.45
                Geia.dLambda = -0.45
                Geia.A0 = 408952.17
                Geia.A1 = 0.9996667
                Geia.A2 = 0.0110237
                Geia.A3 = -0.0000000017
                Geia.A4 = 0.00000000164
                Geia.A5 = -0.00000000052
                Geia.B0 = 4178401.68
                Geia.B1 = -0.0110429
                Geia.B2 = 0.999679
                Geia.B3 = 0.00000000015
                Geia.B4 = -0.00000000075
                Geia.B5 = -0.00000000279
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 390046.72
                tp.Y = 4206145.815
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 411998.088
                tp.Y = 4205880.467
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 411700.879
                tp.Y = 4178141.227
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 389675.167
                tp.Y = 4178405.982
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '******************ΚΟΡΥΤΣΑ*************************
                Geia = New FylloXartou
                ' No corner is shared, and B3 (-0.00000000037) is negative. The top spans
                ' 246515.401 - 225405.107 = 21110.294 in X, and the left edge spans 4515690.29 -
                ' 4487932.036 = 27758.254 in Y.
                Geia.Id = "174"
                Geia.fName = "ΚΟΡΥΤΣΑ"
                Geia.Phi = 40.45
                Geia.dLambda = -2.45
                Geia.A0 = 243923.6
                Geia.A1 = 0.9998098
                Geia.A2 = 0.0346103
                Geia.A3 = -0.00000000328
                Geia.A4 = 0.00000000313
                Geia.A5 = -0.00000000041
                Geia.B0 = 4515225.18
                Geia.B1 = -0.0345871
                Geia.B2 = 0.9998054
                Geia.B3 = -0.00000000037
                Geia.B4 = -0.00000000033
                Geia.B5 = -0.00000000593
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 225405.107
                tp.Y = 4515690.29
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 246515.401
                tp.Y = 4514937.992
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 245568.286
                tp.Y = 4487180.752
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 224378.862
                tp.Y = 4487932.036
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '***************ΚΟΡΩΝΗ***********************
                Geia = New FylloXartou
                ' This record has the same set as record 138, and its right edge is 138's left
                ' edge. The top spans 321830.487 - 299581.202 = 22249.285 in X.
                Geia.Id = "175"
                Geia.fName = "ΚΟΡΩΝΗ"
                Geia.Phi = 36.45
                Geia.dLambda = -1.45
                Geia.A0 = 318470.97
                Geia.A1 = 0.9998217
                Geia.A2 = 0.0212606
                Geia.A3 = -0.00000000166
                Geia.A4 = 0.00000000222
                Geia.A5 = -0.00000000045
                Geia.B0 = 4068899.93
                Geia.B1 = -0.0212553
                Geia.B2 = 0.9998139
                Geia.B3 = 0.0000000003
                Geia.B4 = -0.00000000043
                Geia.B5 = -0.00000000431
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 299581.202
                tp.Y = 4096829.414
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 321830.487
                tp.Y = 4096332.618
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 321249.288
                tp.Y = 4068594.368
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 298927.247
                tp.Y = 4069089.894
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*******************ΚΟΥΦΑΛΙΑ******************
                Geia = New FylloXartou
                ' The upper edge is record 107's lower edge, and the right edge is record 162's
                ' left edge. Both neighbours carry sets different from this one.
                Geia.Id = "176"
                Geia.fName = "ΚΟΥΦΑΛΙΑ"
                Geia.Phi = 40.45
                Geia.dLambda = -1.15
                Geia.A0 = 370551.84
                Geia.A1 = 0.9996684
                Geia.A2 = 0.0174819
                Geia.A3 = -0.00000000165
                Geia.A4 = 0.00000000177
                Geia.A5 = -0.00000000043
                Geia.B0 = 4511926.59
                Geia.B1 = -0.0174752
                Geia.B2 = 0.9996749
                Geia.B3 = 0.00000000061
                Geia.B4 = -0.00000000036
                Geia.B5 = -0.00000000391
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 373639.694
                tp.Y = 4539443.812
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 394666.905
                tp.Y = 4539112.734
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 394270.655
                tp.Y = 4511359.18
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 373164.145
                tp.Y = 4511689.835
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '**************************ΚΡΗΝΙΔΕΣ*********************
                Geia = New FylloXartou
                ' This record has the same set as 189, which lies directly on the larger-X side
                ' and shares this right edge. The lower edge is record 128's upper edge.
                Geia.Id = "177"
                Geia.fName = "ΚΡΗΝΙΔΕΣ"
                Geia.Phi = 41.15
                Geia.dLambda = 0.45
                Geia.A0 = 539077.27
                Geia.A1 = 0.9996394
                Geia.A2 = -0.0053702
                Geia.A3 = 0.00000000021
                Geia.A4 = -0.00000000076
                Geia.A5 = 0.00000000057
                Geia.B0 = 4566397.91
                Geia.B1 = 0.005361
                Geia.B2 = 0.9996014
                Geia.B3 = -0.00000000069
                Geia.B4 = -0.0000000008
                Geia.B5 = 0.00000000095
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 520747.217
                tp.Y = 4566144.621
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 541693.986 - 520747.217 = 20946.769 in X and rises 4566235.003 -
                ' 4566144.621 = 90.382 in Y.
                tp.X = 541693.986
                tp.Y = 4566235.003
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 541853.266
                tp.Y = 4538481.054
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 520826.847
                tp.Y = 4538390.778
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '***********************ΚΥΘΗΡΑ***************
                Geia = New FylloXartou
                ' No corner is shared. The top spans 421184.419 - 398721.787 = 22462.632 in X, and
                ' the left edge spans 4011852.92 - 3984121.314 = 27731.606 in Y.
                Geia.Id = "178"
                Geia.fName = "ΚΥΘΗΡΑ"
                Geia.Phi = 36.15
                Geia.dLambda = -0.45
                Geia.A0 = 407143.51
                Geia.A1 = 0.9997341
                Geia.A2 = 0.010682
                Geia.A3 = -0.00000000099
                Geia.A4 = 0.00000000113
                Geia.A5 = -0.00000000136
                Geia.B0 = 4012007.25
                Geia.B1 = -0.0106792
                Geia.B2 = 0.9997308
                Geia.B3 = -0.00000000014
                Geia.B4 = -0.00000000124
                Geia.B5 = -0.00000000274
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 398721.787
                tp.Y = 4011852.92
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 421184.419
                tp.Y = 4011621.128
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 420934.786
                tp.Y = 3983890.165
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 398400.789
                tp.Y = 3984121.314
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '********************ΚΥΜΗ**************
                Geia = New FylloXartou
                ' The left edge lies at X 499800.296 and 499800.272, about the same X as the right
                ' edges of records 122, 154 and 161, but no corner is shared.
                Geia.Id = "179"
                Geia.fName = "ΚΥΜΗ"
                Geia.Phi = 38.45
                Geia.dLambda = 0.15
                Geia.A0 = 497082.12
                Geia.A1 = 0.9996506
                Geia.A2 = 0.0003829
                Geia.A3 = -0.00000000014
                Geia.A4 = -0.00000000005
                Geia.A5 = 0.0000000003
                Geia.B0 = 4288846.54
                Geia.B1 = -0.0003812
                Geia.B2 = 0.9996581
                Geia.B3 = 0.00000000001
                Geia.B4 = 0.00000000031
                Geia.B5 = 0.00000000009
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 499800.296
                tp.Y = 4288630.775
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 522249.378
                tp.Y = 4288662.435
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 522327.434
                tp.Y = 4260920.608
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 499800.272
                tp.Y = 4260889.014
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '******************ΚΥΠΑΡΙΣΣΙΑ*****************
                Geia = New FylloXartou
                ' The right edge is record 156's left edge. The top drops 4152869.462 - 4152311.43
                ' = 558.032 over an X span of 300900.567 - 278797.082 = 22103.485.
                Geia.Id = "180"
                Geia.fName = "ΚΥΠΑΡΙΣΣΙΑ"
                Geia.Phi = 37.15
                Geia.dLambda = -2.15
                Geia.A0 = 275310.52
                Geia.A1 = 0.9998582
                Geia.A2 = 0.0268044
                Geia.A3 = -0.00000000192
                Geia.A4 = 0.00000000285
                Geia.A5 = -0.00000000038
                Geia.B0 = 4125442.66
                Geia.B1 = -0.0268048
                Geia.B2 = 0.9998843
                Geia.B3 = 0.0000000005
                Geia.B4 = -0.00000000001
                Geia.B5 = -0.00000000534
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 278797.082
                tp.Y = 4152869.462
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 300900.567
                tp.Y = 4152311.43
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 300238.98
                tp.Y = 4124569.922
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 278061.852
                tp.Y = 4125126.624
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '***********************ΚΥΡΑ ΠΑΝΑΓΙΑ***********************
                Geia = New FylloXartou
                ' The name contains a space and is used whole as the key. The left edge lies at X
                ' 499800.36 and 499800.34. A5 (-0.00000000651) is about 93 times A3
                ' (-0.00000000007) in magnitude.
                Geia.Id = "181"
                Geia.fName = "ΚΥΡΑ ΠΑΝΑΓΙΑ"
                Geia.Phi = 39.15
                Geia.dLambda = 0.15
                Geia.A0 = 497102.18
                Geia.A1 = 0.9996189
                Geia.A2 = 0.0003919
                Geia.A3 = -0.00000000007
                Geia.A4 = 0.00000000223
                Geia.A5 = -0.00000000651
                Geia.B0 = 4344325.72
                Geia.B1 = -0.0003876
                Geia.B2 = 0.9995613
                Geia.B3 = 0.00000000049
                Geia.B4 = -0.00000000074
                Geia.B5 = 0.00000000073
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 499800.36
                tp.Y = 4371863.257
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 521296.112
                tp.Y = 4371893.063
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 521372.891
                tp.Y = 4344147.655
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 499800.34
                tp.Y = 4344117.894
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '****************************ΚΩΣ********************
                Geia = New FylloXartou
                ' This record has the same set as 134 and 160 and shares no corner with them. The
                ' top spans 797930.666 - 774192.244 = 23738.422 in X.
                Geia.Id = "182"
                Geia.fName = "ΚΩΣ"
                Geia.Phi = 36.45
                Geia.dLambda = 3.15
                Geia.A0 = 764806.23
                Geia.A1 = 1.0000216
                Geia.A2 = -0.0309756
                Geia.A3 = 0.0000000028
                Geia.A4 = -0.00000000312
                Geia.A5 = -0.00000000014
                Geia.B0 = 4071065.87
                Geia.B1 = 0.0309675
                Geia.B2 = 1.0000044
                Geia.B3 = 0.00000000006
                Geia.B4 = -0.00000000028
                Geia.B5 = 0.00000000684
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 774192.244
                tp.Y = 4098908.851
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 797930.666
                tp.Y = 4099711.725
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 798905.266
                tp.Y = 4071964.879
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 775089.036
                tp.Y = 4071164.048
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*******************************ΛΑΜΙΑ**************
                Geia = New FylloXartou
                ' The upper-left corner is shared with record 190, the upper-right with 109, and
                ' the lower-left with 199. A5 (0.00000000279) and B3 (0.00000000295) are both
                ' positive here.
                Geia.Id = "183"
                Geia.fName = "ΛΑΜΙΑ"
                Geia.Phi = 38.45
                Geia.dLambda = -1.15
                Geia.A0 = 366746.37
                Geia.A1 = 0.9996501
                Geia.A2 = 0.0168119
                Geia.A3 = -0.00000000159
                Geia.A4 = 0.00000000054
                Geia.A5 = 0.00000000279
                Geia.B0 = 4289963.64
                Geia.B1 = -0.0167124
                Geia.B2 = 0.9996894
                Geia.B3 = 0.00000000295
                Geia.B4 = 0.00000000098
                Geia.B5 = -0.00000000522
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 348252.83
                tp.Y = 4317829.996
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 369903.591 - 348252.83 = 21650.761 in X and drops 4317829.996 -
                ' 4317443.499 = 386.497 in Y.
                tp.X = 369903.591
                tp.Y = 4317443.499
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 369447.659
                tp.Y = 4289698.501
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 347720.841
                tp.Y = 4290084.256
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*******************ΛΑΡΙΣΑ*********************
                Geia = New FylloXartou
                ' No corner is shared. The top spans 371286.249 - 349866.129 = 21420.12 in X, and
                ' the left edge spans 4401073.725 - 4373324.721 = 27749.004 in Y.
                Geia.Id = "184"
                Geia.fName = "ΛΑΡΙΣΑ"
                Geia.Phi = 39.45
                Geia.dLambda = -1.15
                Geia.A0 = 368630.23
                Geia.A1 = 0.9996727
                Geia.A2 = 0.0171317
                Geia.A3 = -0.00000000143
                Geia.A4 = 0.00000000132
                Geia.A5 = -0.00000000001
                Geia.B0 = 4400936.37
                Geia.B1 = -0.0171354
                Geia.B2 = 0.9996806
                Geia.B3 = 0.00000000023
                Geia.B4 = -0.00000000032
                Geia.B5 = -0.0000000031
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 349866.129
                tp.Y = 4401073.725
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 371286.249
                tp.Y = 4400685.2
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 370822.893
                tp.Y = 4372936.84
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 349325.485
                tp.Y = 4373324.721
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*******************ΛΑΡΥΜΝΑ*****************
                Geia = New FylloXartou
                ' The left edge is record 198's right edge, and the lower edge is record 119's
                ' upper edge. The upper-left corner is also record 125's lower-right.
                Geia.Id = "185"
                Geia.fName = "ΛΑΡΥΜΝΑ"
                Geia.Phi = 38.45
                Geia.dLambda = -0.15
                Geia.A0 = 453637.6
                Geia.A1 = 0.9996193
                Geia.A2 = 0.0058377
                Geia.A3 = -0.00000000065
                Geia.A4 = 0.00000000059
                Geia.A5 = -0.00000000001
                Geia.B0 = 4288980.93
                Geia.B1 = -0.0058421
                Geia.B2 = 0.9996147
                Geia.B3 = 0.00000000024
                Geia.B4 = -0.00000000051
                Geia.B5 = -0.00000000153
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 434625.215
                tp.Y = 4288897.477
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 456350.403 - 434625.215 = 21725.188 in X and drops 4288897.477 -
                ' 4288749.183 = 148.294 in Y.
                tp.X = 456350.403
                tp.Y = 4288749.183
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 456199.333
                tp.Y = 4261007.183
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 434398.573
                tp.Y = 4261155.185
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '**************************ΛΑΥΡΙΟΝ**********************
                Geia = New FylloXartou
                ' No corner is shared. The top-edge X span, 514483.297 - 489522.037 = 24961.26, is
                ' the widest in this method.
                Geia.Id = "186"
                Geia.fName = "ΛΑΥΡΙΟΝ"
                Geia.Phi = 37.45
                Geia.dLambda = 0.15
                Geia.A0 = 497040.38
                Geia.A1 = 0.9996289
                Geia.A2 = 0.0003712
                Geia.A3 = -0.00000000026
                Geia.A4 = 0.00000000034
                Geia.A5 = 0.00000000111
                Geia.B0 = 4177897.35
                Geia.B1 = -0.0003763
                Geia.B2 = 0.9996216
                Geia.B3 = -0.00000000015
                Geia.B4 = 0.00000000052
                Geia.B5 = -0.00000000022
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 489522.037
                tp.Y = 4177677.281
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 514483.297
                tp.Y = 4177683.929
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 514532.53
                tp.Y = 4149946.889
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 489487.533
                tp.Y = 4149940.253
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '******************ΛΑΧΑΝΑΣ***************
                Geia = New FylloXartou
                ' This record has the same set as 116, 118 and 162. Its lower edge is 116's upper
                ' edge, its left edge is 162's right edge, and its upper edge is record 157's
                ' lower edge.
                Geia.Id = "187"
                Geia.fName = "ΛΑΧΑΝΑΣ"
                Geia.Phi = 40.45
                Geia.dLambda = -0.45
                Geia.A0 = 412758.03
                Geia.A1 = 0.9996334
                Geia.A2 = 0.0117896
                Geia.A3 = -0.00000000106
                Geia.A4 = 0.00000000105
                Geia.A5 = -0.00000000002
                Geia.B0 = 4511308.92
                Geia.B1 = -0.0117829
                Geia.B2 = 0.9996386
                Geia.B3 = 0.00000000014
                Geia.B4 = -0.00000000014
                Geia.B5 = -0.00000000204
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 415693.832
                tp.Y = 4538841.874
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 436720.533
                tp.Y = 4538631.228
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 436482.832
                tp.Y = 4510878.283
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 415376.865
                tp.Y = 4511088.66
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*******************ΛΕΒΑΔΕΙΑ*********************
                Geia = New FylloXartou
                ' The upper edge is record 100's lower edge, and the lower-right corner is record
                ' 137's upper-left. This record's values are close to 137's but not equal.
                Geia.Id = "188"
                Geia.fName = "ΛΕΒΑΔΕΙΑ"
                Geia.Phi = 38.15
                Geia.dLambda = -0.45
                Geia.A0 = 409569.23
                Geia.A1 = 0.9996647
                Geia.A2 = 0.0111731
                Geia.A3 = -0.00000000138
                Geia.A4 = 0.00000000126
                Geia.A5 = -0.00000000002
                Geia.B0 = 4233875.43
                Geia.B1 = -0.0111649
                Geia.B2 = 0.9996583
                Geia.B3 = 0.00000000009
                Geia.B4 = 0.00000000015
                Geia.B5 = -0.00000000275
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 390796.109
                tp.Y = 4261628.888
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 412597.531 - 390796.109 = 21801.422 in X, and the left edge spans
                ' 4261628.888 - 4233886.784 = 27742.104 in Y.
                tp.X = 412597.531
                tp.Y = 4261362.418
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 412296.975
                tp.Y = 4233620.865
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 390420.37
                tp.Y = 4233886.784
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*************************ΛΕΚΑΝΗ*****************
                Geia = New FylloXartou
                ' This record has the same set as 177 and shares this left edge with it. The
                ' upper-right corner is record 111's lower-left.
                Geia.Id = "189"
                Geia.fName = "ΛΕΚΑΝΗ"
                Geia.Phi = 41.15
                Geia.dLambda = 0.45
                Geia.A0 = 539077.27
                Geia.A1 = 0.9996394
                Geia.A2 = -0.0053702
                Geia.A3 = 0.00000000021
                Geia.A4 = -0.00000000076
                Geia.A5 = 0.00000000057
                Geia.B0 = 4566397.91
                Geia.B1 = 0.005361
                Geia.B2 = 0.9996014
                Geia.B3 = -0.00000000069
                Geia.B4 = -0.0000000008
                Geia.B5 = 0.00000000095
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 541693.986
                tp.Y = 4566235.003
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 562640.862 - 541693.986 = 20946.876 in X and rises 4566385.651 -
                ' 4566235.003 = 150.648 in Y.
                tp.X = 562640.862
                tp.Y = 4566385.651
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 562879.802
                tp.Y = 4538631.518
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 541853.266
                tp.Y = 4538481.054
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '********************ΛΕΟΝΤΑΡΙΟΝ************
                Geia = New FylloXartou
                ' The upper-left corner is shared with record 140, the lower-left with 145, and
                ' the lower-right with 183. All three neighbours carry different sets.
                Geia.Id = "190"
                Geia.fName = "ΛΕΟΝΤΑΡΙΟΝ"
                Geia.Phi = 39.15
                Geia.dLambda = -1.45
                Geia.A0 = 324541.84
                Geia.A1 = 0.9996883
                Geia.A2 = 0.022488
                Geia.A3 = -0.00000000083
                Geia.A4 = 0.00000000284
                Geia.A5 = 0.00000000077
                Geia.B0 = 4346299.22
                Geia.B1 = -0.0224932
                Geia.B2 = 0.9997851
                Geia.B3 = -0.00000000038
                Geia.B4 = 0.00000000068
                Geia.B5 = -0.00000000499
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 327212.842
                tp.Y = 4346023.647
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 348787.714 - 327212.842 = 21574.872 in X and drops 4346023.647 -
                ' 4345576.81 = 446.837 in Y.
                tp.X = 348787.714
                tp.Y = 4345576.81
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 348252.83
                tp.Y = 4317829.996
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 326601.461
                tp.Y = 4318276.008
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*********************ΛΕΡΟΣ***********************
                Geia = New FylloXartou
                ' No corner is shared. The left-edge height, 4142176.999 - 4113508.801 =
                ' 28668.198, is the largest in this method.
                Geia.Id = "191"
                Geia.fName = "ΛΕΡΟΣ"
                Geia.Phi = 37.15
                Geia.dLambda = 3.15
                Geia.A0 = 763077.78
                Geia.A1 = 0.9999598
                Geia.A2 = -0.0313506
                Geia.A3 = 0.00000000202
                Geia.A4 = -0.00000000316
                Geia.A5 = -0.00000000109
                Geia.B0 = 4126548.48
                Geia.B1 = 0.0313309
                Geia.B2 = 0.9999892
                Geia.B3 = 0.00000000011
                Geia.B4 = -0.0000000004
                Geia.B5 = 0.00000000548
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 735854.262
                tp.Y = 4142176.999
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 757989.172
                tp.Y = 4142832.557
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 758873.735
                tp.Y = 4114162.72
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 736662.841
                tp.Y = 4113508.801
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '*************************ΛΕΥΚΑΣ******************
                Geia = New FylloXartou
                ' The upper edge is record 135's lower edge, and the lower-right corner is record
                ' 130's upper-left. A2 0.0386081 and B1 -0.0387542 differ by 0.0001461 in
                ' magnitude.
                Geia.Id = "192"
                Geia.fName = "ΛΕΥΚΑΣ"
                Geia.Phi = 38.45
                Geia.dLambda = -3.15
                Geia.A0 = 192937.77
                Geia.A1 = 0.9999613
                Geia.A2 = 0.0386081
                Geia.A3 = -0.00000000319
                Geia.A4 = 0.00000000419
                Geia.A5 = 0.00000000169
                Geia.B0 = 4294783.56
                Geia.B1 = -0.0387542
                Geia.B2 = 0.9999581
                Geia.B3 = 0.00000000243
                Geia.B4 = 0.00000000168
                Geia.B5 = -0.00000000668
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 196675.708
                tp.Y = 4322203.501
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 218332.52
                tp.Y = 4321399.788
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 217343.494
                tp.Y = 4293647.279
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 195610.359
                tp.Y = 4294449.47
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '**********************ΛΕΥΚΙΜΜΗ***************
                Geia = New FylloXartou
                ' This record belongs to the 143/158/193/195 set, and its upper-left corner is
                ' 158's lower-right.
                Geia.Id = "193"
                Geia.fName = "ΛΕΥΚΙΜΜΗ"
                Geia.Phi = 39.45
                Geia.dLambda = -3.45
                Geia.A0 = 154430.02
                Geia.A1 = 1.0000479
                Geia.A2 = 0.0451055
                Geia.A3 = -0.00000000438
                Geia.A4 = 0.00000000415
                Geia.A5 = -0.00000000052
                Geia.B0 = 4407601.56
                Geia.B1 = -0.0451088
                Geia.B2 = 1.0000568
                Geia.B3 = 0.0000000002
                Geia.B4 = -0.00000000005
                Geia.B5 = -0.00000000831
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 155814.532
                tp.Y = 4379506.877
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 177319.73
                tp.Y = 4378580.359
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 176165.624
                tp.Y = 4350823.312
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 154583.168
                tp.Y = 4351748.227
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '****************ΛΕΩΝΙΔΙΟΝ**********
                Geia = New FylloXartou
                ' No corner is shared. The top spans 411111.518 - 388938.377 = 22173.141 in X, and
                ' the left edge spans 4122929.692 - 4095193.228 = 27736.464 in Y.
                Geia.Id = "194"
                Geia.fName = "ΛΕΩΝΙΔΙΟΝ"
                Geia.Phi = 37.15
                Geia.dLambda = -0.45
                Geia.A0 = 408341.79
                Geia.A1 = 0.9996533
                Geia.A2 = 0.0109229
                Geia.A3 = -0.00000000105
                Geia.A4 = 0.00000000161
                Geia.A5 = -0.00000000053
                Geia.B0 = 4122933.04
                Geia.B1 = -0.010927
                Geia.B2 = 0.9996643
                Geia.B3 = -0.00000000011
                Geia.B4 = -0.0000000001
                Geia.B5 = -0.00000000233
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 388938.377
                tp.Y = 4122929.692
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 411111.518
                tp.Y = 4122666.18
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 410819.377
                tp.Y = 4094930.37
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 388573.156
                tp.Y = 4095193.228
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '********************ΛΙΑΠΑΔΕΣ*******************
                Geia = New FylloXartou
                ' This record belongs to the 143 set. Its right edge is 158's left edge and its
                ' upper-right corner is 143's lower-right, but its upper-left corner differs from
                ' 143's lower-left.
                Geia.Id = "195"
                Geia.fName = "ΛΙΑΠΑΔΕΣ"
                Geia.Phi = 39.45
                Geia.dLambda = -3.45
                Geia.A0 = 154430.02
                Geia.A1 = 1.0000479
                Geia.A2 = 0.0451055
                Geia.A3 = -0.00000000438
                Geia.A4 = 0.00000000415
                Geia.A5 = -0.00000000052
                Geia.B0 = 4407601.56
                Geia.B1 = -0.0451088
                Geia.B2 = 1.0000568
                Geia.B3 = 0.0000000002
                Geia.B4 = -0.00000000005
                Geia.B5 = -0.00000000831
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 114193.756
                tp.Y = 4409302.69
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 135623.741
                tp.Y = 4408254.325
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 134308.082
                tp.Y = 4380493.424
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 112800.305
                tp.Y = 4381540.064
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '******************ΛΙΒΑΔΕΡΟΝ*****************
                Geia = New FylloXartou
                ' This record shares its set with 167 and 197. Its upper edge is 167's lower edge,
                ' its right edge is 197's left edge, and its left edge is record 166's right edge.
                Geia.Id = "196"
                Geia.fName = "ΛΙΒΑΔΕΡΟΝ"
                Geia.Phi = 40.15
                Geia.dLambda = -1.45
                Geia.A0 = 327063.85
                Geia.A1 = 0.9997106
                Geia.A2 = 0.0229562
                Geia.A3 = -0.00000000216
                Geia.A4 = 0.00000000205
                Geia.A5 = -0.00000000008
                Geia.B0 = 4457285.55
                Geia.B1 = -0.0229499
                Geia.B2 = 0.9997092
                Geia.B3 = 0.00000000034
                Geia.B4 = 0.00000000009
                Geia.B5 = -0.00000000422
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 308425.907
                tp.Y = 4457534.541
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 329691.228 - 308425.907 = 21265.321 in X and drops 4457534.541 -
                ' 4457024.753 = 509.788 in Y.
                tp.X = 329691.228
                tp.Y = 4457024.753
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 329066.725
                tp.Y = 4429272.891
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 307723.239
                tp.Y = 4429781.914
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '******************ΛΙΒΑΔΙΟΝ*******************
                Geia = New FylloXartou
                ' This record shares its set with 167 and 196, and its right edge is record 172's
                ' left edge.
                Geia.Id = "197"
                Geia.fName = "ΛΙΒΑΔΙΟΝ"
                Geia.Phi = 40.15
                Geia.dLambda = -1.45
                Geia.A0 = 327063.85
                Geia.A1 = 0.9997106
                Geia.A2 = 0.0229562
                Geia.A3 = -0.00000000216
                Geia.A4 = 0.00000000205
                Geia.A5 = -0.00000000008
                Geia.B0 = 4457285.55
                Geia.B1 = -0.0229499
                Geia.B2 = 0.9997092
                Geia.B3 = 0.00000000034
                Geia.B4 = 0.00000000009
                Geia.B5 = -0.00000000422
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 329691.228
                tp.Y = 4457024.753
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 350956.01 - 329691.228 = 21264.782 in X and drops 4457024.753 -
                ' 4456575.001 = 449.752 in Y.
                tp.X = 350956.01
                tp.Y = 4456575.001
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 350409.64
                tp.Y = 4428823.817
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 329066.725
                tp.Y = 4429272.891
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '********************ΛΙΒΑΝΑΤΑΙ*************
                Geia = New FylloXartou
                ' Every value from Phi through B5 repeats record 100 (ΕΛΑΤΕΙΑ), whose right edge
                ' is this record's left edge. This upper edge is 125's lower edge, this right edge
                ' is 185's left edge, and this lower-right corner is 119's upper-left.
                Geia.Id = "198"
                Geia.fName = "ΛΙΒΑΝΑΤΑΙ"
                Geia.Phi = 38.45
                Geia.dLambda = -0.45
                Geia.A0 = 410192.92
                Geia.A1 = 0.9996655
                Geia.A2 = 0.0112982
                Geia.A3 = -0.00000000147
                Geia.A4 = 0.00000000117
                Geia.A5 = -0.00000000001
                Geia.B0 = 4289353.75
                Geia.B1 = -0.0113001
                Geia.B2 = 0.9996726
                Geia.B3 = 0.00000000027
                Geia.B4 = 0.00000000029
                Geia.B5 = -0.00000000215
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 412899.755
                tp.Y = 4289105.122
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 434625.215
                tp.Y = 4288897.477
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 434398.573
                tp.Y = 4261155.185
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 412597.531
                tp.Y = 4261362.418
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                FyllaXartou.Add(Geia.fName, Geia)
                '**********************ΛΙΔΟΡΙΚΙΟΝ***************************
                Geia = New FylloXartou
                ' Phi and dLambda equal those of 145 and 164, and A0 323299.43 is close to their
                ' 323299.2, but the set differs. The left edge equals 164's right edge, the
                ' upper-right corner is 183's lower-left, and the lower-right corner is record
                ' 126's upper-left.
                Geia.Id = "199"
                Geia.fName = "ΛΙΔΟΡΙΚΙΟΝ"
                Geia.Phi = 38.45
                Geia.dLambda = -1.45
                Geia.A0 = 323299.43
                Geia.A1 = 0.9997683
                Geia.A2 = 0.0222544
                Geia.A3 = -0.00000000277
                Geia.A4 = 0.00000000211
                Geia.A5 = -0.00000000036
                Geia.B0 = 4290811.11
                Geia.B1 = -0.022221
                Geia.B2 = 0.9997274
                Geia.B3 = -0.00000000037
                Geia.B4 = -0.00000000098
                Geia.B5 = -0.00000000409
                TPol = New TwPolyline
                tp = New TwPoint
                tp.X = 325993.391
                tp.Y = 4290529.429
                TPol.AddPoint(tp)
                tp = New TwPoint
                ' The top spans 347720.841 - 325993.391 = 21727.45 in X and drops 4290529.429 -
                ' 4290084.256 = 445.173 in Y.
                tp.X = 347720.841
                tp.Y = 4290084.256
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 347191.759
                tp.Y = 4262339.602
                TPol.AddPoint(tp)
                tp = New TwPoint
                tp.X = 325388.64
                tp.Y = 4262783.892
                TPol.AddPoint(tp)
                Geia.Tpoly = TPol
                ' After this Add the method has passed one hundred records to FyllaXartou, with
                ' Ids "100" to "199", each under its own fName.
                FyllaXartou.Add(Geia.fName, Geia)
            End Sub
        End Class
    End Class
End Namespace
