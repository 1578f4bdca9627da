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
            return (Button)f.Controls.Find(name, true)[0];
        }

        [Fact]
        public void LaserDialogScansAndReturnsTheDiameter()
        {
            TestEnvironment.SelectCamera(TestEnvironment.Camera);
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
                    if (!Find(dlg, "btnAbort").Enabled && !okWasDisabled)
                    {
                        okWasDisabled = !Find(dlg, "btnOK").Enabled;
                        Find(dlg, "btnStart").PerformClick();
                    }
                    else if (Find(dlg, "btnOK").Enabled) { driver.Stop(); Find(dlg, "btnOK").PerformClick(); }
                    else if ((DateTime.Now - started).TotalSeconds > 20) { driver.Stop(); dlg.Close(); }
                };
                dlg.Shown += (s, e) => driver.Start();
                Assert.Equal(DialogResult.OK, dlg.ShowDialog());
                driver.Dispose();
                Assert.True(okWasDisabled);
                Assert.InRange(dlg.CalculatedDiameter, 348, 352);
            }
        }
    }
}
