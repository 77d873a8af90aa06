namespace ralroNor
{
	/// <summary>
	/// Collects the readings for one time step as strings. Any update carrying a new time writes
	/// the pending row to the file before the new value is stored.
	/// </summary>
	public class cprDataFields
	{
		public string date;
		public string time;
		/// <summary>
		/// Starts at 1 and goes up only when a row is actually written, so it numbers the output
		/// lines.
		/// </summary>
		public ulong recNo;		// keep track of position
		public string lon;
		public string lonEN;
		public string lat;
		public string latSW;
		public string latDeg;
		public string latMin;
		public string latSec;
		public string lonDeg;
		public string lonMin;
		public string lonSec;
		public string hdg;
		public string speed;
		public string sep;
		public string dif;
		public string hgt;
		public string dptA;
		public string dptB;
		public string pdp;
		public string hdp;
		public string svs;
		public string eventCount;
		public string heave;
		public string pitch;
		public string roll;

		public cprDataFields()
		{
			recNo = 1;
			clearData();
		}

		/// <summary>
		/// Set all data fields to empty strings
		/// </summary>
		public void clearData()
		{
			date = "";
			time = "";
			lon = "";
            lonEN = "";
			lat = "";
			latSW = "";
			latDeg = "";
			latMin = "";
			latSec = "";
			lonDeg = "";
			lonMin = "";
			lonSec = "";
			hdg = "";
			speed = "";
			sep = "";
			dif = "";
			hgt = "";
			dptA = "";
			dptB = "";
			pdp = "";
			hdp = "";
			svs = "";
			eventCount = "";
			heave = "";
			roll = "";
			pitch = "";
		}
		
		/// <summary>
		/// Write a line to the CSV file
		/// </summary>
		public void writeLine (System.IO.StreamWriter sr)
		{
			string sPosFix1;
			string sPosFix2;

			string sWriteMe = "";

			// Nothing is written while time is empty, for example at the first update, but the
			// fields are still cleared below and recNo does not advance.
			if (time != "")
			{
				if (lat != "")
				{
					// The labels are crossed: a present lat is tagged "E" and a present lon is
					// tagged "N". Each label is written only when its value is non-empty.
					sPosFix1 = "E";
				}
                else
                {
                    sPosFix1 = "";
                }

				if (lon != "")
				{
					sPosFix2 = "N";
				}
                else
                {
                    sPosFix2 = "";
                }

				// Column order is fixed, and pdp is collected but never written, so changing this
				// list changes the layout for every reader of the file.
				sWriteMe = time + "," + 
							recNo.ToString() + "," +
							lat + "," +
							sPosFix1 + "," +
							lon + "," +
							sPosFix2 + "," +
							latDeg + "," +
							latMin + "," +
							latSec + "," +
							latSW + "," +
							lonDeg + "," +
							lonMin + "," +
							lonSec + "," +
							lonEN + "," +
							hdg + "," +
							speed + "," +
							sep + "," +
							dif + "," +
							hgt + "," +
							dptA + "," +
							dptB + "," +
							hdp + "," +
							svs + "," +
							eventCount + "," +
							heave + "," +
							pitch + "," +
							roll;
			
				sr.WriteLine(sWriteMe);

				recNo++;
			}

			// Clearing after every call, written or not, keeps values from one time step out of
			// the next; a field missing from a step is written as an empty column.
			clearData();

		}

		/// <summary>
		/// Updates time & lon
		/// </summary>
		public void updateLon(string timeUpd, string UpdLon, System.IO.StreamWriter sr)
		{
			// check if new time, if so now update the row
			if (timeUpd != time)
			{
				// The pending row is written before the new time and value are stored, so the
				// value that triggered the write goes into the next row and not the one being
				// written.
				writeLine(sr);
			}

			time = timeUpd;
			lon = UpdLon;
		}

        /// <summary>
        /// Updates time & lonEN
        /// </summary>
        public void updatelonEW(string timeUpd, string updLonEN, System.IO.StreamWriter sr)
        {
            // check if new time, if so now update the row
            if (timeUpd != time)
            {
                writeLine(sr);
            }

            time = timeUpd;
            lonEN = updLonEN;
        }

        /// <summary>
        /// Updates time & lat
        /// </summary>
        public void update_lat(string timeUpd, string updLat, System.IO.StreamWriter sr)
        {
            // check if new time, if so now update the row
            if (timeUpd != time)
            {
                writeLine(sr);
            }

            time = timeUpd;
            lat = updLat;
        }

        /// <summary>
        /// Updates time & latSW
        /// </summary>
        public void updatelatNS(string timeUpd, string updLatSW, System.IO.StreamWriter sr)
        {
            // check if new time, if so now update the row
            if (timeUpd != time)
            {
                writeLine(sr);
            }

            time = timeUpd;
            latSW = updLatSW;
        }

        /// <summary>
        /// Updates time & latDeg
        /// </summary>
        public void updatelatDeg(string timeUpd, string updLatDeg, System.IO.StreamWriter sr)
        {
            // check if new time, if so now update the row
            if (timeUpd != time)
            {
                writeLine(sr);
            }

            time = timeUpd;
            latDeg = updLatDeg;
        }

        /// <summary>
        /// Updates time & latMin
        /// </summary>
        public void updatelatMin(string timeUpd, string updLatMin, System.IO.StreamWriter sr)
        {
            // check if new time, if so now update the row
            if (timeUpd != time)
            {
                writeLine(sr);
            }

            time = timeUpd;
            latMin = updLatMin;
        }

        /// <summary>
        /// Updates time & latSec
        /// </summary>
        public void updatelatSec(string timeUpd, string updLatSec, System.IO.StreamWriter sr)
        {
            // check if new time, if so now update the row
            if (timeUpd != time)
            {
                writeLine(sr);
            }

            time = timeUpd;
            latSec = updLatSec;
        }

        /// <summary>
        /// Updates time & lonDeg
        /// </summary>
        public void updatelonDeg(string timeUpd, string updLonDeg, System.IO.StreamWriter sr)
        {
            // check if new time, if so now update the row
            if (timeUpd != time)
            {
                writeLine(sr);
            }

            time = timeUpd;
            lonDeg = updLonDeg;
        }

        /// <summary>
        /// Updates time & lonMin
        /// </summary>
        public void updatelonMin(string timeUpd, string updLonMin, System.IO.StreamWriter sr)
        {
            // check if new time, if so now update the row
            if (timeUpd != time)
            {
                writeLine(sr);
            }

            time = timeUpd;
            lonMin = updLonMin;
        }

        /// <summary>
        /// Updates time & lonSec
        /// </summary>
        public void updatelonSec(string timeUpd, string updLonSec, System.IO.StreamWriter sr)
        {
            // check if new time, if so now update the row
            if (timeUpd != time)
            {
                writeLine(sr);
            }

            time = timeUpd;
            lonSec = updLonSec;
        }

        /// <summary>
        /// Update time and heading
        /// </summary>
		public void update_hdg(string timeUpd, string updHdg, System.IO.StreamWriter sr)
		{
			// check if new time, if so now update the row
			if (timeUpd != time)
			{
				writeLine(sr);
			}

			time = timeUpd;
			hdg = updHdg;
		}

        /// <summary>
        /// update time & speed
        /// </summary>
		public void update_speed(string timeUpd, string upd_speed, System.IO.StreamWriter sr)
		{
			// check if new time, if so now update the row
			if (timeUpd != time)
			{
				writeLine(sr);
			}

			time = timeUpd;
			speed = upd_speed;
		}

        /// <summary>
        /// update time and sep
        /// </summary>
		public void update_sep(string timeUpd, string updSep, System.IO.StreamWriter sr)
		{
			// check if new time, if so now update the row
			if (timeUpd != time)
			{
				writeLine(sr);
			}

			time = timeUpd;
			sep = updSep;
		}

        /// <summary>
        /// update time and dif
        /// </summary>
        public void update_dif(string timeUpd, string updDif, System.IO.StreamWriter sr)
		{
			// check if new time, if so now update the row
			if (timeUpd != time)
			{
				writeLine(sr);
			}

			time = timeUpd;
			dif = updDif;
		}

        /// <summary>
        /// update time & hgt
        /// </summary>
		public void update_hgt(string timeUpd, string updHgt, System.IO.StreamWriter sr)
		{
			// check if new time, if so now update the row
			if (timeUpd != time)
			{
				writeLine(sr);
			}

			time = timeUpd;
			hgt = updHgt;
		}

        /// <summary>
        /// update time & dptA
        /// </summary>
		public void update_dptA(string timeUpd, string updDepA, System.IO.StreamWriter sr)
		{
			// check if new time, if so now update the row
			if (timeUpd != time)
			{
				writeLine(sr);
			}

			time = timeUpd;
			dptA = updDepA;
		}

        /// <summary>
        /// update time and dptB
        /// </summary>
		public void update_dptB(string timeUpd, string updDepB, System.IO.StreamWriter sr)
		{
			// check if new time, if so now update the row
			if (timeUpd != time)
			{
				writeLine(sr);
			}

			time = timeUpd;
			dptB = updDepB;
		}

        /// <summary>
        /// update time and pdp
        /// </summary>
		public void update_pdp(string timeUpd, string updPdp, System.IO.StreamWriter sr)
		{
			// check if new time, if so now update the row
			if (timeUpd != time)
			{
				writeLine(sr);
			}

			time = timeUpd;
			pdp = updPdp;
		}

        /// <summary>
        /// update time and hdp
        /// </summary>
		public void update_hdp(string timeUpd, string updHdp, System.IO.StreamWriter sr)
		{
			// check if new time, if so now update the row
			if (timeUpd != time)
			{
				writeLine(sr);
			}

			time = timeUpd;
			hdp = updHdp;
		}

        /// <summary>
        /// update time and svs
        /// </summary>
		public void update_svs(string timeUpd, string updSvs, System.IO.StreamWriter sr)
		{
			// check if new time, if so now update the row
			if (timeUpd != time)
			{
				writeLine(sr);
			}

			time = timeUpd;
			svs = updSvs;
		}

        /// <summary>
        /// update time and eventCount
        /// </summary>
		public void update_eventCount(string timeUpd, string updEventCount, System.IO.StreamWriter sr)
		{
			// check if new time, if so now update the row
			if (timeUpd != time)
			{
				writeLine(sr);
			}

			time = timeUpd;
			eventCount = updEventCount;
		}

        /// <summary>
        /// update time, heave, pitch & roll
        /// </summary>
		public void update_heavePitchRoll(string timeUpd, string updHeave, string updPitch, string updRoll, System.IO.StreamWriter sr)
		{
			// check if new time, if so now update the row
			if (timeUpd != time)
			{
				// All three motion values are replaced together, so a partial reading overwrites
				// any earlier heave, pitch or roll for this time step.
				writeLine(sr);
			}

			time = timeUpd;
			heave = updHeave;
			pitch = updPitch;
			roll = updRoll;
		}

	}
}
