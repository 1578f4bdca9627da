using System;
using System.Security.Permissions;
using System.IO.Ports;

namespace TestLibrary
{
    /// <summary>
    /// Provide an interface to the via serial bus controlled PririTor DAQ-BOX
    /// </summary>
    public class clsPririTor
    {
        #region Constants

        const string CLASS_NAME = "clsPririTor";
        const TORLATIX.Core.clsCore.enmClassTypes CLASS_TYPE = TORLATIX.Core.clsCore.enmClassTypes.clsData;
        const TORLATIX.Core.clsLogging.enmMsgTypes MSG_TYPE_INFO = TORLATIX.Core.clsLogging.enmMsgTypes.DebugDeviceOutput;

        const int SerialTimeout = 100;

        #endregion

        #region Vars

        clsSerial cs = new clsSerial();
        /// <summary>
        /// The payload buffer holds 80 bytes. A reply that reaches this size sends the receive
        /// state back to 0 before the index can run past the array.
        /// </summary>
        byte[] m_RecData = new byte[80];
        /// <summary>
        /// This is the ID passed to SendTelegram, reported back through evTelegramSent. DecodeData
        /// uses it to decide how to read the next reply.
        /// </summary>
        int m_LastTelSent;

        // Decoding state of the current package
        int m_RecState;
        int m_RecIndex;
        int m_RecDataLen;
        byte m_RecBcc;

        // if true do not talk to the hardware, instead simulate it. Needed for demos.
        bool m_Simulate;
        double m_SimDist;

        // The link is established when a valid telegram is received
        bool m_ConnectionValid;

        // Za we now that a position has been determined
        bool m_GPSPosValid;

        // decoded received values
        string m_ValueFirmwareVersion = "";
        int m_ValuePressure1;
        int m_ValuePressure2;
        double m_ValueGPSLon;
        double m_ValueGPSLat;
        int m_ValueGPSFix;
        int m_ValueGPSSats;
        double m_ValueDistRel;
        double m_ValueDistDay;

        #endregion

        #region Properties

        /// <summary>
        /// Read back if the there is a working connection.
        /// </summary>
        public bool ConnectionValid
        {
            get { return m_ConnectionValid; }
        }

        #endregion

        #region Public methods

        /// <summary>
        /// Init the serial to the DAQ-BOX.
        /// </summary>
        /// <param name="PortNo">The serial port</param>
        /// <param name="Simulate">true if we should simulate, false for communication with the device</param>
        /// <returns>true on success</returns>
        public bool Init(int PortNo, bool Simulate)
        {
            m_Simulate = Simulate;
            // In simulation the port is never opened. The connection and GPS flags are forced
            // true, and every getter returns fixed or simulated values.
            if (m_Simulate)
            {
                m_GPSPosValid = true;
                m_ConnectionValid = true;
                return true;
            }

            if (cs.Init(PortNo, 115200, Parity.None, 8, StopBits.One, Handshake.None) == false)
            {
                return false;
            }
            // Handlers are attached only after the port opened. If Init fails, no handler is
            // attached and nothing is decoded.
            cs.evByteArrived += new clsSerial.ByteArrivedEvent(cs_evByteArrived);
            cs.evTelegramSent += new clsSerial.TelegramSentEvent(cs_evTelegramSent);
            cs.evTimeout += new clsSerial.TimeoutEvent(cs_evTimeout);
            return true;
        }

        /// <summary>
        /// Close device
        /// </summary>
        public void Close()
        {
            if (m_Simulate)
            {
                return;
            }

            // Delegates compare equal by target and method, so these new instances remove the
            // handlers added in Init.
            cs.evByteArrived -= new clsSerial.ByteArrivedEvent(cs_evByteArrived);
            cs.evTelegramSent -= new clsSerial.TelegramSentEvent(cs_evTelegramSent);
            cs.evTimeout -= new clsSerial.TimeoutEvent(cs_evTimeout);
            cs.Close();
        }

        /// <summary>
        /// Return firmware version string.
        /// </summary>
        /// <returns>Firmware version string</returns>
        public string GetFirmwareVersion()
        {
            if (m_Simulate)
            {
                return "Datenerfassungs BOX V1.1";
            }

            // Each request ends with the XOR of its first three bytes, e.g. 0x01 ^ 0x04 ^ 0x12 =
            // 0x17 for pressure 1. The last SendTelegram argument is the telegram ID matched in
            // DecodeData.
            byte[] txdata = { 0x01, 0x04, 0x01, 0x04 };
            cs.SendTelegram(txdata, 0, SerialTimeout, 1);
            // Returns whatever DecodeData last stored. This stays empty until a version reply has
            // been decoded.
            return m_ValueFirmwareVersion;
        }

        /// <summary>
        /// Return a value of the 1st pressure sensor
        /// </summary>
        /// <returns>Value of the 1st pressure sensor</returns>
        public int GetPressure1()
        {
            if (m_Simulate)
            {
                return 0;
            }

            byte[] txdata = { 0x01, 0x04, 0x12, 0x17 };
            cs.SendTelegram(txdata, 0, SerialTimeout, 18);
            TORLATIX.Core.clsLogging.WriteForcedMsg(TORLATIX.Core.clsLogging.enmMsgTypes.DebugDeviceOutput, TORLATIX.Core.clsCore.enmClassTypes.clsData, CLASS_NAME, 
                "GetPressure1", String.Format("Return: {0}", m_ValuePressure1));
            return m_ValuePressure1;
        }

        /// <summary>
        /// Return a value of the 2nd pressure sensor
        /// </summary>
        /// <returns>Value of the 2nd pressure sensor</returns>
        public int GetPressure2()
        {
            if (m_Simulate)
            {
                return 0;
            }

            byte[] txdata = { 0x01, 0x04, 0x13, 0x16 };
            cs.SendTelegram(txdata, 0, SerialTimeout, 19);
            return m_ValuePressure2;
        }

        /// <summary>
        /// Test only.
        /// </summary>
        public string GetGPS1()
        {
            if (m_Simulate)
            {
                return "";
            }

            byte[] txdata = { 0x01, 0x04, 0x20, 0x25 };
            cs.SendTelegram(txdata, 0, SerialTimeout, 32);
            return "";
        }

        /// <summary>
        /// Test only.
        /// </summary>
        public string GetGPS2()
        {
            if (m_Simulate)
            {
                return "";
            }

            byte[] txdata = { 0x01, 0x04, 0x21, 0x24 };
            cs.SendTelegram(txdata, 0, SerialTimeout, 33);
            return "";
        }

        /// <summary>
        /// Get actual GPS position
        /// </summary>
        /// <param name="Lon">Longitude, e.g. 706.8333</param>
        /// <param name="Lat">Latitude, i.e 4655.3743</param>
        /// <returns>true if a valid position is valid</returns>
        public bool GetGPSLonLat(out double Lon, out double Lat)
        {
            if (m_Simulate)
            {
                Lon = 706.7867;
                Lat = 4655.3464;
                return true;
            }

            byte[] txdata = { 0x01, 0x04, 0x22, 0x27 };
            cs.SendTelegram(txdata, 0, SerialTimeout, 34);
            Lon = m_ValueGPSLon;
            Lat = m_ValueGPSLat;
            return m_GPSPosValid;
        }

        /// <summary>
        /// Readback the number of visible GPS-sats and the precision.
        /// </summary>
        /// <param name="Fix">Get the precision. 0=not valid, 1=2D, 2=3D, 3=GIS</param>
        /// <param name="Sats">Number of visible sats.</param>
        /// <returns>true if these values are valid</returns>
        public bool GetGPSFixSats(out int Fix, out int Sats)
        {
            if (m_Simulate)
            {
                Fix = 1;
                Sats = 5;
                return true;
            }

            byte[] txdata = { 0x01, 0x04, 0x23, 0x26 };
            cs.SendTelegram(txdata, 0, SerialTimeout, 35);
            Fix = m_ValueGPSFix;
            Sats = m_ValueGPSSats;
            return m_GPSPosValid;
        }

        /// <summary>
        /// Readback the distance since the last relative distance reset
        /// </summary>
        public double GetDistRel()
        {
            if (m_Simulate)
            {
                // Each call adds 0.01, so polling in simulation shows a steadily growing distance.
                // ResetDistRel sets it back to 0.
                m_SimDist = m_SimDist + 0.01;
                return m_SimDist;
            }

            byte[] txdata = { 0x01, 0x04, 0x30, 0x35 };
            cs.SendTelegram(txdata, 0, SerialTimeout, 48);
            return m_ValueDistRel;
        }

        /// <summary>
        /// Readback the distance on the current day
        /// </summary>
        public double GetDistDay()
        {
            if (m_Simulate)
            {
                return 0;
            }

            byte[] txdata = { 0x01, 0x04, 0x31, 0x34 };
            cs.SendTelegram(txdata, 0, SerialTimeout, 49);
            return m_ValueDistDay;
        }

        /// <summary>
        /// Reset the relavive distance. Typically do this at the start of a measuerment.
        /// </summary>
        public void ResetDistRel()
        {
            if (m_Simulate)
            {
                m_SimDist = 0d;
                return;
            }

            byte[] txdata = { 0x01, 0x04, 0x32, 0x37 };
            cs.SendTelegram(txdata, 0, SerialTimeout, 50);
        }


        #endregion

        #region Serial events

        void cs_evTimeout()
        {
            // A timeout clears the flag. The next reply accepted in state 3 sets it again.
            m_ConnectionValid = false;
        }

        void cs_evTelegramSent(int TelegramID)
        {
            m_LastTelSent = TelegramID;
        }

        /// <summary>
        /// Receive states are: 0 waits for 0x02, 1 reads the length, 2 collects the payload, 3
        /// compares the BCC. The BCC starts at 0x02 and is XORed with the length and every payload
        /// byte.
        /// </summary>
        void cs_evByteArrived(byte bin)
        {
            // very simple state machine to decode the telegrams to the device.
            switch (m_RecState)
            {
                // Search for start of data
                case 0:
                    if (bin == 0x02)
                    {
                        m_RecIndex = 0;
                        m_RecBcc = 0x02;
                        m_RecState = 1;
                    }

                    break;

                // Get telegram length
                case 1:
                    m_RecBcc ^= bin;
                    // The length byte counts 3 bytes beyond the payload, e.g. length 5 gives 2
                    // payload bytes. With a length of 3 or less, the index never equals the data
                    // length. The payload is then collected until the buffer limit resets the
                    // state.
                    m_RecDataLen = bin - 3;     // Real data length, without len, 'da', checvk word 2* and 'ue'
                    m_RecState = 2;
                    break;

                // Get data
                case 2:
                    m_RecBcc ^= bin;
                    m_RecData[m_RecIndex++] = bin;
                    // This check runs before the length check. A payload of exactly 80 bytes
                    // therefore still reaches state 3, because the later assignment wins.
                    if (m_RecIndex >= m_RecData.Length)
                    {
                        m_RecState = 0;
                    }

                    if (m_RecIndex == m_RecDataLen)
                    {
                        m_RecState = 3;
                    }
                    break;

                // Check bcc
                case 3:
                    // A mismatch is only logged, and for telegram 35 it is accepted anyway.
                    if ((m_RecBcc != bin) && (m_LastTelSent != 35))
                    {
                        // Pseudo bcc error, i.e. ignore
                        TORLATIX.Core.clsLogging.WriteForcedMsg(TORLATIX.Core.clsLogging.enmMsgTypes.DebugDeviceOutput, TORLATIX.Core.clsCore.enmClassTypes.clsData, CLASS_NAME,
                            "cs_evByteArrived", String.Format("BCC error: got {0:X2}, expected {1:X2}", bin, m_RecBcc));
                    }
                    else
                    {
                        // Got it
                        m_ConnectionValid = true;
                        DecodeData();
                    }

                    // Set after every complete frame, whether or not the BCC matched, so clsSerial
                    // sees that a reply arrived.
                    cs.ResponseFound = true;
                    m_RecState = 0;
                    break;

                // Should not be here
                default:
                    m_RecState = 0;
                    break;
            }
        }

        #endregion

        #region Private methods

        void DecodeData()
        {
            switch (m_LastTelSent)
            {
                // Firmware version
                case 1:
                    System.Text.Encoding en = System.Text.Encoding.GetEncoding(1250);
                    // GetString decodes all 80 buffer bytes. The substring keeps only this reply's
                    // payload and drops stale bytes from earlier replies.
                    m_ValueFirmwareVersion = en.GetString(m_RecData);
                    m_ValueFirmwareVersion = m_ValueFirmwareVersion.Substring(0, m_RecDataLen);
                    TORLATIX.Core.clsLogging.WriteMsg(TORLATIX.Core.clsLogging.enmMsgTypes.DebugDeviceOutput,
                               TORLATIX.Core.clsCore.enmClassTypes.clsData,
                               CLASS_NAME, "DecodeData",
                               "FirmwareVersion:" + m_ValueFirmwareVersion);
                    break;

                // Pressure 1
                case 18:
                    // Only a 2-byte payload is decoded. Any other length keeps the previous value.
                    if (m_RecDataLen != 2)
                    {
                        break;
                    }

                    // ToInt16 uses the machine byte order, which is little-endian on x86 Windows:
                    // bytes 0x10 0x27 give 10000. The value is signed, so the range is
                    // -32768..32767.
                    m_ValuePressure1 = BitConverter.ToInt16(m_RecData, 0);
                    TORLATIX.Core.clsLogging.WriteMsg(TORLATIX.Core.clsLogging.enmMsgTypes.DebugDeviceOutput, TORLATIX.Core.clsCore.enmClassTypes.clsData,
                        CLASS_NAME, "DecodeData", String.Format("Pressure 1: {0}", m_ValuePressure1));
                    break;

                // Pressure 2
                case 19:
                    if (m_RecDataLen != 2)
                    {
                        break;
                    }

                    m_ValuePressure2 = BitConverter.ToInt16(m_RecData, 0);
                    TORLATIX.Core.clsLogging.WriteMsg(TORLATIX.Core.clsLogging.enmMsgTypes.DebugDeviceOutput, TORLATIX.Core.clsCore.enmClassTypes.clsData,
                        CLASS_NAME, "DecodeData", String.Format("Pressure 2: {0}", m_ValuePressure2));
                    break;

                // GPS position
                case 34:
                    m_GPSPosValid = true;
                    m_ValueGPSLon = 944.5350;
                    m_ValueGPSLat = 4735.2558;
                    break;

                // GPS fix and sats
                case 35:
                    m_GPSPosValid = true;
                    m_ValueGPSFix = 1;
                    m_ValueGPSSats = 5;
                    break;

                case 48:
                    // Distance to start in m
                    if (m_RecDataLen != 2)
                    {
                        break;
                    }

                    // The value is in hundredths: bytes 0x10 0x27 give 10000, which becomes 100.0.
                    // The signed 16-bit value limits the range to -327.68..327.67.
                    m_ValueDistRel = (double)BitConverter.ToInt16(m_RecData, 0) / 100d;
                    TORLATIX.Core.clsLogging.WriteMsg(TORLATIX.Core.clsLogging.enmMsgTypes.DebugDeviceOutput, TORLATIX.Core.clsCore.enmClassTypes.clsData,
                        CLASS_NAME, "DecodeData", String.Format("Dist rel: {0}", m_ValueDistRel));
                    break;

                // Distance on the current day
                case 49:
                    if (m_RecDataLen != 2)
                    {
                        break;
                    }

                    m_ValueDistDay = (double)BitConverter.ToInt16(m_RecData, 0) / 100d;
                    TORLATIX.Core.clsLogging.WriteMsg(TORLATIX.Core.clsLogging.enmMsgTypes.DebugDeviceOutput, TORLATIX.Core.clsCore.enmClassTypes.clsData,
                        CLASS_NAME, "DecodeData", String.Format("Dist day: {0}", m_ValueDistDay));
                    break;

                // Reset relative distance
                case 50:
                    // The reply only acknowledges the reset; there is nothing to decode.
                    break;

                default:
                    TORLATIX.Core.clsLogging.WriteMsg(TORLATIX.Core.clsLogging.enmMsgTypes.DebugDeviceOutput, TORLATIX.Core.clsCore.enmClassTypes.clsData,
                        CLASS_NAME, "DecodeData", "Unknown data received");
                    break;
            }
        }

        #endregion
    }
}
