/*
 * These tests exercise the position pieces directly, without a sample file. ggaPARSE reads a GGA
 * sentence under a culture whose decimal separator is a comma. Geodetics keeps the height and maps
 * a longitude below -180 back onto its meridian. averageData rewrites a sentence into a raw row.
 * Utm56 builds a Geodetics with the same spheroid and grid numbers Survey passes to the
 * converters. That is why the expected easting and northing, 517417.431 and 6972711.785, also
 * appear in the first row of SV240315_01.csv.
 */
using System;
using System.Globalization;
using System.Threading;
using Xunit;

namespace ralroNor.Tests
{
    /// <summary>
    /// The position pieces that every MIRAZO conversion runs each GGA sentence through: ggaPARSE,
    /// Geodetics and averageData's raw rows.
    /// </summary>
    public class GpsTests
    {
        static Geodetics Utm56()
        {
            // 6378137 and 298.257223563 are WGS-84's semi-major axis and inverse flattening. 153
            // is zone 56's central meridian, and 0.9996, 10000000 and 500000 are UTM's scale
            // factor, southern false northing and false easting.
            return new Geodetics(6378137, 298.257223563, 153, 0, 0.9996, 10000000, 500000, 153);
        }

        static double Radians(double degrees)
        {
            return degrees * Math.PI / 180;
        }

        [Fact]
        public void GgaIsReadWithADecimalPointWhateverTheCulture()
        {
            // The thread's culture is saved and restored in finally, so de-DE cannot leak into
            // later tests on this thread, even when parsing throws.
            CultureInfo culture = Thread.CurrentThread.CurrentCulture;
            ggaPARSE gga = new ggaPARSE();
            gga.setTransformationVariables(6378137, 298.257223563, 153, 0, 0.9996, 10000000, 500000, 0, 0, 0, 0, 0, 0, 0);
            try
            {
                // de-DE uses a comma as its decimal separator, so a culture-bound parse would
                // misread values such as 0.8 and 2722.12345.
                Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
                gga.ggaPARSEe("$GPGGA,095958.00,2722.12345,S,15310.56780,E,4,14,0.8,1.234,M,38.456,M,1.0,0001*59");
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = culture;
            }
            Assert.Equal(0, gga.error);
            // Easting and northing are rounded to millimetres before comparing; hdop is a float
            // and is compared as 0.8f.
            Assert.Equal(Tuple.Create(517417.431, 6972711.785, 0.8f), Tuple.Create(Math.Round(gga.utmEasting, 3), Math.Round(gga.utmNorthing, 3), gga.hdop));
        }

        [Fact]
        public void TheTransformedHeightIsKept()
        {
            Geodetics g = Utm56();
            g.LatitudeRadians = Radians(-27.5);
            g.LongitudeRadians = Radians(153.5);
            g.EllipsoidHeight = 40;
            g.CalculateTransform();
            // The last argument asks for agreement to three decimal places.
            Assert.Equal(40, g.TransformHeight, 3);
        }

        /// <summary>153.5° E given as −206.5°, as a transform across ±180° can leave it.</summary>
        [Fact]
        public void AnEastLongitudeGivenBelowZeroKeepsItsMeridian()
        {
            // Both objects come from the same factory and get the same IsEast and latitude, so
            // longitude is the only difference.
            Geodetics g = Utm56(), expected = Utm56();
            g.IsEast = expected.IsEast = true;
            g.LatitudeRadians = expected.LatitudeRadians = Radians(-27.5);
            // -206.5 + 360 = 153.5, the same meridian as the expected object's.
            g.LongitudeRadians = Radians(-206.5);
            expected.LongitudeRadians = Radians(153.5);
            g.CalculateGrid();
            expected.CalculateGrid();
            Assert.Equal(Tuple.Create(expected.Easting, expected.Northing), Tuple.Create(g.Easting, g.Northing));
        }

        [Fact]
        public void ARawRowKeepsItsColumnsWhenThePositionIsEmpty()
        {
            // When the degrees are split off, the empty latitude and longitude each gain one
            // comma, so the row keeps its columns: four empty fields after the time become six.
            // The last field, carrying *48, is dropped, so the row ends in "M,".
            Assert.Equal("POSGGA,095957.00,,,,,,,0,00,99.9,,M,,M,",
                new averageData(0).addCommaInNMEAstring("$GPGGA,095957.00,,,,,0,00,99.9,,M,,M,,*48"));
        }
    }
}
