/*
 * Converts a geographic position into grid easting and northing on a Transverse Mercator
 * projection, optionally after a seven-parameter datum shift. The position comes in as degrees,
 * minutes, seconds and hemisphere flags. A caller sets those angle parts and calls
 * LatitudeToRadians and LongitudeToRadians. It then sets EllipsoidHeight and the shift values, and
 * calls CalculateTransform and then CalculateGrid, in that order. CalculateTransform overwrites
 * the shared dLatRads, dLonRads and dHeight fields with the shifted position, and CalculateGrid
 * reads the latitude and longitude it left. Results come back through Northing, Easting and
 * TransformHeight, and exceptions in the constructors and conversion steps are shown in a message
 * box instead of being thrown.
 */
using System;
using System.Windows.Forms;

namespace ralroNor
{
	public class Geodetics
	{
		// work space member vars
		
		private double eccentricitySquared;
		/// <summary>
		/// Central meridian in radians, taken from dLon0, from which CalculateGrid measures the
		/// longitude difference uu; the default 153 degrees gives about 2.6704.
		/// </summary>
		private double cmRadians;
		private double semiMinorAxis;
		private double flattening;
		
		
		// transformation variables
		
		private double dX;
		private double dY;
		private double dZ;
		
		/// <summary>
		/// Rotations about the X, Y and Z axes in arc-seconds, turned into radians inside
		/// CalculateTransform.
		/// </summary>
		private double rX;
		private double rY;
		private double rZ;
		
		/// <summary>
		/// Scale change in parts per million; CalculateTransform multiplies the rotated coordinates
		/// by 1 + xyzScale / 1000000.
		/// </summary>
		private double xyzScale;
		
		/// <summary>
		/// Input height for CalculateTransform, which replaces it with the height on the target
		/// ellipsoid.
		/// </summary>
		private double dHeight;
		
		private double transLat;
		private double transLon;
		
		private double dA;
        private double dOneOnF;
        private double dLon0;
        private double dLat0;
        private double dCMScale;
        private double dCMeridian;
        private double dFalseN;
        private double dFalseE;
        
		private double dLonRads;
		/// <summary>
		/// Latitude in radians, positive north, written by LatitudeToRadians, the LatitudeRadians
		/// setter and CalculateTransform, and read by CalculateGrid.
		/// </summary>
		public double dLatRads;

		private double dTLonRads; 
		private double dTLatRads; 

		private int iLatDegs;
		private int iLatMins;
		private double dLatSecs;
		private bool bIsNorth;
		
		private int iLonDegs;
		private int iLonMins;
		private double dLonSecs;
		private bool bIsEast;
		
		
		// tranformed heitght
		
		private double transHeight;
		
		// gird constants
		
		private double hiresEasting;
		private double hiresNorthing;

		
		/// <summary>
		/// Sets up a projection with central meridian 153 degrees, scale 0.9996 on that meridian,
		/// false northing 10000000 and false easting 500000, on the semi-major axis and inverse
		/// flattening read from constSettings; if anything throws, the message box appears and the
		/// derived fields stay zero.
		/// </summary>
		public Geodetics()
		{
			try
			{
				dA = constSettings.defWGS84_A;
				dOneOnF = constSettings.defWGS84_OneOnF;
				dLon0 = 153.0;
				dLat0 = 0.0;
				dCMScale = 0.9996;
				dFalseN = 10000000;
				dFalseE = 500000;
			
				// Derived once here and read by both calculations; nothing else in the class
				// updates them.
				this.flattening = (1/dOneOnF);
				this.semiMinorAxis = dA * (1-flattening);
				this.cmRadians = dLon0 * Math.PI / 180;
				// The first eccentricity squared, e^2 = 2f - f^2. Example: f = 1/298.257223563
				// gives about 0.00669438.
				this.eccentricitySquared = 2*flattening - flattening*flattening;
			}
			
			catch
			{
				MessageBox.Show("Error creating Geodetics object.");
			}
		}
		
		/// <summary>
		/// Same setup as the default constructor, with every projection and ellipsoid value
		/// supplied by the caller; lon0 in degrees becomes the central meridian used by
		/// CalculateGrid.
		/// </summary>
		public Geodetics(double a, double oneonf, double lon0, double lat0, double cmscale, double falsenorth, double falseeast, double cmeridian)
		{
			try
			{
				dA = a;
				dOneOnF = oneonf;
				dLon0 = lon0;
				dLat0 = lat0;
				dCMScale = cmscale;
				dFalseN = falsenorth;
				dFalseE = falseeast;
				dCMeridian = cmeridian;
			
				this.flattening = (1/dOneOnF);
				this.semiMinorAxis = dA * (1-flattening);
				this.cmRadians = dLon0 * Math.PI / 180;
				this.eccentricitySquared = 2*flattening - flattening*flattening;
			}
			
			catch
			{
				MessageBox.Show("Error creating Geodetics object.");
			}
		}
		
		public void CalculateGrid(double latdeg, double latmin, double latsec, double londeg, double lonmin, double lonsec)
		{
			
		}
		
		/// <summary>
		/// Performs the converion from lat, lon to UTM
		/// </summary>
		public void CalculateGrid()
		{
			// Sums the Transverse Mercator series: the meridian arc to the latitude plus even
			// powers of the longitude difference give the northing, and odd powers give the
			// easting, each scaled by dCMScale and offset by the false values.
			try
			{
				// Do hires conversion
				
				double A = 1 - (eccentricitySquared/4) - (3*Math.Pow(eccentricitySquared,2))/64 - (5*Math.Pow(eccentricitySquared,3.0))/256;
				// A, B, C and D are coefficients of the meridian arc series in powers of e^2;
				// term5 below multiplies them by dA and by sines of 2, 4 and 6 times the latitude.
				double B = 3 * (eccentricitySquared + Math.Pow(eccentricitySquared,2)/4 + (15*Math.Pow(eccentricitySquared,3))/128) / 8;
				double C = 15 * (Math.Pow(eccentricitySquared,2) + 3 * Math.Pow(eccentricitySquared,3)/4) / 256;
				double D = (35 * Math.Pow(eccentricitySquared,3)) / 3072;
				
				
				// A longitude on the other side of +-180 degrees is turned by a full circle into
				// the hemisphere that IsEast names, which keeps the meridian.
				if (IsEast)
				{
					// Example: a longitude of -179 degrees with IsEast true becomes 181 degrees,
					// about 3.159 radians, so uu is 28 degrees from a 153 degree meridian rather
					// than -332.
					if (dLonRads < 0)
					{
						dLonRads = 2 * Math.PI + dLonRads;
					}
				}
			
				else
				{
					if (dLonRads > 0.0)
					{
						dLonRads = dLonRads - 2 * Math.PI;
					}
				}
				
				// uu is the longitude difference from the central meridian; tt is the meridional
				// radius of curvature and vv the radius in the prime vertical at this latitude,
				// and their ratio vv/tt recurs in the higher terms.
				double uu = dLonRads - cmRadians;
				double tt = dA*(1-eccentricitySquared) / Math.Pow((1-eccentricitySquared * Math.Pow(Math.Sin(dLatRads),2.0)) , 1.5);
				double vv = dA / Math.Pow((1-eccentricitySquared * Math.Pow(Math.Sin(dLatRads),2.0)) , 0.5);
				
				// term5 is the meridian arc length from the equator. Example: at latitude 0 every
				// sine is zero, so term5 through term9 are 0 and the northing is exactly dFalseN,
				// 10000000 with the default constructor.
				double term1 = dA * A * dLatRads;
				double term2 = -(dA * B * Math.Sin(2 * dLatRads));
				double term3 = dA * C * Math.Sin(4 * dLatRads);
				double term4 = -(dA * D * Math.Sin(6 * dLatRads));
				double term5 = term1 + term2 + term3+ term4;
				
				double term6 = vv * Math.Sin(dLatRads) * Math.Pow(uu,2) * Math.Cos(dLatRads) / 2;
				double term7 = vv * Math.Sin(dLatRads) * Math.Pow(uu,4) * Math.Pow(Math.Cos(dLatRads),3) * (4 * Math.Pow((vv/tt),2) + vv/tt - Math.Pow(Math.Tan(dLatRads),2))/24;
				double term8 = vv * Math.Sin(dLatRads) * Math.Pow(uu,6) * Math.Pow(Math.Cos(dLatRads),5) * (8 * Math.Pow((vv/tt),4) * (11 - 24 * Math.Pow(Math.Tan(dLatRads),2)) - 28 * Math.Pow((vv/tt),3) * (1-6 * Math.Pow(Math.Tan(dLatRads),2)) + Math.Pow((vv/tt),2) * (1-32*Math.Pow(Math.Tan(dLatRads),2)) - vv/tt * (2*Math.Pow(Math.Tan(dLatRads),2)) + Math.Pow(Math.Tan(dLatRads),4)) / 720;
				double term9 = vv * Math.Sin(dLatRads) * Math.Pow(uu,8) * Math.Pow(Math.Cos(dLatRads),7) * (1385 - 3111 * Math.Pow(Math.Tan(dLatRads),2) + 543 * Math.Pow(Math.Tan(dLatRads),4) - Math.Pow(Math.Tan(dLatRads),6)) / 40320;
				
				hiresNorthing = dCMScale * (term5 + term6 + term7+ term8 + term9) + dFalseN;
				
				// At latitude 0 the tangents vanish and vv equals dA, so a point 1 degree east of
				// the meridian (uu about 0.017453) gives term10 of about dA * 0.017453 before
				// scaling.
				double term10 = vv* uu * Math.Cos(dLatRads);
				double term11 = vv* Math.Pow(uu,3) * Math.Pow(Math.Cos(dLatRads),3) * (vv/tt - Math.Pow(Math.Tan(dLatRads),2)) / 6;
				double term12 = vv* Math.Pow(uu,5) * Math.Pow(Math.Cos(dLatRads),5) * (4 * Math.Pow((vv/tt),3)*(1 - 6 * Math.Pow(Math.Tan(dLatRads),2)) + Math.Pow((vv/tt),2) * (1 + 8*Math.Pow(Math.Tan(dLatRads),2)) - vv/tt * (2 * Math.Pow(Math.Tan(dLatRads),2))+ Math.Pow(Math.Tan(dLatRads),4)) / 120;
				double term13 = vv* Math.Pow(uu,7) * Math.Pow(Math.Cos(dLatRads),7) * (61 - 479 * Math.Pow(Math.Tan(dLatRads),2) + 179 * Math.Pow(Math.Tan(dLatRads),4) - Math.Pow(Math.Tan(dLatRads),6)) / 5040;
				
				hiresEasting = dCMScale * (term10 + term11 + term12 + term13) + dFalseE;
			}
			
			catch
			{
				MessageBox.Show("Error calculating hi-resolution grid.");
			}
		}
		
		/// <summary>
		///  Performs the transformation from lat, lon to cartesian, converts and then converts back to lat, lon
		/// </summary>
		public void CalculateTransform()
		{
			try
			{
				// Works in three stages: the geodetic position becomes earth-centred X, Y, Z (sp,
				// sq, sr), is rotated, scaled and shifted to x, y, z, and is turned back into
				// latitude, longitude and height by a single closed-form step with no iteration.
				double f, e2;
				double v;
				double R1, R2, R3, R4, R5, R6, R7, R8, R9, R10, R11, R12;
				double x;
				double y;
				double z;
				double sp, sq, sr;
				double qp, qq, qr;
				double e, n;
				
				double p, RN, approxLat;
				
				// The source ellipsoid is fixed at WGS84 and does not come from dA and dOneOnF; only
				// the inverse step below uses the configured ellipsoid.
				f = 1/constSettings.defWGS84_OneOnF;
				e2 = 2*f - f*f;
				RN = constSettings.defWGS84_A/Math.Sqrt(1-e2*Math.Sin(dLatRads)*Math.Sin(dLatRads));
				
				// Standard geodetic-to-cartesian step with RN as the prime vertical radius; sr
				// uses (1 - e2) * RN for the Z axis.
				sp = (RN + dHeight) * (Math.Cos(dLatRads) * Math.Cos(dLonRads));
				sq = (RN + dHeight) * (Math.Cos(dLatRads) * Math.Sin(dLonRads));
				sr = ((1 - e2) * RN + dHeight) * Math.Sin(dLatRads);
				
				// Arc-seconds divided by 3600 give degrees, then divided by 180 and times pi give
				// radians, so 1 arc-second becomes about 0.00000485 radians.
				R1 = (rX / 3600) / 180 * Math.PI;
				R2 = (rY / 3600) / 180 * Math.PI;
				R3 = (rZ / 3600) / 180 * Math.PI;
				
				// R4 to R12 are the nine entries of the combined rotation matrix, row by row,
				// applied to (sp, sq, sr) below.
				R4 =  Math.Cos(R2) * Math.Cos(R3);
				R5 = Math.Cos(R2) * Math.Sin(R3);
				R6 = -1 * Math.Sin(R2);
				R7 = Math.Sin(R1) * Math.Sin(R2) * Math.Cos(R3) - Math.Cos(R1)*Math.Sin(R3);
				R8 = Math.Sin(R1) * Math.Sin(R2) * Math.Sin(R3) + Math.Cos(R1) * Math.Cos(R3);
				R9 = Math.Sin(R1) * Math.Cos(R2);
				R10 = Math.Cos(R1) * Math.Sin(R2) * Math.Cos(R3) + Math.Sin(R1) * Math.Sin(R3);
				R11 = Math.Cos(R1) * Math.Sin(R2) * Math.Sin(R3) - Math.Sin(R1) * Math.Cos(R3);
				R12 = Math.Cos(R1) * Math.Cos(R2);
				
				qp = R4 * sp + R5 * sq + R6 * sr;
				qq = R7 * sp + R8 * sq + R9 * sr;
				qr = R10 * sp + R11 * sq + R12 * sr;
				
				// Example: a scale of 2.5 gives v = 1.0000025, stretching every coordinate by 2.5
				// millionths before the shift is added.
				v = 1 + xyzScale / 1000000;
				
				qp = qp * v;
				qq = qq * v;
				qr = qr * v;
				
				x = qp + dX;
				y = qq + dY;
				z = qr + dZ;
				
				// e is the distance from the Z axis and n the distance from the centre; approxLat
				// is a first latitude estimate that p and the reused RN refine once.
				e = Math.Sqrt(x*x + y*y);
				n = Math.Sqrt(e*e + z*z);
				
				approxLat = Math.Atan(z / e * (1- this.flattening + this.eccentricitySquared*dA/n));
				
				// Atan2 gives a longitude from -pi to pi, which CalculateGrid later rewraps
				// according to IsEast.
				dLonRads = Math.Atan2(y , x);
				
				p = z*(1 - this.flattening) + this.eccentricitySquared * dA * 
						Math.Sin(approxLat) * Math.Sin(approxLat) * Math.Sin(approxLat);
				
				RN = (1 - this.flattening) * (e - this.eccentricitySquared * dA * 
					Math.Cos(approxLat) * Math.Cos(approxLat) * Math.Cos(approxLat));
				
				// RN now holds the denominator of the latitude's tangent, no longer the prime
				// vertical radius; Atan keeps the result within -pi/2 to pi/2.
				dLatRads = Math.Atan((p) / (RN));
				
				// Height above the target ellipsoid from the cartesian point and the new latitude;
				// it replaces dHeight, so a second call applies the shift again to the already
				// shifted position.
				dHeight = e * Math.Cos(dLatRads);
				dHeight = dHeight + z * Math.Sin(dLatRads);
				dHeight = dHeight - dA* Math.Sqrt(1 - this.eccentricitySquared * Math.Sin(dLatRads) * Math.Sin(dLatRads));
				transHeight = dHeight;
			}
			
			catch
			{
				MessageBox.Show("Error calculating spheroidal transforms.");
			}
		}
		
		/// <summary>
		/// Sets member variables for the x,y,z & rotation variables
		/// </summary>
		public void setTransformValues(double dx, double dy, double dz, double rx, double ry, double rz, double scale)
		{
			try
			{
				// Only stored here; they take effect at the next CalculateTransform.
				dX = dx;
				dY = dy;
				dZ = dz;
				rX = rx;
				rY = ry;
				rZ = rz;
				xyzScale = scale;
			}
			
			catch
			{
				MessageBox.Show("Error initialising tranformation values.");
			}
		}
		
		/// <summary>
		/// Example: 33 degrees, 52 minutes and 30.0 seconds give 33.875 degrees, about 0.59123
		/// radians, negated when IsNorth is false.
		/// </summary>
		public void LatitudeToRadians()
		{
			try
			{
				// Dividing by 60.0 keeps the integer minutes out of integer division, which would
				// turn 52/60 into 0.
				double d1 = iLatDegs + (iLatMins/60.0) + (dLatSecs/3600.0);	// calc decimal deg.
				dLatRads = (d1 / 180.0) * Math.PI;	// convert to radians
				
				if (bIsNorth == true) 
					dLatRads = 1.0 * dLatRads;
				else
					dLatRads = -1.0 * dLatRads;
			}
			
			catch
			{
				MessageBox.Show("Error converting latitude to radians.");
			}
		}
		
		/// <summary>
		/// Same conversion for longitude, signed by bIsEast; the result is the dLonRads that
		/// CalculateTransform reads.
		/// </summary>
		public void LongitudeToRadians()
		{
			try
			{
				double d1 = iLonDegs + (iLonMins/60.0) + (dLonSecs/3600.0);	// calc decimal deg.
				dLonRads = (d1 / 180.0) * Math.PI;	// convert to radians
				
				if (bIsEast == true) 
					dLonRads = 1.0 * dLonRads;
				else
					dLonRads = -1.0 * dLonRads;
			}
			
			catch
			{
				MessageBox.Show("Error converting longitude to radians.");
			}
		}
		
		/// <summary>
		/// Stays zero until CalculateGrid has run, then holds the last result.
		/// </summary>
		public double Northing
		{
			get
			{
				return hiresNorthing;
			}
		}
		
		public double Easting
		{
			get
			{
				return hiresEasting;
			}
		}
		
		/// <summary>
		/// Height from the last CalculateTransform, the same value EllipsoidHeight returns after
		/// that call.
		/// </summary>
		public double TransformHeight
		{
			get
			{
				return transHeight;
			}
		}
		
		/// <summary>
		/// Setting radians directly skips the degree, minute and second fields, which then no
		/// longer match dLatRads.
		/// </summary>
		public double LatitudeRadians  
		{  
			get {   
				return dLatRads;   
			}
			set {   
				dLatRads = value;   
			}
		}

		public double LongitudeRadians  
		{  
			get {   
				return dLonRads;   
			}
			set {   
				dLonRads = value;   
			}
		}
		
		public int LongitudeDegrees  
		{  
			get {   
				return iLonDegs;   
			}
			set {   
				iLonDegs = value;   
			}
		}
		
		public int LongitudeMinutes  
		{  
			get {   
				return iLonMins;   
			}
			set {   
				iLonMins = value;   
			}
		}

		public double LongitudeSeconds  
		{  
			get {   
				return dLonSecs;   
			}
			set {   
				dLonSecs = value;   
			}
		}
		
		public bool IsEast 
		{
			get {
				return bIsEast;
			}
			set {   
				bIsEast = value;   
			}
		}

		public int LatitudeDegrees  
		{  
			get {   
				return iLatDegs;   
			}
			set {   
				iLatDegs = value;   
			}
		}
		
		public int LatitudeMinutes  
		{
			get {   
				return iLatMins;   
			}
			set {   
				iLatMins = value;   
			}
		}
		
		public double LatitudeSeconds  
		{  
			get {   
				return dLatSecs;   
			}
			set {   
				dLatSecs = value;   
			}
		}
		
		public bool IsNorth 
		{
			get {
				return bIsNorth;
			}
			set {   
				bIsNorth = value;   
			}
		}
		
		/// <summary>
		/// Input height for CalculateTransform; after that call it reads back the transformed
		/// height.
		/// </summary>
		public double EllipsoidHeight  
		{  
			get {   
				return dHeight;   
			}
			set {   
				dHeight = value;   
			}
		}
	}
}
