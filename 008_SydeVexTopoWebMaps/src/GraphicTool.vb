''' <summary>
''' Describes the distribution of "Pinakides" on a map with a specific system-of-reference .
''' </summary>
Public Class TwSRSDistributions

    Public EPSGOrFX As String

    Public PinDistrType As DistribType
    ''' <summary>
    ''' Defined the Distribution of "Pinakides" on a map with a specific system-of-reference .
    ''' Each set contains  predefined values cheack TwSRSDistributions.DistribType  
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum DistribType
        'Defined Distributions for GEA : 
        GYS_5000
        GYS_50000
        'Defined Distributions for Militay:
        TM3_500
        TM3_1000
        TM3_5000
        'Defined Distributions for EGSA:
        EGSA_1000
        EGSA_5000
    End Enum

    Public Sub New(ByVal EPSGOrFX As String, ByVal PinDistrType As DistribType)
        Me.EPSGOrFX = EPSGOrFX
        Me.PinDistrType = PinDistrType
    End Sub

    ''' <summary>
    ''' Returns the "Pinakida" in which the point 'P' belogs to, according to distribution and second's parameter EPSG/FX
    ''' </summary>
    ''' <param name="Point"></param>
    ''' <param name="PointEPSG"></param>
    ''' <returns>Pinakida as a TwPinakida Object</returns>
    ''' <remarks></remarks>
    Public Function GetPin(ByVal Point As TwPoint, ByVal PointEPSG As String) As TwPinakida

        'if "Gea 5000 Ellinikis" distribution is choosen
        If PinDistrType = DistribType.GYS_5000 Then
            Dim PinName As String
            Dim P As TwPoint
            ' The sheet's frame is picked from the point's own SuggestFX result: Type5000 "B"
            ' means the point is converted to system 4120, and anything else means 804230.
            ' GetPin(Name) later makes the same choice again from the sheet's position. Its test
            ' for "H" agrees with this one whenever Type5000 is "B" or "H".
            If modAssist.TwConv.SuggestFX(Point, PointEPSG).Type5000 = "B" Then
                P = modAssist.TwConv.TransformTo(Point, PointEPSG, 4120)
            Else
                P = modAssist.TwConv.TransformTo(Point, PointEPSG, 804230)
            End If
            Dim LngLat As TwPoint

            ' Both axes are shifted so that the counts run east from a BesselL0-based meridian and
            ' south from latitude 44.5. Growing Y therefore means moving south, so sub-sheets are
            ' numbered from the northern row down.
            P.X = (P.X + 4.5 - BesselL0)
            P.Y = 44.5 - P.Y

            LngLat = New TwPoint
            ' These are indices of 0.1-degree cells. Each one must fall in 0–99 so that
            ' ToString("00") gives exactly two digits for the Substring calls below.
            LngLat.X = Int(P.X / 0.1)
            LngLat.Y = Int(P.Y / 0.1)
            ' The digits are interleaved as Y tens, X tens, Y units, X units. For example, X index
            ' 3 and Y index 14 give "1", "0", "4", "3", which makes "1043".
            PinName = LngLat.Y.ToString("00").Substring(0, 1) & LngLat.X.ToString("00").Substring(0, 1) & LngLat.Y.ToString("00").Substring(1, 1) & LngLat.X.ToString("00").Substring(1, 1)
            ' Each 0.1-degree cell is split into 2 columns of 0.05 and 4 rows of 0.025, numbered
            ' 1–8 row by row. For example, offsets of 0.07 east and 0.06 south give x5000 = 2 and
            ' y5000 = Int(2.4)*2 + 2 = 6, so the name is "1043-6".
            Dim x5000 As Long = Int((P.X - (LngLat.X / 10)) / 0.05) + 1
            Dim y5000 As Long = Int((P.Y - (LngLat.Y / 10)) / 0.025) * 2 + x5000
            PinName = PinName & "-" & y5000.ToString("0")
            ' The name is handed to GetPin(Name), so both overloads build the outline in the same
            ' way.
            Return GetPin(PinName)

            'if EGSA87 5000 or 1000 distributions CHOOSEN
        ElseIf (PinDistrType = DistribType.EGSA_5000 Or PinDistrType = DistribType.EGSA_1000) Then
            Dim PinName As String
            Dim Scale As Integer
            If PinDistrType = DistribType.EGSA_5000 Then
                Scale = 5000
            Else
                Scale = 1000
            End If

            ' The sheet is 0.8·Scale by 0.6·Scale in system 2100, which is 4000 by 3000 at 5000
            ' and 800 by 600 at 1000. The point is floored to the sheet's lower-left corner.
            Dim P As TwPoint = modAssist.TwConv.TransformTo(Point, PointEPSG, 2100)
            Dim x As Long = Int(P.X / (0.8 * Scale)) * (0.8 * Scale)
            Dim y As Long = Int(P.Y / (0.6 * Scale)) * (0.6 * Scale)

            ' For example, at 5000 the point (412345, 4301234) floors to (412000, 4299000), which
            ' gives "412.0-4299.0/5". GetPin(Name) reads this back through fixed positions 0–4 and
            ' 6–11.
            PinName = (x / 1000).ToString("000.0") & "-" & (y / 1000).ToString("0000.0") & "/" & (Scale / 1000).ToString("0")
            Return GetPin(PinName)
            'Military Distributions
        ElseIf PinDistrType = DistribType.TM3_1000 Or PinDistrType = DistribType.TM3_5000 Or PinDistrType = DistribType.TM3_500 Then
            Dim Zone As String
            Dim cRegion As String
            Dim Q As TwPoint
            Dim X0 As Long
            Dim Y0 As Long
            Zone = modAssist.TwConv.SuggestZonh(Point, PointEPSG)
            ' Zone is a String compared with numbers, so VB converts it. Zone 9 gives the first
            ' letter "Δ", zone 10 gives "Κ", and every other value gives "Α".
            If Zone = 9 Then
                cRegion = "Δ"
            ElseIf Zone = 10 Then
                cRegion = "Κ"
            Else
                cRegion = "Α"
            End If
            Dim P As TwPoint = modAssist.TwConv.TransformTo(Point, PointEPSG, Zone)
            Q = P
            ' The second letter tells which side of easting 200000 the point lies on. X0 counts
            ' 9000-wide columns away from that line, and Y0 counts 12000-tall rows from zero.
            If P.X < 200000 Then
                cRegion = cRegion & "Δ"
            Else
                cRegion = cRegion & "Α"
            End If
            X0 = Math.Abs(Fix((P.X - 200000) / 9000))
            Y0 = Int(P.Y / 12000)
            cRegion = cRegion & " " & X0.ToString("00") & "." & Y0.ToString("00") & "-"
            If PinDistrType = DistribType.TM3_1000 Then
                cRegion = cRegion & "1"
            Else
                ' Both TM3_500 and TM3_5000 write "5" at position 9, so that character does not
                ' tell them apart. GetPin(Name) accepts "5" for either one.
                cRegion = cRegion & "5"
            End If
            Dim l As Integer
            If PinDistrType = DistribType.TM3_1000 Then
                l = 1000
            ElseIf PinDistrType = DistribType.TM3_500 Then
                l = 500
            ElseIf PinDistrType = DistribType.TM3_5000 Then
                l = 5000
            End If

            ' Mod keeps the sign of its operand, so a point west of 200000 is shifted back into
            ' 0–9000. For example, X = 195000 gives -5000, which becomes 4000. At 1000 that lands
            ' in sub-column Int(4000/450) = 8.
            Q.X = (Q.X - 200000) Mod 9000
            If Q.X < 0 Then Q.X = Q.X + 9000
            Q.Y = Q.Y Mod 12000
            X0 = Int(Q.X / (0.45 * l))
            Y0 = Int(Q.Y / (0.6 * l))
            ' At 5000 there are only 4 columns (9000/2250) and 4 rows (12000/3000), so one digit
            ' is written. At 1000 and 500 there are 20 and 40, so two digits are written. Point
            ' (195000, 305000) in zone 10 at 1000 gives "ΚΔ 00.25-1/08.08".
            If PinDistrType = DistribType.TM3_5000 Then
                cRegion = cRegion & "/" & X0.ToString("0") & "." & Y0.ToString("0")
            Else
                cRegion = cRegion & "/" & X0.ToString("00") & "." & Y0.ToString("00")
            End If

            Return GetPin(cRegion)

            'GEA-50000 distribution CHOOSEN
        ElseIf PinDistrType = DistribType.GYS_50000 Then
            Dim xF As CoordConvert.FylloXartou
            Dim Pin As TwPinakida
            ' The 50000 sheet comes straight from SuggestFX. Its Tpoly is labelled as system 2100
            ' and then converted into EPSGOrFX.
            xF = modAssist.TwConv.SuggestFX(Point, PointEPSG)
            Pin = New TwPinakida(xF.Tpoly)
            Pin.EPSG = "2100"
            Pin.Name = xF.fName
            Pin.Scale = 50000

            Pin.TransformTo(EPSGOrFX)
            Return Pin

        End If

        ' Reached only when PinDistrType holds a value outside the seven declared members.
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the "Pinakida" with the given name.
    ''' </summary>
    ''' <param name="Name">Name of the "Pinakida". For example for 5000 the name should be "01341-1" </param>
    ''' <remarks>
    ''' It returns a "Pinakida" according to the class properties. If "Gea 5000 Ellinikis"  is the distribution, the class's property (EPSGOrFX) should be EPSG code like EPSGOrFX="900913" for EPSG:900913
    ''' </remarks>
    ''' <returns>Pinakida as a TwPinakida Object</returns>
    Public Function GetPin(ByVal Name As String) As TwPinakida
        Dim Pin As New TwPinakida
        Pin.Name = Name

        If PinDistrType = DistribType.GYS_5000 Then
            'O Name ειναι του τύπου π.χ. 01341-1
            Pin.Scale = 5000
            Try
                ' Characters 1 and 3 rebuild the east index and characters 0 and 2 rebuild the
                ' north index. Only the single character 5 is read as the sub-sheet number.
                ' Implicit string-to-number conversion throws on non-digits, and the Catch below
                ' turns that into one generic exception.
                Dim EastX As Double = Name.Substring(1, 1) & Name.Substring(3, 1)
                Dim NorthY As Double = Name.Substring(0, 1) & Name.Substring(2, 1)
                Dim x5000 As Integer = Name.Substring(5, 1)
                Dim PEil(3) As TwPoint

                ' PEil(0) is the south-west corner. For "1043-6", (6-1) Mod 2 = 1 adds 0.05 east,
                ' and Int(5/2) = 2 rows plus one row height give 44.5 - 1.4 - 0.075 = 43.025. The
                ' other three corners then go counter-clockwise.
                PEil(0) = New TwPoint(-4.5 + BesselL0 + EastX * 0.1 + ((x5000 - 1) Mod 2) * 0.05, 44.5 - NorthY * 0.1 - Int((x5000 - 1) / 2) * 0.025 - 0.025)
                PEil(1) = New TwPoint(PEil(0).X + 0.05, PEil(0).Y)
                PEil(2) = New TwPoint(PEil(0).X + 0.05, PEil(0).Y + 0.025)
                PEil(3) = New TwPoint(PEil(0).X, PEil(0).Y + 0.025)
                ' The frame test is taken at the midpoint of the sheet's western edge, using
                ' system 4120.
                Dim CenP As New TwPoint((PEil(0).X + PEil(3).X) / 2, (PEil(0).Y + PEil(3).Y) / 2)
                ' "H" treats the corners as system 804230; otherwise they are read as system 4120.
                ' The conversion is skipped when EPSGOrFX already names that frame.
                If modAssist.TwConv.SuggestFX(CenP, "4120").Type5000 = "H" Then
                    PEil(0) = New TwPoint(-4.5 + BesselL0 + EastX * 0.1 + ((x5000 - 1) Mod 2) * 0.05, 44.5 - NorthY * 0.1 - Int((x5000 - 1) / 2) * 0.025 - 0.025)
                    PEil(1) = New TwPoint(PEil(0).X + 0.05, PEil(0).Y)
                    PEil(2) = New TwPoint(PEil(0).X + 0.05, PEil(0).Y + 0.025)
                    PEil(3) = New TwPoint(PEil(0).X, PEil(0).Y + 0.025)

                    For i As Long = 0 To 3
                        If EPSGOrFX = "804230" Then
                        Else
                            PEil(i) = modAssist.TwConv.TransformTo(PEil(i), "804230", EPSGOrFX)
                        End If
                        Pin.AddPoint(PEil(i))
                    Next 'poly
                Else
                    For i As Long = 0 To 3
                        If EPSGOrFX = "4120" Then
                        Else
                            PEil(i) = modAssist.TwConv.TransformTo(PEil(i), 4120, EPSGOrFX)
                        End If
                        Pin.AddPoint(PEil(i))
                    Next 'poly
                End If
                Pin.Closed = True
                Return Pin
            Catch ex As Exception
                Throw New Exception("Το όνομα της πινακίδας δεν αναγνωρίζεται")
            End Try
            'Αν είναι αυτου που ζητάει διακεκριένα το5000 από το 1000
        ElseIf (PinDistrType = DistribType.EGSA_5000 Or PinDistrType = DistribType.EGSA_1000) Then
            If PinDistrType = DistribType.EGSA_5000 Then
                Pin.Scale = 5000
            Else
                Pin.Scale = 1000
            End If
            Try
                ' The name's fixed layout from GetPin(Point) is read back in kilometres and
                ' multiplied by 1000 to get the south-west corner in system 2100.
                Dim Xtm As Double = Name.Substring(0, 5)
                Dim ytm As Double = Name.Substring(6, 6)
                Dim PEil(3) As TwPoint
                PEil(0) = New TwPoint(Xtm * 1000, ytm * 1000)
                PEil(1) = New TwPoint(PEil(0).X + 0.8 * Pin.Scale, PEil(0).Y)
                PEil(2) = New TwPoint(PEil(0).X + 0.8 * Pin.Scale, PEil(0).Y + 0.6 * Pin.Scale)
                PEil(3) = New TwPoint(PEil(0).X, PEil(0).Y + 0.6 * Pin.Scale)
                For i As Long = 0 To 3
                    If EPSGOrFX = "2100" Then
                    Else
                        PEil(i) = modAssist.TwConv.TransformTo(PEil(i), 2100, EPSGOrFX)
                    End If
                    Pin.AddPoint(PEil(i))
                Next 'poly
                Pin.Closed = True
                Return Pin
            Catch ex As Exception
                Throw New Exception("Το όνομα της πινακίδας δεν αναγνωρίζεται")
            End Try

            'Obvious Military Distributions and scales are checked here
        ElseIf PinDistrType = DistribType.TM3_1000 Or PinDistrType = DistribType.TM3_5000 Or PinDistrType = DistribType.TM3_500 Then

            If PinDistrType = DistribType.TM3_1000 Then
                Pin.Scale = 1000
                ' Character 9 must be the scale digit written by GetPin(Point). This check runs
                ' before the Try block, so a name shorter than 10 characters throws
                ' ArgumentOutOfRangeException instead of the generic message.
                If Not Name.Substring(9, 1) = "1" Then
                    Throw New Exception("Το όνομα της πινακίδας δεν αναγνωρίζεται")
                End If
            ElseIf PinDistrType = DistribType.TM3_5000 Then
                Pin.Scale = 5000
                If Not Name.Substring(9, 1) = "5" Then
                    Throw New Exception("Το όνομα της πινακίδας δεν αναγνωρίζεται")
                End If
            Else
                If Not Name.Substring(9, 1) = "5" Then
                    Throw New Exception("Το όνομα της πινακίδας δεν αναγνωρίζεται")
                Else
                    Pin.Scale = 500
                End If

            End If
            Try
                Dim X0 As Long = Name.Substring(3, 2)
                Dim Y0 As Long = Name.Substring(6, 2)
                Dim P As Long
                Dim Q As Long
                If PinDistrType = DistribType.TM3_5000 Then
                    P = Name.Substring(11, 1)
                    Q = Name.Substring(13, 1)
                Else
                    P = Name.Substring(11, 2)
                    Q = Name.Substring(14, 2)
                End If

                ' "Δ" columns lie west of 200000. For column n west, X0 becomes -(n+1), so the
                ' sheet origin is 200000 - (n+1)·9000. For example, "ΚΔ 00.25-1/08.08" gives X0 =
                ' -1 and corner (194600, 304800), which contains the point (195000, 305000).
                If Name.Substring(1, 1) = "Α" Then
                    'DO NOTHING
                ElseIf Name.Substring(1, 1) = "Δ" Then
                    X0 = -(X0 + 1)
                Else
                    Throw New Exception("Το όνομα της πινακίδας δεν αναγνωρίζεται")
                End If

                Dim dxz As Double = 0.45 * Pin.Scale
                Dim dyz As Double = 0.6 * Pin.Scale
                ' This rejects sub-sheet indices past the last column or row of the 9000 × 12000
                ' zone sheet. At 1000 that means P and Q must be 0–19.
                If P * dxz > 9000 - dxz Or Q * dyz > 12000 - dyz Then
                    Throw New Exception("Το όνομα της πινακίδας δεν αναγνωρίζεται")
                End If
                Dim PEil(3) As TwPoint
                PEil(0) = New TwPoint(200000 + X0 * 9000 + P * dxz, Y0 * 12000 + Q * dyz)
                PEil(1) = New TwPoint(PEil(0).X + dxz, PEil(0).Y)
                PEil(2) = New TwPoint(PEil(0).X + dxz, PEil(0).Y + dyz)
                PEil(3) = New TwPoint(PEil(0).X, PEil(0).Y + dyz)
                For i As Long = 0 To 3

                    ' The first letter picks the source system (9, 10 or 11) for the conversion.
                    ' Each conversion is skipped when EPSGOrFX already equals that code as a
                    ' string.
                    If Name.Substring(0, 1) = "Δ" Then
                        If Not EPSGOrFX = "9" Then
                            PEil(i) = modAssist.TwConv.TransformTo(PEil(i), 9, EPSGOrFX)
                        End If
                    ElseIf Name.Substring(0, 1) = "Κ" Then
                        If Not EPSGOrFX = "10" Then
                            PEil(i) = modAssist.TwConv.TransformTo(PEil(i), 10, EPSGOrFX)
                        End If
                    ElseIf Name.Substring(0, 1) = "Α" Then
                        If Not EPSGOrFX = "11" Then
                            PEil(i) = modAssist.TwConv.TransformTo(PEil(i), 11, EPSGOrFX)
                        End If
                    End If
                    Pin.AddPoint(PEil(i))
                Next 'poly
                Pin.Closed = True
                Return Pin
            Catch ex As Exception
                Throw New Exception("Το όνομα της πινακίδας δεν αναγνωρίζεται")
            End Try
            'GEA-50000 distribution 
        ElseIf PinDistrType = DistribType.GYS_50000 Then
            Dim xF As CoordConvert.FylloXartou = modAssist.TwConv.FyllaXartou(Name)

            Pin = New TwPinakida(xF.Tpoly)
            ' Unlike the point overload, this branch calls TransformTo only when the target
            ' differs from 2100. It also sets EPSG only in that case.
            If Not EPSGOrFX = "2100" Then
                Pin.EPSG = "2100"
                Pin.TransformTo(EPSGOrFX)
            End If
            Pin.Name = Name
            Pin.Scale = 50000

            Return Pin
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the Pinakides  that intersect the extents are given by minP and maxP.
    ''' </summary>
    ''' <param name="minP">minX : minimum lng value, minY and minimum lat value</param>
    ''' <param name="maxP">maxX : maximum lng value, and maxY the maximum lat value</param>
    ''' <param name="PointEPSG">The EPSG or FX code in the pins' X,Y are given</param>
    ''' <returns></returns>
    Public Function GetPins(ByVal minP As TwPoint, ByVal maxP As TwPoint, ByVal PointEPSG As String) As TwPinakida()
        Dim arpins As New ArrayList
        Dim pinNames As New ArrayList
        ' Equal minimum and maximum are allowed. The walk below then samples a single point.
        If maxP.X < minP.X Or maxP.Y < minP.Y Then Throw New Exception("Το μέγιστο σημείο πρέπει να είναι μεγαλύτερο από το ελάχιστο")
        Dim CrSys As String
        Dim dx, dy As Double
        ' dx and dy equal the sheet size in CrSys, so the walk steps one sheet at a time. The
        ' 50000 branch uses a 0.15-degree step in system 4120.
        If PinDistrType = DistribType.GYS_5000 Then
            CrSys = 4120
            dx = 0.05 : dy = 0.025
        ElseIf PinDistrType = DistribType.EGSA_5000 Or PinDistrType = DistribType.EGSA_1000 Then
            CrSys = "2100"
            If PinDistrType = DistribType.EGSA_5000 Then
                dx = 4000
                dy = 3000
            Else
                dx = 800
                dy = 600
            End If
        ElseIf PinDistrType = DistribType.TM3_1000 Or PinDistrType = DistribType.TM3_5000 Or PinDistrType = DistribType.TM3_500 Then
            ' For TM3 the whole extent is walked in the zone suggested for the minimum corner.
            CrSys = modAssist.TwConv.SuggestZonh(minP, PointEPSG)
            If PinDistrType = DistribType.TM3_1000 Then
                dx = 450
                dy = 600
            ElseIf PinDistrType = DistribType.TM3_500 Then
                dx = 225
                dy = 300
            ElseIf PinDistrType = DistribType.TM3_5000 Then
                dx = 2250
                dy = 3000
            End If
        ElseIf PinDistrType = DistribType.GYS_50000 Then
            CrSys = 4120
            dx = 0.15 : dy = 0.15
        End If

        Dim minCrsP As TwPoint = modAssist.TwConv.TransformTo(minP, PointEPSG, CrSys)
        Dim maxCrsP As TwPoint = modAssist.TwConv.TransformTo(maxP, PointEPSG, CrSys)
        Dim curPoint As TwPoint = minCrsP.Copy
        ' The walk is column by column, with Y as the inner loop. The step that would overshoot
        ' the maximum is clamped to it, so the far edge is also sampled. For example, Y from 0 to
        ' 7000 with dy 3000 samples 0, 3000, 6000 and 7000.
        While True

            Dim curPin As TwPinakida = GetPin(curPoint, CrSys)
            ' Sheets are deduplicated by Name, because several samples can land in one sheet. A
            ' Nothing result is added every time it occurs, since it has no name to check.
            If curPin Is Nothing OrElse Not pinNames.Contains(curPin.Name) Then
                If curPin IsNot Nothing Then pinNames.Add(curPin.Name)
                arpins.Add(curPin)
            End If
            If curPoint.Y < maxCrsP.Y And curPoint.Y + dy > maxCrsP.Y Then
                curPoint.Y = maxCrsP.Y
            Else
                curPoint.Y += dy
            End If
            If curPoint.Y > maxCrsP.Y Then
                If curPoint.X < maxCrsP.X And curPoint.X + dx > maxCrsP.X Then
                    curPoint.X = maxCrsP.X
                Else
                    curPoint.X += dx
                End If
                ' Each new column restarts at the extent's minimum Y. The loop ends only once X
                ' has been pushed past the maximum.
                curPoint.Y = minCrsP.Y
                If curPoint.X > maxCrsP.X Then
                    Exit While
                End If
            End If

        End While
        ' The untyped ArrayList is turned into an array of TwPinakida elements.
        Return arpins.ToArray(GetType(TwPinakida))
    End Function

End Class

''' <summary>
''' Describes a Pinakida
''' </summary>
''' <remarks></remarks>
Public Class TwPinakida
    Inherits TwPolyline
    ''' <summary>
    ''' Holds the sheet label in the distribution's naming format.
    ''' </summary>
    Public Name As String
    ''' <summary>
    ''' The map scale denominator, such as 1000, 5000 or 50000.
    ''' </summary>
    Public Scale As Integer
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Copies the vertices of p in order, from index 0 up to Vertices - 1. Name, Scale and EPSG are
    ''' left for the caller to set.
    ''' </summary>
    Public Sub New(ByVal p As TwPolyline)
        For i As Long = 0 To p.Vertices - 1
            Me.AddPoint(p.GetPoint(i))
        Next
    End Sub

End Class
