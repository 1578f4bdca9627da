// Stand-in for the control panel driver CyneTec_Internal (the camera control panel behind a serial
// port). No panel hardware here: it keeps what the calls set (COM port, init timeout, active panel
// type, values, the on/off states Execute switches) and gives exactly that back; a value nothing
// has set is ValueNotAvailable.
using System;
using System.Collections.Generic;

namespace CyneTec
{
    using Commands;

    internal class CyneTec_Internal : ICyneTec, IHardwareProvider
    {
        private string m_ComPortName;
        private int m_InitTimeoutInMs;
        private EICP_ControlPanelType? m_ActivePanel;
        private int m_NextTypeIndex;
        private readonly Dictionary<EICP_IntValue, int> m_IntValues = new Dictionary<EICP_IntValue, int>();
        private readonly Dictionary<EICP_DoubleValue, double> m_DoubleValues = new Dictionary<EICP_DoubleValue, double>();
        private readonly Dictionary<EICP_BoolValue, bool> m_BoolValues = new Dictionary<EICP_BoolValue, bool>();

        // Execute commands that switch a state GetBoolValue reads: command -> (value, new state)
        private static readonly Dictionary<EICP_ExecuteCommand, KeyValuePair<EICP_BoolValue, bool>> s_Switches =
            new Dictionary<EICP_ExecuteCommand, KeyValuePair<EICP_BoolValue, bool>>
            {
                { EICP_ExecuteCommand.EnableShutdownSystem, Switch(EICP_BoolValue.ShutdownSystem, true) },
                { EICP_ExecuteCommand.DisableShutdownSystem, Switch(EICP_BoolValue.ShutdownSystem, false) },
                { EICP_ExecuteCommand.LaserOn, Switch(EICP_BoolValue.LaserOn, true) },
                { EICP_ExecuteCommand.LaserOff, Switch(EICP_BoolValue.LaserOn, false) },
                { EICP_ExecuteCommand.TrackingTransmitterOn, Switch(EICP_BoolValue.TrackingTransmitterOn, true) },
                { EICP_ExecuteCommand.TrackingTransmitterOff, Switch(EICP_BoolValue.TrackingTransmitterOn, false) },
                { EICP_ExecuteCommand.UPCOn, Switch(EICP_BoolValue.UPCOn, true) },
                { EICP_ExecuteCommand.UPCOff, Switch(EICP_BoolValue.UPCOn, false) },
                { EICP_ExecuteCommand.UpDownMode, Switch(EICP_BoolValue.UpDownMode, true) },
                { EICP_ExecuteCommand.PanMode, Switch(EICP_BoolValue.UpDownMode, false) },
                { EICP_ExecuteCommand.AutofocusOn, Switch(EICP_BoolValue.AutofocusOn, true) },
                { EICP_ExecuteCommand.AutofocusOff, Switch(EICP_BoolValue.AutofocusOn, false) },
            };

        private static KeyValuePair<EICP_BoolValue, bool> Switch(EICP_BoolValue aValue, bool aState)
        {
            return new KeyValuePair<EICP_BoolValue, bool>(aValue, aState);
        }

        public EICP_ReturnValue SetControlPanelInitTimeoutInMillseconds(int aTimeInMs)
        {
            if (aTimeInMs < 0) return EICP_ReturnValue.InvalidParameter;
            m_InitTimeoutInMs = aTimeInMs;
            return EICP_ReturnValue.OK;
        }

        public EICP_ReturnValue SetComPortName(string aComPortName)
        {
            if (string.IsNullOrEmpty(aComPortName)) return EICP_ReturnValue.InvalidParameter;
            m_ComPortName = aComPortName;
            return EICP_ReturnValue.OK;
        }

        public EICP_ReturnValue ActivateControlPanel(EICP_ControlPanelType aDevice)
        {
            if (!Enum.IsDefined(typeof(EICP_ControlPanelType), aDevice)) return EICP_ReturnValue.InvalidParameter;
            if (m_ComPortName == null) return EICP_ReturnValue.ComPortNotSet;
            // no time for the panel to answer
            if (m_InitTimeoutInMs <= 0) return EICP_ReturnValue.Timeout;
            m_ActivePanel = aDevice;
            m_BoolValues[EICP_BoolValue.EexCapable] = aDevice == EICP_ControlPanelType.Eex;
            m_BoolValues[EICP_BoolValue.HD] = aDevice == EICP_ControlPanelType.HD;
            return EICP_ReturnValue.OK;
        }

        public EICP_ReturnValue DeactivateControlPanel()
        {
            if (m_ActivePanel == null) return EICP_ReturnValue.ControlPanelNotActive;
            m_ActivePanel = null;
            return EICP_ReturnValue.OK;
        }

        public EICP_ReturnValue ResetAvailableControlPanelTypeOutput()
        {
            m_NextTypeIndex = 0;
            return EICP_ReturnValue.OK;
        }

        public EICP_ReturnValue GetNextAvailableControlPanelTypeName(out EICP_ControlPanelType aAvailableControlPanelType, out string aControlPanelName)
        {
            Array types = Enum.GetValues(typeof(EICP_ControlPanelType));
            if (m_NextTypeIndex >= types.Length)
            {
                aAvailableControlPanelType = default(EICP_ControlPanelType);
                aControlPanelName = string.Empty;
                return EICP_ReturnValue.NoMoreControlPanelTypes;
            }
            aAvailableControlPanelType = (EICP_ControlPanelType)types.GetValue(m_NextTypeIndex++);
            aControlPanelName = aAvailableControlPanelType.ToString();
            return EICP_ReturnValue.OK;
        }

        public EICP_ReturnValue Execute(EICP_ExecuteCommand aCommand)
        {
            if (!Enum.IsDefined(typeof(EICP_ExecuteCommand), aCommand)) return EICP_ReturnValue.InvalidParameter;
            if (m_ActivePanel == null) return EICP_ReturnValue.ControlPanelNotActive;
            KeyValuePair<EICP_BoolValue, bool> sw;
            if (s_Switches.TryGetValue(aCommand, out sw)) m_BoolValues[sw.Key] = sw.Value;
            return EICP_ReturnValue.OK;
        }

        public EICP_ReturnValue SetIntValue(EICP_IntValue aIntValue, int aValue)
        {
            if (m_ActivePanel == null) return EICP_ReturnValue.ControlPanelNotActive;
            m_IntValues[aIntValue] = aValue;
            return EICP_ReturnValue.OK;
        }

        public EICP_ReturnValue SetDoubleValue(EICP_DoubleValue aDoubleValue, double aValue)
        {
            if (m_ActivePanel == null) return EICP_ReturnValue.ControlPanelNotActive;
            m_DoubleValues[aDoubleValue] = aValue;
            return EICP_ReturnValue.OK;
        }

        public EICP_ReturnValue GetBoolValue(EICP_BoolValue aBoolValue, out bool aValue)
        {
            aValue = false;
            if (m_ActivePanel == null) return EICP_ReturnValue.ControlPanelNotActive;
            return m_BoolValues.TryGetValue(aBoolValue, out aValue) ? EICP_ReturnValue.OK : EICP_ReturnValue.ValueNotAvailable;
        }

        public EICP_ReturnValue GetIntValue(EICP_IntValue aIntValue, out int aValue)
        {
            aValue = 0;
            if (m_ActivePanel == null) return EICP_ReturnValue.ControlPanelNotActive;
            if (aIntValue == EICP_IntValue.ControlPanelType)
            {
                aValue = (int)m_ActivePanel.Value;
                return EICP_ReturnValue.OK;
            }
            return m_IntValues.TryGetValue(aIntValue, out aValue) ? EICP_ReturnValue.OK : EICP_ReturnValue.ValueNotAvailable;
        }

        public EICP_ReturnValue GetDoubleValue(EICP_DoubleValue aDoubleValue, out double aValue)
        {
            aValue = 0;
            if (m_ActivePanel == null) return EICP_ReturnValue.ControlPanelNotActive;
            return m_DoubleValues.TryGetValue(aDoubleValue, out aValue) ? EICP_ReturnValue.OK : EICP_ReturnValue.ValueNotAvailable;
        }

        public EICP_ReturnValue GetStringValue(EICP_StringValue aStringValue, out string aValue)
        {
            aValue = string.Empty;
            if (m_ActivePanel == null) return EICP_ReturnValue.ControlPanelNotActive;
            if (!Enum.IsDefined(typeof(EICP_StringValue), aStringValue)) return EICP_ReturnValue.InvalidParameter;
            // every part of this panel is the stand-in itself
            aValue = aStringValue + " of " + m_ActivePanel.Value + " (stand-in)";
            return EICP_ReturnValue.OK;
        }
    }
}
