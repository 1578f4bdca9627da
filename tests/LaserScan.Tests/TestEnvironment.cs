/*
 * Points the XDG configuration and data locations at a folder under the temp path before any
 * configuration lookup runs, writes a LaserScan configuration that selects a camera and the spot
 * search settings, and draws synthetic camera frames. The static constructor runs on the first use
 * of any member, so the variables are set before SelectCamera asks for a folder. The assembly
 * attribute runs tests one at a time, because the environment variables are shared by the whole
 * process.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using TORLATIX.Core;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace LaserScan.Tests
{
    /// <summary>Configuration folders in a temp folder; frames with laser spots.</summary>
    internal static class TestEnvironment
    {
        public const string Camera = "SelviNix Simulated Camera";   // Resources\Cameras.ini
        /// <summary>
        /// The process id in the folder name keeps two test runs at the same time from sharing
        /// configuration files.
        /// </summary>
        public static readonly string Root = Path.Combine(Path.GetTempPath(), "LaserScanTests_" + System.Diagnostics.Process.GetCurrentProcess().Id);

        static TestEnvironment()
        {
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "config"));
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Root, "data"));
        }

        /// <summary>LaserScan.ini with the stand-in camera and spot search settings.</summary>
        public static void SelectCamera(string camera)
        {
            string dir = clsConfiguration.GetLocationFolder(clsConfiguration.enmLocations.AppDataUser);
            // Guards the recursive delete below: if the redirect did not reach the configuration
            // class, the assert fails before anything outside Root is removed.
            Assert.StartsWith(Root, dir);
            // Removing the folder makes every call start from an empty configuration, so only the
            // values written below are present.
            if (Directory.Exists(dir)) Directory.Delete(dir, true);
            clsConfiguration config = new clsConfiguration("LaserScan");
            config.Set("ParallelLaser", "Camera", camera);
            config.Set("ParallelLaser", "Contrast", 25);
            config.Set("ParallelLaser", "Threshold", 200);
            config.Set("ParallelLaser", "Median", 0);
            config.Set("ParallelLaser", "MinSpotSize", 4);
        }

        /// <summary>A 640x480 dark frame with white discs of radius 6 at the given centres.</summary>
        public static Bitmap Frame(params PointF[] spots)
        {
            Bitmap bm = new Bitmap(640, 480, PixelFormat.Format32bppArgb);
            using (Graphics g = Graphics.FromImage(bm))
            {
                g.Clear(Color.FromArgb(60, 60, 60));
                // The 12 by 12 box is offset by 6, so each disc is centred on its point; a spot at
                // (100, 50) covers 94 to 106 across and 44 to 56 down.
                foreach (PointF p in spots) g.FillEllipse(Brushes.White, p.X - 6, p.Y - 6, 12, 12);
            }
            return bm;
        }
    }
}
