/*
 * Runs clsLaserScanSelviNix through whole scans with a WinCanCOMM instance. The cases are a
 * completed scan at a set pipe radius, a camera entry with its own serial settings, abort
 * notification and a missing camera. MessageEvt is raised off the test thread. The tests therefore
 * wait on a ManualResetEvent with a timeout and lock the lists they share with the handler.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using Microsoft.Win32;
using TORLATIX.Core;
using TORLATIX.LaserScan.ParallelLaser;
using TORLATIX.WinCanCOMM_V4;
using Xunit;
using Msg = TORLATIX.LaserScan.ParallelLaser.clsLaserScanSelviNix.enmLaserScanMessages;

namespace LaserScan.Tests
{
    public class ScanTests
    {
        [Fact]
        public void ScanOverStandInFramesCompletes()
        {
            TestEnvironment.SelectCamera(TestEnvironment.Camera);
            // The results are expected at 198–202 mm, around this 200 mm.
            Environment.SetEnvironmentVariable("SELVINIX_PIPE_RADIUS_MM", "200");
            WinCanCOMM wc = new WinCanCOMM();
            wc.Init();
            // With the laser device enabled, starting a scan issues wvhFuncLaserScan with 1.
            wc.SetDeviceEnabled(WinCanCOMM.Devices.LASER_DEVICE, true);
            clsLaserScanSelviNix scan = new clsLaserScanSelviNix(wc);
            List<LaserScanMeasurementData> result = null;
            List<clsLaserScanSelviNix.enmLaserScanState> states = new List<clsLaserScanSelviNix.enmLaserScanState>();
            ManualResetEvent done = new ManualResetEvent(false);
            scan.MessageEvt += (m, o) =>
            {
                if (m == Msg.SingleMeasurement)
                {
                    var s = ((clsLaserScanSelviNix.MeasurementResult)o).ScanState;
                    // Only state changes are recorded, giving the sequence of distinct consecutive
                    // states; the lock guards against the handler's thread.
                    lock (states) if (states.Count == 0 || states[states.Count - 1] != s) states.Add(s);
                }
                // The payload is copied into a list of its own before the waiting thread is
                // released.
                if (m == Msg.ScanCompleted) { result = new List<LaserScanMeasurementData>((List<LaserScanMeasurementData>)o); done.Set(); }
            };
            try
            {
                Assert.True(scan.Init());
                scan.ScanStart();
                Assert.True(done.WaitOne(15000), "scan did not complete");
            }
            finally
            {
                // Close runs even when the wait times out.
                scan.Close();
            }
            Assert.Equal(1, wc.GetLastCall(WinCanCOMM.Functions.wvhFuncLaserScan)[0]);
            lock (states)
            {
                int w2 = states.IndexOf(clsLaserScanSelviNix.enmLaserScanState.Waiting2);
                // IndexOf finds first occurrences, so the first Scanning must come after the first
                // Waiting2.
                Assert.True(w2 >= 0 && states.IndexOf(clsLaserScanSelviNix.enmLaserScanState.Scanning) > w2);
            }
            Assert.True(result.Count >= 2);
            // The first sample has time 0 and angle 0; the angles then rise strictly and stay
            // below 2π, one turn.
            Assert.Equal(0, result[0].time);
            Assert.Equal(0, result[0].angle);
            for (int i = 0; i < result.Count; i++)
            {
                Assert.InRange(result[i].radius, 198, 202);
                if (i > 0) Assert.True(result[i].angle > result[i - 1].angle);
            }
            Assert.True(result[result.Count - 1].angle < 2 * Math.PI);
        }

        [Fact]
        public void RauschCameraScanHandsItsSettingsToTheCameraControlAndCompletes()
        {
            // a Rausch KS60D with the stand-in's geometry; its settings switch the macro control off
            const string rausch = "Rausch KS60D (test)";
            clsConfiguration cameras = new clsConfiguration(clsConfiguration.enmLocations.Resources, "Cameras");
            // The shipped Cameras file text is kept so that finally can restore it.
            string shipped = File.ReadAllText(cameras.DocumentFullName);
            // The camera entry gets the test camera's geometry and timing keys, so the scan runs
            // over the same frames.
            foreach (string key in new[] { "ViewAngleH", "LaserDistance", "CenterDistance", "ScanTime", "StopTime" })
                cameras.Set(rausch, key, cameras.GetString(TestEnvironment.Camera, key, ""));
            cameras.Set(rausch, "KS60DMode", 1);
            TestEnvironment.SelectCamera(rausch);
            string scanCamIni = Path.Combine(TestEnvironment.Root, "SCANCAM.ini");
            File.WriteAllText(scanCamIni, "[Hardware]\nSN=KS60D-1\n");
            clsConfiguration config = new clsConfiguration("LaserScan");
            config.Set("Rausch KS60D", "ComPort", 3);
            config.Set("Rausch KS60D", "ScanCamFile", scanCamIni);
            config.Set("Rausch KS60D", "NoMacroControl", 1);
            // the serial settings the camera control leaves for the macro control (no handle: not running)
            clsConfiguration winkanal = new clsConfiguration(Path.GetTempPath(), "", "WINKANAL");
            // Port starts at 0, so the final 3 can only come from the scan copying ComPort.
            winkanal.Set("MACRO", "Handle", 0);
            winkanal.Set("MACRO", "Port", 0);
            const string rauschKey = @"Software\Wolfgang Rausch GmbH & Co KG";   // the camera control publishes its ini folder there
            // Deletes the registry key afterwards only if this test created it.
            bool keyExisted = Registry.CurrentUser.OpenSubKey(rauschKey) != null;
            WinCanCOMM wc = new WinCanCOMM();
            wc.Init();
            wc.SetDeviceEnabled(WinCanCOMM.Devices.LASER_DEVICE, true);
            clsLaserScanSelviNix scan = new clsLaserScanSelviNix(wc);
            ManualResetEvent done = new ManualResetEvent(false);
            scan.MessageEvt += (m, o) => { if (m == Msg.ScanCompleted) done.Set(); };
            try
            {
                Assert.True(scan.Init());
                scan.ScanStart();
                Assert.True(done.WaitOne(15000), "scan did not complete");
            }
            finally
            {
                scan.Close();
                File.WriteAllText(cameras.DocumentFullName, shipped);
                if (!keyExisted) Registry.CurrentUser.DeleteSubKeyTree(rauschKey, false);
            }
            Assert.Equal(3, winkanal.GetInt("MACRO", "Port", 0));
        }

        [Fact]
        public void AbortTellsTheHostOnlyWhenAScanRuns()
        {
            TestEnvironment.SelectCamera(TestEnvironment.Camera);
            WinCanCOMM wc = new WinCanCOMM();
            wc.Init();
            wc.SetDeviceEnabled(WinCanCOMM.Devices.LASER_DEVICE, true);
            clsLaserScanSelviNix scan = new clsLaserScanSelviNix(wc);
            int aborted = 0;
            scan.MessageEvt += (m, o) => { if (m == Msg.ScanAborted) aborted++; };

            // Aborting before any start sends no ScanAborted.
            scan.ScanAbort();
            Assert.Equal(0, aborted);

            scan.ScanStart();
            // ScanStart issues the laser call with 1 even without Init; the following abort sends
            // 0 and exactly one ScanAborted.
            Assert.Equal(1, wc.GetLastCall(WinCanCOMM.Functions.wvhFuncLaserScan)[0]);
            scan.ScanAbort();
            Assert.Equal(1, aborted);
            Assert.Equal(0, wc.GetLastCall(WinCanCOMM.Functions.wvhFuncLaserScan)[0]);
        }

        [Fact]
        public void WithoutCameraTheFramesReportNoCamera()
        {
            TestEnvironment.SelectCamera("");
            clsLaserScanSelviNix scan = new clsLaserScanSelviNix(null);
            List<object> errors = new List<object>();
            ManualResetEvent measured = new ManualResetEvent(false);
            clsLaserScanSelviNix.enmLaserScanState result = clsLaserScanSelviNix.enmLaserScanState.Idle;
            scan.MessageEvt += (m, o) =>
            {
                if (m == Msg.Error) errors.Add(o);
                if (m == Msg.SingleMeasurement) { result = ((clsLaserScanSelviNix.MeasurementResult)o).result; measured.Set(); }
            };
            try
            {
                Assert.True(scan.Init());
                // Init still returns true without a camera, and a measurement must arrive within 5
                // s.
                Assert.True(measured.WaitOne(5000));
            }
            finally
            {
                scan.Close();
            }
            // The error message and the measurement result both report the missing camera.
            Assert.Contains(clsLaserScanSelviNix.enmLaserScanError.NoCameraSelected, errors);
            Assert.Equal(clsLaserScanSelviNix.enmLaserScanState.ErrNoCameraSelected, result);
        }
    }
}
