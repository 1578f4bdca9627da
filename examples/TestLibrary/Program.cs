/*
 * Drives the data-acquisition wrapper clsPririTor against a scriptable box on a pseudo-terminal,
 * then in simulate mode, then calls the map helpers and a worker thread that writes the log. The
 * box's properties decide what it answers, and Read prints every value the wrapper fetches. A
 * wrong checksum and a silent box are each switched on for a single read and then off again, so
 * later reads see a normal box. The box's request count and distances are printed once the wrapper
 * has closed.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading;
using TestLibrary;
using TORLATIX.Core;

// 009_TestLibrary's jobs: the DAQ box over a serial line (against the box stand-in on a
// pseudo-terminal), the map helpers and the worker thread that logs through clsLogging.
class Program
{
    /// <summary>
    /// One number names the box's device link and also opens the wrapper, so both ends meet on the
    /// same line.
    /// </summary>
    const int Port = 7;

    static int Main()
    {
        Console.WriteLine("Log file: " + clsLogging.LogFileName);

        // 1. DAQ box
        using (var box = new PririTorBox.PririTorBox(clsSerial.DeviceLinkName(Port)))
        {
            box.FirmwareVersion = "Datenerfassungs BOX V1.2";
            box.Pressure1 = 1234;
            box.Pressure2 = -56;
            box.Move(12.34);
            box.Latitude = 4655.3743;
            box.Longitude = 706.8333;
            box.GPSFix = 2;
            box.GPSSats = 7;
            Console.WriteLine("Box on " + box.DeviceName + ", COM" + Port + " = " + clsSerial.PortName(Port));

            var daq = new clsPririTor();
            // Passing false selects the serial link; the later Init passes true to simulate.
            Console.WriteLine("Init: " + daq.Init(Port, false));
            Read("device", daq);

            Console.WriteLine("-- reply with a wrong checksum (box pressure 1 now 999)");
            box.Pressure1 = 999;
            box.CorruptChecksum = true;
            Console.WriteLine("Pressure 1: " + daq.GetPressure1() + ", connection valid: " + daq.ConnectionValid);
            box.CorruptChecksum = false;

            Console.WriteLine("-- box silent");
            box.Mute = true;
            Console.WriteLine("Pressure 1: " + daq.GetPressure1() + ", connection valid: " + daq.ConnectionValid);
            box.Mute = false;
            daq.Close();
            Console.WriteLine("Box received " + box.Requests + " requests, its distance: rel " + box.DistRel + " m, day " + box.DistDay + " m");
        }

        // The simulated run needs no box and starts after the box has been disposed.
        var sim = new clsPririTor();
        Console.WriteLine("Init (simulate): " + sim.Init(Port, true));
        Read("simulate", sim);
        sim.Close();

        // 2. Map helpers
        Console.WriteLine("-- map");
        Console.WriteLine("4655.3743 -> " + clsMapTools.KoordToStringGoogle(4655.3743));
        Console.WriteLine("706.8333 -> " + clsMapTools.KoordToStringGoogle(706.8333));
        // If no browser can be started, the exception is printed instead of ending the run.
        try
        {
            clsMapTools.ShowPosInGoogleMaps(4655.3743, 706.8333);
            Console.WriteLine("ShowPosInGoogleMaps: browser started");
        }
        catch (Exception ex)
        {
            Console.WriteLine("ShowPosInGoogleMaps: " + ex.GetType().Name + ": " + ex.Message);
        }

        // 3. Worker thread
        Console.WriteLine("-- worker thread");
        new clsWorkerThread().StartAThread();
        // Waits 500 ms for the worker thread to log before the last line of the log file is read.
        Thread.Sleep(500);
        Console.WriteLine("Last log line: " + File.ReadLines(clsLogging.LogFileName).Last());
        return 0;
    }

    static void Read(string what, clsPririTor daq)
    {
        Console.WriteLine("-- " + what);
        Console.WriteLine("Firmware: " + daq.GetFirmwareVersion());
        Console.WriteLine("Pressure 1: " + daq.GetPressure1() + ", pressure 2: " + daq.GetPressure2());
        Console.WriteLine("Distance rel: " + daq.GetDistRel() + " m, day: " + daq.GetDistDay() + " m");
        // The distances are printed again straight after ResetDistRel to show what the reset
        // changed.
        daq.ResetDistRel();
        Console.WriteLine("After ResetDistRel: rel " + daq.GetDistRel() + " m, day " + daq.GetDistDay() + " m");
        double lon, lat;
        int fix, sats;
        // Only the position call's result is reported as validity; fix and sats are printed
        // whatever GetGPSFixSats returns.
        bool posValid = daq.GetGPSLonLat(out lon, out lat);
        daq.GetGPSFixSats(out fix, out sats);
        Console.WriteLine("GPS: valid " + posValid + ", lon " + lon + ", lat " + lat + ", fix " + fix + ", sats " + sats);
        Console.WriteLine("Connection valid: " + daq.ConnectionValid);
    }
}
