// Example: the caller's part of the LiveWire wrapper: playback branch control, OSD, parameters.
using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using LivewireCSharpShell;

namespace LivewireExample
{
    internal static class Program
    {
        private static void Main()
        {
            // Configuration files are read from and written to the program's own folder, whatever
            // the working directory is.
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            var lw = new Livewire();
            // Calling start before initialize shows how the wrapper reacts; any exception is
            // printed with its type and message, and the run continues.
            try
            {
                lw.start("Playback");
            }
            catch (Exception e)
            {
                Console.WriteLine("start before initialize: " + e.GetType().Name + ": " + e.Message);
            }

            Console.WriteLine("initialize: " + lw.initialize(Path.Combine(dir, "livewire.cfg")));
            Console.WriteLine("set_path: " + lw.set_path("FileReader", @"C:\Video\pipe01.mpg"));
            Console.WriteLine("get_path: " + lw.get_path("FileReader"));
            // The decoder's preview is pointed at this process's main window handle.
            lw.set_previewWindow("Decoder", Process.GetCurrentProcess().MainWindowHandle);

            lw.start("Playback");
            // Gives the branch 300 ms of playback, so the position read next can have moved.
            Thread.Sleep(300);
            Console.WriteLine("after start: " + lw.get_branchState("Playback") + ", position " + lw.get_position("FileReader") + " ms");
            lw.pause("Playback");
            Console.WriteLine("after pause: " + lw.get_branchState("Playback"));
            lw.resume("Playback");
            Console.WriteLine("after resume: " + lw.get_branchState("Playback"));
            lw.stop("Playback");
            Console.WriteLine("after stop: " + lw.get_branchState("Playback"));

            lw.load_osdText("OSD", "Pipe 01  0.00 m", 20, 20, "Arial", 14, 0, 0xFFFFFF, 255, 0);
            Console.WriteLine("OSD text: " + lw.get_parameterText("OSD", "Text"));
            // An elapsed time under 1000 ms is read as update_osd_sync having returned on the
            // pre-OSD event; otherwise it is read as its 1 s timeout.
            var watch = Stopwatch.StartNew();
            lw.update_osd_sync("OSD", 0, 0);
            Console.WriteLine("update_osd_sync returned after " + (watch.ElapsedMilliseconds < 1000 ? "the pre-OSD event" : "its 1 s timeout"));
            // The second text goes out through the plain update_osd, so both update paths run.
            lw.load_osdText("OSD", "Pipe 01  1.50 m", 20, 20, "Arial", 14, 0, 0xFFFFFF, 255, 0);
            lw.update_osd("OSD");
            Console.WriteLine("OSD text: " + lw.get_parameterText("OSD", "Text"));

            lw.set_parameter("Decoder", "Brightness", 60);
            Console.WriteLine("Brightness: " + lw.get_parameterValue("Decoder", "Brightness"));

            // The log is created with no window handle and destroyed straight away; only the
            // number it returns is shown.
            int log = lw.createEventLog(IntPtr.Zero);
            Console.WriteLine("createEventLog: " + log);
            lw.destroyEventLog(log);

            // uninitialize writes the configuration to this file, and its line count is read back;
            // File.ReadAllLines throws if no file was written.
            string saved = Path.Combine(dir, "livewire-saved.cfg");
            lw.uninitialize(saved);
            Console.WriteLine("uninitialize saved " + File.ReadAllLines(saved).Length + " lines to livewire-saved.cfg");
        }
    }
}
