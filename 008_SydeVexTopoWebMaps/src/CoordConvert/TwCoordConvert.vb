Imports System.IO
Imports GeoAPI.CoordinateSystems.Transformations
Imports GeoAPI.CoordinateSystems
Imports GeoAPI.Geometries
Imports SharpMap.CoordinateSystems
Imports SharpMap
Imports SharpMap.Data
Imports SharpMap.Layers
Imports SharpMap.Styles
Imports ProjNet.CoordinateSystems.Transformations
Imports ProjNet.CoordinateSystems
Imports System.Text
Imports ProjNet.Converters.WellKnownText

Namespace CoordConvert
''' <summary>
''' Μετατροπές συντεταγμένων από και σε EGSA, ΕΓΣΑ87, UTM-34, Bessel (ελληνικό), Bessel (στερεογραφική), HATT
''' </summary>
Partial Public Class TwCoordConvert

    ''' <summary>
    ''' Λίστα συστημάτων προβολής του οποίου η μορφή είναι SortedList(Of EPSGXXXX, ICoordinateSystem)
    ''' </summary>
    Public ReferenceSystems As New SortedList(Of String, ICoordinateSystem)
    Private MyBesselTransform As New TwBesselTransform
    ''' <summary>
    ''' Κατάλογος φύλλων χάρτου
    ''' </summary>
    Public FyllaXartou As FyllaXartouList = MyBesselTransform.FyllaXartou
    ''' <summary>
    ''' Αντικείμενο για μετασχηματισμούς πολικής projnet
    ''' </summary>
    Private ctFactory As New CoordinateTransformationFactory
    Private SRIDs As String
    Public PolynomialTransform As TwPolynomialTransform
    ''' <remarks> Φορτώνει τα συστήματα προβολής από το αρχείο SRID.csv</remarks>
    Public Sub New()
        Dim ReferenceSystemFactory As New CoordinateSystemFactory()
        Try
            ' The file is UTF-32 and SRSAdd writes it with the same encoding. Both must change
            ' together.
            Dim mreader As New StreamReader(GetCDir() & "\SRID.csv", New UTF32Encoding)
            SRIDs = mreader.ReadToEnd
            mreader.Close()
            ' Records are split on CR only, so the LF of each CRLF stays at the start of the next
            ' record. Trim skips blank records, and the LF ends up in the code field, which is
            ' ignored.
            For Each newsrid As String In SRIDs.Split(Chr(13))
                If newsrid.Trim <> "" Then
                    ' Only the text between the first and second semicolon is parsed as WKT. The
                    ' code field in the file is not used for the key.
                    Dim tt As ICoordinateSystem = ReferenceSystemFactory.CreateFromWkt(newsrid.Split(";"c)(1))
                    ' Keys come from the WKT authority code. A duplicate code or a bad record
                    ' throws, which stops loading the remaining records, while entries already
                    ' added stay.
                    ReferenceSystems.Add(tt.AuthorityCode, tt)
                End If
            Next
        Catch ex As Exception
            ' Failures are reported and not rethrown, so the object is still constructed with
            ' whatever systems were loaded before the error.
            MsgBox("Το αρχείο " & GetCDir() & "\SRID.csv είναι διεφθαρμένο", MsgBoxStyle.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Δημιουργεί ένα νέο σύστημα προβολής και επιστρέφει το όνομά του. Σε περίπτωση λάθους πέταει εξαίρεση.
    ''' </summary>
    ''' <param name="newSRS">Το WKT σύστημα προβολής</param>
    Public Function SRSAdd(ByVal newSRS As String) As String
        Dim tt As ICoordinateSystem
        Try
            Dim ReferenceSystemFactory As New CoordinateSystemFactory()
            tt = ReferenceSystemFactory.CreateFromWkt(newSRS)
        Catch ex As Exception
            Throw New Exception("Η σύνταξη του WKT δεν είναι σωστή")
        End Try
        If ReferenceSystems.Keys.Contains(tt.AuthorityCode) Then Throw New Exception("Το σύστημα προβολής υπάρχει ήδη στον κατάλογο")
        ' Appends in the same "code;WKT" line format that the constructor parses, then rewrites
        ' the whole file.
        SRIDs = SRIDs & tt.AuthorityCode & ";" & tt.WKT & vbCrLf
        Try
            Dim mwriter As New StreamWriter(GetCDir() & "\SRID.csv", False, New UTF32Encoding)
            mwriter.Write(SRIDs)
            mwriter.Close()
        Catch ex As Exception
            Throw New Exception("Δεν υπάρχει πρόσβαση στο αρχείο " & GetCDir() & "\SRID.csv")
        End Try
        ReferenceSystems.Add(tt.AuthorityCode, tt)
        Return tt.Name
    End Function
    ''' <summary>
    ''' Επιστρέφει το όνομα ενός συστήματος προβολής με βάση το EPSG Id του. 
    ''' </summary>
    ''' <param name="EPSGorFX">Το EPSG Id του συστήματος προβολής ή ο αριθμός του φύλλου χάρτη.</param>
    Public Function SRSName(ByVal EPSGorFX As Object) As String
        If IsNumeric(EPSGorFX) Then
            SRSName = ReferenceSystems(EPSGorFX).Name
        Else
            SRSName = FyllaXartou(EPSGorFX).fName
        End If
    End Function

    ''' <remarks>Επιστρέφει τον τοπικό συντελεστή κλίμακας με βάση το EPSG Id του συστήματος προβολής.Στο WKT EPSG:2100 είναι παρανομαστής.
    ''' </remarks>
    Public Function LocalScaleFactor(ByVal p As TwPoint, ByVal EPSGorFX As String) As Double
        Dim TopoName As String
        If IsNumeric(EPSGorFX) Then
            TopoName = ReferenceSystems(EPSGorFX).Name
        Else
            ' Map-sheet systems always get a factor of 1.
            Return 1
        End If

        ' The lookup is by name, so the first system in key order with that name decides.
        For Each z As ICoordinateSystem In ReferenceSystems.Values
            If z.Name = TopoName Then
                Dim WKT As String = z.WKT
                Dim scalefactor As Double
                Dim Pos1, Pos2 As Integer
                Dim FEstr As String
                Dim FE As Double
                ' Reads the value between the comma after the parameter name and the next "]". For
                ' example, PARAMETER["scale_factor",0.9996] gives 0.9996. Both texts are converted
                ' using the invariant culture.
                If WKT.IndexOf("scale_factor") > 0 Then
                    Pos1 = WKT.IndexOf(",", WKT.IndexOf("scale_factor")) + 1
                    Pos2 = WKT.IndexOf("]", Pos1) - Pos1
                    scalefactor = Double.Parse(WKT.Substring(Pos1, Pos2), System.Globalization.CultureInfo.InvariantCulture)
                Else
                    Return 1
                End If
                If WKT.IndexOf("false_easting") > 0 Then
                    Pos1 = WKT.IndexOf(",", WKT.IndexOf("false_easting")) + 1
                    Pos2 = WKT.IndexOf("]", Pos1) - Pos1
                    FE = Double.Parse(WKT.Substring(Pos1, Pos2), System.Globalization.CultureInfo.InvariantCulture)
                Else
                    Return 1
                End If
                ' For example, with scale 0.9996, false easting 500000 and X = 700000: 0.012311 ×
                ' 0.2² = 0.00049244, giving 1.00009244.
                Return scalefactor + 0.012311 * ((p.X - FE) / 1000000) ^ 2
            End If
        Next
        Return 1
    End Function
    ''' <summary>
    ''' Επιστρέφει το EPSG Id του συστήματος προβολής με βάση το όνομά του.
    ''' </summary>
    ''' <param name="Name">Το όνομα του συστήματος προβολής.</param>
    Public Function EPSGByName(ByVal Name As String) As Integer
        ' When no name matches, the Integer default 0 is returned.
        For Each z As ICoordinateSystem In ReferenceSystems.Values
            If z.Name = Name Then
                Return z.AuthorityCode
            End If
        Next
    End Function

    ''' <summary>
    ''' Μετασχηματίζει ένα σημείο από ένα σύστημα προβολής σε άλλο.Στην περίπτωση συντεταγμένων στο χάρτη Bessel είτε από ΕΓΣΑ σε Bessel είτε
    ''' από Bessel σε EGSA χρησιμοποιεί Affine μετασχηματισμό ενώ στα άλλα συστήματα αντίδρομο μετασχηματισμό.Μετασχηματισμό UTM σε Bessel
    ''' και αντίστροφα με τους αντίστοιχους τύπους.Στα άλλα συστήματα χρησιμοποιεί συμβολή της βιβλιοθήκης ProjNet. 
    ''' </summary>
    ''' <param name="p">Το προς μετασχηματισμό σημείο.</param>
    ''' <param name="fromEPSGorFX">Το EPSG Id του αρχικού συστήματος προβολής ή ο αριθμός του φύλλου χάρτη.</param>
    ''' <param name="toEPSGorFX">Το EPSG Id του τελικού συστήματος προβολής ή ο αριθμός του φύλελου χάρτη.</param>
    Public Function TransformTo(ByVal p As TwPoint, ByVal fromEPSGorFX As String, ByVal toEPSGorFX As String, CustomMet As Boolean) As TwPoint
        If Not CustomMet Then
            Return TransformTo(p, fromEPSGorFX, toEPSGorFX)
        Else
            If PolynomialTransform Is Nothing Then Throw New Exception("Δεν έχει οριστεί ο πολυωνυμικός μετασχηματισμός")
            ' The polynomial is applied in its own system: first if that is the source, last if it
            ' is the target, and otherwise the point is routed through that system. The match is
            ' by plain string equality.
            If PolynomialTransform.EPSGOrFx = fromEPSGorFX Then
                p = PolynomialTransform.Transform(p)
                Return TransformTo(p, fromEPSGorFX, toEPSGorFX, False)
            ElseIf PolynomialTransform.EPSGOrFx = toEPSGorFX Then
                p = TransformTo(p, fromEPSGorFX, toEPSGorFX, False)
                Return PolynomialTransform.Transform(p)
            Else
                p = TransformTo(p, fromEPSGorFX, PolynomialTransform.EPSGOrFx, False)
                p = PolynomialTransform.Transform(p)
                Return TransformTo(p, PolynomialTransform.EPSGOrFx, toEPSGorFX, False)
            End If
        End If
    End Function
    Public Function TransformTo(ByVal p As TwPoint, ByVal fromEPSGorFX As String, ByVal toEPSGorFX As String) As TwPoint
        ' Works on a new TwPoint, so the Coordinates assignment further down changes this object
        ' and not the caller's.
        p = New TwPoint(p.Coordinates)
        ' Numeric strings are treated as EPSG codes and anything else as a map-sheet name. Codes
        ' 9–11 and 4120 are handled by MyBesselTransform and are always routed through 2100 on
        ' both sides of the ProjNet step.
        If IsNumeric(fromEPSGorFX) And IsNumeric(toEPSGorFX) Then 'Ομαδοποίηση εκτός ΕΓΣΑ/UTM/Bessel
            'transform into Egsa
            If fromEPSGorFX >= 9 And fromEPSGorFX <= 11 Then
                p = MyBesselTransform.TransformUTM32Egsa(p, fromEPSGorFX)
                fromEPSGorFX = 2100
            ElseIf fromEPSGorFX = 4120 Then
                p = MyBesselTransform.TransformBessel2EGSA(p)
                fromEPSGorFX = 2100
            End If
            'from Egsa to m
            Dim toEPSG As Integer
            ' Any target code of 11 or less, not just 9–11, is reached via 2100 here.
            If toEPSGorFX <= 11 Or toEPSGorFX = 4120 Then
                toEPSG = 2100
            Else
                toEPSG = toEPSGorFX
            End If
            Dim EGSASrs As ICoordinateSystem = ReferenceSystems(fromEPSGorFX)
            Dim tSRS As ICoordinateSystem = ReferenceSystems(toEPSG)
            ' ReferenceSystems throws if either code was not loaded from SRID.csv. A 2100-to-2100
            ' transform is still created when both sides were remapped.
            Dim ct As ICoordinateTransformation = ctFactory.CreateFromCoordinateSystems(ReferenceSystems(fromEPSGorFX), ReferenceSystems(toEPSG))
            p = New TwPoint(ct.MathTransform.Transform(p.Coordinates))
            'from m to UTM,Bessel
            If toEPSGorFX >= 9 And toEPSGorFX <= 11 Then
                p = MyBesselTransform.TransformEgsa2UTM3(p, toEPSGorFX)
            ElseIf toEPSGorFX = 4120 Then
                p = MyBesselTransform.TransformEgsa2Bessel(p)
            End If
            Return p
        ElseIf IsNumeric(fromEPSGorFX) And Not IsNumeric(toEPSGorFX) Then 'Πού πάω HATT
            If fromEPSGorFX >= 9 And fromEPSGorFX <= 11 Then
                Return MyBesselTransform.TransformUTM32Hatt(p, fromEPSGorFX, toEPSGorFX)
            ElseIf fromEPSGorFX = 4120 Then
                Return MyBesselTransform.TransformBessel2Hatt(p, toEPSGorFX)
            Else
                Dim ct As ICoordinateTransformation = ctFactory.CreateFromCoordinateSystems(ReferenceSystems(fromEPSGorFX), ReferenceSystems(2100))
                p.Coordinates = ct.MathTransform.Transform(p.Coordinates)
                ' The sheet is chosen from the point already converted to 2100.
                If toEPSGorFX = "" Then toEPSGorFX = SuggestFX(p, "2100").fName
                Return MyBesselTransform.TransformEgsa2Hatt(p, toEPSGorFX)
            End If
        ElseIf Not IsNumeric(fromEPSGorFX) And IsNumeric(toEPSGorFX) Then 'Πού έρχομαι HATT
            If toEPSGorFX >= 9 And toEPSGorFX <= 11 Then
                Return MyBesselTransform.TransformHatt2UTM3(p, fromEPSGorFX, toEPSGorFX)
            ElseIf toEPSGorFX = 4120 Then
                Return MyBesselTransform.TransformHatt2Bessel(p, fromEPSGorFX)
            Else
                p = MyBesselTransform.TransformHatt2Egsa(p, fromEPSGorFX)
                Dim ct As ICoordinateTransformation = ctFactory.CreateFromCoordinateSystems(ReferenceSystems(2100), ReferenceSystems(toEPSGorFX))
                Return New TwPoint(ct.MathTransform.Transform(p.Coordinates))
            End If
        Else  'Πού έρχομαι HATT - Πού πάω HATT
            Return MyBesselTransform.TransformHatt2Hatt(p, fromEPSGorFX, toEPSGorFX)
        End If
    End Function

   
    ''' <summary>
    ''' Αν το σημείο είναι στο ΕΓΣΑ'87 ή στο UTM-34 τότε προσδιορίζει το φύλλο της κλίμακας 1/1000 στο οποίο ανήκει και το επιστρέφει.Αν το
    ''' σημείο είναι σε Bessel ή στερεογραφική Bessel τότε προσδιορίζει το φύλλο της κλίμακας 1/5000 στο οποίο ανήκει και το επιστρέφει. Αν δεν
    ''' ανήκει το σημείο καθόλου στα παραπάνω φύλλα επιστρέφει το κοντινότερο.
    ''' </summary>
    ''' <param name="p">Το σημείο.</param>
    ''' <param name="EPSGorFX">Το EPSG Id του συστήματος προβολής.</param>
    Public Function SuggestZonh(ByVal p As TwPoint, Optional ByVal EPSGorFX As String = "2100") As String
        If EPSGorFX <> "4120" Then 'Αν είναι σε κάποια άλλη προβολή που αφορά την Ελλάδα τότε μετατρέπω στην ΕΓΣΑ για να είμαι ακριβής
            ' Every input except 4120 is converted to 4120 (old Greek, Greenwich longitudes) before
            ' the zone lookup, which compares the longitude with BesselL0 ± 1.5, including the
            ' default 2100.
            p = TransformTo(p, EPSGorFX, 4120).Copy
        End If
        Return MyBesselTransform.CurrentZonh(p).Id
    End Function
    ''' <summary>
    ''' Αν το σημείο είναι στο ΕΓΣΑ'87 ή στο Bessel τότε επιστρέφει το φύλλο της κλίμακας 1/5000 στο οποίο ανήκει, αν δεν ανήκει το σημείο καθόλου 
    ''' σε κάποιο φύλλο επιστρέφει το κοντινότερο φύλλο.
    ''' </summary>
    ''' <param name="p">Το σημείο.</param>
    ''' <param name="EPSGorFX">Το EPSG Id του συστήματος προβολής.</param>
    Public Function SuggestFX(ByVal p As TwPoint, Optional ByVal EPSGorFX As String = "2100") As FylloXartou
        ' Input already in 2100 skips conversion. Any other code or sheet name is converted first.
        If EPSGorFX <> "2100" Then 'Αν είναι σε κάποια άλλη προβολή που αφορά την Ελλάδα τότε μετατρέπω στην ΕΓΣΑ για να είμαι ακριβής
            p = TransformTo(p, EPSGorFX, 2100).Copy
        End If
        Return MyBesselTransform.CurrentFyllo(p)
    End Function

    ''' <summary>
    ''' Επιστρέφει μία ταξινομημένη λίστα με k φύλλα της κλίμακας 1/5000 που είναι κοντινότερα στο σημείο. Σε περίπτωση που το σημείο ανήκει 
    ''' πάντα και σε άλλο θεωρητικό φύλλο το συγκεκριμένο φύλλο εμφανίζεται απαραίτητα πρώτο στη λίστα. Αν η παράμετρος k είναι μηδέν τότε τα 
    ''' φύλλα που επιστρέφονται είναι ακριβώς αυτά που το σημείο πάντα ανήκει σε αυτά και σε άλλο θεωρητικό φύλλο.
    ''' </summary>
    ''' <param name="p">Το σημείο.</param>
    ''' <param name="TopK">Ο αριθμός των φύλλων που ζητείται ή μηδέν εάν ζητούνται τα φύλλα που το σημείο ανήκει πάντα.</param>
    ''' <param name="EPSGorFX">Το EPSG ID ή το όνομα του συστήματος προβολής.</param>
    Public Function NearestFX(ByVal p As TwPoint, Optional ByVal TopK As Long = 0, Optional ByVal EPSGorFX As String = "2100") As SortedList(Of Double, FylloXartou)
        If EPSGorFX <> "2100" Then 'Αν είναι σε κάποια άλλη προβολή που αφορά την Ελλάδα τότε μετατρέπω στην ΕΓΣΑ για να είμαι ακριβής
            p = TransformTo(p, EPSGorFX, 2100).Copy
        End If
        Return MyBesselTransform.NearestFylla(p, TopK)
    End Function

    Partial Private Class TwBesselTransform
        Private LastFylloXartou As FylloXartou
    End Class

End Class
End Namespace
