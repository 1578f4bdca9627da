/*
 * Points the InstPath registry value at a temporary install, then checks that CheckScanCam
 * succeeds only once ScanCam.exe exists there. It then runs StartScanCam while a timer closes its
 * dialog, and checks the folder and ini files written: SCANCAM.ini, scandata.ini and the Handle
 * entry in WINKANAL.INI. The previous registry state is restored in finally.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using TORLATIX.Core;
using TORLATIX.LaserScan;
using TORLATIX.WinCanCOMM_V4;
using Xunit;

namespace LaserScan.Tests
{
    public class RauschScanCamTests
    {
        [Fact]
        public void ScanCamIsFoundAndItsIniFilesAreWritten()
        {
            string inst = Path.Combine(TestEnvironment.Root, "PipeCommander");
            string scanCamDir = Path.Combine(inst, "tools", "ScanCam");
            Directory.CreateDirectory(scanCamDir);
            // Remembers whether the key and its value existed, so the finally block can restore
            // them.
            bool keyExisted = Registry.CurrentUser.OpenSubKey(@"Software\PipeCommander") != null;
            string oldInst = keyExisted ? (string)Registry.CurrentUser.OpenSubKey(@"Software\PipeCommander").GetValue("InstPath") : null;
            try
            {
                using (RegistryKey key = Registry.CurrentUser.CreateSubKey(@"Software\PipeCommander"))
                    key.SetValue("InstPath", inst);
                Assert.False(clsRauschScanCam.CheckScanCam());   // no ScanCam.exe yet
                // An empty file is enough, since only its presence counts.
                File.WriteAllText(Path.Combine(scanCamDir, "ScanCam.exe"), "");
                Assert.True(clsRauschScanCam.CheckScanCam());

                // the dialog that starts ScanCam.exe is closed as soon as it shows
                string winkanalHandle = null;
                Timer closer = new Timer { Interval = 100 };
                closer.Tick += (s, e) =>
                {
                    Form dlg = Application.OpenForms.OfType<dlgRauschScanCam>().FirstOrDefault();
                    if (dlg == null) return;
                    closer.Stop();
                    // The handle is read before closing, while the dialog is still open.
                    winkanalHandle = new clsConfiguration(scanCamDir, "", "WINKANAL.INI").GetString("DEG", "Handle", "");
                    dlg.Close();
                };
                closer.Start();
                string project = Path.Combine(TestEnvironment.Root, "Project");
                Assert.True(clsRauschScanCam.StartScanCam(new WinCanCOMM(), true, project, "Sub", "S1", "MH1", "MH2", 300,
                    new DateTime(2024, 5, 17), "Town", "Main Street"));
                closer.Dispose();

                // The project folder, the "Sub" folder and the section number "S1" form the target
                // folder.
                string section = Path.Combine(project, "Sub", "S1");
                Assert.True(Directory.Exists(section));
                clsConfiguration scanCam = new clsConfiguration(scanCamDir, "", "SCANCAM.ini");
                Assert.Equal(section, scanCam.GetString("Programm1", "SavePfad", ""));
                // The first film file in that folder is SC_00001.mpg.
                Assert.Equal(Path.Combine(section, "SC_00001.mpg"), scanCam.GetString("Programm1", "FILM", ""));
                Assert.Equal(300, scanCam.GetInt("Programm1", "DN", 0));
                Assert.Equal("TRUE", scanCam.GetString("Programm1", "WinCan", ""));
                clsConfiguration scanData = new clsConfiguration(section, "", "scandata.ini");
                Assert.Equal("S1", scanData.GetString("Data", "reachno", ""));
                Assert.Equal("MH2", scanData.GetString("Data", "endMH", ""));
                Assert.Equal("Main Street", scanData.GetString("Data", "Street", ""));
                // the dialog published its window while open and withdrew it when closed
                Assert.NotEqual(0, int.Parse(winkanalHandle));
                // The default of -1 proves that 0 was actually written on close.
                Assert.Equal(0, new clsConfiguration(scanCamDir, "", "WINKANAL.INI").GetInt("DEG", "Handle", -1));
            }
            finally
            {
                if (keyExisted)
                {
                    using (RegistryKey key = Registry.CurrentUser.CreateSubKey(@"Software\PipeCommander"))
                        key.SetValue("InstPath", oldInst ?? "");
                }
                else
                {
                    // The false argument keeps it from throwing if the key is already gone.
                    Registry.CurrentUser.DeleteSubKeyTree(@"Software\PipeCommander", false);
                }
            }
        }
    }
}
