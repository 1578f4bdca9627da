/*
 * Builds a fresh project database, then drives WC3DHandler in three rounds. The first starts the
 * viewer and prints the XML it was given. The second moves, updates, refreshes and stops it. The
 * third starts it again and plays viewer-side actions whose effects come back to the handler and
 * the database. After each Start3D, clsInterface.Last is read to reach the viewer that call
 * created, and ShowViewer prints only the messages received since the previous print.
 */
using System;
using System.IO;
using System.Xml;
using TORLATIX.WinCan3D;

namespace WC3D.Example
{
    /// <summary>
    /// Runs WC3DHandler on a project database made from the schema: export to the 3D viewer and
    /// its control (as 011's Button40 does), then the viewer's messages back into the database.
    /// The viewer is the stand-in in stubs/WinCan3D.
    /// Start: MONO_IOMAP=all mono examples/WC3D/bin/Debug/net48/WC3D.Example.exe
    /// </summary>
    internal static class Program
    {
        /// <summary>
        /// Holds the viewer from the latest Start3D; it is replaced after each start.
        /// </summary>
        private static clsInterface viewer;
        /// <summary>
        /// Counts the viewer's messages already printed; it is reset to 0 when a new viewer
        /// replaces the old one.
        /// </summary>
        private static int shown;

        private static int Main()
        {
            // The handler looks for WinCan_8.exe and TORLATIX.WinCan3D.dll in the current
            // directory, which is the program's folder when the program runs.
            string exeDir = AppDomain.CurrentDomain.BaseDirectory;
            Directory.SetCurrentDirectory(exeDir);
            // Deletes and rebuilds the Project folder on every run.
            ProjectDb db = new ProjectDb(Path.Combine(exeDir, "Project"));
            Console.WriteLine("Project database: " + db.DbFile);

            WC3DHandler wc3d = new WC3DHandler();
            int errors = 0;
            // Each Error event adds to the count printed at the end; its OBJ is cast to Exception
            // to print the message.
            wc3d.Error += (s, e) => { errors++; Console.WriteLine("  event Error: " + ((Exception)e.OBJ).Message); };
            wc3d.SectionChanged += (s, e) => Console.WriteLine("  event SectionChanged: " + e.OBJ);
            wc3d.ObservationChanged += (s, e) => Console.WriteLine("  event ObservationChanged: " + e.OBJ);
            wc3d.Closed += (s, e) => Console.WriteLine("  event Closed");

            Console.WriteLine("1. Connection, SecInspID (section 1), Language, Start3D()");
            wc3d.Connection = db.ConnectionString;
            // IDs reach the handler in Bare form, with braces stripped and letters in lower case.
            wc3d.SecInspID = ProjectDb.Bare(db.Insp1);
            wc3d.Language = "en";
            string xml = wc3d.Start3D();
            viewer = clsInterface.Last;
            Console.WriteLine("  XML for the viewer: " + xml);
            XmlDocument doc = new XmlDocument();
            // Start3D returns the path of the XML file, which is loaded here and printed from the
            // root pipe down through its children.
            doc.Load(xml);
            ShowPipe((XmlElement)doc.SelectSingleNode("/WinCan3D/root"), "  ");
            ShowViewer();
            Console.WriteLine("  viewer open: " + wc3d.Is3DOpen + ", file " + viewer.LoadedFile + ", language " + viewer.Language);

            Console.WriteLine("2. ObsPos + SetCurrentPosition, SecObsID, Update3D, Refresh3D, Stop3D");
            wc3d.ObsPos = 12.0;
            wc3d.SetCurrentPosition(ProjectDb.Bare(db.Insp1));
            ShowViewer();
            Console.WriteLine("  SecObsID = observation at 5.5 m (" + db.Obs["1@5.5"] + ")");
            wc3d.SecObsID = ProjectDb.Bare(db.Obs["1@5.5"]);
            wc3d.Update3D();
            wc3d.Refresh3D(xml, ProjectDb.Bare(db.Insp1));
            ShowViewer();
            // Stop3D is followed by Is3DOpen so the printout shows whether the viewer closed.
            wc3d.Stop3D();
            ShowViewer();
            Console.WriteLine("  viewer open: " + wc3d.Is3DOpen);

            Console.WriteLine("3. Viewer messages (Start3D again)");
            // The second start makes a new viewer, so shown goes back to 0 and its messages print
            // from the first one.
            wc3d.Start3D();
            viewer = clsInterface.Last;
            shown = 0;
            ShowViewer();
            Console.WriteLine("  viewer: user moves to section 2 at 1750 mm (observation at 1.25 m is " + db.Obs["2@1.25"] + ")");
            // Here the inspection key is passed with braces, unlike the handler setters. The
            // distance is in millimetres: 1750 mm is 1.75 m into section 2.
            viewer.MovePosition(db.Insp2, 1750);
            ShowViewer();
            Console.WriteLine("  viewer: user turns the bends by 5 deg");
            viewer.ChangeAngle(5);
            ShowViewer();
            // The bend angle stored for each observation of section 1 is read back after
            // ChangeAngle(5) to show which rows changed.
            foreach (string key in new[] { "1@0", "1@5.5", "1@8", "1@12", "1@20" })
                Console.WriteLine("  SO_T " + key + " m: SO_BendAngleDeg = " + db.Query("SELECT SO_BendAngleDeg FROM SO_T WHERE SO_ID = ?", db.Obs[key]));
            Console.WriteLine("  viewer: user closes the window");
            viewer.CloseWindow();
            Console.WriteLine("  viewer open: " + wc3d.Is3DOpen);
            Console.WriteLine("  Connection to a database that is not there:");
            // The connection points at a database file that is not there; any Error this raises is
            // included in the final count.
            wc3d.Connection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Path.Combine(exeDir, "Nothing.mdb") + ";";
            Console.WriteLine("Errors raised: " + errors);
            return 0;
        }

        private static void ShowViewer()
        {
            // Starts from shown, so each message is printed only once per viewer.
            for (; shown < viewer.Received.Count; shown++)
                Console.WriteLine("  viewer got " + viewer.Received[shown]);
        }

        /// <summary>
        /// Returns "-" when the child element is missing, so absent tags print as a dash instead of
        /// throwing.
        /// </summary>
        private static string Tag(XmlElement pipe, string name)
        {
            XmlNode n = pipe.SelectSingleNode(name);
            return n == null ? "-" : n.InnerText;
        }

        /// <summary>
        /// Recurses into each children/child element with a deeper indent, reading the same tags as
        /// for a pipe.
        /// </summary>
        private static void ShowPipe(XmlElement pipe, string indent)
        {
            Console.WriteLine(indent + "pipe " + Tag(pipe, "id") + " '" + Tag(pipe, "sectName") + "' length " + Tag(pipe, "lengthM") +
                " m, dia " + Tag(pipe, "diameterM") + " m, inspDir " + Tag(pipe, "inspDir") + ", incline " + Tag(pipe, "incavPC") + " %");
            Console.WriteLine(indent + "  manholes: up " + Tag(pipe, "uMHName") + " (depth " + Tag(pipe, "uMHDepthM") + ", shaft " + Tag(pipe, "uMHShaftShape") +
                "), down " + Tag(pipe, "dMHName") + " (depth " + Tag(pipe, "dMHDepthM") + ", chamber " + Tag(pipe, "dMHChambShape") + " " +
                Tag(pipe, "dMHChambWidthM") + " x " + Tag(pipe, "dMHChambLengthM") + ", drop height " + Tag(pipe, "dropHeightM") + ")");
            foreach (XmlElement l in pipe.SelectNodes("labels/label"))
                Console.WriteLine(indent + "  label at " + Tag(l, "distM") + " m: " + Tag(l, "text") + " " + Tag(l, "obsText"));
            foreach (XmlElement b in pipe.SelectNodes("bends/bend"))
                Console.WriteLine(indent + "  bend at " + Tag(b, "distM") + " m: " + Tag(b, "angleDEG") + " deg at " + Tag(b, "clockH") + " o'clock");
            foreach (XmlElement c in pipe.SelectNodes("children/child"))
            {
                Console.WriteLine(indent + "  child at " + Tag(c, "distM") + " m, " + Tag(c, "angleDEG") + " deg at " + Tag(c, "clockH") + " o'clock:");
                ShowPipe(c, indent + "    ");
            }
        }
    }
}
