/*
 * Checks the conversion of an NMEA coordinate to degrees, minutes and seconds, and that one worker
 * thread start writes exactly one debug line to the log.
 */
using System.IO;
using System.Linq;
using System.Threading;
using TestLibrary;
using TORLATIX.Core;
using Xunit;

namespace TestLibrary.Tests
{
    public class MapAndThreadTests
    {
        [Fact]
        public void KoordToStringGoogle_TurnsNmeaIntoDegreesMinutesSeconds()
        {
            // 4655.3743 is 46 degrees and 55.3743 minutes; 0.3743 × 60 = 22.458 seconds, shown as
            // 22.46.
            Assert.Equal("46° 55' 22.46''", clsMapTools.KoordToStringGoogle(4655.3743));
        }

        [Fact]
        public void WorkerThread_WritesItsLogLine()
        {
            int before = LinesOfTheThread();

            new clsWorkerThread().StartAThread();

            int after = before;
            // Polls up to 100 times at 20 ms, about two seconds, and stops as soon as the count
            // changes.
            for (int i = 0; i < 100 && after == before; i++)
            {
                Thread.Sleep(20);
                after = LinesOfTheThread();
            }
            Assert.Equal(before + 1, after);
        }

        private static int LinesOfTheThread()
        {
            if (!File.Exists(clsLogging.LogFileName)) return 0;
            return File.ReadLines(clsLogging.LogFileName).Count(l => l.Contains(" DEBUG ") && l.Contains("clsOSGCanvas clsWorkerThread.Go: I am the theread"));
        }
    }
}
