// Example: opens the laser scan dialog (dlgLaserScan) over the stand-in frames for two pipe radii,
// starts a scan the way the user does (camera chosen, "Start scan", OK when complete) and prints
// CalculatedDiameter. Run under Xvfb: MONO_IOMAP=all xvfb-run -a mono LaserScan.Example.exe [r1 r2]
using System;
using System.Globalization;
using System.Windows.Forms;
using TORLATIX.Core;
using TORLATIX.LaserScan;
using TORLATIX.Tech.Multimedia;
using TORLATIX.WinCanCOMM_V4;

static class Program
{
    [STAThread]
    static int Main(string[] args)
    {
        double[] radii = { 150, 250 };
        if (args.Length == 2)
            radii = new[] { double.Parse(args[0], CultureInfo.InvariantCulture), double.Parse(args[1], CultureInfo.InvariantCulture) };

        // the camera of the frame stand-in (Resources\Cameras.ini) and the spot search settings,
        // as chosen in "Camera setup"
        clsConfiguration config = new clsConfiguration("LaserScan");
        config.Set("ParallelLaser", "Camera", "SelviNix Simulated Camera");
        config.Set("ParallelLaser", "Configuration", "");
        config.Set("ParallelLaser", "Contrast", 25);
        config.Set("ParallelLaser", "Threshold", 200);
        config.Set("ParallelLaser", "Median", 0);
        config.Set("ParallelLaser", "MinSpotSize", 4);

        WinCanCOMM wc = new WinCanCOMM();
        wc.Init();
        wc.SetDeviceEnabled(WinCanCOMM.Devices.LASER_DEVICE, true);
        using (clsVCR grabber = new clsVCR())
        {
            foreach (double radius in radii)
            {
                // the pipe the stand-in frames show (read when the dialog attaches to the stream)
                Environment.SetEnvironmentVariable("SELVINIX_PIPE_RADIUS_MM", radius.ToString(CultureInfo.InvariantCulture));
                using (dlgLaserScan dlg = new dlgLaserScan(grabber, wc))
                {
                    Timer driver = new Timer { Interval = 200 };
                    DateTime started = DateTime.Now;
                    bool startClicked = false;
                    driver.Tick += (s, e) =>
                    {
                        Button start = (Button)dlg.Controls.Find("btnStart", true)[0];
                        Button ok = (Button)dlg.Controls.Find("btnOK", true)[0];
                        if (!startClicked) { startClicked = true; start.PerformClick(); }
                        else if (ok.Enabled) { driver.Stop(); ok.PerformClick(); }
                        else if ((DateTime.Now - started).TotalSeconds > 30) { driver.Stop(); dlg.Close(); }
                    };
                    dlg.Shown += (s, e) => driver.Start();
                    DialogResult result = dlg.ShowDialog();
                    driver.Dispose();
                    Console.WriteLine("pipe radius {0} mm: dialog {1}, CalculatedDiameter = {2} mm",
                        radius, result, dlg.CalculatedDiameter.ToString(CultureInfo.InvariantCulture));
                    if (result != DialogResult.OK) return 1;
                }
            }
        }
        return 0;
    }
}
