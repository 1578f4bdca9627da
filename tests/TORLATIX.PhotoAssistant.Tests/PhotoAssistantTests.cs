/*
 * Tests the photo assistant three ways: the standalone program run through its entry point, the
 * host interface, and the measuring dialog's angle math and result file used directly. The host
 * interface takes a semicolon message and reports back through MsgFromPhotoAssistant. A JPEG is
 * drawn into the temp folder, and a Windows Forms timer finds the open measuring dialog, adds the
 * clicked points and closes it, so no user is needed. Results are read back with Nini from the INI
 * at clsPA.ResultFile, which is deleted first where a test needs it absent.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Nini.Config;
using Xunit;

namespace TORLATIX.PhotoAssistant.Tests
{
    public class PhotoAssistantTests
    {
        private static string MakePhoto()
        {
            // A fresh GUID in the name keeps tests from sharing a photo.
            string file = Path.Combine(Path.GetTempPath(), "pa_test_" + Guid.NewGuid().ToString("N") + ".jpg");
            using (Bitmap bmp = new Bitmap(320, 240))
            using (Graphics g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.DarkGray);
                g.FillEllipse(Brushes.Black, 110, 70, 100, 100);
                bmp.Save(file, ImageFormat.Jpeg);
            }
            return file;
        }

        private static void DeleteResult()
        {
            if (File.Exists(clsPA.ResultFile))
                File.Delete(clsPA.ResultFile);
        }

        /// <summary>Once the dialog is open: click the given photo points, then close it.</summary>
        private static Timer DriveDialog(params PointF[] clicks)
        {
            // This is a Windows Forms timer, so Tick runs on the UI thread only while messages are
            // pumped, here by the dialog. It polls every 100 ms until a visible dlgMeasure exists,
            // then stops so the points are added once. Disposing it also ends polling if no dialog
            // ever shows.
            Timer timer = new Timer();
            timer.Interval = 100;
            timer.Tick += delegate
            {
                foreach (Form f in Application.OpenForms)
                {
                    dlgMeasure dlg = f as dlgMeasure;
                    if (dlg == null || !dlg.Visible)
                        continue;
                    timer.Stop();
                    foreach (PointF p in clicks)
                        dlg.AddPoint(p);
                    dlg.Close();
                    return;
                }
            };
            timer.Start();
            return timer;
        }

        /// <summary>
        /// Two lines of two points each. The first runs right along y=200; the second rises 50 px
        /// (y goes from 200 to 150) over 86.6025 px, and atan(50 / 86.6025) is 30 degrees.
        /// </summary>
        private static readonly PointF[] Bend30 =
        {
            new PointF(20, 200), new PointF(120, 200),
            new PointF(120, 200), new PointF(120 + 86.6025f, 150)
        };

        [Fact]
        public void Standalone_MeasuresAndKeepsAngle()
        {
            string photo = MakePhoto();
            DeleteResult();
            Assembly exe = Assembly.Load("TORLATIXPhotoAssistantStandalone");
            using (DriveDialog(Bend30))
            {
                // The arguments are the command and a host message whose third field is empty; the
                // result is still read under BendAngle_DEG.
                object code = exe.EntryPoint.Invoke(null, new object[] { new[] { "SHOWDIALOG", "WINCAN;USA;;" + photo + ";300;M;3;-1;laser.txt" } });
                Assert.Equal(0, code);
            }
            IniConfigSource source = new IniConfigSource(clsPA.ResultFile);
            Assert.Equal("30", source.Configs["General"].Get("BendAngle_DEG"));
        }

        [Fact]
        public void Standalone_PathThatIsNoPhoto_ReturnsNoPhotoCode()
        {
            string file = Path.Combine(Path.GetTempPath(), "pa_test_" + Guid.NewGuid().ToString("N") + ".jpg");
            File.WriteAllText(file, "no picture");
            DeleteResult();
            Assembly exe = Assembly.Load("TORLATIXPhotoAssistantStandalone");
            object code = exe.EntryPoint.Invoke(null, new object[] { new[] { file } });
            // A file with a .jpg name that holds only text makes the program exit with code 2 and
            // write no result.
            Assert.Equal(2, code);
            Assert.False(File.Exists(clsPA.ResultFile));
        }

        [Fact]
        public void HostMessage_OnClosedTheIniHoldsTheLateralAngle()
        {
            string photo = MakePhoto();
            DeleteResult();
            clsInterface pa = new clsInterface();
            List<string> msgs = new List<string>();
            string atClose = null;
            pa.MsgFromPhotoAssistant += delegate(string msg, string para)
            {
                msgs.Add(msg + ":" + para);
                // The value is read inside the handler, so it is checked as it stands when CLOSED
                // arrives.
                if (msg == "CLOSED")
                    atClose = new IniConfigSource(clsPA.ResultFile).Configs["General"].Get("LateralAngle_DEG");
            };
            // as 011's startPA builds it
            string message = "WINCAN;GERMANY;LATERALANGLE_DEG;" + photo + ";300;M;3;1;" + AppDomain.CurrentDomain.BaseDirectory + "\\Resources\\regular.txt";
            // A vertical line and then a horizontal one, giving 90 degrees.
            using (DriveDialog(new PointF(10, 10), new PointF(10, 100), new PointF(10, 50), new PointF(100, 50)))
            {
                Assert.True(pa.MsgFromWinCan("SHOWDIALOG", message));
            }
            // MEASUREMENT carries the key and the angle, and CLOSED comes last with an empty
            // parameter.
            Assert.Equal(new[] { "MEASUREMENT:LATERALANGLE_DEG;90", "CLOSED:" }, msgs);
            Assert.Equal("90", atClose);
        }

        [Fact]
        public void Parse_NineFieldsOfTheHostMessage()
        {
            clsShowDialogMessage m = clsShowDialogMessage.Parse(@"WINCAN;GERMANY;BENDANGLE_DEG;C:\Users\Public\Documents\TORLATIX\IxviTix\TEMP\PA_TEMP.jpg;250;M;3;-1;C:\IxviTix\Resources\regular.txt");
            Assert.Equal(@"C:\Users\Public\Documents\TORLATIX\IxviTix\TEMP\PA_TEMP.jpg", m.PhotoFile);
            Assert.Equal(250, m.Diameter);
            Assert.Equal(@"C:\IxviTix\Resources\regular.txt", m.ResourceFile);
            // The upper-case key field comes back in the INI spelling BendAngle_DEG.
            Assert.Equal("BendAngle_DEG", m.ResultKey);
        }

        [Fact]
        public void ShortMessage_IsRefusedWithoutDialog()
        {
            clsInterface pa = new clsInterface();
            bool closed = false;
            pa.MsgFromPhotoAssistant += delegate { closed = true; };
            // Eight fields with no resource file: the call returns false and raises nothing.
            Assert.False(pa.MsgFromWinCan("SHOWDIALOG", "WINCAN;USA;;" + MakePhoto() + ";300;M;3;-1"));
            Assert.False(closed);
        }

        [Fact]
        public void Angle_FollowsTheClickedDirections()
        {
            PointF o = new PointF(0, 0);
            Assert.Equal(45.0, dlgMeasure.AngleBetween(o, new PointF(10, 0), o, new PointF(10, -10)), 6);
            // Reversing the second line turns 45 into 135, so the angle depends on the order in
            // which the points were clicked.
            Assert.Equal(135.0, dlgMeasure.AngleBetween(o, new PointF(10, 0), new PointF(10, -10), o), 6);
        }

        [Fact]
        public void Angle_LineWithoutLengthIsNoMeasurement()
        {
            clsShowDialogMessage m = clsShowDialogMessage.Parse(";;;x.jpg;;;;;");
            using (Bitmap bmp = new Bitmap(50, 50))
            using (dlgMeasure dlg = new dlgMeasure(bmp, m))
            {
                bool raised = false;
                dlg.Measured += delegate { raised = true; };
                dlg.AddPoint(new PointF(0, 0));
                dlg.AddPoint(new PointF(20, 0));
                dlg.AddPoint(new PointF(5, 5));
                // The second line starts and ends at the same point, so no angle exists and
                // Measured is not raised.
                dlg.AddPoint(new PointF(5, 5));
                Assert.False(dlg.HasAngle);
                Assert.False(raised);
            }
        }

        [Fact]
        public void Result_KeepsTheOtherKeysOfTheIni()
        {
            Directory.CreateDirectory(Path.GetDirectoryName(clsPA.ResultFile));
            // Writing one key must keep the other key already in the [General] section.
            File.WriteAllText(clsPA.ResultFile, "[General]\nBendAngle_DEG = 5\nLateralAngle_DEG = 7\n");
            clsPA.WriteResult("BendAngle_DEG", 12);
            IConfig general = new IniConfigSource(clsPA.ResultFile).Configs["General"];
            Assert.Equal("12", general.Get("BendAngle_DEG"));
            Assert.Equal("7", general.Get("LateralAngle_DEG"));
        }
    }
}
