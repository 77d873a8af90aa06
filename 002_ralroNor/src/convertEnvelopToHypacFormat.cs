using System;
using System.IO;
using System.Windows.Forms;

namespace ralroNor {
  /// <summary>
  /// Re-packs the numbered .csa files found in one directory into a single .bin file with one
  /// record per requested ping time, inserting a blank record where no matching data is found.
  /// </summary>
  public class convertEnvelopToHypacFormat {
    // input parameters
    private string filePath;        // path of the data file to be processed
    private string fileName;        // data file name to be processed
    private string outputDirectory; // output directory for Envelop path
    private bool generateEnvelop;   // boolean to generate HYPACK PNG data type .csa
    private int fileNo = 1;         // data frame count

    private mk3DataFormat mk3Data;      // data structure for MK3 Data Format
    private mk3DataFormat mk3DataZero;  // data structure for MK3 Data Format

    // Output - read by external procedures.
    public string errorRead;           // error string to be read
    public bool binCreated { get { return bw != null; } } // the envelope .bin file was opened

    // private varables
    private BinaryReader br;
    private BinaryWriter bw;
    private ushort echogramTimeShift;
    private string[] softwareVersion;
    private int directoryFound;
    private long timeMarker;
    private miraZoDataFormat cydaRel;
    private int stateMachine;    // used to advance state machine

    // Constructor of object
    public convertEnvelopToHypacFormat(string filePath_, string fileName_, string outputDirectory_, bool generateEnvelop_, string tsVersion) {
      filePath = filePath_;
      fileName = fileName_;
      outputDirectory = outputDirectory_;
      generateEnvelop = generateEnvelop_;
      // The version must have exactly three dot-separated parts; they are parsed as UInt16 later,
      // so a non-numeric part throws at read time.
      softwareVersion = tsVersion.Split('.');
      if (softwareVersion.Length != 3) {
        errorRead = "Invalid software version: " + tsVersion + "\r\n";
        // Returning here leaves cydaRel and the mk3 records null and generateEnvelop as passed in.
        return;
      }
      cydaRel = new miraZoDataFormat();
      mk3Data = new mk3DataFormat();
      mk3DataZero = new mk3DataFormat();
      errorRead = "";

      if (!generateEnvelop)
        return;

      // generate 0 record to be used for missing data
      mk3DataZero.dummy = 0;
      mk3DataZero.version = 0;
      mk3DataZero.depth_no = 0;
      mk3DataZero.time = 0;
      mk3DataZero.draft = 0;
      mk3DataZero.unit = 0;
      // SW, EOS and draft of the blank record are overwritten from the last real record, and its
      // channel set to the one being read, each time one is written; only the samples stay zero.
      mk3DataZero.SW = 30;
      mk3DataZero.EOS = 30;
      mk3DataZero.no_samples = 1600;

      for (int i = 0 ; i < 4 ; i++) {
        mk3DataZero.dummies[i] = 0;
      }

      // All 4000 sample slots are zeroed, but only no_samples (1600) of them are written per blank
      // record.
      for (int i = 0; i < 4000 ; i++) {
        mk3DataZero.samples[i] = 0;
      }

      // open and read whole envelop raw directory
      // check the directory exsits
      DirectoryInfo di = new DirectoryInfo(filePath);
      foreach (DirectoryInfo dirInfo in di.GetDirectories()) {
        // Every entry lies directly in filePath, so its name alone identifies it, whatever
        // separator the platform uses in full paths.
        if (dirInfo.Name == fileName) {
          directoryFound = 1;
          break;
        }
      }

      if (directoryFound == 0) {
        errorRead = "No directory found at: " + filePath + "\\" + fileName + "\r\n";
        return;
      }

      // create a envelop bin file
      bw = new BinaryWriter(File.Open((outputDirectory + "\\" + fileName + ".bin"), FileMode.Create));
    }

    // Envelop state machine
    // call function cyclically and state will defined, no external data for trigger
    public void processEnvelopStateMachine(long time_, int esHFoLFtoRead) {

      // Must be called once per ping time, in increasing time order; each call writes at most one
      // record.
      if (!generateEnvelop || directoryFound == 0)
        return;

      bool returnTrue;
      do {
        switch (stateMachine) {
          // open next file
          case 0:
            // Source files are named 1.csa, 2.csa, ... and read in that order; the first missing
            // number ends all further processing.
            returnTrue = openFile();
            if (returnTrue) {
              stateMachine++;
            }
            else {
              // stop looking for new data and exit
              directoryFound = 0;
              errorRead = "Opening the file failed\r\n";
              return;
            }
            break;

          // convert envelop data until next file
          case 1:
            returnTrue = convertEnvelopData(time_, esHFoLFtoRead);
            // The current file ran out before a record for this time was written, so the next file
            // is opened and the same time retried.
            if (!returnTrue) {
              // close file
              stateMachine = 0;
            }
            else
            {
                return;
            }
            break;
        }
      } while (true);
    }

    public bool openFile() {
      try {
        if (!File.Exists(filePath + "\\" + fileName + "\\" + fileNo + ".csa")) {
          errorRead = "Error Reading New file: " + filePath + "\\" + fileName + "\\" + fileNo + ".csa\r\n";
          return false;
        }

        // close existing file
        if (fileNo > 1)
          br.Close();

        br = new BinaryReader(File.Open(filePath + "\\" + fileName + "\\" + fileNo + ".csa", System.IO.FileMode.Open));
        fileNo++;
        return true;
      }
      catch (Exception) {
        MessageBox.Show("Error opening .csa file");
        return false;
      }
    }

    public void closeFile() {
      if (bw != null) {
        bw.Close();
      }
      if (br != null) {
        br.Close();
      }
    }

    /// <summary>
    /// Convert envelop based on mk3 data format
    /// </summary>
    /// <returns></returns>
    private bool convertEnvelopData(long time_, int esHFoLFtoRead) {
      echogramTimeShift = 0;

      ushort swMajor = Convert.ToUInt16(softwareVersion[0]);
      ushort swMinor = Convert.ToUInt16(softwareVersion[1]);

      // Correction for 2.1.13
      if ((swMajor == 2) && (swMinor < 2)) {
        // Versions 2.0 and 2.1 shift the sample window by 11 places; see readData.
        echogramTimeShift = 11;
      }

      // Skips records older than the requested time; timeMarker keeps the start of the last record
      // read so it can be re-read on the next call.
      do {
        if (br.BaseStream.Position >= br.BaseStream.Length) {
          errorRead = "Error 1 in file: " + filePath + "\\" + fileName + "\\" + fileNo + ".csa\r\n";
          return false;
        }

        // get the position of time marker
        timeMarker = br.BaseStream.Position;
        if (!readData(ref mk3Data)) {
          errorRead = "Error 2 in file: " + filePath + "\\" + fileName + "\\" + fileNo + ".csa\r\n";
          return false;
        }
      } while (mk3Data.time < time_);

      // There was tme gap greater than short ping time, report error and insert index line
      // and re-run the same data set.
      if (mk3Data.time > time_) {
        errorRead += "Error detected at time: " + time_ + "\r\n";

        // re-wind back to the time marker.
        br.BaseStream.Position = timeMarker;

        // write the dummy mk3 format stream
        bw.Write(mk3DataZero.dummy);
        bw.Write(mk3DataZero.version);
        mk3DataZero.depth_no = (byte)esHFoLFtoRead;
        bw.Write(mk3DataZero.depthNo_zeroIndexed());        // works for both esHF and esLF
        mk3DataZero.time = (uint)time_;
        bw.Write(mk3DataZero.time);
        mk3DataZero.draft = mk3Data.draft;
        bw.Write(mk3DataZero.draft);
        mk3DataZero.unit = mk3Data.unit;
        bw.Write(mk3DataZero.unit);
        mk3DataZero.SW = mk3Data.SW;
        bw.Write(mk3DataZero.SW);
        mk3DataZero.EOS = mk3Data.EOS;
        bw.Write(mk3DataZero.EOS);
        bw.Write(mk3DataZero.no_samples);
        for (int i = 0; i < 4; i++) {
          bw.Write(mk3DataZero.dummies[i]);
        }

        for (int i = 0; i < mk3DataZero.no_samples; i++) {
          bw.Write(mk3DataZero.samples[i]);
        }

        return true;
      }

      // time put required dataset onto file
      // samples are of type ushort
      if (mk3Data.depth_no == esHFoLFtoRead) {
        bw.Write(mk3Data.dummy);
        bw.Write(mk3Data.version);
        bw.Write(mk3Data.depthNo_zeroIndexed());        // works for both esHF and esLF
        bw.Write(mk3Data.time);
        bw.Write(mk3Data.draft);
        bw.Write(mk3Data.unit);
        bw.Write(mk3Data.SW);
        bw.Write(mk3Data.EOS);
        bw.Write(mk3Data.no_samples);
        for (int i = 0; i < 4; i++) {
          bw.Write(mk3Data.dummies[i]);
        }

        for (int i = 0; i < mk3Data.no_samples; i++) {
          bw.Write(mk3Data.samples[i]);
        }

        return true;
      }

      // the next data set is required, check it has correct time and save in buffered mode.
      if (br.BaseStream.Position >= br.BaseStream.Length)
        return false;

      // advance pointer and return is there is not time left
      if (!readData(ref mk3Data)) {
        return false;
      }

      // rewind back to mk3DataOld
      br.BaseStream.Position = timeMarker;
      if (mk3Data.depth_no == esHFoLFtoRead && mk3Data.time == time_) {
        bw.Write(mk3Data.dummy);
        bw.Write(mk3Data.version);
        bw.Write(mk3Data.depthNo_zeroIndexed());        // works for both esHF and esLF
        bw.Write(mk3Data.time);
        bw.Write(mk3Data.draft);
        bw.Write(mk3Data.unit);
        bw.Write(mk3Data.SW);
        bw.Write(mk3Data.EOS);
        bw.Write(mk3Data.no_samples);

        for (int i = 0 ; i < 4 ; i++) {
          bw.Write(mk3Data.dummies[i]);
        }

        for (int i = 0; i < mk3Data.no_samples; i++) {
          bw.Write(mk3Data.samples[i]);
        }
        return true;
      }

      // Neither record of this time was for the requested channel, so a blank stands in; this
      // replaces rather than appends to errorRead.
      errorRead = "Error detected at time: " + time_ + "\r\n";

      // write the dummy mk3 format stream
      bw.Write(mk3DataZero.dummy);
      bw.Write(mk3DataZero.version);
      mk3DataZero.depth_no = (byte)esHFoLFtoRead;
      bw.Write(mk3DataZero.depthNo_zeroIndexed());        // works for both esHF and esLF
      mk3DataZero.time = (uint)time_;
      bw.Write(mk3DataZero.time);
      mk3DataZero.draft = mk3Data.draft;
      bw.Write(mk3DataZero.draft);
      mk3DataZero.unit = mk3Data.unit;
      bw.Write(mk3DataZero.unit);
      mk3DataZero.SW = mk3Data.SW;
      bw.Write(mk3DataZero.SW);
      mk3DataZero.EOS = mk3Data.EOS;
      bw.Write(mk3DataZero.EOS);
      bw.Write(mk3DataZero.no_samples);
      for (int i = 0; i < 4; i++) {
        bw.Write(mk3DataZero.dummies[i]);
      }

      for (int i = 0; i < mk3DataZero.no_samples; i++) {
        bw.Write(mk3DataZero.samples[i]);
      }


      return true;
    }
    
    /// <summary>
    /// Read the file.
    /// </summary>
    /// <param name="mk3Data1"></param>
    /// <returns></returns>
    private bool readData(ref mk3DataFormat mk3Data1) {
      string PNG;
      Char ch;
      Char depth_no;
      string time;
      ushort value1, value2;
      ushort mk3_amplitude;

      bool newSoftware;

      try {
        mk3Data1.dummy = 0;
        // Each record begins with the text "PNG ", a one-character channel, one skipped character,
        // then the decimal time ending at a space, followed by a big-endian binary header.
        mk3Data1.version = 1;
        mk3Data1.depth_no = 0;
        mk3Data1.unit = 0x4d;
        mk3Data1.dummies[0] = mk3Data1.dummies[1] = mk3Data1.dummies[2] = mk3Data1.dummies[3] = 0;

        PNG = "";
        PNG += br.ReadChar();
        PNG += br.ReadChar();
        PNG += br.ReadChar();
        PNG += br.ReadChar();
        if (PNG != "PNG ") {
          MessageBox.Show(PNG);
          return false;
        }

        depth_no = br.ReadChar();
        if (depth_no == '1')
          mk3Data1.depth_no = 1;
        else if (depth_no == '2')
          mk3Data1.depth_no = 2;

        br.ReadChar();
        time = "";
        while ((ch = br.ReadChar()) != ' ') {
          time += ch;
        }
        mk3Data1.time = Convert.ToUInt32(time);

        cydaRel.header = br.ReadUInt64();
        cydaRel.pingNo = readEndian32(ref br);
        cydaRel.acousticData = readEndian16(ref br);
        cydaRel.time = readEndian32(ref br);
        cydaRel.depth = readEndian32(ref br);
        cydaRel.draft = readEndian16(ref br);
        mk3Data1.draft = (ushort)cydaRel.draft;
        cydaRel.index = readEndian16(ref br);
        cydaRel.gateHi = readEndian32(ref br);
        cydaRel.gateLo = readEndian32(ref br);
        cydaRel.scaleWidth = readEndian16(ref br);
        cydaRel.endOfScale = readEndian16(ref br);
        mk3Data1.SW = cydaRel.scaleWidth;
        mk3Data1.EOS = cydaRel.endOfScale;
        cydaRel.dataValidity = br.ReadByte();
        cydaRel.spiDataLen = readEndian16(ref br);
        cydaRel.endOfHeader = br.ReadByte();

        ushort swMajor = Convert.ToUInt16(softwareVersion[0]);
        ushort swMinor = Convert.ToUInt16(softwareVersion[1]);
        ushort swRev = Convert.ToUInt16(softwareVersion[2]);
        newSoftware = false;
        // Only these software versions store samples big-endian; all others store them low byte
        // first.
        if ((swMajor == 3) && (swMinor == 1) && (swRev >= 4) && (swRev <= 7)) {
          newSoftware = true;
        }
        if ((swMajor == 2) && (swMinor == 3) && (swRev == 2)) {
          newSoftware = true;
        }

        // With a time shift the last slots get no sample of this record, so they are emptied first.
        Array.Clear(mk3Data1.samples, 0, mk3Data1.samples.Length);

        // if LF data was more than 20 meters and the one sample or as desided the spi send is a 3200kB
        // a high and low at 25 kHz is combine together to emulate a 50 kHz link.
        if (cydaRel.spiDataLen == 3200) {
          mk3Data1.no_samples = 1600;
          for (int i = 0; i < mk3Data1.no_samples; i++) {
            if (newSoftware) {
              value1 = readEndian16(ref br);
              value2 = readEndian16(ref br);
            }
            else {
             value1 = readEndian16DataGram(ref br);
              value2 = readEndian16DataGram(ref br);
            }

            mk3_amplitude = (ushort)((value1 + value2 + 1) / 2);

            // samples before the time shift have a bad time marker and are ignored.
            if (i >= echogramTimeShift) {
              mk3Data1.samples[i - echogramTimeShift] = mk3_amplitude;
            }
          }
        }
        else if (cydaRel.spiDataLen <= 1600) {
          mk3Data1.no_samples = cydaRel.spiDataLen;
          for (int i = 0 ; i < cydaRel.spiDataLen ; i++) {
            if (newSoftware) {
              mk3_amplitude = readEndian16(ref br);
            }
            else {
              mk3_amplitude = readEndian16DataGram(ref br);
            }

            // samples before the time shift have a bad time marker and are ignored.
            if (i >= echogramTimeShift) {
              mk3Data1.samples[i - echogramTimeShift] = mk3_amplitude;
            }
          }
        }
        else {
          // Payloads between 1601 and 3199 are rejected.
          return false;
        }
        return true;
      }
      catch (Exception ex) {
        MessageBox.Show(ex.ToString());
        return false;
      }
    }

    /// <summary>
    /// This overrides the endian reversal done by MK3 data tte format with software prior to 2.3.9
    /// </summary>
    /// <param name="br"></param>
    /// <returns></returns>
    private ushort readEndian16(ref BinaryReader br) {
      // Big-endian: the first byte read is the high byte, e.g. 0x12 then 0x34 give 0x1234.
      uint value = br.ReadByte();
      value <<= 8;
      value |= br.ReadByte();
      return (ushort)value;
    }

    private ushort readEndian16DataGram(ref BinaryReader br) {
      // Little-endian: the first byte read is the low byte, e.g. 0x12 then 0x34 give 0x3412.
      ushort value = br.ReadByte();
      ushort value1 = br.ReadByte();
      value1 <<= 8;
      value = (ushort) (value1 | value);
      return (value);
    }

    private uint readEndian32(ref BinaryReader br) {
      uint value = br.ReadByte();
      value <<= 8;
      value |= br.ReadByte();
      value <<= 8;
      value |= br.ReadByte();
      value <<= 8;
      value |= br.ReadByte();
      return value;
    }
  }
}
