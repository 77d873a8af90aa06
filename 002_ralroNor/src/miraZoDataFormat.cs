using System;

namespace ralroNor
{
    public class constSettings
    {
        // https://en.wikipedia.org/wiki/World_Geodetic_System#WGS84
        public const double defWGS84_A = 6378137; //Semi-major axis between (equatorial radius) [m]
        /// <summary>
        /// Stored as the inverse flattening, so f = 1 / 298.257223563, about 0.0033528.
        /// </summary>
        public const double defWGS84_OneOnF = 298.257223563;   // 1/f (flattening)
    }



    public class miraZoDataFormat
    {
        public const int maxNumSamples = 4000;
		public UInt64 header;
		public UInt32 pingNo;
		public UInt16 acousticData;
		public UInt32 time;
		public UInt32 depth;
		public UInt32 draft;
		public UInt16 index;
		public UInt32 gateHi;
		public UInt32 gateLo;
		public UInt16 scaleWidth;
		public UInt16 endOfScale;
		public Byte dataValidity;
		public UInt16 spiDataLen;
        public Byte endOfHeader;
        public UInt16[] samples;

        public miraZoDataFormat()
        {
            // Allocates the full 4000-entry buffer whatever spiDataLen says, so each record holds
            // its maximum sample capacity.
            samples = new UInt16[maxNumSamples];
        }

    }


    public class mk3DataFormat
    {
        public const int maxNumSamples = 4000;
        public UInt32 dummy;        //start of header marker
        public byte version;     // Version numbers are 1 or 2 respectively
        public byte depth_no;    // 1 or 2
        public UInt32 time;
        public UInt16 draft;    // In cm
        public byte unit;        // Bit mask: 0x01 - Depth unit m/ft, 0x02 -Temperature unit °C/°F, 0x04 - Depth gate right limit in use, 0x08 - Use shaft encoder as a ping trigger, 0x10 - use frame sync ping trigger (not for external revceiver)
        public UInt16 SW;        // Scale width in μs
        public UInt16 EOS;        // End of scale in μs
        public UInt16 no_samples;
        public UInt32[] dummies;
        public UInt16[] samples;

        public mk3DataFormat()
        {
            // Always four reserved words, sized independently of the rest of the header.
            dummies = new UInt32[4];
            // samples always holds maxNumSamples entries; no_samples, not the array length, tells
            // how many are filled.
            samples = new UInt16[maxNumSamples];
        }

        /// <summary>
        /// Maps the 1-based depth_no to a 0-based index; any value other than 1 or 2 yields 0xFF,
        /// so callers must check for it before using the result as an index.
        /// </summary>
        public byte depthNo_zeroIndexed()
        {
            if(depth_no == 1)
            {
                return 0;
            }
            else if (depth_no == 2)
            {
                return 1;
            }
            else
            {
                return 0xFF;
            }
        }


    }


}
