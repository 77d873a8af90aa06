/*
 * Gathers the fields of one time-stamped record as strings and writes them as a comma-separated
 * line. Each update method first compares its time with the stored time. If the time differs, it
 * calls writeLine, which writes the pending record and clears it, and then starts a new record
 * with that time and the new field. The record being built is written only when a later update
 * with a different time arrives or when writeLine is called directly, so the caller has to call
 * writeLine once more at the end to flush the last record.
 */
using System.IO;

namespace ralroNor {
  public class cprDataFieldsEvents {
    /// <summary>
    /// This time string is the key of the record being built; an empty value means nothing has been
    /// gathered since the last clear.
    /// </summary>
    public string date;
    public string time;
    /// <summary>
    /// Counts the lines written, starting at 1; clearData leaves it unchanged, so it keeps counting
    /// across records.
    /// </summary>
    public ulong recNo;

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


    // constructor
    public cprDataFieldsEvents() {
      recNo = 1;
      // Starts every field, time included, as an empty string, so the first update with a
      // non-empty time calls writeLine, which writes nothing.
      clearData();
    }

    public void clearData() {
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
      pitch = "";
      roll = "";
    }

    public void writeLine(StreamWriter sr) {
      string latUD;
      string lonUD;
      string writeString = "";

      // When time is empty, no update has run since the last clear, so no line is written and the
      // clear below still runs.
      if (time != "") {
        if (lat == "") {
          latUD = "";
        }
        else {
          latUD = "E";
        }

        if (lon == "") {
          lonUD = "";
        }
        else {
          lonUD = "N";
        }

        // Writes 21 columns in a fixed order; an empty field gives an empty column, so the columns
        // keep their positions.
        writeString = eventCount + "," + time + "," +
                      lat     + "," + latUD    + "," + lon    + "," + lonUD  + "," +
                      latDeg  + "," + latMin   + "," + latSec + "," + latSW  + "," + 
                      lonDeg  + "," + lonMin   + "," + lonSec + "," + lonEN  + "," +
                      sep     + "," + dif      + "," + hgt    + "," +
                      dptA    + "," + dptB     + "," + hdp    + "," + svs;

        sr.WriteLine(writeString);
        recNo++;
      }
      
      // The clear runs whether or not a line was written, so time is always empty afterwards and
      // the next update starts a fresh record.
      clearData();
    }

    public void updateLon(string timeUpd, string UpdLon, StreamWriter sr) {
      // For example, update_lat("120000", …) and then updateLon("120000", …) add to the same
      // record; update_dptA("120001", …) then writes the line for 120000 and starts a new record
      // holding only dptA.
      if (timeUpd != time) {
        writeLine(sr);
      }
      // The time is set after the flush, because writeLine clears it; setting it before would lose
      // the new record's key.
      time = timeUpd;

      // A second update of the same field at the same time overwrites the first value without
      // writing it.
      lon = UpdLon;
    }

    public void updatelonEW(string timeUpd, string updLonEN, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      lonEN = updLonEN;
    }

    public void update_lat(string timeUpd, string updLat, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      lat = updLat;
    }

    public void updatelatNS(string timeUpd, string updLatSW, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      latSW = updLatSW;
    }

    public void updatelatDeg(string timeUpd, string updLatDeg, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      latDeg = updLatDeg;
    }

    public void updatelatMin(string timeUpd, string updLatMin, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      latMin = updLatMin;
    }

    public void updatelatSec(string timeUpd, string updLatSec, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      latSec = updLatSec;
    }

    public void updatelonDeg(string timeUpd, string updLonDeg, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      lonDeg = updLonDeg;
    }

    public void updatelonMin(string timeUpd, string updLonMin, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      lonMin = updLonMin;
    }

    public void updatelonSec(string timeUpd, string updLonSec, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      lonSec = updLonSec;
    }

    public void update_hdg(string timeUpd, string updHdg, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      hdg = updHdg;
    }

    public void update_speed(string timeUpd, string upd_speed, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      speed = upd_speed;
    }

    public void update_sep(string timeUpd, string updSep, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      sep = updSep;
    }

    public void update_dif(string timeUpd, string updDif, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      dif = updDif;
    }

    public void update_hgt(string timeUpd, string updHgt, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      hgt = updHgt;
    }

    public void update_dptA(string timeUpd, string updDepA, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      dptA = updDepA;
    }

    public void update_dptB(string timeUpd, string updDepB, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      dptB = updDepB;
    }

    public void update_pdp(string timeUpd, string updPdp, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      pdp = updPdp;
    }

    public void update_hdp(string timeUpd, string updHdp, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      hdp = updHdp;
    }

    public void update_svs(string timeUpd, string updSvs, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      svs = updSvs;
    }

    public void update_eventCount(string timeUpd, string updEventCount, StreamWriter sr) {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      eventCount = updEventCount;
    }

    /// <summary>
    /// Sets three fields under one time check, so they always belong to the same record.
    /// </summary>
    public void update_heavePitchRoll(string timeUpd, string updHeave, string updPitch, string updRoll, StreamWriter sr)
    {
      if (timeUpd != time) {
        writeLine(sr);
      }
      time = timeUpd;

      heave = updHeave;
      pitch = updPitch;
      roll = updRoll;
    }
  }
}
