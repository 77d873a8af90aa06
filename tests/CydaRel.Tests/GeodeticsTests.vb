''' <summary>
''' Geodetics, which every EVLATEC Pro output uses to put a fix on the grid and to write its
''' latitude and longitude back out.
''' </summary>
Public Class GeodeticsTests

    Private Shared Function Utm56() As Geodetics
        Return New Geodetics(6378137, 298.257223563, 153, 0, 0.9996, 10000000, 500000)
    End Function

    Private Shared Function Radians(ByVal degrees As Double) As Double
        Return degrees * Math.PI / 180
    End Function

    ''' <summary>153.5° E given as −206.5°, as a transform across ±180° can leave it.</summary>
    <Fact>
    Public Sub AnEastLongitudeGivenBelowZeroKeepsItsMeridian()
        Dim g As Geodetics = Utm56()
        g.IsEast = True
        g.LatitudeRadians = Radians(-27.5)
        g.LongitudeRadians = Radians(-206.5)
        g.CalculateGrid()
        Dim expected As Geodetics = Utm56()
        expected.CalculateGrid(-27, 30, 0, 153, 30, 0)
        Assert.Equal(expected.Easting, g.Easting, 3)
        Assert.Equal(expected.Northing, g.Northing, 3)
    End Sub

    ''' <summary>A ten-thousandth of a second of arc past a whole degree has no whole minute.</summary>
    <Fact>
    Public Sub DegreesAndMinutesAreWholePartsOfTheAngle()
        Dim g As Geodetics = Utm56()
        g.LongitudeRadians = Radians(153 + 0.0001 / 3600)
        g.LatitudeRadians = Radians(-(27 + 0.0001 / 3600))
        g.RadiansToLongitude()
        g.RadiansToLatitude()
        Assert.Equal(Tuple.Create(153, 0, 0.0001), Tuple.Create(g.LongitudeDegrees, g.LongitudeMinutes, g.LongitudeSeconds))
        Assert.Equal(Tuple.Create(27, 0, 0.0001), Tuple.Create(g.LatitudeDegrees, g.LatitudeMinutes, g.LatitudeSeconds))
    End Sub

End Class
