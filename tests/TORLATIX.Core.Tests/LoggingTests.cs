/*
 * Tests the lines clsLogging writes to its shared log file. Each test instance has its own GUID
 * mark, which is added to the messages so its lines can be picked out of a log that other tests
 * also write to. One test changes the running application's configuration to set the minimum
 * level. The constructor records whether that configuration existed, and Dispose restores it: it
 * deletes the file if the test created it, or else removes only the Logging section.
 */
using System;
using System.IO;
using System.Linq;
using TORLATIX.Core;
using Xunit;

namespace TORLATIX.Core.Tests
{
    public class LoggingTests : IDisposable
    {
        private readonly clsConfiguration m_AppConfig = new clsConfiguration(clsCore.RunningAppName);
        private readonly string m_Mark = Guid.NewGuid().ToString("N");
        private readonly bool m_AppConfigExisted;

        public LoggingTests()
        {
            // Read before any test writes to the configuration, because a Set call may create the
            // document.
            m_AppConfigExisted = m_AppConfig.DocumentExists;
        }

        public void Dispose()
        {
            if (!m_AppConfigExisted) File.Delete(m_AppConfig.DocumentFullName);
            else m_AppConfig.DeleteSection("Logging");
        }

        private string[] LinesWithMark()
        {
            // Only lines that carry this instance's mark are counted, so older entries in the log
            // do not matter.
            return File.ReadAllLines(clsLogging.LogFileName).Where(l => l.Contains(m_Mark)).ToArray();
        }

        [Fact]
        public void WriteForcedMsg_WritesLevelClassAndText()
        {
            // 004's form: a warning from the laser classes
            clsLogging.WriteForcedMsg(clsLogging.enmMsgTypes.monWarn, clsCore.enmClassTypes.clsLaser, "clsRauschScanCam", "CheckScanCam", m_Mark);

            // Assert.Single also checks that the message was written exactly once.
            string line = Assert.Single(LinesWithMark());
            Assert.Contains(" WARN ", line);
            Assert.Contains("clsLaser clsRauschScanCam.CheckScanCam: " + m_Mark, line);
        }

        [Fact]
        public void WriteMsg_DebugIsWrittenOnlyWhenTheConfigurationAsksForIt()
        {
            // Written while no MinLevel is set, this debug line is not expected in the log. After
            // MinLevel is set to Debug the next debug line is written; after it is set to Error
            // the warning is dropped and the error is kept. The test therefore relies on the level
            // being read from the configuration each time a message is written.
            clsLogging.WriteMsg(clsLogging.enmMsgTypes.DebugDeviceOutput, clsCore.enmClassTypes.clsData, "clsPririTor", "DecodeData", m_Mark + " default");
            m_AppConfig.Set("Logging", "MinLevel", "Debug");
            clsLogging.WriteMsg(clsLogging.enmMsgTypes.DebugDeviceOutput, clsCore.enmClassTypes.clsData, "clsPririTor", "DecodeData", m_Mark + " debug");
            m_AppConfig.Set("Logging", "MinLevel", "Error");
            clsLogging.WriteMsg(clsLogging.enmMsgTypes.MSG_WARNING, clsCore.enmClassTypes.clsData, "clsPririTor", "DecodeData", m_Mark + " warning");
            clsLogging.WriteMsg(clsLogging.enmMsgTypes.monErr, clsCore.enmClassTypes.clsData, "clsPririTor", "DecodeData", m_Mark + " error");

            string[] lines = LinesWithMark();
            Assert.Equal(2, lines.Length);
            Assert.EndsWith(m_Mark + " debug", lines[0]);
            Assert.EndsWith(m_Mark + " error", lines[1]);
        }

        [Fact]
        public void WriteException_WritesTypeMessageAndStack()
        {
            try
            {
                throw new InvalidOperationException(m_Mark);
            }
            catch (Exception ex)
            {
                // The exception is logged inside the catch, so its stack trace includes this test
                // method.
                clsLogging.WriteException(clsCore.enmClassTypes.Win, "dlgLaserScanService", "timer1_Tick", "clip", ex);
            }

            string log = File.ReadAllText(clsLogging.LogFileName);
            // The expected layout is class.method, then the extra text, then the exception type
            // and message, each followed by ": ".
            int at = log.IndexOf("dlgLaserScanService.timer1_Tick: clip: System.InvalidOperationException: " + m_Mark);
            Assert.True(at >= 0);
            // The level word must appear in the 30 characters before the message.
            Assert.Contains("ERROR", log.Substring(at - 30, 30));
            Assert.Contains(nameof(WriteException_WritesTypeMessageAndStack), log.Substring(at));
        }

        [Fact]
        public void WriteToErrorLog_WithWhoCalledMe_NamesTheFailingMethod()
        {
            // 011's form: log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
            clsLogging.WriteToErrorLog(m_Mark, clsLogging.WhoCalledMe(), "Error Information.");

            // The expected line ends with the description, then the calling class and method
            // returned by WhoCalledMe, then the message, joined by " | ".
            string line = Assert.Single(LinesWithMark());
            Assert.Contains("ERROR", line);
            Assert.EndsWith("Error Information. | LoggingTests." + nameof(WriteToErrorLog_WithWhoCalledMe_NamesTheFailingMethod) + " | " + m_Mark, line);
        }
    }
}
