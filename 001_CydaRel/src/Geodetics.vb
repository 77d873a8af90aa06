Public Class Geodetics

    'spheroidal variables
    Private eccentricitySquared As Double 'eccentricity squared
    Private cmRadians As Double         'central meridian in radians
    Private semiMinorAxis As Double     'semi-minor axis
    Private flattening As Double        'flattening

    'Helmert transformation parameters
    Private dX As Double                'shift along x-axis (m)
    Private dY As Double                'shift along y-axis (m)
    Private dZ As Double                'shift along z-axis (m)
    Private rX As Double                'rotation about x-axis (seconds)
    Private rY As Double                'rotation about y-axis (seconds)
    Private rZ As Double                'rotation about z-axis (seconds)
    Private xyzScale As Double          'scale adjustment (ppm)
    Private dHeight As Double           'ellipsoid height

    'transformed latitude and longitude values
    Private transLat As Double                  'transformed latitude (radians)
    Private transLon As Double                  'transformed longitude (radians)

    'scalar values for associated spheroid
    Private dA As Double          'semi-major axis of ellipsoid for current datum
    Private dOneOnF As Double     'flattening value (1/f)

    'grid variables (also scalar values for associated projection)
    Private dLon0 As Double      'central meridian longitude
    Private dLat0 As Double      'false origin
    Private dCMScale As Double   'central meridian scale factor
    Private dCMeridian As Double 'central meridian (degrees)
    Private dFalseN As Double    'false northing value
    Private dFalseE As Double    'false easting value
    Private dLonRads As Double   'longitude value in radians
    Private dLatRads As Double   'latitude value in radians
    Private dTLonRads As Double  'transformed longitude value in radians
    Private dTLatRads As Double  'transformed latitude value in radians
    Private iLatDegs As Integer  'latitude degree value
    Private iLatMins As Integer  'latitude minute value
    Private dLatSecs As Double   'latitude second value
    Private bIsNorth As Boolean  'switches between North and South
    Private iLonDegs As Integer  'longitude degree value
    Private iLonMins As Integer  'longitude minute value
    Private dLonSecs As Double   'longitude second value
    Private bIsEast As Boolean   'switches between East and West
    Private transLatitude As CeeStructures.Latitude   'transformed Latitude object
    Private transLongitude As CeeStructures.Longitude 'transformed Longitude object
    Private transHeight as Double       'transformed ellipsoid height

    Private hiresEasting As Double
    Private hiresNorthing As Double

    ''' <summary>
    ''' Private so that every instance is built with spheroid and projection parameters; nothing
    ''' here supplies defaults.
    ''' </summary>
    Private Sub New()
        'initialisation requires a minimum of spheroid and projection
        'parameters to be passed.
    End Sub

    ''' <summary>
    ''' Takes the central meridian from lon0. a and the false offsets are in metres, lon0 and lat0
    ''' in degrees.
    ''' </summary>
    Public Sub New(ByVal a As Double, ByVal oneonf As Double, ByVal lon0 As Double, _
                    ByVal lat0 As Double, ByVal cmscale As Double, _
                    ByVal falsenorth As Double, ByVal falseeast As Double)
        'initialise scalar spheroidal and projection parameters

        Try
            dA = a                  '----------------------------> (m)
            dOneOnF = oneonf        '---------------------------->
            dLon0 = lon0            '----------------------------> (degrees)
            dLat0 = lat0            '----------------------------> (degrees)
            dCMScale = cmscale      '----------------------------> 
            dFalseN = falsenorth    '----------------------------> (m)
            dFalseE = falseeast     '----------------------------> (m)

            'initialise spheroidal parameters
            flattening = 1 / dOneOnF
            ' A zero oneonf raises no exception: Double division yields infinity, so the Catch
            ' below never reports it and every derived value is non-finite.
            semiMinorAxis = dA * (1 - flattening)
            cmRadians = dLon0 * Math.PI / 180
            ' The eccentricity squared, 2f − f². Example: 1/f = 298.257223563 gives about
            ' 0.00669438.
            eccentricitySquared = (2 * flattening) - (flattening * flattening)

        Catch ex As Exception
            MsgBox("Error creating Geodetics object.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "Geodetics.New()")
        End Try

    End Sub

    ''' <summary>
    ''' Same as the first constructor except that cmRadians comes from cmeridian; here lon0 is only
    ''' stored and does not move the grid.
    ''' </summary>
    Public Sub New(ByVal a As Double, ByVal oneonf As Double, ByVal lon0 As Double, _
                    ByVal lat0 As Double, ByVal cmscale As Double, _
                    ByVal falsenorth As Double, ByVal falseeast As Double, ByVal cmeridian as Double)
        'initialise scalar spheroidal and projection parameters

        Try
            dA = a                  '----------------------------> (m)
            dOneOnF = oneonf        '---------------------------->
            dLon0 = lon0            '----------------------------> (degrees)
            dLat0 = lat0            '----------------------------> (degrees)
            dCMScale = cmscale      '----------------------------> 
            dFalseN = falsenorth    '----------------------------> (m)
            dFalseE = falseeast     '----------------------------> (m)
            dCMeridian = cmeridian

            'initialise spheroidal parameters
            flattening = 1 / dOneOnF
            semiMinorAxis = dA * (1 - flattening)
            cmRadians = cmeridian / 180 * Math.PI
            eccentricitySquared = (2 * flattening) - (flattening * flattening)

        Catch ex As Exception
            MsgBox("Error creating Geodetics object.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "Geodetics.New(II)")
        End Try

    End Sub

    ''' <summary>
    ''' Projects a degrees/minutes/seconds position without touching the stored latitude and
    ''' longitude fields; only Northing and Easting change.
    ''' </summary>
    Public Sub CalculateGrid(ByVal latdeg As Double, ByVal latmin As Double, ByVal latsec As Double, _
                             ByVal londeg As Double, ByVal lonmin As Double, ByVal lonsec As Double)

        Dim latNeg As Boolean = False
        Dim lonNeg As Boolean = False

        'this is just like calculateGrid but handles negative latitudes and longitudes.
        'this was required for parsing cgdAdjust cl output
        'method calculates hi-res northing and easting from latitude and longitude values

        Try
            'declare constants
            Dim A0, A2, A4, A6 As Double        'coefficients of power series used in grid calcs
            ' Series coefficients for the meridian arc in powers of e² (eccentricitySquared).
            ' With e² ≈ 0.00669438, A0 ≈ 0.99832.
            A0 = 1 - (eccentricitySquared / 4) - ((3 * eccentricitySquared ^ 2) / 64) - ((5 * eccentricitySquared ^ 3) / 256)
            A2 = 3 * (eccentricitySquared + eccentricitySquared ^ 2 / 4 + 15 * eccentricitySquared ^ 3 / 128) / 8
            A4 = 15 * (eccentricitySquared ^ 2 + 3 * eccentricitySquared ^ 3 / 4) / 256
            A6 = 35 * eccentricitySquared ^ 3 / 3072

            ' A minus sign on any of the three parts makes the whole value negative, and the
            ' magnitudes are summed, so the sign may sit on the minutes when degrees are zero.
            ' Example: (−33, 30, 0) gives −33.5°, and (0, −30, 0) gives −0.5°.
            latNeg = ((latdeg < 0) Or (latmin < 0) Or (latsec < 0))
            lonNeg = ((londeg < 0) Or (lonmin < 0) Or (lonsec < 0))

            'compute latitude and longitude in decimal degrees
            Dim dLat As Double = Math.Abs(latdeg) + (Math.Abs(latmin) / 60) + (Math.Abs(latsec) / 3600)
            Dim dLon As Double = Math.Abs(londeg) + (Math.Abs(lonmin) / 60) + (Math.Abs(lonsec) / 3600)

            Dim nLat As Double = IIf(latNeg, -1 * (dLat / 180) * Math.PI, (dLat / 180) * Math.PI)
            Dim nLon As Double = IIf(lonNeg, -1 * (dLon / 180) * Math.PI, (dLon / 180) * Math.PI)

            ' Radian offset from the central meridian. The northing series uses its even powers up
            ' to the eighth and the easting series its odd powers up to the seventh.
            Dim dLonLessLon0 As Double = nLon - cmRadians             'difference in longitude from central meridian

            'declare grid part variables
            Dim M1, M2, M3, M4, M5 As Double            'equatorial ellipse section, seconds of arc
            Dim east1, east2, east3, east4 As Double    'terms in easting calculation

            Dim rho, nu As Double
            ' rho and nu are the meridian and prime-vertical radii of curvature at this latitude,
            ' in metres; their ratio nu/rho recurs in the higher-order terms.
            rho = (dA * (1 - eccentricitySquared)) / (1 - eccentricitySquared * (Math.Sin(nLat) ^ 2)) ^ 1.5
            nu = dA / (1 - eccentricitySquared * (Math.Sin(nLat) ^ 2)) ^ 0.5
            ' M1 to M4 are in metres because dA is, and M5 is the meridian distance from the
            ' equator to the latitude.
            M1 = dA * A0 * nLat                  'equatorial ellipse other terms
            M2 = (-1 * dA) * A2 * Math.Sin(2 * nLat)
            M3 = dA * A4 * Math.Sin(4 * nLat)
            M4 = (-1 * dA) * A6 * Math.Sin(6 * nLat)
            M5 = M1 + M2 + M3 + M4                      'equatorial ellipse section of great circle

            Dim N1 As Double = (nu * Math.Sin(nLat)) * (dLonLessLon0 ^ 2) * Math.Cos(nLat) / 2
            Dim N2 As Double = (nu * Math.Sin(nLat)) * (dLonLessLon0 ^ 4) * (Math.Cos(nLat) ^ 3) * ((4 * ((nu / rho) ^ 2)) + (nu / rho) - (Math.Tan(nLat) ^ 2)) / 24
            Dim N3 As Double = (nu * Math.Sin(nLat)) * (dLonLessLon0 ^ 6) * (Math.Cos(nLat) ^ 5) * ((8 * (nu / rho) ^ 4) * (11 - (24 * (Math.Tan(nLat) ^ 2))) - ((28 * (nu / rho) ^ 3) * (1 - (6 * (Math.Tan(nLat) ^ 2)))) + ((nu / rho) ^ 2) * (1 - (32 * (Math.Tan(nLat) ^ 2))) - ((nu / rho) * (2 * (Math.Tan(nLat) ^ 2))) + (Math.Tan(nLat) ^ 4)) / 720
            Dim N4 As Double = (nu * Math.Sin(nLat)) * (dLonLessLon0 ^ 8) * (Math.Cos(nLat) ^ 7) * (1385 - (3111 * Math.Tan(nLat) ^ 2) + (543 * Math.Tan(nLat) ^ 4) - Math.Tan(nLat) ^ 6) / 40320
            ' At the central meridian N1 to N4 are zero and the result reduces to dCMScale × M5 +
            ' dFalseN.
            Me.hiresNorthing = (dCMScale * (M5 + N1 + N2 + N3 + N4)) + dFalseN

            east1 = (nu * dLonLessLon0 * Math.Cos(nLat))
            east2 = nu * (dLonLessLon0 ^ 3) * (Math.Cos(nLat) ^ 3) * ((nu / rho) - (Math.Tan(nLat) ^ 2)) / 6
            east3 = nu * (dLonLessLon0 ^ 5) * (Math.Cos(nLat) ^ 5) * ((4 * (nu / rho) ^ 3) * (1 - (6 * (Math.Tan(nLat) ^ 2))) + ((nu / rho) ^ 2) * (1 + (8 * (Math.Tan(nLat) ^ 2))) - ((nu / rho) * (2 * (Math.Tan(nLat) ^ 2))) + (Math.Tan(nLat) ^ 4)) / 120
            east4 = nu * (dLonLessLon0 ^ 7) * (Math.Cos(nLat) ^ 7) * (61 - (479 * (Math.Tan(nLat) ^ 2)) + (179 * (Math.Tan(nLat) ^ 4)) - (Math.Tan(nLat) ^ 6)) / 5040
            ' Easting is zero on the central meridian before dFalseE is added, so points west of
            ' it fall below the false easting.
            Me.hiresEasting = dCMScale * (east1 + east2 + east3 + east4) + dFalseE

        Catch ex As Exception
            MsgBox("Error calculating hi-resolution grid.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "Geodetics.calculateGrid()")
        End Try
    End Sub

    ''' <summary>
    ''' Projects the stored dLatRads and dLonRads, which must be set first, directly or through
    ''' LatitudeToRadians and LongitudeToRadians. The hemisphere handling below writes back into
    ''' dLonRads.
    ''' </summary>
    Public Sub CalculateGrid()
        Try
            'declare constants
            Dim A0, A2, A4, A6 As Double        'coefficients of power series used in grid calcs
            A0 = 1 - (eccentricitySquared / 4) - ((3 * eccentricitySquared ^ 2) / 64) - ((5 * eccentricitySquared ^ 3) / 256)
            A2 = 3 * (eccentricitySquared + eccentricitySquared ^ 2 / 4 + 15 * eccentricitySquared ^ 3 / 128) / 8
            A4 = 15 * (eccentricitySquared ^ 2 + 3 * eccentricitySquared ^ 3 / 4) / 256
            A6 = 35 * eccentricitySquared ^ 3 / 3072

            ' A longitude on the other side of ±180° is turned by a full circle into the
            ' hemisphere that IsEast names, which keeps the meridian.
            If (Me.IsEast) Then
                If dLonRads < 0 Then
                    dLonRads = IIf(dLonRads < 0, 2 * Math.PI + dLonRads, dLonRads)
                End If
            Else
                If dLonRads >= 0 Then
                    dLonRads = IIf(dLonRads > 0, dLonRads - 2 * Math.PI, dLonRads)
                End If
            End If

            Dim dLonLessLon0 As Double = dLonRads - cmRadians           'difference in longitude from central meridian

            'declare grid part variables
            Dim M1, M2, M3, M4, M5 As Double            'equatorial ellipse section, seconds of arc
            Dim east1, east2, east3, east4 As Double    'terms in easting calculation

            Dim rho, nu As Double
            rho = (dA * (1 - eccentricitySquared)) / (1 - eccentricitySquared * (Math.Sin(dLatRads) ^ 2)) ^ 1.5
            nu = dA / (1 - eccentricitySquared * (Math.Sin(dLatRads) ^ 2)) ^ 0.5
            M1 = dA * A0 * dLatRads                  'equatorial ellipse other terms
            M2 = (-1 * dA) * A2 * Math.Sin(2 * dLatRads)
            M3 = dA * A4 * Math.Sin(4 * dLatRads)
            M4 = (-1 * dA) * A6 * Math.Sin(6 * dLatRads)
            M5 = M1 + M2 + M3 + M4                      'equatorial ellipse section of great circle

            Dim n1 As Double = (nu * Math.Sin(dLatRads)) * (dLonLessLon0 ^ 2) * Math.Cos(dLatRads) / 2
            Dim n2 As Double = (nu * Math.Sin(dLatRads)) * (dLonLessLon0 ^ 4) * (Math.Cos(dLatRads) ^ 3) * ((4 * ((nu / rho) ^ 2)) + (nu / rho) - (Math.Tan(dLatRads) ^ 2)) / 24
            Dim n3 As Double = (nu * Math.Sin(dLatRads)) * (dLonLessLon0 ^ 6) * (Math.Cos(dLatRads) ^ 5) * ((8 * (nu / rho) ^ 4) * (11 - (24 * (Math.Tan(dLatRads) ^ 2))) - ((28 * (nu / rho) ^ 3) * (1 - (6 * (Math.Tan(dLatRads) ^ 2)))) + ((nu / rho) ^ 2) * (1 - (32 * (Math.Tan(dLatRads) ^ 2))) - ((nu / rho) * (2 * (Math.Tan(dLatRads) ^ 2))) + (Math.Tan(dLatRads) ^ 4)) / 720
            Dim n4 As Double = (nu * Math.Sin(dLatRads)) * (dLonLessLon0 ^ 8) * (Math.Cos(dLatRads) ^ 7) * (1385 - (3111 * Math.Tan(dLatRads) ^ 2) + (543 * Math.Tan(dLatRads) ^ 4) - Math.Tan(dLatRads) ^ 6) / 40320
            Me.hiresNorthing = (dCMScale * (M5 + n1 + n2 + n3 + n4)) + dFalseN

            east1 = (nu * dLonLessLon0 * Math.Cos(dLatRads))
            east2 = nu * (dLonLessLon0 ^ 3) * (Math.Cos(dLatRads) ^ 3) * ((nu / rho) - (Math.Tan(dLatRads) ^ 2)) / 6
            east3 = nu * (dLonLessLon0 ^ 5) * (Math.Cos(dLatRads) ^ 5) * ((4 * (nu / rho) ^ 3) * (1 - (6 * (Math.Tan(dLatRads) ^ 2))) + ((nu / rho) ^ 2) * (1 + (8 * (Math.Tan(dLatRads) ^ 2))) - ((nu / rho) * (2 * (Math.Tan(dLatRads) ^ 2))) + (Math.Tan(dLatRads) ^ 4)) / 120
            east4 = nu * (dLonLessLon0 ^ 7) * (Math.Cos(dLatRads) ^ 7) * (61 - (479 * (Math.Tan(dLatRads) ^ 2)) + (179 * (Math.Tan(dLatRads) ^ 4)) - (Math.Tan(dLatRads) ^ 6)) / 5040
            Me.hiresEasting = dCMScale * (east1 + east2 + east3 + east4) + dFalseE

        Catch ex As Exception
            MsgBox("Error calculating hi-resolution grid.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "Geodetics.calculateGrid()")
        End Try
    End Sub

    ''' <summary>
    ''' Shifts the stored position (dLatRads, dLonRads, dHeight) by the seven parameters from
    ''' setTransformValues and writes the result back into those same fields, so a second call
    ''' applies the shift again. The input is taken to Cartesian coordinates with fixed GRS80
    ''' constants, but the result is read back on this object's spheroid (dA, flattening,
    ''' eccentricitySquared).
    ''' </summary>
    Public Sub CalculateTransform()
        'calculate transformations according to a Helmert transformation
        Dim a As Double
        Dim b As Double
        Dim c As Double
        Dim nu As Double
        Dim dA1 As Double = 6378137         'semi-major axis for GRS80
        Dim e2, f1 As Double                'eccentricity squared and flattening
        Dim oof1 As Double = 298.25722      '1 on f, flattening for GRS80
        Dim dN As Double                    'intermediate term

        Try
            'calculate Cartesian vectors
            Dim s As Double = 1 + (xyzScale / 1000000)  'scale corrector
            f1 = 1 / oof1
            ' The GRS80 eccentricity squared, about 0.00669438; c needs (1 − e²)·nu.
            e2 = 2 * f1 - f1 * f1
            nu = dA1 / Math.Sqrt(1 - e2 * Math.Sin(Me.dLatRads) * Math.Sin(Me.dLatRads))
            a = (nu + dHeight) * (Math.Cos(dLatRads) * Math.Cos(dLonRads))
            b = (nu + dHeight) * (Math.Cos(dLatRads) * Math.Sin(dLonRads))
            c = (((1 - e2) * nu) + dHeight) * Math.Sin(dLatRads)

            'convert rotation parameters to radians
            Dim rxRads As Double = (rX / 3600) / 180 * Math.PI
            Dim ryRads As Double = (rY / 3600) / 180 * Math.PI
            Dim rzRads As Double = (rZ / 3600) / 180 * Math.PI

            'rotate
            Dim m11, m12, m13 As Double
            Dim m21, m22, m23 As Double
            Dim m31, m32, m33 As Double
            Dim a2, b2, c2 As Double
            Dim dX2, dY2, dZ2 As Double
            Dim p, q As Double
            ' The signs in this matrix set the direction convention of rX, rY and rZ; negating
            ' them reverses the rotation applied.
            m11 = Math.Cos(ryRads) * Math.Cos(rzRads)
            m12 = Math.Cos(ryRads) * Math.Sin(rzRads)
            m13 = (-1 * Math.Sin(ryRads))
            m21 = (Math.Sin(rxRads) * Math.Sin(ryRads) * Math.Cos(rzRads) - Math.Cos(rxRads) * Math.Sin(rzRads))
            m22 = (Math.Sin(rxRads) * Math.Sin(ryRads) * Math.Sin(rzRads) + Math.Cos(rxRads) * Math.Cos(rzRads))
            m23 = Math.Sin(rxRads) * Math.Cos(ryRads)
            m31 = (Math.Cos(rxRads) * Math.Sin(ryRads) * Math.Cos(rzRads) + Math.Sin(rxRads) * Math.Sin(rzRads))
            m32 = (Math.Cos(rxRads) * Math.Sin(ryRads) * Math.Sin(rzRads) - Math.Sin(rxRads) * Math.Cos(rzRads))
            m33 = Math.Cos(rxRads) * Math.Cos(ryRads)
            dX2 = (m11 * a) + (m12 * b) + (m13 * c)
            dY2 = (m21 * a) + (m22 * b) + (m23 * c)
            dZ2 = (m31 * a) + (m32 * b) + (m33 * c)

            'apply scale change
            dX2 *= s
            dY2 *= s
            dZ2 *= s

            'apply shift
            a2 = dX2 + Me.dX
            b2 = dY2 + Me.dY
            c2 = dZ2 + Me.dZ

            'compute spheroidal values
            p = System.Math.Sqrt((a2 * a2) + (b2 * b2))
            q = System.Math.Sqrt(p * p + c2 * c2)
            ' First latitude estimate from the parametric relation; the lines below refine it
            ' once, with no further iteration.
            Dim lat As Double = Math.Atan(((c2 / p) * (1 - flattening + ((eccentricitySquared * dA) / q))))
            ' Atan2 keeps the full longitude range (−π, π], where Atan of b2/a2 alone would fold
            ' east and west together.
            dLonRads = Math.Atan2(b2, a2)

            dN = (c2 * (1 - flattening)) + eccentricitySquared * dA * (Math.Sin(lat) * Math.Sin(lat) * Math.Sin(lat))
            Dim dD As Double = (1 - flattening) * (p - eccentricitySquared * dA * (Math.Cos(lat) * Math.Cos(lat) * Math.Cos(lat)))
            ' Atan keeps the refined latitude within ±90°. It replaces dLatRads and then feeds the
            ' height, which overwrites dHeight, so the input height is gone after the call.
            dLatRads = Math.Atan(dN / dD)

            'compute ellipsoid height
            Me.dHeight = p * Math.Cos(dLatRads) + (c2 * Math.Sin(dLatRads)) - (dA * (Math.Sqrt(1 - (eccentricitySquared * Math.Sin(dLatRads) * Math.Sin(dLatRads)))))
            Me.transHeight = Me.dHeight

        Catch ex As Exception
            MsgBox("Error calculating spheroidal transforms.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "Geodetics.calculateTransform()")
        End Try

    End Sub

    ''' <summary>
    ''' Shifts are in metres, rotations in arc seconds and scale in ppm. The values are only stored
    ''' here and are read by CalculateTransform.
    ''' </summary>
    Public Sub setTransformValues(ByVal dx As Double, ByVal dy As Double, ByVal dz As Double, _
                ByVal rx As Double, ByVal ry As Double, ByVal rz As Double, ByVal scale As Double)

        'initialise transformation values according to computed vales between
        'current and target datum.

        Try
            Me.dX = dx              'initialise shift
            Me.dY = dy
            Me.dZ = dz
            Me.rX = rx              'initialise rotation
            Me.rY = ry
            Me.rZ = rz
            Me.xyzScale = scale     'initialise scale

        Catch ex As Exception
            MsgBox("Error initialising tranformation values.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "Geodetics.setTransformValues()")
        End Try

    End Sub

    ''' <summary>
    ''' First export line: spheroid name, semi-major axis and 1/f. For WGS-84 the text is fixed and
    ''' does not come from dA or dOneOnF.
    ''' </summary>
    Public Function getTransformValueString1() As String
        Dim s As String         'return value

        If (ceeMain.spheroidIsWGS84()) Then
            s = "WGS-84" + " " + "6378137.000 298.257223563"
        Else
            s = "USER " & Globals.formatter(dA, 7, 3) & " " & Globals.formatter(dOneOnF, 3, 9)
        End If

        Return s
    End Function

    Public Function getTransformValueString2() As String
        Dim v As String
        ' Order is dX, dY, dZ, rX, rY, rZ, scale, separated by single spaces.
        v = Globals.formatter(dX, 1, 2) & " " & Globals.formatter(dY, 1, 2) & " " & Globals.formatter(dZ, 1, 2)
        v = v & " " & Globals.formatter(rX, 1, 5) & " " & Globals.formatter(rY, 1, 5) & " " & Globals.formatter(rZ, 1, 5)
        v = v & " " & Globals.formatter(xyzScale, 1, 5)
        Return v
    End Function

    ''' <summary>
    ''' Degrees, minutes and seconds are taken as magnitudes and the sign comes only from IsNorth.
    ''' Example: 33° 52' 30" with IsNorth False gives −33.875°, about −0.59123 rad.
    ''' </summary>
    Public Sub LatitudeToRadians()
        Try
            Dim d As Double = iLatDegs + (iLatMins / 60) + (dLatSecs / 3600)
            Me.dLatRads = (d / 180) * Math.PI
            Me.dLatRads = IIf(Me.bIsNorth, Me.dLatRads, -1 * Me.dLatRads)

        Catch ex As Exception
            MsgBox("Error converting latitude to radians.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "Geodetics.LatitudeToRadians()")
        End Try

    End Sub

    ''' <summary>
    ''' Same rule with IsEast: the parts are summed as given and the total is negated when IsEast is
    ''' False.
    ''' </summary>
    Public Sub LongitudeToRadians()
        Try
            Dim d As Double = iLonDegs + (iLonMins / 60) + (dLonSecs / 3600)
            Me.dLonRads = (d / 180) * Math.PI
            Me.dLonRads = IIf(Me.bIsEast, Me.dLonRads, -1 * Me.dLonRads)

        Catch ex As Exception
            MsgBox("Error converting longitude to radians.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "Geodetics.LongitudeToRadians()")
        End Try

    End Sub

    ''' <summary>
    ''' Splits dLonRads into whole degrees, whole minutes and seconds rounded to four decimals.
    ''' Example: 151.5125° gives 151, 30, 45.0. The parts are stored as magnitudes and IsEast is not
    ''' updated, so the hemisphere must be read from the radian value.
    ''' </summary>
    Public Sub RadiansToLongitude()
        Try
            Dim d As Double = dLonRads * 180 / Math.PI
            ' Whole degrees are cut toward zero. For −151.5 this gives −151 and leaves −0.5, so
            ' minutes and seconds share the sign of degrees until the absolute values below.
            Me.iLonDegs = Fix(d)
            d = d - iLonDegs
            d = d * 60
            Me.iLonMins = Fix(d)
            d = d - iLonMins
            Me.dLonSecs = Math.Round((d * 60), 4)
            Me.iLonDegs = IIf(Me.iLonDegs < 0, -1 * Me.iLonDegs, Me.iLonDegs)
            Me.iLonMins = IIf(Me.iLonMins < 0, -1 * Me.iLonMins, Me.iLonMins)
            Me.dLonSecs = IIf(Me.dLonSecs < 0, -1 * Me.dLonSecs, Me.dLonSecs)
            ' Rounding can reach 60 seconds, which carries into the minutes and degrees.
            If Me.dLonSecs >= 60 Then Me.dLonSecs -= 60 : Me.iLonMins += 1
            If Me.iLonMins >= 60 Then Me.iLonMins -= 60 : Me.iLonDegs += 1

        Catch ex As Exception
            MsgBox("Error converting radians to longitude.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "Geodetics.RadiansToLongitude()")
        End Try

    End Sub

    ''' <summary>
    ''' Same split for dLatRads; IsNorth is not updated.
    ''' </summary>
    Public Sub RadiansToLatitude()
        Try
            Dim d As Double = dLatRads * 180 / Math.PI
            Me.iLatDegs = Fix(d)
            d = d - iLatDegs
            d = d * 60
            Me.iLatMins = Fix(d)
            d = d - iLatMins
            Me.dLatSecs = Math.Round((d * 60), 4)
            Me.iLatDegs = IIf(Me.iLatDegs < 0, -1 * Me.iLatDegs, Me.iLatDegs)
            Me.iLatMins = IIf(Me.iLatMins < 0, -1 * Me.iLatMins, Me.iLatMins)
            Me.dLatSecs = IIf(Me.dLatSecs < 0, -1 * Me.dLatSecs, Me.dLatSecs)
            ' Rounding can reach 60 seconds, which carries into the minutes and degrees.
            If Me.dLatSecs >= 60 Then Me.dLatSecs -= 60 : Me.iLatMins += 1
            If Me.iLatMins >= 60 Then Me.iLatMins -= 60 : Me.iLatDegs += 1

        Catch ex As Exception
            MsgBox("Error converting radians to latitude.", MsgBoxStyle.Exclamation)
            Log.logError(ex, "Geodetics.RadiansToLatitude()")
        End Try

    End Sub

    Public ReadOnly Property Northing() As Double
        Get
            Return hiresNorthing
        End Get
    End Property

    Public ReadOnly Property Easting() As Double
        Get
            Return hiresEasting
        End Get
    End Property

    Public ReadOnly Property TransformLat() As CeeStructures.Latitude
        Get
            Return transLatitude
        End Get
    End Property

    Public ReadOnly Property TransformLon() As CeeStructures.Longitude
        Get
            Return transLongitude
        End Get
    End Property

    Public ReadOnly Property TransformHeight() as Double
    Get
        Return me.transHeight
    End Get
    End Property

    Public Property LatitudeRadians() As Double
        Get
            Return dLatRads
        End Get
        Set(ByVal value As Double)
            dLatRads = value
        End Set
    End Property

    Public Property LongitudeRadians() As Double
        Get
            Return dLonRads
        End Get
        Set(ByVal value As Double)
            dLonRads = value
        End Set
    End Property

    Public Property LongitudeDegrees() As Integer
        Get
            Return iLonDegs
        End Get
        Set(ByVal value As Integer)
            iLonDegs = value
        End Set
    End Property

    Public Property LongitudeMinutes() As Integer
        Get
            Return iLonMins
        End Get
        Set(ByVal value As Integer)
            iLonMins = value
        End Set
    End Property

    Public Property LongitudeSeconds() As Double
        Get
            Return dLonSecs
        End Get
        Set(ByVal value As Double)
            dLonSecs = value
        End Set
    End Property

    Public Property IsEast() As Boolean
        Get
            Return bIsEast
        End Get
        Set(ByVal value As Boolean)
            bIsEast = value
        End Set
    End Property

    Public Property LatitudeDegrees() As Integer
        Get
            Return iLatDegs
        End Get
        Set(ByVal value As Integer)
            iLatDegs = value
        End Set
    End Property

    Public Property LatitudeMinutes() As Integer
        Get
            Return iLatMins
        End Get
        Set(ByVal value As Integer)
            iLatMins = value
        End Set
    End Property

    Public Property LatitudeSeconds() As Double
        Get
            Return dLatSecs
        End Get
        Set(ByVal value As Double)
            dLatSecs = value
        End Set
    End Property

    Public Property IsNorth() As Boolean
        Get
            Return bIsNorth
        End Get
        Set(ByVal value As Boolean)
            bIsNorth = value
        End Set
    End Property

    ''' <summary>
    ''' Input height for CalculateTransform and, after it runs, the transformed height.
    ''' </summary>
    Public Property EllipsoidHeight() As Double
        Get
            Return dHeight
        End Get
        Set(ByVal value As Double)
            dHeight = value
        End Set
    End Property


End Class
