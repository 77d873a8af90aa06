using System;
using System.Collections.Generic;

namespace ralroNor {
  /// <summary>
  /// Description of calculating averages for twtt.txt output for CSI survey
  /// </summary>
  public class averageData {
    public double latitudeAvg;
    public double longitudeAvg;
    public double heightAvg;
    public double ellipsoidHeight;
    public double ggaHeight;
    public double ggaSeparation;
    public double obTimeStart;
    public double obTimeEnd;
    public double easting;
    public double northing;
    public long count;

    public double antHeight;

    /// <summary>
    /// Resets the class averaging
    /// </summary>
    public averageData(double antHt) {
      latitudeAvg = 0.0;
      longitudeAvg = 0.0;
      heightAvg = 0.0;
      easting = 0.0;
      northing = 0.0;
      count = 0;
      ellipsoidHeight = 0.0;
      ggaHeight = 0.0;
      ggaSeparation = 0.0;
      obTimeStart = 0.0;
      obTimeEnd = 0.0;
      antHeight = antHt;
    }

    /// <summary>
    /// Returns a header string
    /// </summary>
    /// <returns></returns>
    public string getHeaderLine() {
      string line = "Latitude Deg, Latitude Min, N/S, Longitude Deg, Longitude Min, E/W, Easting, Northing, Ellipsoid Hgt, GGA Height, GGA Separation, No. Positions, Ob Time (mins)";
      return line;
    }

    /// <summary>
    /// Make sumamry to txt line from all the calculated summaries.
    /// </summary>
    /// <returns></returns>
    public string makeSummaryString() {
      // Within this a bug fix was devised to make sure that the latitude and
      // longitude meaurements which cross the zero point were averaged taking account
      // of the negative sign.
      if (count == 0) {
        return "NULL: NO SUMMARY";
      }

      //Convert Latitude average back in to acual lat and long and into
      //decimal lat lon
      latitudeAvg = latitudeAvg / count;
      longitudeAvg = longitudeAvg / count;

      //Convert Latitude average back into actual lat and long
      //Set the North/South
      string latUD, lonUD;
      string line;
      if (latitudeAvg < 0) {
        latitudeAvg = -latitudeAvg;
        latUD = "S";
      } else {
        latUD = "N";
      }

      //Convert Longitude average back into actual lat and long
      //Set the East/West
      if (longitudeAvg < 0) {
        longitudeAvg = -longitudeAvg;
        lonUD = "W";
      } else {
        lonUD = "E";
      }

      //create a string containing a line of data
      int intLat, intLon;

      // Latitude Deg, lat min, N/S
      intLat = (int)latitudeAvg;
      // Fraction of a degree converted to minutes, e.g. 52.25 gives 52 and 15 minutes.
      line = intLat + "," + System.Math.Round(((latitudeAvg - intLat) * 60),7) + "," + latUD + ",";


      // Longitude Deg, lon min, E/W
      intLon = (int)longitudeAvg;
      line = line + intLon + "," + System.Math.Round(((longitudeAvg - intLon) * 60), 7) + "," + lonUD + ",";

      // Easting, Northing
      line = line + System.Math.Round(easting / count, 3) + ",";
      line = line + System.Math.Round(northing / count, 3) + ",";

      // The antenna height is subtracted from both averaged heights.
      line = line + System.Math.Round(ellipsoidHeight / count - antHeight, 3) + ",";
      line = line + System.Math.Round(heightAvg / count - antHeight, 3) + ",";

      // A zero separation sum leaves its column empty, keeping the column count intact.
      if (ggaSeparation == 0) {
        line = line + ",";
      }
      else {
        line = line + System.Math.Round(ggaSeparation / count, 2) + ",";
      }

      line = line + count + ",";
      // The span is cast to int before dividing, so whole minutes are floored, e.g. 179.9 s gives
      // 2.
      line = line + ((int)(obTimeEnd - obTimeStart) / 60);

      return line;
    }

    /// <summary>
    /// Make proper NMEA commands at the log start up.
    /// </summary>
    /// <param name="nmea"></param>
    /// <returns></returns>
    public string addCommaInNMEAstring(string nmea) {
      string[] nmea1;

      nmea1 = nmea.Split(',');
      // Strings with seven fields or fewer are returned unchanged.
      if (nmea1.Length <= 7) {
        return nmea;
      }

      nmea1[0] = "POSGGA";

      // Splits degrees from minutes inside lat (two digits) and lon (three digits) so each becomes
      // its own column; a field too short for that, such as an empty one, gets its comma at the end.
      nmea1[2] = nmea1[2].Insert(Math.Min(2, nmea1[2].Length), ",");

      nmea1[4] = nmea1[4].Insert(Math.Min(3, nmea1[4].Length), ",");

      // The last field is emptied and the trailing comma removed after joining, so only the
      // trailing field is dropped.
      nmea1[nmea1.Length - 1] = "";

      // reconstruct
      string nmea2 = "";
      foreach (string nmea_line in nmea1) {
        nmea2 = nmea2 + "," + nmea_line;
      }
      nmea2 = nmea2.Remove(0, 1);
      nmea2 = nmea2.Remove(nmea2.Length - 1, 1);

      return nmea2;
    }
  }
}
