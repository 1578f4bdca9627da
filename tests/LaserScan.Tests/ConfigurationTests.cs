/*
 * Tests named configurations of clsLaserScanSelviNix. Saving under a name writes a section to the
 * user's LaserScanConfigurations file, tagged with the selected camera. MessageEvt reports the
 * names on offer, the current selection and the loaded values. Switching configurations loads
 * their values, and deleting one removes its section and clears the selection.
 */
using System.Collections.Generic;
using System.Linq;
using TORLATIX.Core;
using TORLATIX.LaserScan.ParallelLaser;
using Xunit;
using Msg = TORLATIX.LaserScan.ParallelLaser.clsLaserScanSelviNix.enmLaserScanMessages;

namespace LaserScan.Tests
{
    public class ConfigurationTests
    {
        [Fact]
        public void NamedConfigurationIsSavedLoadedAndDeleted()
        {
            TestEnvironment.SelectCamera(TestEnvironment.Camera);
            clsLaserScanSelviNix scan = new clsLaserScanSelviNix(null);
            List<string> offered = null;
            string selected = null;
            clsLaserScanSelviNix.ConfigurationValues values = null;
            // Keeps the last payload of each message kind for the later assertions.
            scan.MessageEvt += (m, o) =>
            {
                if (m == Msg.Configurations) offered = (List<string>)o;
                if (m == Msg.ConfigurationSelected) selected = (string)o;
                if (m == Msg.ConfigurationValues) values = (clsLaserScanSelviNix.ConfigurationValues)o;
            };
            Assert.True(scan.Init());
            try
            {
                clsConfiguration file = new clsConfiguration(clsConfiguration.enmLocations.AppDataUser, "LaserScanConfigurations");
                // A name that is only whitespace saves nothing, so the document is not created.
                scan.SaveConfiguration("   ");
                Assert.False(file.DocumentExists);

                scan.Contrast = 30;
                scan.Threshold = 300;   // clamped to 255
                scan.Filter = 2;
                scan.MinSpotSize = 7;
                scan.SaveConfiguration(" pipes ");
                // The section records the camera between semicolons, and " pipes " was stored
                // under the trimmed name.
                Assert.Equal(";" + TestEnvironment.Camera + ";", file.GetString("pipes", "Cameras", ""));
                Assert.Equal(255, file.GetInt("pipes", "Threshold", 0));
                // The empty entry, which is the general set, comes first.
                Assert.Equal(new[] { "", "pipes" }, offered);
                Assert.Equal("pipes", selected);

                scan.CameraConfiguration = "";
                // Selecting "" brings back the general values, whose contrast is 25.
                Assert.Equal(25, values.m_Contrast);   // the general values again
                scan.CameraConfiguration = "pipes";
                Assert.Equal(30, values.m_Contrast);
                Assert.Equal(2, values.m_Median);
                Assert.Equal(7, values.m_MinSpotSize);

                scan.DeleteConfiguration("pipes");
                Assert.DoesNotContain("pipes", file.GetSectionNames(true));
                Assert.Equal("", selected);
                // Deleting also clears the active configuration stored in the LaserScan settings.
                Assert.Equal("", new clsConfiguration("LaserScan").GetString("ParallelLaser", "Configuration", "x"));
            }
            finally
            {
                scan.Close();
            }
        }
    }
}
