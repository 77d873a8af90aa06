/*
 * Parses NMEA GGA sentences into position, fix quality and height fields, then converts each
 * position to grid easting and northing through a fresh Geodetics object. That object is built
 * from settings passed in through setTransformationVariables, so those settings need to be set
 * first. The error field is 1 after a sentence that failed and 0 after one that parsed and
 * converted, and a failed sentence may leave fields partly updated. A separate method picks the
 * latitude, longitude and altitude standard deviations out of GST sentences as strings and sets
 * gstValid.
 */
using System;
using System.Globalization;

namespace ralroNor
{
	public class ggaPARSE
	{
		public int error;
		
		public double gpsTime;
		
		public double latitude;
		public double longitude;
		public char latitude_ns;
		public char longitude_ns;
		public int quality;
		public int no_of_sat;
		public float hdop;
		public float meanSeaLevel;
		public char meanSeaLevelUnit;
		public float geoidSeparation;
		public int geoidSeparationUnit;
		public float age;
		public int stationID;
		
		// transformeded variables
		
		public double utmEasting;
		public double utmNorthing;
		public double latitudeDeg;
		public double latitudeDec;
		public double longitudeDeg;
		public double longitudeDec;
		public float latitude_degree;
		public float longitude_degree;
		
		public double latitudeRaw;
		public double longitudeRaw;
		
		/// <summary>
		/// Replaced for every GGA sentence, keeping the state of the last conversion.
		/// </summary>
		public Geodetics gs;
		
		// GST fields
		
		public bool gstValid;
		public string gstSemiMajorAxis;
		public string gstStdDevLat;
		public string gstStdDevLon;
		public string gstStdDevAlt;
		
		// Workspace variables
		
        private double dA;
        private double dOneOnF;
        private double dLon0;
        private double dLat0;
        private double dCMScale;
        private double dFalseN;
        private double dFalseE;
        private double dX;
        private double dY;
        private double dZ;
        private double rX;
        private double rY;
        private double rZ;
        private double scaleFactor;
		
		public ggaPARSE()
		{
			gstValid = false;
		}
		
		/// <summary>
		/// Passes conversion variables into the parser object
		/// </summary>
		public void setTransformationVariables(double _dA, double _dOneOnF, double _dLon0, double _dLat0, 
			double _dCMScale, double _dFalseN, double _dFalseE, double _dX, double _dY, double _dZ,
			double _rX, double _rY, double _rZ, double _scaleFactor)
		{
			// Values are only stored; ggaPARSEe reads them when it builds its Geodetics, so a
			// change affects the next sentence.
			this.dA = _dA;
			this.dOneOnF = _dOneOnF;
			this.dLon0 = _dLon0;
			this.dLat0 = _dLat0;
			this.dCMScale = _dCMScale;
			this.dFalseN = _dFalseN;
			this.dFalseE = _dFalseE;
			this.dX = _dX;
			this.dY = _dY;
			this.dZ = _dZ;
			this.rX = _rX;
			this.rY = _rY;
			this.rZ = _rZ;
			this.scaleFactor = _scaleFactor;
		}
		
		/// <summary>
		/// parses an nmea string assuming it is of the GGA variety
		/// </summary>
		public void ggaPARSEe(string nmeaString)
		{
			// Set before any work so that every early return or exception leaves 1; only the last
			// line of the method clears it.
			error = 1;
			
			try
			{
				string[] saNmeaParts = nmeaString.Split(new Char [] {','});
				
				// A full GGA sentence split on commas gives 15 parts, from the header to the
				// station ID with its checksum; any other count returns with error left at 1.
				if (saNmeaParts.Length != 15)
				{
					return;
				}
				
				gpsTime = System.Convert.ToDouble(saNmeaParts[1], CultureInfo.InvariantCulture);
				
				latitudeRaw = System.Convert.ToDouble(saNmeaParts[2], CultureInfo.InvariantCulture);
				// Convert.ToChar needs a one-character string, so an empty or longer hemisphere
				// field throws and the sentence fails.
				latitude_ns = System.Convert.ToChar(saNmeaParts[3]);
				
				// The field is ddmm.mmmm, and everything before the two digits ahead of the point
				// is degrees: 3352.5000 gives 33 degrees and 52.5 minutes, so latitude is 33.875.
				// A field with no point makes the Substring length negative and throws.
				latitudeDeg = System.Convert.ToDouble(saNmeaParts[2].Substring(0,saNmeaParts[2].IndexOf( '.' )-2), CultureInfo.InvariantCulture);
				saNmeaParts[2] = saNmeaParts[2].Substring(saNmeaParts[2].IndexOf( '.' )-2);
				latitudeDec = System.Convert.ToDouble(saNmeaParts[2], CultureInfo.InvariantCulture);
				latitude = latitudeDeg + (latitudeDec/60);
				
				// Account for negative latitudes
				
				if (latitude_ns == 'S')
				{
					latitude = -1 * latitude;
					latitudeRaw = -1 * latitudeRaw;
				}
				
				longitudeRaw = System.Convert.ToDouble(saNmeaParts[4], CultureInfo.InvariantCulture);
				longitude_ns = System.Convert.ToChar(saNmeaParts[5]);
				
				// Same split for longitude, where degrees take three digits: 15112.3000 gives 151
				// degrees and 12.3 minutes, about 151.205.
				longitudeDeg = System.Convert.ToDouble(saNmeaParts[4].Substring(0,saNmeaParts[4].IndexOf( '.' )-2), CultureInfo.InvariantCulture);
				saNmeaParts[4] = saNmeaParts[4].Substring(saNmeaParts[4].IndexOf( '.' )-2);
				longitudeDec = System.Convert.ToDouble(saNmeaParts[4], CultureInfo.InvariantCulture);
				longitude = longitudeDeg + (longitudeDec/60);
				
				// Account for negative longitudes
				
				if (longitude_ns == 'W')
				{
					longitude = -1 * longitude;
					longitudeRaw = -1 * longitudeRaw;
				}
				
				quality = System.Convert.ToInt16(saNmeaParts[6]);
				no_of_sat = System.Convert.ToInt16(saNmeaParts[7]);
				hdop = (float)System.Convert.ToDouble(saNmeaParts[8], CultureInfo.InvariantCulture);
				meanSeaLevel = (float)System.Convert.ToDouble(saNmeaParts[9], CultureInfo.InvariantCulture);
				meanSeaLevelUnit = System.Convert.ToChar(saNmeaParts[10]);
				
				// Geoid separation may be missing from the record
				
				if (saNmeaParts[11] != "")
				{
					geoidSeparation = (float)System.Convert.ToDouble(saNmeaParts[11], CultureInfo.InvariantCulture);
					geoidSeparationUnit = System.Convert.ToChar(saNmeaParts[12]);
				}
				else
				{
					// With no separation, the ellipsoid height passed on below is the mean sea
					// level value alone.
					geoidSeparation = 0;
					geoidSeparationUnit = 'Z';
				}
				
				// Do the transformation
				
				gs = new Geodetics(this.dA, this.dOneOnF, this.dLon0, this.dLat0, 
		           this.dCMScale, this.dFalseN, this.dFalseE, this.dCMScale);
				
				// The Geodetics built just above is new for every sentence, so no position or
				// height carries over from earlier sentences; only the stored settings do.
				gs.setTransformValues(this.dX, this.dY, this.dZ, this.rX, this.rY, this.rZ, this.scaleFactor);
				
				// Minutes are split again for Geodetics, so 52.5 minutes gives 52 minutes and 30
				// seconds; the sign goes through IsNorth because latitudeDeg is unsigned.
				gs.LatitudeDegrees = (int)latitudeDeg;
				gs.LatitudeMinutes = (int)latitudeDec;
				gs.LatitudeSeconds = (latitudeDec - (int)latitudeDec) * 60;
				
				if (latitude_ns == 'S')
				{
					gs.IsNorth = false;
				}
				else
				{
					gs.IsNorth = true;
				}
				
				gs.LatitudeToRadians();
				
				gs.LongitudeDegrees = (int)longitudeDeg;
				gs.LongitudeMinutes = (int)longitudeDec;
				gs.LongitudeSeconds = (longitudeDec - (int)longitudeDec) * 60;
				
				if (longitude_ns == 'W')
				{
					gs.IsEast = false;
				}
				else
				{
					gs.IsEast = true;
				}
				
				gs.LongitudeToRadians();
				
				gs.EllipsoidHeight = meanSeaLevel+geoidSeparation;
				
				// Must run before CalculateGrid, which reads the latitude and longitude this call
				// rewrites.
				gs.CalculateTransform();
				
				gs.CalculateGrid();
				
				utmEasting = gs.Easting;
				utmNorthing = gs.Northing;
			}
			
			catch (Exception)
			{
				// Fields set before the failure keep their new values and the rest keep the
				// previous sentence's values; error stays 1.
				return;
			}
			
			error = 0;
		}
		
		/// <summary>
		/// Reads only parts 6 to 8 of a GST sentence, so fewer than 9 parts returns with every GST
		/// field unchanged; gstValid becomes true on the first accepted sentence and is not reset
		/// here.
		/// </summary>
		public void gstPARSEe(string nmeaString)
		{
			string[] saNmeaParts = nmeaString.Split(new Char [] {','});
			
			if (saNmeaParts.Length < 9)
			{
				return;
			}
			
			gstValid = true;
			
			gstStdDevLat = saNmeaParts[6];
			gstStdDevLon = saNmeaParts[7];
			// The last value carries the checksum, so it is cut at '*': 1.2*6A becomes 1.2.
			gstStdDevAlt = saNmeaParts[8].Split('*')[0];
		}
	}
}
