/*
 * Drives modal dialogs with a WinForms Timer, whose ticks run on the UI thread while ShowDialog
 * blocks. The first test starts a scan in dlgLaserScan and accepts it with OK, then checks the
 * diameter it reports. The second seeds saved configurations, opens the camera setup from the
 * dialog and picks a set there. It then checks which sets were offered and that the choice
 * persists.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using TORLATIX.LaserScan;
using TORLATIX.Tech.Multimedia;
using TORLATIX.WinCanCOMM_V4;
using Xunit;

namespace LaserScan.Tests
{
    public class DialogTests
    {
        static Button Find(Form f, string name)
        {
            // Searches nested controls and takes the first match; it throws if no control has that
            // name.
            return (Button)f.Controls.Find(name, true)[0];
        }

        [Fact]
        public void LaserDialogScansAndReturnsTheDiameter()
        {
            TestEnvironment.SelectCamera(TestEnvironment.Camera);
            // The asserted diameter range 348–352 is twice this 175 mm, within 2 mm.
            Environment.SetEnvironmentVariable("SELVINIX_PIPE_RADIUS_MM", "175");
            WinCanCOMM wc = new WinCanCOMM();
            wc.Init();
            using (clsVCR grabber = new clsVCR())
            using (dlgLaserScan dlg = new dlgLaserScan(grabber, wc))
            {
                DateTime started = DateTime.Now;
                bool okWasDisabled = false;
                Timer driver = new Timer { Interval = 100 };
                driver.Tick += (s, e) =>
                {
                    // While no scan runs (Abort disabled), this notes whether OK is disabled and
                    // then starts a scan.
                    if (!Find(dlg, "btnAbort").Enabled && !okWasDisabled)
                    {
                        okWasDisabled = !Find(dlg, "btnOK").Enabled;
                        Find(dlg, "btnStart").PerformClick();
                    }
                    else if (Find(dlg, "btnOK").Enabled) { driver.Stop(); Find(dlg, "btnOK").PerformClick(); }
                    else if ((DateTime.Now - started).TotalSeconds > 20) { driver.Stop(); dlg.Close(); }
                };
                // The timer starts only once the dialog is shown, so its buttons exist.
                dlg.Shown += (s, e) => driver.Start();
                // OK comes only from the OK click; the 20 s fallback closes the dialog with
                // another result and so fails here.
                Assert.Equal(DialogResult.OK, dlg.ShowDialog());
                driver.Dispose();
                // OK must be disabled before any scan has run.
                Assert.True(okWasDisabled);
                Assert.InRange(dlg.CalculatedDiameter, 348, 352);
            }
        }
    
        [Fact]
        public void CameraSetupLoadsASavedConfiguration()
        {
            TestEnvironment.SelectCamera(TestEnvironment.Camera);
            TORLATIX.Core.clsConfiguration configs = new TORLATIX.Core.clsConfiguration(TORLATIX.Core.clsConfiguration.enmLocations.AppDataUser, "LaserScanConfigurations");
            // A set for another camera, which the setup must not offer.
            configs.Set("other camera", "Cameras", ";Another;");
            configs.Set("other camera", "Contrast", 5);
            configs.Set("General", "FileVersion", 1);
            TORLATIX.LaserScan.ParallelLaser.clsLaserScanSelviNix scan = new TORLATIX.LaserScan.ParallelLaser.clsLaserScanSelviNix(null);
            Assert.True(scan.Init());
            scan.Contrast = 31;
            scan.SaveConfiguration("pipes");
            // Switches back to the general set, so an active "pipes" at the end can only come from
            // the setup dialog.
            scan.CameraConfiguration = "";
            scan.Close();

            string[] offered = null;
            using (dlgLaserScan dlg = new dlgLaserScan(null, null))
            {
                Timer driver = new Timer { Interval = 200 };
                driver.Tick += (s, e) =>
                {
                    dlgCamSetup setup = Application.OpenForms.OfType<dlgCamSetup>().FirstOrDefault();
                    // The click is posted with BeginInvoke so that the setup's modal loop runs
                    // after this tick returns; the timer is restarted so that a later tick finds
                    // the open setup.
                    if (setup == null) { driver.Stop(); dlg.BeginInvoke((Action)(() => Find(dlg, "btnCamSetup").PerformClick())); driver.Start(); return; }
                    driver.Stop();
                    ComboBox cbo = (ComboBox)setup.Controls.Find("cboConfiguration", true)[0];
                    offered = cbo.Items.Cast<object>().Select(o => o.ToString()).ToArray();
                    cbo.SelectedItem = "pipes";
                    Find(setup, "btnClose").PerformClick();
                    dlg.Close();
                };
                dlg.Shown += (s, e) => driver.Start();
                // The result is not checked, because the tick closes the dialog itself.
                dlg.ShowDialog();
                driver.Dispose();
            }
            // only the sets of the chosen camera are offered; the chosen one is active afterwards
            Assert.Equal(new[] { "manual", "pipes" }, offered);
            TORLATIX.Core.clsConfiguration config = new TORLATIX.Core.clsConfiguration("LaserScan");
            Assert.Equal("pipes", config.GetString("ParallelLaser", "Configuration", ""));
            // The contrast of 31 saved earlier is still in the file.
            Assert.Equal(31, configs.GetInt("pipes", "Contrast", 0));
        }
    }
}
