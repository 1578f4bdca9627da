// Stand-in for the PririTor DAQ box: runs the box on its own until Enter (or end of input).
using System;

namespace PririTorBox
{
    static class Program
    {
        /// <summary>
        /// PririTorBox.exe &lt;link path&gt; [pressure1 pressure2]: serves the box with the link at the
        /// given path (for COM&lt;n&gt;: &lt;AppData&gt;/dosdevices/com&lt;n&gt;, see clsSerial.DeviceLinkName).
        /// </summary>
        static int Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.Error.WriteLine("usage: PririTorBox.exe <link path> [pressure1 pressure2]");
                return 2;
            }
            using (PririTorBox box = new PririTorBox(args[0]))
            {
                if (args.Length >= 3)
                {
                    box.Pressure1 = short.Parse(args[1]);
                    box.Pressure2 = short.Parse(args[2]);
                }
                Console.WriteLine("PririTor box on " + box.DeviceName + ", linked at " + args[0]);
                Console.ReadLine();
                Console.WriteLine(box.Requests + " requests received");
            }
            return 0;
        }
    }
}
