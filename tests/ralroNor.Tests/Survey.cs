/*
 * Shared setup for the conversion tests. CopySample gives each call its own temp folder holding
 * the named .csc. When the data folder has a directory with the same base name, the folder also
 * gets a copy of that directory's files, so tests do not share outputs. Cpr and MiraZo configure
 * both converters with the same fourteen transformation arguments, and Read returns a file's lines
 * from such a folder. Answering lets code that shows modal message boxes run unattended,
 * collecting each box's text while a timer clicks it away.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace ralroNor.Tests
{
    /// <summary>
    /// Runs the library the way ceeMain.processSelectedData does, with the wizard's default grid
    /// (UTM zone 56) and spheroid (WGS-84), on a sample copied into a new folder.
    /// </summary>
    static class Survey
    {
        public static string CopySample(string name)
        {
            // "N" formats the Guid as 32 hex digits without hyphens.
            string dir = Path.Combine(Path.GetTempPath(), "ralronor-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            // Samples are looked up under data\csc in the test assembly's base directory.
            string data = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "csc");
            File.Copy(Path.Combine(data, name), Path.Combine(dir, name));
            // For SYD01_20231105_101530.csc this is the SYD01_20231105_101530 folder holding
            // 1.csa. GetFiles is not recursive, so only its top-level files are copied.
            string envelope = Path.Combine(data, Path.GetFileNameWithoutExtension(name));
            if (Directory.Exists(envelope))
            {
                Directory.CreateDirectory(Path.Combine(dir, Path.GetFileNameWithoutExtension(name)));
                foreach (string file in Directory.GetFiles(envelope))
                    File.Copy(file, Path.Combine(dir, Path.GetFileNameWithoutExtension(name), Path.GetFileName(file)));
            }
            return dir;
        }

        public static toCPR_Format Cpr()
        {
            toCPR_Format cpr = new toCPR_Format();
            // These are the same arguments as Utm56 in GpsTests; the seven trailing zeros match
            // the zero Rx, Ry, Rz and scale printed in the CPR header.
            cpr.setTransformationVariables(6378137, 298.257223563, 153, 0, 0.9996, 10000000, 500000, 0, 0, 0, 0, 0, 0, 0);
            return cpr;
        }

        public static toMiraZoFormat MiraZo()
        {
            toMiraZoFormat miraZo = new toMiraZoFormat();
            // The MiraZo converter gets identical arguments, so both formats project positions
            // onto the same grid.
            miraZo.setTransformationVariables(6378137, 298.257223563, 153, 0, 0.9996, 10000000, 500000, 0, 0, 0, 0, 0, 0, 0);
            return miraZo;
        }

        public static string[] Read(string dir, string name)
        {
            return File.ReadAllLines(Path.Combine(dir, name));
        }

        /// <summary>
        /// Runs the action and answers each message box that it shows with the box's last button
        /// (OK, or Cancel); returns the boxes' texts in order.
        /// </summary>
        public static List<string> Answering(Action action)
        {
            var texts = new List<string>();
            const BindingFlags flags = BindingFlags.Instance | BindingFlags.NonPublic;
            // This is the Windows Forms timer. It ticks on this thread's message loop, which a
            // modal message box keeps pumping while action is blocked inside it.
            using (var timer = new Timer { Interval = 50 })
            {
                timer.Tick += (s, e) =>
                {
                    // ToArray snapshots OpenForms first, because clicking a button closes the box
                    // and changes the collection.
                    foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToArray())
                    {
                        // The text and the buttons are read from non-public fields by name through
                        // reflection.
                        texts.Add((string)box.GetType().GetField("msgbox_text", flags).GetValue(box));
                        ((Button[])box.GetType().GetField("buttons", flags).GetValue(box)).Last(b => b != null).PerformClick();
                    }
                };
                timer.Start();
                // action runs on this thread. When it returns, the using block disposes the timer,
                // so no further ticks occur.
                action();
            }
            // Texts are in the order the boxes were seen; an action that shows no box returns an
            // empty list.
            return texts;
        }
    }
}
