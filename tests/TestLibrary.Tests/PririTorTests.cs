/*
 * Exercises clsPririTor over a serial link against PririTorBox, whose values, checksum, silence
 * and distance the tests set directly. The tests check decoded replies, the log line for a bad
 * checksum, and the timeout that clears ConnectionValid. They also cover Init and the simulation
 * mode with no device.
 */
using System;
using System.IO;
using System.Linq;
using TestLibrary;
using TORLATIX.Core;
using Xunit;

namespace TestLibrary.Tests
{
    /// <summary>
    /// clsPririTor and clsSerial against the DAQ box stand-in on a pseudo-terminal.
    /// </summary>
    public class PririTorTests : IDisposable
    {
        private const int Port = 41;
        /// <summary>
        /// The box is created on the link name for the same port number that Init opens.
        /// </summary>
        private readonly PririTorBox.PririTorBox m_Box = new PririTorBox.PririTorBox(clsSerial.DeviceLinkName(Port));
        private readonly clsPririTor m_Daq = new clsPririTor();

        public PririTorTests()
        {
            // Each test gets a fresh box and client, opened with simulation off; Dispose closes
            // the client before the box.
            Assert.True(m_Daq.Init(Port, false));
            // The first exchange of a process compiles the receive path and may miss the 100 ms
            // timeout on a loaded machine; its late reply would end the next wait. So one
            // exchange is answered, and late replies have landed, before a test begins.
            for (int i = 0; i < 20 && m_Daq.GetFirmwareVersion() != m_Box.FirmwareVersion; i++) { }
            System.Threading.Thread.Sleep(300);
        }

        public void Dispose()
        {
            m_Daq.Close();
            m_Box.Dispose();
        }

        [Fact]
        public void ReadsTheBoxAndResetsTheRelativeDistance()
        {
            m_Box.FirmwareVersion = "Datenerfassungs BOX V1.2";
            m_Box.Pressure1 = 1234;
            m_Box.Pressure2 = -56;
            m_Box.Move(12.34);

            Assert.Equal("Datenerfassungs BOX V1.2", m_Daq.GetFirmwareVersion());
            Assert.Equal(1234, m_Daq.GetPressure1());
            // A negative value set on the box decodes as negative.
            Assert.Equal(-56, m_Daq.GetPressure2());
            Assert.Equal(12.34, m_Daq.GetDistRel(), 6);
            m_Daq.ResetDistRel();
            // The reset reaches the box itself, while the day distance keeps 12.34.
            Assert.Equal(0, m_Box.DistRel);
            Assert.Equal(0, m_Daq.GetDistRel());
            Assert.Equal(12.34, m_Daq.GetDistDay(), 6);
            Assert.True(m_Daq.ConnectionValid);
        }

        [Fact]
        public void ReplyWithWrongChecksum_IsLoggedAndNotDecoded()
        {
            m_Box.Pressure1 = 100;
            Assert.Equal(100, m_Daq.GetPressure1());
            m_Box.Pressure1 = 200;
            m_Box.CorruptChecksum = true;
            int errors = BccErrorsLogged();

            // With the bad checksum the old value 100 stays, not the 200 the box now holds.
            Assert.Equal(100, m_Daq.GetPressure1());
            // the reply ended the wait: no timeout
            Assert.True(m_Daq.ConnectionValid);
            Assert.Equal(errors + 1, BccErrorsLogged());
        }

        private static int BccErrorsLogged()
        {
            return File.ReadLines(clsLogging.LogFileName).Count(l => l.Contains("clsPririTor.cs_evByteArrived: BCC error"));
        }

        [Fact]
        public void FixReplyIsAcceptedDespiteAWrongChecksum_PositionReplyIsNot()
        {
            m_Box.CorruptChecksum = true;

            // Under the same bad checksum the position reply is refused while the fix reply is
            // decoded.
            Assert.False(m_Daq.GetGPSLonLat(out _, out _));
            Assert.True(m_Daq.GetGPSFixSats(out int fix, out int sats));
            Assert.Equal(1, fix);
            Assert.Equal(5, sats);
        }

        [Fact]
        public void SilentBox_TimesOutAndInvalidatesTheConnection()
        {
            m_Box.Pressure1 = 7;
            Assert.Equal(7, m_Daq.GetPressure1());
            m_Box.Mute = true;
            m_Box.Pressure1 = 8;

            var watch = System.Diagnostics.Stopwatch.StartNew();
            Assert.Equal(7, m_Daq.GetPressure1());
            // The wait for a silent box lasts at least about the 100 ms timeout, with room left
            // for a slow machine.
            Assert.InRange(watch.ElapsedMilliseconds, 90, 2000);
            Assert.False(m_Daq.ConnectionValid);

            m_Box.Mute = false;
            // Once the box answers again, the new value is read and the connection counts as valid
            // again.
            Assert.Equal(8, m_Daq.GetPressure1());
            Assert.True(m_Daq.ConnectionValid);
        }
    }

    public class PririTorWithoutBoxTests
    {
        [Fact]
        public void Init_FailsWhenThePortIsMissing()
        {
            // With no simulation and no device behind the port number, Init fails.
            Assert.False(new clsPririTor().Init(250, false));
        }

        [Fact]
        public void Simulation_CountsTheRelativeDistanceUpUntilReset()
        {
            clsPririTor daq = new clsPririTor();
            Assert.True(daq.Init(250, true));

            // In simulation each read adds 0.01 to the relative distance: 0.01, then 0.02, and
            // after the reset 0.01 again.
            Assert.Equal(0.01, daq.GetDistRel(), 6);
            Assert.Equal(0.02, daq.GetDistRel(), 6);
            daq.ResetDistRel();
            Assert.Equal(0.01, daq.GetDistRel(), 6);
            Assert.True(daq.ConnectionValid);
        }
    }
}
