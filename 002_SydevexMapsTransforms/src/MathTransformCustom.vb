' Converts point coordinates between Bessel geographic longitude/latitude, an EMP3 transverse
' Mercator grid on the Bessel ellipsoid, Hatt local systems, named Hatt systems, grid-corrected
' systems and plain ProjNet coordinate systems. Transform picks a handler by the type of sourceCS,
' and that handler picks a pair routine by the type of destCS. Most pairs are chains through two
' hubs: Bessel decimal-degree longitude/latitude, and the Greek grid, reached from a named Hatt
' system through a quadratic polynomial and from ProjNet systems through cached library
' transformations. The three cached transformations are built on first use from sourceCS/destCS,
' and Invert clears them when it swaps the direction.
Imports GeoAPI
Imports GeoAPI.CoordinateSystems
Imports GeoAPI.CoordinateSystems.Transformations
Imports Sydevex.Maps.Grids
Imports ProjNet
'webhelp.pdf Αντικείμενα μετασχηματισμού συντεταγμένων, κανόνας Bowie

Public Class MathTransformCustom

    Inherits MathTransformBase

    'Constants
    'Parameters for the Bessel ellipsoid
    Const BIG_SEMIAXIS As Double = 6377397.155
    ''' <summary>
    ''' Inverse flattening. Get_E_2 and Get_ET_2 derive from it: f = 1/299.1528128 ≈ 0.00334277 and
    ''' e² = 2f − f² ≈ 0.00667437.
    ''' </summary>
    Const INV_F As Double = 299.1528128
    'Scale factor and meridian parameters for the Greek Grid projection
    Const KAPPA0 As Double = 0.9999
    ''' <summary>
    ''' Added to the easting after scaling in Bessel_To_Emp3 and subtracted first in Emp3_To_Bessel,
    ''' so both directions stay consistent only while they share this constant.
    ''' </summary>
    Const X_OFFSET As Double = 200000
    ''' <summary>
    ''' Negative, so Bessel_To_Emp3 lowers every northing by 3762911.963 after scaling, and
    ''' Emp3_To_Bessel adds that amount back before solving for the latitude.
    ''' </summary>
    Const Y_OFFSET As Double = -3762911.963

    ''' <summary>
    ''' Nothing until Proj_To_Greek_Grid is first read. Invert resets it so it is rebuilt for the
    ''' new source.
    ''' </summary>
    Dim _proj_source_to_greekGrid As ICoordinateTransformation
    ''' <summary>
    ''' Maps the source system to Predefined.GreekGrid. A grid-corrected source uses its BaseCS
    ''' because callers remove the grid shift before projecting. The WithGrid test runs before the
    ''' plain ProjNet test so such a source takes that branch.
    ''' </summary>
    Private ReadOnly Property Proj_To_Greek_Grid() As ICoordinateTransformation
        Get
            If _proj_source_to_greekGrid Is Nothing Then
                If TypeOf sourceCS Is CoordinateSystemWithGrid Then
                    _proj_source_to_greekGrid = ProjFactory.CreateFromCoordinateSystems(DirectCast(sourceCS, CoordinateSystemWithGrid).BaseCS, Predefined.GreekGrid)
                ElseIf TypeOf sourceCS Is ProjNet.CoordinateSystems.CoordinateSystem Then
                    _proj_source_to_greekGrid = ProjFactory.CreateFromCoordinateSystems(sourceCS, Predefined.GreekGrid)
                End If
            End If
            ' A source of any other type leaves this Nothing, and System_To_Egsa then has no
            ' transformation to call.
            Return _proj_source_to_greekGrid
        End Get
    End Property
    Dim _proj_greekGrid_to_dest As ICoordinateTransformation
    ''' <summary>
    ''' Built from the dest given on the first read. Later reads return the cached transformation
    ''' whatever dest is passed, until Invert clears it.
    ''' </summary>
    Private ReadOnly Property Proj_From_Greek_Grid(ByVal dest As ProjNet.CoordinateSystems.CoordinateSystem) As ICoordinateTransformation
        Get
            ' The TypeOf test is false only when dest is Nothing, and then nothing is cached.
            If _proj_greekGrid_to_dest Is Nothing AndAlso TypeOf dest Is ProjNet.CoordinateSystems.CoordinateSystem Then
                _proj_greekGrid_to_dest = ProjFactory.CreateFromCoordinateSystems(Predefined.GreekGrid, dest)
            End If
            Return _proj_greekGrid_to_dest
        End Get
    End Property
    Dim _proj_source_to_dest As ICoordinateTransformation
    ''' <summary>
    ''' Like Proj_From_Greek_Grid, this caches the transformation for the first source/dest pair it
    ''' is given and returns it on every later read until Invert resets the field.
    ''' </summary>
    Private ReadOnly Property Proj_Source_To_Dest(ByVal source As ProjNet.CoordinateSystems.CoordinateSystem, ByVal dest As ProjNet.CoordinateSystems.CoordinateSystem) As ICoordinateTransformation
        Get
            If _proj_source_to_dest Is Nothing AndAlso TypeOf source Is ProjNet.CoordinateSystems.CoordinateSystem AndAlso TypeOf dest Is ProjNet.CoordinateSystems.CoordinateSystem Then
                _proj_source_to_dest = ProjFactory.CreateFromCoordinateSystems(source, dest)
            End If
            Return _proj_source_to_dest
        End Get
    End Property
#Region "Transfrom functions"

    'ΓΕΩΜΕΤΡΙΚΗ ΔΙΑΔΙΚΑΣΙΑ ΜΕΤΑΒΟΛΗΣ ΑΠΟ ΕΓΣΑ87 ΣΕ ΓΩΝΙΩΔΕΙΣ ΣΤΟ WGS 84
    'ΗΜΥΛ 407 (ΟΡΘΗ ΕΚΔΟΣΗ), Εισαγωγή στη Δορυφορική Γεωδαισία, σελ. 100
    'ΗΜΥΛ 414, ΒΕΛΤΙΩΣΗ ΤΟΥ ΕΛΛΗΝΙΚΟΥ ΓΕΩΔΑΙΤΙΚΟΥ ΣΥΣΤΗΜΑΤΟΣ ΑΝΑΦΟΡΑΣ, σ.35
    'ΗΜΥΛ 407 (ΟΡΘΗ ΕΚΔΟΣΗ), Εισαγωγή στη Δορυφορική Γεωδαισία, σελ. 97
    Private Function Bessel_To_Bessel(point As Double()) As Double()
        'not implemented
        Return point
    End Function
    ''' <summary>
    ''' Projects Bessel longitude/latitude in decimal degrees to EMP3 easting/northing with
    ''' truncated transverse Mercator series about the dest central meridian. The result is scaled
    ''' by KAPPA0 and offset by X_OFFSET/Y_OFFSET.
    ''' </summary>
    Private Function Bessel_To_Emp3(point As Double(), dest As CoordinateSystemEmp3) As Double()
        ' A two-value point is widened to three. Only the first two values are read, and the
        ' result always has two.
        If point.Length = 2 Then
            point = {point(0), point(1), 0.0}
        End If
        'Conversion from global to Bessel local coordinates (not used for GPS)
        Dim DL As Double = (New GeographicCoordinate(point(0), GeographicCoordinate.GeographicCoordinateType.DDdddddddddd) - Predefined.Bessel.Lambda0).Value
        ' Value is used directly in Math.Tan and Math.Cos, so the angle is in radians. The
        ' longitude above is first reduced by Predefined.Bessel.Lambda0.
        Dim Phi As Double = (New GeographicCoordinate(point(1), GeographicCoordinate.GeographicCoordinateType.DDdddddddddd)).Value
        ' This is e², not e′². eta2 below turns it into e′²·cos²φ by dividing by 1 − e².
        Dim Et_2 As Double = Me.Get_E_2
        ' The longitude difference from the EMP3 central meridian. Because Bessel.Lambda0 was
        ' already subtracted, dest.Lambda is measured from Lambda0.
        Dim DeltaL As Double = DL - dest.Lambda.Value
        Dim t As Double = Math.Tan(Phi)
        ' Gives η² = e′²cos²φ, since e²/(1 − e²) = e′². At φ = 0 this is about 0.0067192.
        Dim eta2 As Double = Et_2 * Math.Cos(Phi) * Math.Cos(Phi) / (1.0 - Et_2)
        ' N1 = Δλ·cosφ is the series variable. On the central meridian it is 0, so X reduces to
        ' X_OFFSET and Y to KAPPA0·arc + Y_OFFSET.
        Dim N1 As Double = DeltaL * Math.Cos(Phi)
        ' V is the prime-vertical radius at φ. G is the meridian arc from the equator. Both are
        ' unscaled, and KAPPA0 is applied afterwards.
        Dim V As Double = ellipsoid_main_normal_section_radius(Phi)
        Dim G As Double = Me.ellipsoid_arc(Phi)
        ' The easting series is in nested form: 1 + N1²(…/6 + N1²·…/120). It is then multiplied by
        ' N1·KAPPA0·V.
        Dim X As Double = ((5 - 18 * t * t + t * t * t * t + 14 * eta2 - 58 * t * t * eta2) * N1 * N1 / 120 + (1 - t * t + eta2) / 6) * N1 * N1 + 1
        X = X * N1 * KAPPA0 * V
        'For False? Easting? In GE
        X += X_OFFSET
        ' The northing starts from the meridian arc and adds the even-power terms in N1 up to N1⁶.
        Dim Y As Double = G + V * t / 2 * N1 * N1 + V * t / 24 * (5 - t * t + 9 * eta2 + 4 * eta2 * eta2) * N1 * N1 * N1 * N1 + V * t / 720 * (61 - 58 * t * t) * N1 * N1 * N1 * N1 * N1 * N1
        Y *= KAPPA0
        'For False? Northing? In GE
        Y += Y_OFFSET
        'Convergence
        Dim y_ As Double = t * N1 + t * N1 * N1 * N1 * (1 + 3 * eta2 + 4 * eta2 * eta2) / 3 + t * (2 - t * t) * N1 * N1 * N1 * N1 * N1 / 15
        Return New Double() {X, Y}
    End Function
    ''' <summary>
    ''' Projects Bessel longitude/latitude to a Hatt local system centred at dest.Phi/dest.Lambda.
    ''' It uses series in the latitude and longitude differences, with both radii taken at the
    ''' origin latitude.
    ''' </summary>
    Private Function Bessel_To_Hatt(point As Double(), dest As CoordinateSystemHatt) As Double()
        If point.Length = 2 Then
            point = {point(0), point(1), 0.0}
        End If
        'Conversion from global to Bessel local coordinates (not used for GPS)
        Dim DL As Double = (New GeographicCoordinate(point(0), GeographicCoordinate.GeographicCoordinateType.DDdddddddddd) - Predefined.Bessel.Lambda0).Value
        ' Angles are in radians. The longitude was reduced by Predefined.Bessel.Lambda0, so a Hatt
        ' origin longitude is also measured from Lambda0.
        Dim Phi As Double = (New GeographicCoordinate(point(1), GeographicCoordinate.GeographicCoordinateType.DDdddddddddd)).Value
        'Reverse Conversion to  Topocentric model
        'ΗΜΥΛ 407 (ΟΡΘΗ ΕΚΔΟΣΗ), Εισαγωγή στη Δορυφορική Γεωδαισία, σελ. 105 ΣΧΗΜΑ 3.20
        Dim fii As Double = dest.Phi.Value
        Dim ldai As Double = dest.Lambda.Value
        ' This is e′² ≈ 0.0067192, unlike Get_E_2 used in the EMP3 routines.
        Dim eitwn_2 As Double = Me.Get_ET_2
        Dim anafiii As Double = Phi - fii
        Dim aldi As Double = DL - ldai
        Dim syn_fi As Double = Math.Cos(fii)
        Dim ham_fi As Double = Math.Sin(fii)
        Dim eff As Double = Math.Tan(fii)
        ' plag is the prime-vertical radius and meso the meridian radius, both evaluated at the
        ' origin latitude fii rather than at the point.
        Dim plag As Double = ellipsoid_main_normal_section_radius(fii)
        Dim meso As Double = ellipsoid_meridian_radius(fii)
        'North_component from GPS to Hatt
        Dim xn As Double = plag * syn_fi - meso * ham_fi * anafiii
        xn -= 1 / 6 * meso * syn_fi * (2 + 9 * eitwn_2 * ham_fi * ham_fi) * anafiii * anafiii
        xn -= 1 / 6 * plag * syn_fi * ham_fi * ham_fi * aldi * aldi
        xn *= aldi
        'East_component from GPS to Hatt
        Dim yn As Double = meso * anafiii + 0.5 * plag * syn_fi * ham_fi * aldi * aldi
        yn += 3 / 2 * meso * meso * eitwn_2 * ham_fi * syn_fi * anafiii * anafiii / plag
        yn += 1 / 6 * meso * (1 - 4 * ham_fi * ham_fi + eitwn_2 * Math.Pow(syn_fi, 4)) * anafiii * aldi * aldi
        'Height_estimated from GPS to Hatt
        Dim x3d As Double = eff * (xn / plag) + 1 / 3 * (2 + 3 * eff * eff + 2 * eitwn_2 * syn_fi * syn_fi) * (xn / plag) * (yn / plag)
        x3d += 1 / (3 * syn_fi * syn_fi * syn_fi) * (xn / plag) * (3 * Math.Pow(yn / plag, 2) - Math.Pow(xn / plag, 2))
        ' Only the two planar components are returned.
        Return New Double() {xn, yn}
    End Function
    ''' <summary>
    ''' Chains the point through the named Hatt system that FillaXartou.GetNamedHattFromBessel
    ''' returns for it. From there it goes by polynomial to the Greek grid, by ProjNet to
    ''' dest.BaseCS, and finally the grid shift is added.
    ''' </summary>
    Private Function Bessel_To_WithGrid(point As Double(), dest As CoordinateSystemWithGrid) As Double()
        Dim N As CoordinateSystemNamedHatt = FillaXartou.GetNamedHattFromBessel(point)
        point = Me.Bessel_To_Hatt(point, N)
        point = Me.NamedHatt_To_Egsa(N, point)
        point = Me.Egsa_To_System(point, dest.BaseCS)
        point = Me.ApplyGrid(point, dest)
        Return point
    End Function
    ''' <summary>
    ''' Same chain as Bessel_To_WithGrid, but it stops after the ProjNet step because the
    ''' destination has no grid.
    ''' </summary>
    Private Function Bessel_To_System(point As Double(), dest As ProjNet.CoordinateSystems.CoordinateSystem) As Double()
        Dim N As CoordinateSystemNamedHatt = FillaXartou.GetNamedHattFromBessel(point)
        point = Me.Bessel_To_Hatt(point, N)
        point = Me.NamedHatt_To_Egsa(N, point)
        point = Me.Egsa_To_System(point, dest)
        Return point
    End Function
    ''' <summary>
    ''' EMP3 to EMP3 goes through Bessel geographic coordinates. The source central meridian comes
    ''' from sourceCS and the target one from dest.
    ''' </summary>
    Private Function Emp3_To_Emp3(point As Double(), dest As CoordinateSystemEmp3) As Double()
        point = Me.Emp3_To_Bessel(point)
        point = Me.Bessel_To_Emp3(point, dest)
        Return point
    End Function
    ''' <summary>
    ''' Inverts Bessel_To_Emp3. It removes the offsets, finds the footpoint latitude from the
    ''' northing with Fit, then applies series for latitude and longitude difference. The result is
    ''' {longitude, latitude} in decimal degrees.
    ''' </summary>
    Private Function Emp3_To_Bessel(point As Double()) As Double()
        If point.Length = 2 Then
            point = {point(0), point(1), 0.0}
        End If
        'It is used when the coordinates are given on the EMP3 coordinates for instance from M. Eye
        'It transform EMP3 coordinates to global coordinates (For GPS) (BESSEL coordinates)
        Dim B As CoordinateSystemBessel = Predefined.Bessel
        ' sourceCS must be an EMP3 system; every caller reaches this only when it is.
        Dim E As CoordinateSystemEmp3 = CType(sourceCS, CoordinateSystemEmp3)
        Dim X As Double = point(0)
        Dim Y As Double = point(1)
        'conversion from EMPS coordinates to Bessel local
        X = X - Me.X_OFFSET
        Y = Y - Me.Y_OFFSET
        ' Fit divides by KAPPA0 itself, so the unscaled northing is passed in.
        Dim Phi_ As Double = Me.Fit(Y)
        Dim V As Double = Me.ellipsoid_main_normal_section_radius(Phi_)
        Dim T As Double = Math.Tan(Phi_)
        ' e′²·cos²φ at the footpoint latitude, the same quantity as eta2 in the forward series.
        Dim Et_2 As Double = Me.Get_ET_2 * Math.Cos(Phi_) * Math.Cos(Phi_)
        ' Easting reduced to a dimensionless ratio. At X_R = 0 the latitude equals the footpoint
        ' and the longitude equals E.Lambda.
        Dim X_R As Double = X / (Me.KAPPA0 * V)
        Dim x2 As Double = X_R * X_R
        Dim Phi As Double = ((-(61 + 90 * T * T + 45 * T * T * T * T) * x2 / 720 + (5 + 3 * T * T + 6 * Et_2 - 3 * Et_2 * Et_2 - 6 * T * T * Et_2 - 9 * T * T * Et_2 * Et_2) / 24) * x2 - (1 + Et_2) / 2) * x2 * T + Phi_
        ' The series result is a longitude difference from the source central meridian. The return
        ' below adds Predefined.Bessel.Lambda0, undoing the reduction made in the forward
        ' direction.
        Dim DL As Double = (((5 + 6 * Et_2 + 28 * T * T + 8 * T * T * Et_2 + 24 * T * T * T * T) * x2 / 120 - (1 + 2 * T * T + Et_2) / 6) * x2 + 1) * X_R / Math.Cos(Phi_) + E.Lambda.Value
        'Conversion from EMPS coordinates to Bessel greek coordinates
        Dim y_ As Double = X * T / (Me.KAPPA0 * V) - T * (1 + T * T - Et_2 - 2 * Et_2 * Et_2) * X * X * X / (3 * Me.KAPPA0 * Me.KAPPA0 * Me.KAPPA0 * V * V * V) + T * (2 + 5 * T * T + 3 * T * T * T * T) * Math.Pow(X / (Me.KAPPA0 * V), 5) / 15
        ' Output order is longitude then latitude, matching what Bessel_To_Emp3 and Bessel_To_Hatt
        ' read.
        Return New Double() {(New GeographicCoordinate(DL) + Predefined.Bessel.Lambda0).GetValue(GeographicCoordinate.GeographicCoordinateType.DDdddddddddd), New GeographicCoordinate(Phi).GetValue(GeographicCoordinate.GeographicCoordinateType.DDdddddddddd)}
    End Function
    Private Function Emp3_To_Hatt(point As Double(), dest As CoordinateSystemHatt) As Double()
        point = Me.Emp3_To_Bessel(point)
        point = Me.Bessel_To_Hatt(point, dest)
        Return point
    End Function
    ''' <summary>
    ''' Goes via Bessel and then the named Hatt system that FillaXartou picks for the Bessel point.
    ''' From there it reaches the Greek grid, then dest.BaseCS, and finally the grid shift is
    ''' applied.
    ''' </summary>
    Private Function Emp3_To_WithGrid(point As Double(), dest As CoordinateSystemWithGrid) As Double()
        point = Me.Emp3_To_Bessel(point)
        Dim source As CoordinateSystemNamedHatt = FillaXartou.GetNamedHattFromBessel(point)
        point = Me.Bessel_To_Hatt(point, source)
        point = Me.NamedHatt_To_Egsa(source, point)
        point = Me.Egsa_To_System(point, dest.BaseCS)
        point = Me.ApplyGrid(point, dest)
        Return point
    End Function
    Private Function Emp3_To_System(point As Double(), dest As ProjNet.CoordinateSystems.CoordinateSystem) As Double()
        point = Me.Emp3_To_Bessel(point)
        Dim source As CoordinateSystemNamedHatt = FillaXartou.GetNamedHattFromBessel(point)
        point = Me.Bessel_To_Hatt(point, source)
        point = Me.NamedHatt_To_Egsa(source, point)
        point = Me.Egsa_To_System(point, dest)
        Return point
    End Function
    ''' <summary>
    ''' Inverts Bessel_To_Hatt for a point given in the source Hatt system. The result is
    ''' {longitude, latitude} in decimal degrees, with longitude measured back from
    ''' Predefined.Bessel.Lambda0.
    ''' </summary>
    Private Function Hatt_To_Bessel(source As CoordinateSystemHatt, point As Double()) As Double()
        If point.Length = 2 Then
            point = {point(0), point(1), 0.0}
        End If
        Dim Xn As Double = point(0)
        Dim Yn As Double = point(1)
        'These are the parameters for the Bessel ellipsoid (I copied them from previous conversion code)
        Dim fii As Double = source.Phi.Value
        Dim ldai As Double = source.Lambda.Value
        Dim eitwn_2 As Double = Me.Get_ET_2
        'transform from named Hatt to bessel local
        Dim eff As Double = Math.Tan(fii)
        Dim syn_fi As Double = Math.Cos(fii)
        Dim ham_fi As Double = Math.Sin(fii)
        ' Both radii are evaluated at the origin latitude, as in the forward series, so the two
        ' series share the same origin quantities.
        Dim plag As Double = ellipsoid_main_normal_section_radius(fii)
        Dim meso As Double = ellipsoid_meridian_radius(fii)
        ' DL starts from the origin latitude and adds the Yn/meso terms, so it holds the latitude.
        ' Phi below starts from the origin longitude and holds the longitude.
        Dim DL As Double = fii + Yn / meso - 0.5 * eff * (Xn / meso) * (Xn / plag)
        DL -= 3 / 2 * eitwn_2 * eff * syn_fi * syn_fi * (Yn / meso) * (Yn / plag)
        DL -= 1 / 6 * (1 + 3 * eff * eff + eitwn_2 * syn_fi * syn_fi - 9 * eitwn_2 * ham_fi * ham_fi) * (Yn / meso) * Math.Pow(Xn / plag, 2)
        Dim Phi As Double = ldai + Xn / (plag * Math.Cos(fii)) + eff / syn_fi * (Xn / plag) * (Yn / plag)
        Phi += (1 + 3 * eff * eff + eitwn_2 * syn_fi * syn_fi) / (3 * syn_fi) * (Xn / plag) * Math.Pow(Yn / plag, 2)
        Phi -= eff * eff / (3 * syn_fi) * Math.Pow(Xn / plag, 3)
        Dim y_ As Double = eff * (Xn / plag) + 1 / 3 * (2 + 3 * eff * eff + 2 * eitwn_2 * syn_fi * syn_fi) * (Xn / plag) * (Yn / plag)
        y_ += 1 / (3 * syn_fi * syn_fi * syn_fi) * (Xn / plag) * (3 * Math.Pow(Yn / plag, 2) - Math.Pow(Xn / plag, 2))
        ' Phi (longitude) goes first and DL (latitude) second.
        Return New Double() {(New GeographicCoordinate(Phi) + Predefined.Bessel.Lambda0).GetValue(GeographicCoordinate.GeographicCoordinateType.DDdddddddddd), New GeographicCoordinate(DL).GetValue(GeographicCoordinate.GeographicCoordinateType.DDdddddddddd)}
    End Function
    Private Function Hatt_To_Emp3(point As Double(), dest As CoordinateSystemEmp3) As Double()
        ' Hatt-sourced routines read the source origin from sourceCS, so they only work while
        ' sourceCS is a Hatt system.
        Dim source As CoordinateSystemHatt = CType(sourceCS, CoordinateSystemHatt)
        point = Me.Hatt_To_Bessel(source, point)
        point = Me.Bessel_To_Emp3(point, dest)
        Return point
    End Function
    Private Function Hatt_To_Hatt(point As Double(), dest As CoordinateSystemHatt) As Double()
        Dim source As CoordinateSystemHatt = CType(sourceCS, CoordinateSystemHatt)
        point = Me.Hatt_To_Bessel(source, point)
        point = Me.Bessel_To_Hatt(point, dest)
        Return point
    End Function
    Private Function Hatt_To_WithGrid(point As Double(), dest As CoordinateSystemWithGrid) As Double()
        Dim source As CoordinateSystemHatt = CType(sourceCS, CoordinateSystemHatt)
        point = Me.Hatt_To_Bessel(source, point)
        point = Me.Bessel_To_WithGrid(point, dest)
        Return point
    End Function
    Private Function Hatt_To_System(point As Double(), dest As ProjNet.CoordinateSystems.CoordinateSystem) As Double()
        Dim source As CoordinateSystemHatt = CType(sourceCS, CoordinateSystemHatt)
        point = Me.Hatt_To_Bessel(source, point)
        point = Me.Bessel_To_System(point, dest)
        Return point
    End Function
    ''' <summary>
    ''' A named Hatt source reaches dest.BaseCS via the Greek grid, and the grid shift of dest is
    ''' applied last.
    ''' </summary>
    Private Function NamedHatt_To_WithGrid(point As Double(), dest As CoordinateSystemWithGrid) As Double()
        point = Me.NamedHatt_To_System(point, dest.BaseCS)
        point = Me.ApplyGrid(point, dest)
        Return point
    End Function
    Private Function NamedHatt_To_System(point As Double(), dest As ProjNet.CoordinateSystems.CoordinateSystem) As Double()
        Dim source As CoordinateSystemNamedHatt = CType(sourceCS, CoordinateSystemNamedHatt)
        point = Me.NamedHatt_To_Egsa(source, point)
        point = Me.Egsa_To_System(point, dest)
        Return point
    End Function
    ''' <summary>
    ''' Evaluates two quadratic polynomials in (Xn, Yn), using the source A and B coefficient
    ''' arrays, each of which needs at least six entries. Example: A = {100, 1, 0, 0, 0, 0} gives X
    ''' = 100 + Xn.
    ''' </summary>
    Private Function NamedHatt_To_Egsa(source As CoordinateSystemNamedHatt, point As Double()) As Double()
        'Do first an affine transformation to Egsa727. The coefficients A[0] A[1] etc. comes from previous conversion pargram called Cordinates
        Dim Xn As Double = point(0)
        Dim Yn As Double = point(1)
        Dim X As Double = source.A(0) + source.A(1) * Xn + source.A(2) * Yn + source.A(3) * Xn * Xn + source.A(4) * Yn * Yn + source.A(5) * Xn * Yn
        Dim Y As Double = source.B(0) + source.B(1) * Xn + source.B(2) * Yn + source.B(3) * Xn * Xn + source.B(4) * Yn * Yn + source.B(5) * Xn * Yn
        Return New Double() {X, Y}
    End Function

    ''' <summary>
    ''' Grid-corrected sources first have their shift removed, which leaves the point in the source
    ''' BaseCS. The remaining work is the same as for a plain ProjNet source.
    ''' </summary>
    Private Function WithGrid_To_Bessel(point As Double(), dest As CoordinateSystemBessel) As Double()
        point = Me.RemoveGrid(point, CType(sourceCS, CoordinateSystemWithGrid))
        point = Me.System_To_Bessel(point, dest)
        Return point
    End Function
    Private Function WithGrid_To_Emp3(point As Double(), dest As CoordinateSystemEmp3) As Double()
        point = Me.RemoveGrid(point, CType(sourceCS, CoordinateSystemWithGrid))
        point = Me.System_To_Emp3(point, dest)
        Return point
    End Function
    Private Function WithGrid_To_Hatt(point As Double(), dest As CoordinateSystemHatt) As Double()
        point = Me.RemoveGrid(point, CType(sourceCS, CoordinateSystemWithGrid))
        point = Me.System_To_Hatt(point, dest)
        Return point
    End Function
    ''' <summary>
    ''' The shift of the source grid is removed, the point is transformed between the two base
    ''' systems, and the shift of the dest grid is added.
    ''' </summary>
    Private Function WithGrid_To_WithGrid(point As Double(), dest As CoordinateSystemWithGrid) As Double()
        Dim source As CoordinateSystemWithGrid = CType(sourceCS, CoordinateSystemWithGrid)
        point = Me.RemoveGrid(point, source)
        point = Me.System_To_System(point, source.BaseCS, dest.BaseCS)
        point = Me.ApplyGrid(point, dest)
        Return point
    End Function
    Private Function WithGrid_To_System(point As Double(), dest As ProjNet.CoordinateSystems.CoordinateSystem) As Double()
        Dim source As CoordinateSystemWithGrid = CType(sourceCS, CoordinateSystemWithGrid)
        point = Me.RemoveGrid(point, source)
        point = Me.System_To_System(point, source.BaseCS, dest)
        Return point
    End Function

    ''' <summary>
    ''' Uses the cached source-to-dest transformation. Once cached, the same library transformation
    ''' serves every later call on this instance.
    ''' </summary>
    Private Function System_To_System(point As Double(), source As ProjNet.CoordinateSystems.CoordinateSystem, dest As ProjNet.CoordinateSystems.CoordinateSystem) As Double()
        point = Me.Proj_Source_To_Dest(source, dest).MathTransform.Transform(point)
        Return point
    End Function
    ''' <summary>
    ''' Subtracts the interpolated grid shift from a point in system.BaseCS. The grids are sampled
    ''' bilinearly at the point's position in system.gridCS, and each sampled value is divided by
    ''' 100 before use.
    ''' </summary>
    Private Function RemoveGrid(point As Double(), system As CoordinateSystemWithGrid) As Double()
        ' Widened to three values before the library transformation. The result always has three
        ' values with height 0.
        If point.Length = 2 Then
            point = {point(0), point(1), 0.0}
        End If
        ' A new transformation to the grid coordinate system is created on every call, not cached.
        Dim transform As ICoordinateTransformation = CoordinateTransformationFactory.Create(system.BaseCS, system.gridCS)
        Dim pointGrid As Double() = transform.MathTransform.Transform(point)
        ' GetValueOrDefault turns a missing grid value into 0, so a point outside the grid is left
        ' unshifted. Example: a sampled value of 25 shifts the coordinate by 0.25.
        Dim delta_X As Double = system.DxGrid.GetValue(pointGrid(0), pointGrid(1), InterpolationMethod.Bilinear).GetValueOrDefault / 100
        Dim delta_Y As Double = system.DyGrid.GetValue(pointGrid(0), pointGrid(1), InterpolationMethod.Bilinear).GetValueOrDefault / 100
        Dim delta_Z As Double = 0.0
        If system.GeoidGrid IsNot Nothing Then
            delta_Z = system.GeoidGrid.GetValue(pointGrid(0), pointGrid(1), InterpolationMethod.Bilinear).GetValueOrDefault
        End If
        point = {point(0) - delta_X, point(1) - delta_Y, 0.0}
        Return point
    End Function
    'ΗΜΥΛ 407 (ΟΡΘΗ ΕΚΔΟΣΗ), Εισαγωγή στη Δορυφορική Γεωδαισία, σ.92
    Private Function System_To_Bessel(point As Double(), dest As CoordinateSystemBessel) As Double()
        ' The named Hatt system is chosen from the Greek-grid position by
        ' FillaXartou.GetNamedHattFromEgsa. Then the polynomial is inverted and the Hatt series
        ' inverted to reach Bessel longitude/latitude.
        point = Me.System_To_Egsa(point)
        Dim source As CoordinateSystemNamedHatt = FillaXartou.GetNamedHattFromEgsa(point)
        point = Me.Egsa_To_NamedHatt(point, source)
        point = Hatt_To_Bessel(source, point)
        Return point
    End Function
    'ΗΜΥΛ 407 (ΟΡΘΗ ΕΚΔΟΣΗ), Εισαγωγή στη Δορυφορική Γεωδαισία, σ.92
    Private Function System_To_Emp3(point As Double(), dest As CoordinateSystemEmp3) As Double()
        ' Follows System_To_Bessel and then projects the Bessel result into the dest EMP3 system.
        point = Me.System_To_Egsa(point)
        Dim source As CoordinateSystemNamedHatt = FillaXartou.GetNamedHattFromEgsa(point)
        point = Me.Egsa_To_NamedHatt(point, source)
        point = Hatt_To_Bessel(source, point)
        point = Me.Bessel_To_Emp3(point, dest)
        Return point
    End Function
    ''' <summary>
    ''' When dest is itself a named Hatt system it serves as the intermediate system. Otherwise the
    ''' intermediate is chosen from the Greek-grid position. Either way the point passes through
    ''' Bessel before projecting into dest.
    ''' </summary>
    Private Function System_To_Hatt(point As Double(), dest As CoordinateSystemHatt) As Double()
        Dim pointClone As Double() = Me.System_To_Egsa(point)
        Dim source As CoordinateSystemNamedHatt
        If TypeOf dest Is CoordinateSystemNamedHatt Then
            source = CType(dest, CoordinateSystemNamedHatt)
        Else
            source = FillaXartou.GetNamedHattFromEgsa(pointClone)
        End If
        pointClone = Me.Egsa_To_NamedHatt(pointClone, source)
        pointClone = Me.Hatt_To_Bessel(source, pointClone)
        pointClone = Me.Bessel_To_Hatt(pointClone, dest)
        Return pointClone
    End Function
    Private Function System_To_WithGrid(point As Double(), dest As CoordinateSystemWithGrid) As Double()
        ' sourceCS must be a ProjNet system here. The dest grid shift is added after reaching
        ' dest.BaseCS.
        Dim source As ProjNet.CoordinateSystems.CoordinateSystem = CType(sourceCS, ProjNet.CoordinateSystems.CoordinateSystem)
        point = Me.System_To_System(point, source, dest.BaseCS)
        point = Me.ApplyGrid(point, dest)
        Return point
    End Function
    ''' <summary>
    ''' Always projects from sourceCS, using its BaseCS when the source has a grid, through the
    ''' lazily built Proj_To_Greek_Grid.
    ''' </summary>
    Private Function System_To_Egsa(point As Double()) As Double()
        point = Me.Proj_To_Greek_Grid.MathTransform.Transform(point)
        Return point
    End Function
    ''' <summary>
    ''' The same sampling as RemoveGrid, but the shift is added. It is sampled at the position
    ''' before shifting, and the result again has three values with height 0.
    ''' </summary>
    Private Function ApplyGrid(point As Double(), system As CoordinateSystemWithGrid) As Double()
        If point.Length = 2 Then
            point = {point(0), point(1), 0.0}
        End If
        Dim transform As ICoordinateTransformation = CoordinateTransformationFactory.Create(system.BaseCS, system.gridCS)
        Dim pointGrid As Double() = transform.MathTransform.Transform(point)
        Dim delta_X As Double = system.DxGrid.GetValue(pointGrid(0), pointGrid(1), InterpolationMethod.Bilinear).GetValueOrDefault / 100
        Dim delta_Y As Double = system.DyGrid.GetValue(pointGrid(0), pointGrid(1), InterpolationMethod.Bilinear).GetValueOrDefault / 100
        Dim delta_Z As Double = 0.0
        If system.GeoidGrid IsNot Nothing Then
            delta_Z = system.GeoidGrid.GetValue(pointGrid(0), pointGrid(1), InterpolationMethod.Bilinear).GetValueOrDefault
        End If
        point = {point(0) + delta_X, point(1) + delta_Y, 0.0}
        Return point
    End Function
    ''' <summary>
    ''' Inverts NamedHatt_To_Egsa. The starting guess solves the linear part, then the polynomial
    ''' residual is added back until both residuals fall below 0.001.
    ''' </summary>
    Private Function Egsa_To_NamedHatt(point As Double(), dest As CoordinateSystemNamedHatt) As Double()
        'Reverse affine transform. The parameters B[i] I simply copied from the conversion pargram for Egsa87 to Egsa87_no_tm
        'in the manual attached in the CD the convrtsn.exe program. The system of two equations with two unknowns
        'is solved iteratively
        'Xnew=B0+B1*Xold+B2*Yold+B3*Xold^2+B4*Yold^2+B5*Xold*Yold
        'Ynew=C0+C1*Xold+C2*Yold+C3*Xold^2+C4*Yold^2+C5*Xold*Yold
        Dim Xold As Double = point(0)
        Dim Yold As Double = point(1)
        'Calculate first approximation from small terms
        Dim X As Double = (Yold - dest.B(0) + dest.B(1) * dest.A(0) / dest.A(1) - dest.B(1) / dest.A(1) * Xold) / (-dest.B(1) * dest.A(2) / dest.A(1) + dest.B(2))
        Dim Y As Double = -(dest.A(0) + dest.A(2) * X - Xold) / dest.A(1)
        'Use the Newton-Raphson to solve
        Dim newX As Double
        Dim newY As Double
        Dim deltaY As Double
        Dim deltaX As Double
        ' Each pass evaluates the forward polynomial, with Y as its first argument and X as its
        ' second. It then adds the first residual to Y and the second to X. There is no pass
        ' limit, so the loop ends only when the coefficients make it converge.
        Do
            newX = dest.A(0) + dest.A(1) * Y + dest.A(2) * X + dest.A(3) * Y * Y + dest.A(4) * X * X + dest.A(5) * Y * X
            newY = dest.B(0) + dest.B(1) * Y + dest.B(2) * X + dest.B(3) * Y * Y + dest.B(4) * X * X + dest.B(5) * Y * X
            deltaX = point(0) - newX
            deltaY = point(1) - newY
            Y += deltaX : X += deltaY
        Loop Until (Math.Abs(deltaX) < 0.001 And Math.Abs(deltaY) < 0.001)
        ' Y holds the first coordinate and X the second, so the output keeps the input order.
        Return {Y, X}
    End Function

    Private Function Egsa_To_System(point As Double(), dest As ProjNet.CoordinateSystems.CoordinateSystem) As Double()

        ' Goes from the Greek grid to dest through the cached Proj_From_Greek_Grid.
        point = Me.Proj_From_Greek_Grid(dest).MathTransform.Transform(point)
        Return point
    End Function

#End Region

#Region "Functions"

    'ΗΜΥΛ 407 (ΟΡΘΗ ΕΚΔΟΣΗ), Εισαγωγή στη Δορυφορική Γεωδαισία, σελ. 88
    Private Function Fit(ByVal aphi As Double) As Double
        'Calculate fitted latitude phi from given arclength aphi
        Dim q As Double = aphi / Me.KAPPA0
        Dim Phi_ As Double = q / Me.BIG_SEMIAXIS
        Dim i As Long
        Dim tikl As Double
        i = 0
        Do
            i = i + 1
            tikl = Phi_
            Phi_ += (q - Me.ellipsoid_arc(Phi_)) / Me.ellipsoid_main_normal_section_radius(Phi_)
        Loop While (Math.Abs(Phi_ - tikl) > 10 ^ -17 And i < 100)
        Return Phi_
    End Function
    'Get the arc from the equator to the latitude Phi.
    Private Function ellipsoid_arc(ByVal Phi As Double) As Double
        'Λογάριθμο της ισημερινής ακτίνας του Σφαιροειδούς Α για υπολογισμούς go18 σελ. 75
        Dim Et As Double = Me.Get_E_2
        Dim Et_2 As Double = Et * Et
        Dim Et_3 As Double = Et_2 * Et
        Dim Et_4 As Double = Et_3 * Et
        ' A0 … A4 are the series coefficients in powers of e², for example A1 = 0.375e² + …. At φ
        ' = 0 every sine term vanishes and the arc is 0.
        Dim A0 As Double = 1 + 0.75 * Et + 0.703125 * Et_2 + 0.68359375 * Et_3 + 0.67291259765625 * Et_4
        Dim A1 As Double = 0.375 * Et + 0.46875 * Et_2 + 0.5126953125 * Et_3 + 0.538330078125 * Et_4
        Dim A2 As Double = 0.05859375 * Et_2 + 0.1025390625 * Et_3 + 0.25 * Et_4
        Dim A3 As Double = 0.0113932291666667 * Et_3 + 0.025634765625 * Et_4
        Dim A4 As Double = 0.00240855150477123 * Et_4
        ellipsoid_arc = Me.BIG_SEMIAXIS * (1 - Et) * (A0 * Phi - A1 * Math.Sin(2 * Phi) + A2 * Math.Sin(4 * Phi) - A3 * Math.Sin(6 * Phi) + A4 * Math.Sin(8 * Phi))
    End Function
    ' Returns the value of e′2
    Private Function Get_ET_2() As Double
        ' Equals e²/(1 − e²), since (1 − f)² = 1 − 2f + f² = 1 − e². For these constants the
        ' result is about 0.0067192.
        Dim flattening As Double = 1.0 / Me.INV_F
        Return Me.Get_E_2 / ((1 - flattening) * (1 - flattening))
    End Function
    ' Returns the value of e2
    Private Function Get_E_2() As Double
        Return (2 * (1.0 / Me.INV_F) - (1.0 / Me.INV_F) * (1.0 / Me.INV_F))
    End Function
    'Είναι η ακτίνα της γραμμής του μεσημβρινού , της οποίας το επίπεδο περιέχει το N
    'και είναι κάθετο στο επίπεδο του ορίζοντα. ...go18 σελ. 69
    Private Function ellipsoid_meridian_radius(Phi As Double) As Double
        ' At φ = 0 this gives a(1 − e²) ≈ 6334832 m, and it grows toward the pole.
        Dim Et_2 = Me.Get_E_2
        Return Me.BIG_SEMIAXIS * (1.0 - Et_2) / Math.Pow(1.0 - Et_2 * Math.Sin(Phi) * Math.Sin(Phi), 3.0 / 2.0)
    End Function
    'Είναι το αντίστροφο της τετραγωνικής ρίζας της ποσότητας . ...go18 σελ. 69
    Private Function ellipsoid_main_normal_section_radius(Phi As Double) As Double
        Dim Et_2 = Me.Get_E_2
        ' Equals the semi-axis 6377397.155 at φ = 0 and increases with |φ|.
        Return Me.BIG_SEMIAXIS / (Math.Sqrt(1.0 - Et_2 * Math.Sin(Phi) * Math.Sin(Phi)))
    End Function

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Custom systems pass their BaseCS as the base, while a plain ProjNet system serves as its own
    ''' base. The four overloads cover every mix of the two kinds.
    ''' </summary>
    Public Sub New(ByVal source As CoordinateSystemBase, ByVal destination As CoordinateSystemBase)
        MyBase.New(source, source.BaseCS, destination, destination.BaseCS)
    End Sub
    Public Sub New(ByVal source As CoordinateSystemBase, ByVal destination As ProjNet.CoordinateSystems.CoordinateSystem)
        MyBase.New(source, source.BaseCS, destination, destination)
    End Sub
    Public Sub New(ByVal source As ProjNet.CoordinateSystems.CoordinateSystem, ByVal destination As CoordinateSystemBase)
        MyBase.New(source, source, destination, destination.BaseCS)
    End Sub
    Public Sub New(ByVal source As ProjNet.CoordinateSystems.CoordinateSystem, ByVal destination As ProjNet.CoordinateSystems.CoordinateSystem)
        MyBase.New(source, source, destination, destination)
    End Sub

#End Region

    ''' <summary>
    ''' Swaps source and destination in place. It clears all three cached transformations so they
    ''' are rebuilt for the new direction, and recomputes the base-to-base transformation the same
    ''' way as the constructors choose bases.
    ''' </summary>
    Public Overrides Sub Invert()
        Dim s As ICoordinateSystem = sourceCS
        Dim d As ICoordinateSystem = destCS
        sourceCS = d
        destCS = s
        _proj_greekGrid_to_dest = Nothing
        _proj_source_to_dest = Nothing
        _proj_source_to_greekGrid = Nothing
        Dim sb As ICoordinateSystem = If(TypeOf sourceCS Is CoordinateSystemBase, CType(sourceCS, CoordinateSystemBase).BaseCS, sourceCS)
        Dim db As ICoordinateSystem = If(TypeOf destCS Is CoordinateSystemBase, CType(destCS, CoordinateSystemBase).BaseCS, destCS)
        Source_Base_To_Dest_Base_Transform = CoordinateTransformationFactory.Create(sb, db).MathTransform
    End Sub
    ''' <summary>
    ''' Returns a new instance with the two systems swapped, leaving this one unchanged. A pairing
    ''' that none of the four branches matches gives Nothing.
    ''' </summary>
    Public Overrides Function Inverse() As IMathTransform
        If TypeOf sourceCS Is CoordinateSystemBase AndAlso TypeOf destCS Is CoordinateSystemBase Then
            Dim s As CoordinateSystemBase = CType(sourceCS, CoordinateSystemBase)
            Dim d As CoordinateSystemBase = CType(destCS, CoordinateSystemBase)
            Return New MathTransformCustom(d, s)
        ElseIf TypeOf sourceCS Is CoordinateSystemBase AndAlso TypeOf destCS Is ProjNet.CoordinateSystems.CoordinateSystem Then
            Dim s As CoordinateSystemBase = CType(sourceCS, CoordinateSystemBase)
            Dim d As ProjNet.CoordinateSystems.CoordinateSystem = CType(destCS, ProjNet.CoordinateSystems.CoordinateSystem)
            Return New MathTransformCustom(d, s)
        ElseIf TypeOf sourceCS Is ProjNet.CoordinateSystems.CoordinateSystem AndAlso TypeOf destCS Is CoordinateSystemBase Then
            Dim s As ProjNet.CoordinateSystems.CoordinateSystem = CType(sourceCS, ProjNet.CoordinateSystems.CoordinateSystem)
            Dim d As CoordinateSystemBase = CType(destCS, CoordinateSystemBase)
            Return New MathTransformCustom(d, s)
        ElseIf TypeOf sourceCS Is ProjNet.CoordinateSystems.CoordinateSystem AndAlso TypeOf destCS Is ProjNet.CoordinateSystems.CoordinateSystem Then
            Dim s As ProjNet.CoordinateSystems.CoordinateSystem = CType(sourceCS, ProjNet.CoordinateSystems.CoordinateSystem)
            Dim d As ProjNet.CoordinateSystems.CoordinateSystem = CType(destCS, ProjNet.CoordinateSystems.CoordinateSystem)
            Return New MathTransformCustom(d, s)
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' The first case that matches wins. CoordinateSystemNamedHatt is tested before
    ''' CoordinateSystemHatt because a named Hatt system is also a Hatt system, and a source of no
    ''' listed type yields an empty array.
    ''' </summary>
    Public Overrides Function Transform(point() As Double) As Double()

        Select Case True

            Case TypeOf sourceCS Is CoordinateSystemBessel
                Return Me.TransformFromBessel(point)

            Case TypeOf sourceCS Is CoordinateSystemEmp3
                Return Me.TransformFromEmp3(point)

            Case TypeOf sourceCS Is CoordinateSystemNamedHatt
                Return Me.TransformFromNamedHatt(point)

            Case TypeOf sourceCS Is CoordinateSystemHatt
                Return Me.TransformFromHatt(point)

            Case TypeOf sourceCS Is CoordinateSystemWithGrid
                Return Me.TransformFromWithGrid(point)

            Case TypeOf sourceCS Is ProjNet.CoordinateSystems.CoordinateSystem
                Return Me.TransformFromSystem(point)

            Case Else
                Return {}

        End Select
    End Function
    ''' <summary>
    ''' Each From handler maps the dest type to one pair routine and returns an empty array for an
    ''' unlisted dest type. A named Hatt dest is handled as a Hatt dest.
    ''' </summary>
    Private Function TransformFromBessel(point() As Double) As Double()
        Select Case True
            Case TypeOf destCS Is CoordinateSystemBessel
                Return Me.Bessel_To_Bessel(point)
            Case TypeOf destCS Is CoordinateSystemEmp3
                Return Me.Bessel_To_Emp3(point, CType(destCS, CoordinateSystemEmp3))
            Case TypeOf destCS Is CoordinateSystemNamedHatt
                Return Me.Bessel_To_Hatt(point, CType(destCS, CoordinateSystemHatt))
            Case TypeOf destCS Is CoordinateSystemHatt
                Return Me.Bessel_To_Hatt(point, CType(destCS, CoordinateSystemHatt))
            Case TypeOf destCS Is CoordinateSystemWithGrid
                Return Me.Bessel_To_WithGrid(point, CType(destCS, CoordinateSystemWithGrid))
            Case TypeOf destCS Is ProjNet.CoordinateSystems.CoordinateSystem
                Return Me.Bessel_To_System(point, CType(destCS, ProjNet.CoordinateSystems.CoordinateSystem))
            Case Else
                Return {}
        End Select
    End Function
    Private Function TransformFromEmp3(point() As Double) As Double()
        Select Case True
            Case TypeOf destCS Is CoordinateSystemBessel
                ' Bessel output is {longitude, latitude} in decimal degrees with two values.
                Return Me.Emp3_To_Bessel(point)
            Case TypeOf destCS Is CoordinateSystemEmp3
                Return Me.Emp3_To_Emp3(point, CType(destCS, CoordinateSystemEmp3))
            Case TypeOf destCS Is CoordinateSystemNamedHatt
                Return Me.Emp3_To_Hatt(point, CType(destCS, CoordinateSystemHatt))
            Case TypeOf destCS Is CoordinateSystemHatt
                Return Me.Emp3_To_Hatt(point, CType(destCS, CoordinateSystemHatt))
            Case TypeOf destCS Is CoordinateSystemWithGrid
                Return Me.Emp3_To_WithGrid(point, CType(destCS, CoordinateSystemWithGrid))
            Case TypeOf destCS Is ProjNet.CoordinateSystems.CoordinateSystem
                Return Me.Emp3_To_System(point, CType(destCS, ProjNet.CoordinateSystems.CoordinateSystem))
            Case Else
                Return {}
        End Select
    End Function
    Private Function TransformFromNamedHatt(point() As Double) As Double()
        Select Case True
            Case TypeOf destCS Is CoordinateSystemBessel
                ' A named Hatt source going to Bessel uses only the Hatt series, not its
                ' polynomial coefficients.
                Return Me.Hatt_To_Bessel(CType(sourceCS, CoordinateSystemNamedHatt), point)
            Case TypeOf destCS Is CoordinateSystemEmp3
                Return Me.Hatt_To_Emp3(point, CType(destCS, CoordinateSystemEmp3))
            Case TypeOf destCS Is CoordinateSystemNamedHatt
                Return Me.Hatt_To_Hatt(point, CType(destCS, CoordinateSystemHatt))
            Case TypeOf destCS Is CoordinateSystemHatt
                Return Me.Hatt_To_Hatt(point, CType(destCS, CoordinateSystemHatt))
            Case TypeOf destCS Is CoordinateSystemWithGrid
                ' Only toward grid-corrected and ProjNet targets does a named Hatt source use its
                ' own polynomial to reach the Greek grid.
                Return Me.NamedHatt_To_WithGrid(point, CType(destCS, CoordinateSystemWithGrid))
            Case TypeOf destCS Is ProjNet.CoordinateSystems.CoordinateSystem
                Return Me.NamedHatt_To_System(point, CType(destCS, ProjNet.CoordinateSystems.CoordinateSystem))
            Case Else
                Return {}
        End Select
    End Function
    Private Function TransformFromHatt(point() As Double) As Double()
        Select Case True
            Case TypeOf destCS Is CoordinateSystemBessel
                Return Me.Hatt_To_Bessel(CType(sourceCS, CoordinateSystemHatt), point)
            Case TypeOf destCS Is CoordinateSystemEmp3
                Return Me.Hatt_To_Emp3(point, CType(destCS, CoordinateSystemEmp3))
            ' This case tests sourceCS, which is never a named Hatt here because Transform sends
            ' such sources to TransformFromNamedHatt.
            Case TypeOf sourceCS Is CoordinateSystemNamedHatt
                Return Me.Hatt_To_Hatt(point, CType(destCS, CoordinateSystemHatt))
            Case TypeOf destCS Is CoordinateSystemHatt
                Return Me.Hatt_To_Hatt(point, CType(destCS, CoordinateSystemHatt))
            Case TypeOf destCS Is CoordinateSystemWithGrid
                Return Me.Hatt_To_WithGrid(point, CType(destCS, CoordinateSystemWithGrid))
            Case TypeOf destCS Is ProjNet.CoordinateSystems.CoordinateSystem
                Return Me.Hatt_To_System(point, CType(destCS, ProjNet.CoordinateSystems.CoordinateSystem))
            Case Else
                Return {}
        End Select
    End Function
    ''' <summary>
    ''' Grid-corrected sources all start by removing their own grid shift, so every result here has
    ''' been shifted back before the remaining conversion.
    ''' </summary>
    Private Function TransformFromWithGrid(point() As Double) As Double()
        Select Case True
            Case TypeOf destCS Is CoordinateSystemBessel
                Return Me.WithGrid_To_Bessel(point, CType(destCS, CoordinateSystemBessel))
            Case TypeOf destCS Is CoordinateSystemEmp3
                Return Me.WithGrid_To_Emp3(point, CType(destCS, CoordinateSystemEmp3))
            Case TypeOf destCS Is CoordinateSystemNamedHatt
                Return Me.WithGrid_To_Hatt(point, CType(destCS, CoordinateSystemHatt))
            Case TypeOf destCS Is CoordinateSystemHatt
                Return Me.WithGrid_To_Hatt(point, CType(destCS, CoordinateSystemHatt))
            Case TypeOf destCS Is CoordinateSystemWithGrid
                Return Me.WithGrid_To_WithGrid(point, CType(destCS, CoordinateSystemWithGrid))
            Case TypeOf destCS Is ProjNet.CoordinateSystems.CoordinateSystem
                Return Me.WithGrid_To_System(point, CType(destCS, ProjNet.CoordinateSystems.CoordinateSystem))
            Case Else
                Return {}
        End Select
    End Function
    Private Function TransformFromSystem(point() As Double) As Double()
        Select Case True
            Case TypeOf destCS Is CoordinateSystemBessel
                Return Me.System_To_Bessel(point, CType(destCS, CoordinateSystemBessel))
            Case TypeOf destCS Is CoordinateSystemEmp3
                Return Me.System_To_Emp3(point, CType(destCS, CoordinateSystemEmp3))
            Case TypeOf destCS Is CoordinateSystemNamedHatt
                Return Me.System_To_Hatt(point, CType(destCS, CoordinateSystemHatt))
            Case TypeOf destCS Is CoordinateSystemHatt
                Return Me.System_To_Hatt(point, CType(destCS, CoordinateSystemHatt))
            Case TypeOf destCS Is CoordinateSystemWithGrid
                Return Me.System_To_WithGrid(point, CType(destCS, CoordinateSystemWithGrid))
            Case TypeOf destCS Is ProjNet.CoordinateSystems.CoordinateSystem
                ' Both systems are plain ProjNet systems, so one cached library transformation
                ' does the whole conversion.
                Return Me.System_To_System(point, CType(sourceCS, ProjNet.CoordinateSystems.CoordinateSystem), CType(destCS, ProjNet.CoordinateSystems.CoordinateSystem))
            Case Else
                Return {}
        End Select
    End Function
End Class
