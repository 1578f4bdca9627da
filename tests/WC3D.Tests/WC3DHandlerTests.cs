/*
 * Runs WC3DHandler against a fresh project database that ProjectDb builds in a temp folder.
 * clsInterface.Last is the viewer object: its Received list records each command sent, and its
 * MovePosition and ChangeAngle call back into the handler. The tests check the XML section tree
 * Start3D writes, the SETPOSITION, REFRESH and CLOSE commands, and how a viewer position in
 * thousandths of a metre maps back to an observation for either inspection direction. They also
 * check how a bend angle change is written and when the Error event fires. Handler events are
 * collected as strings in events.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using TORLATIX.WinCan3D;
using WC3D.Example;
using Xunit;

namespace WC3D.Tests
{
    // One class: the viewer stand-in's Last is shared, so these run one after another.
    public class WC3DHandlerTests : IDisposable
    {
        private readonly ProjectDb db;
        private readonly WC3DHandler wc3d = new WC3DHandler();
        private readonly List<string> events = new List<string>();

        public WC3DHandlerTests()
        {
            // WC3DHandler reads the viewer's version from TORLATIX.WinCan3D.dll in the current directory.
            Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory);
            // Each test gets a GUID-named folder; Dispose stops the viewer and deletes that
            // folder.
            db = new ProjectDb(Path.Combine(Path.GetTempPath(), "WC3D.Tests." + Guid.NewGuid().ToString("N")));
            wc3d.SectionChanged += (s, e) => events.Add("Section " + e.OBJ);
            wc3d.ObservationChanged += (s, e) => events.Add("Observation " + e.OBJ);
            wc3d.Closed += (s, e) => events.Add("Closed");
            wc3d.Error += (s, e) => events.Add("Error " + ((Exception)e.OBJ).Message);
        }

        public void Dispose()
        {
            wc3d.Stop3D();
            Directory.Delete(db.ProjectPath, true);
        }

        /// <summary>
        /// Expected ids are upper-case bare ids, and the XML wraps them in braces.
        /// </summary>
        private static string Upper(string id) { return ProjectDb.Bare(id).ToUpperInvariant(); }

        private clsInterface Start(string insp)
        {
            wc3d.Connection = db.ConnectionString;
            wc3d.SecInspID = ProjectDb.Bare(insp);
            wc3d.Language = "en";
            wc3d.Start3D();
            // Events raised during the start are dropped, so each test sees only those its own
            // steps cause; the viewer this start created is returned.
            events.Clear();
            return clsInterface.Last;
        }

        private static XmlElement Pipe(string file)
        {
            XmlDocument doc = new XmlDocument();
            doc.Load(file);
            return (XmlElement)doc.SelectSingleNode("/WinCan3D/root");
        }

        private static string T(XmlNode n, string path) { return n.SelectSingleNode(path).InnerText; }

        [Fact]
        public void Start3D_WritesTheSectionWithBendsAndItsManholes_AndInitsTheViewerWithTheFile()
        {
            wc3d.Connection = db.ConnectionString;
            wc3d.SecInspID = ProjectDb.Bare(db.Insp1);
            wc3d.Language = "en";
            string file = wc3d.Start3D();

            // The file lands in a WinCan3D folder of the project and is named after the braced
            // inspection id.
            Assert.Equal(Path.Combine(db.ProjectPath + "\\WinCan3D", "{" + Upper(db.Insp1) + "}.xml"), file);
            // INIT is the first command received and carries the file path and the language.
            Assert.Equal("INIT|" + file + ";False;en;False", clsInterface.Last.Received[0]);
            Assert.True(wc3d.Is3DOpen);
            XmlElement pipe = Pipe(file);
            Assert.Equal("{" + Upper(db.Insp1) + "}", T(pipe, "id"));
            Assert.Equal("20.0", T(pipe, "lengthM"));
            Assert.Equal("0.3", T(pipe, "diameterM"));
            Assert.Equal("-1", T(pipe, "inspDir"));
            Assert.Equal("1.0", T(pipe, "incavPC"));
            // inspected with the flow: bends measured from the far end, the junction is no bend
            XmlNodeList bends = pipe.SelectNodes("bends/bend");
            Assert.Equal(2, bends.Count);
            Assert.Equal("8.0|15.0|9.0", T(bends[0], "distM") + "|" + T(bends[0], "angleDEG") + "|" + T(bends[0], "clockH"));
            Assert.Equal("14.5|30.0|3.0", T(bends[1], "distM") + "|" + T(bends[1], "angleDEG") + "|" + T(bends[1], "clockH"));
            Assert.Equal("MH1", T(pipe, "uMHName"));
            Assert.Equal("MH2", T(pipe, "dMHName"));
            Assert.Equal("R", T(pipe, "dMHChambShape"));
            Assert.Equal("1.8", T(pipe, "dMHChambDepthM"));
            Assert.Equal("2.6", T(pipe, "dropHeightM"));
            Assert.Equal("0.6", T(pipe, "uMHShaftWidthM"));
        }

        [Fact]
        public void Start3D_GivesABendWithoutAClockHourTheMiddleOfItsClockPositions()
        {
            // Clears the bend's clock hour and sets clock positions 2 and 6, whose middle is 4.
            db.Execute("UPDATE SO_T SET SO_BendClockH = NULL, SO_ClockPosition1 = ?, SO_ClockPosition2 = ? WHERE SO_ID = ?", "2", "6", db.Obs["1@5.5"]);
            wc3d.Connection = db.ConnectionString;
            wc3d.SecInspID = ProjectDb.Bare(db.Insp1);
            // German number formats under an English user interface: the XML keeps the dot.
            System.Globalization.CultureInfo culture = System.Threading.Thread.CurrentThread.CurrentCulture, ui = System.Threading.Thread.CurrentThread.CurrentUICulture;
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("en-US");
            string file;
            // The cultures are restored even if Start3D throws, so later tests on this thread are
            // unaffected.
            try { file = wc3d.Start3D(); }
            finally { System.Threading.Thread.CurrentThread.CurrentCulture = culture; System.Threading.Thread.CurrentThread.CurrentUICulture = ui; }

            Assert.DoesNotContain(events, e => e.StartsWith("Error"));
            Assert.Equal("14.5|4.0", T(Pipe(file).SelectNodes("bends/bend")[1], "distM") + "|" + T(Pipe(file).SelectNodes("bends/bend")[1], "clockH"));
            // The derived hour is also written back to the observation row.
            Assert.Equal("4", db.Query("SELECT SO_BendClockH FROM SO_T WHERE SO_ID = ?", db.Obs["1@5.5"]));
        }

        [Fact]
        public void Start3D_OnTheLateral_WritesTheMainTree_WithTheLateralAsChildWithoutBends()
        {
            clsInterface viewer = Start(db.Insp2);

            // Starting on the lateral still loads the main section's file.
            Assert.EndsWith("{" + Upper(db.Insp1) + "}.xml", viewer.LoadedFile);
            XmlNode child = Pipe(viewer.LoadedFile).SelectSingleNode("children/child");
            // distM 12.0 equals the junction's distance that SETPOSITION reports on the main pipe.
            Assert.Equal("12.0|135.0|10.0", T(child, "distM") + "|" + T(child, "angleDEG") + "|" + T(child, "clockH"));
            Assert.Equal("{" + Upper(db.Insp2) + "}", T(child, "id"));
            Assert.Equal("3.0", T(child, "lengthM"));
            Assert.Equal("1", T(child, "inspDir"));
            Assert.Equal("2.0", T(child, "incavPC"));
            Assert.Empty(child.SelectNodes("bends/bend"));
            Assert.Equal(3, child.SelectNodes("labels/label").Count);
            Assert.Equal("SC1", T(child, "uMHName"));
        }

        [Fact]
        public void SetCurrentPosition_Refresh3D_Stop3D_TellTheViewer_AndClosingRaisesClosed()
        {
            clsInterface viewer = Start(db.Insp1);
            int n = viewer.Received.Count;

            wc3d.ObsPos = 12.0;
            wc3d.SetCurrentPosition(ProjectDb.Bare(db.Insp1));
            wc3d.Update3D();
            wc3d.Refresh3D(viewer.LoadedFile, ProjectDb.Bare(db.Insp1));
            wc3d.Stop3D();

            // inspected with the flow: the observation at 12 m is 8 m to go; ObsPos then holds 8, which
            // Update3D looks up again as a position (the junction at 8 m, 12 m to go)
            Assert.Equal(new[] { "SETPOSITION|{" + Upper(db.Insp1) + "};8", "SETPOSITION|{" + Upper(db.Insp1) + "};12",
                "REFRESH|" + viewer.LoadedFile, "CLOSE|" }, viewer.Received.GetRange(n, viewer.Received.Count - n));
            // Only Closed is raised; the commands raise no section or observation events.
            Assert.Equal(new[] { "Closed" }, events);
            Assert.False(wc3d.Is3DOpen);
        }

        [Fact]
        public void PosChange_AgainstTheFlow_SelectsTheObservationAtMaxPositionMinusDistance()
        {
            clsInterface viewer = Start(db.Insp1);

            // 1750 is read as 1.75 m along the lateral. Against the flow the handler picks the
            // observation at the largest position minus that distance, 3 - 1.75 = 1.25, and sends
            // that position back.
            viewer.MovePosition("{" + Upper(db.Insp2) + "}", 1750);

            Assert.Equal(new[] { "Section " + Upper(db.Insp2), "Observation " + Upper(db.Obs["2@1.25"]) }, events);
            Assert.Equal("SETPOSITION|{" + Upper(db.Insp2) + "};1.25", viewer.Received[viewer.Received.Count - 1]);
        }

        [Fact]
        public void PosChange_WithTheFlow_SelectsTheObservationAtLengthMinusDistance()
        {
            clsInterface viewer = Start(db.Insp2);

            // 14500 is 14.5 m; with the flow the target is the length minus it, 20 - 14.5 = 5.5.
            viewer.MovePosition("{" + Upper(db.Insp1) + "}", 14500);

            Assert.Equal(new[] { "Section " + Upper(db.Insp1), "Observation " + Upper(db.Obs["1@5.5"]) }, events);
        }

        [Fact]
        public void ProjectDb_ReadsWhileTheHandlerHoldsTheDatabase()
        {
            Start(db.Insp1);

            // The test's own reader must still get the count of five observations while the
            // handler has the database open.
            Assert.Equal("5", db.Query("SELECT COUNT(*) FROM SO_T WHERE SO_Inspecs_ID = ?", db.Insp1));
        }

        [Fact]
        public void PosChange_AgainstTheFlow_FindsTheObservationAtAPositionOfTwoDecimals()
        {
            // Moves the largest position to 5.1 and the target to 2.4, so the subtraction leaves a
            // floating-point remainder.
            db.Execute("UPDATE SO_T SET SO_Position = ? WHERE SO_ID = ?", 5.1, db.Obs["2@3"]);
            db.Execute("UPDATE SO_T SET SO_Position = ? WHERE SO_ID = ?", 2.4, db.Obs["2@1.25"]);
            clsInterface viewer = Start(db.Insp1);

            viewer.MovePosition("{" + Upper(db.Insp2) + "}", 2700);  // 5.1 - 2.7 = 2.3999999999999995

            // The lookup must still land on the row at 2.4.
            Assert.Equal(new[] { "Section " + Upper(db.Insp2), "Observation " + Upper(db.Obs["2@1.25"]) }, events);
        }

        [Fact]
        public void AngleChange_TurnsEachBendByItsOwnClock_AndLeavesTheOtherObservations()
        {
            // A delta of 7 degrees on the main section.
            Start(db.Insp1).ChangeAngle(7);

            string[] angles = Array.ConvertAll(new[] { "1@0", "1@5.5", "1@8", "1@12", "1@20" },
                k => db.Query("SELECT SO_BendAngleDeg FROM SO_T WHERE SO_ID = ?", db.Obs[k]));
            // The bend at 3 o'clock goes from 30 to 23 and the one at 9 o'clock from 15 to 22,
            // while the first and last rows keep 0.
            Assert.Equal(new[] { "0", "23", "38", "22", "0" }, angles);
        }

        [Theory]
        [InlineData(20.0, 9.0, 5.0, 25.0)]  // left half: the angle grows
        [InlineData(20.0, 3.0, 5.0, 15.0)]  // right half: it shrinks
        [InlineData(178.0, 9.0, 5.0, 180.0)]
        [InlineData(3.0, 3.0, 5.0, 0.0)]
        public void AngleChange_WritesTheNewBendAngle(double angle, double clockH, double delta, double expected)
        {
            // the lateral's last observation becomes its bend
            db.Execute("UPDATE SO_T SET SO_BendAngleDeg = ?, SO_BendClockH = ? WHERE SO_ID = ?", angle, clockH, db.Obs["2@3"]);
            clsInterface viewer = Start(db.Insp2);

            viewer.ChangeAngle(delta);

            Assert.DoesNotContain(events, e => e.StartsWith("Error"));
            Assert.Equal(expected, double.Parse(db.Query("SELECT SO_BendAngleDeg FROM SO_T WHERE SO_ID = ?", db.Obs["2@3"]), System.Globalization.CultureInfo.InvariantCulture));
            // The main section's bend keeps 30, so only the started lateral's bend is changed.
            Assert.Equal("30", db.Query("SELECT SO_BendAngleDeg FROM SO_T WHERE SO_ID = ?", db.Obs["1@5.5"]));
        }

        [Fact]
        public void Start3D_WhileTheViewerIsOpen_ClosesIt()
        {
            clsInterface viewer = Start(db.Insp1);

            // A second start while the viewer is open sends CLOSE to it and opens no new viewer.
            wc3d.Start3D();

            Assert.Equal("CLOSE|", viewer.Received[viewer.Received.Count - 1]);
            Assert.Same(viewer, clsInterface.Last);
            Assert.False(wc3d.Is3DOpen);
        }

        [Fact]
        public void Connection_ToAMissingDatabase_RaisesError()
        {
            // Setting only the connection to a missing file raises exactly one Error, before any
            // start.
            wc3d.Connection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Path.Combine(db.ProjectPath, "DB", "Missing.mdb") + ";";

            Assert.Single(events);
            Assert.StartsWith("Error ", events[0]);
        }
    }
}
