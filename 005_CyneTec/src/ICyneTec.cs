using CyneTec.Commands;

namespace CyneTec
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Interface
    /// </summary>
    [ComVisible(true)]
    [Guid("fa3960a1-be75-4985-8380-4c9479226253")]
    public interface ICyneTec
    {
        /// <summary>
        /// Sets the control panel init timeout in millseconds.
        /// </summary>
        /// <param name="aTimeInMs">
        /// The time in ms
        /// </param>
        /// <returns>
        /// Return value
        /// </returns>
        EICP_ReturnValue SetControlPanelInitTimeoutInMillseconds(int aTimeInMs);

        /// <summary>
        /// Sets the name of the COM port.
        /// </summary>
        /// <param name="aComPortName">
        /// Name of the COM port
        /// </param>
        /// <returns>
        /// Return value
        /// </returns>
        EICP_ReturnValue SetComPortName(string aComPortName);

        /// <summary>
        /// Activates the control panel.
        /// </summary>
        /// <param name="aDevice">
        /// The device
        /// </param>
        /// <returns>
        /// Return value
        /// </returns>
        EICP_ReturnValue ActivateControlPanel(EICP_ControlPanelType aDevice);

        /// <summary>
        /// Deactivates the control panel.
        /// </summary>
        /// <returns>
        /// Return value
        /// </returns>
        EICP_ReturnValue DeactivateControlPanel();

        /// <summary>
        /// Resets the available control panel type output.
        /// </summary>
        /// <returns>
        /// Return value
        /// </returns>
        EICP_ReturnValue ResetAvailableControlPanelTypeOutput();

        /// <summary>
        /// Gets the next available control panel type name.
        /// </summary>
        /// <param name="aAvailableControlPanelType">
        /// Type of the available control panel
        /// </param>
        /// <param name="aControlPanelName">
        /// Name of the control panel
        /// </param>
        /// <returns>
        /// Return value
        /// </returns>
        EICP_ReturnValue GetNextAvailableControlPanelTypeName(out EICP_ControlPanelType aAvailableControlPanelType,out string aControlPanelName);

        /// <summary>
        /// Executes the specified command.
        /// </summary>
        /// <param name="aCommand">
        /// The command
        /// </param>
        /// <returns>
        /// Return value
        /// </returns>
        EICP_ReturnValue Execute(EICP_ExecuteCommand aCommand);

        /// <summary>
        /// Sets the int value.
        /// </summary>
        /// <param name="aIntValue">
        /// The int value
        /// </param>
        /// <param name="aValue">
        /// The value
        /// </param>
        /// <returns>
        /// Return value
        /// </returns>
        EICP_ReturnValue SetIntValue(EICP_IntValue aIntValue, Int32 aValue);

        /// <summary>
        /// Sets the double value.
        /// </summary>
        /// <param name="aDoubleValue">
        /// The double value
        /// </param>
        /// <param name="aValue">
        /// The value
        /// </param>
        /// <returns>
        /// Return value
        /// </returns>
        EICP_ReturnValue SetDoubleValue(EICP_DoubleValue aDoubleValue, double aValue);
        
        /// <summary>
        /// Gets the bool value.
        /// </summary>
        /// <param name="aBoolValue">
        /// The bool value
        /// </param>
        /// <param name="aValue">
        /// The value
        /// </param>
        /// <returns>
        /// Return value
        /// </returns>
        EICP_ReturnValue GetBoolValue(EICP_BoolValue aBoolValue, out bool aValue);

        /// <summary>
        /// Gets the int value.
        /// </summary>
        /// <param name="aIntValue">
        /// The int value
        /// </param>
        /// <param name="aValue">
        /// The value
        /// </param>
        /// <returns>
        /// Return value
        /// </returns>
        EICP_ReturnValue GetIntValue(EICP_IntValue aIntValue, out Int32 aValue);

        /// <summary>
        /// Gets the double value.
        /// </summary>
        /// <param name="aDoubleValue">
        /// The double value
        /// </param>
        /// <param name="aValue">
        /// The value
        /// </param>
        /// <returns>
        /// Return value
        /// </returns>
        EICP_ReturnValue GetDoubleValue(EICP_DoubleValue aDoubleValue, out double aValue);
        
        /// <summary>
        /// Gets the string value.
        /// </summary>
        /// <param name="aStringValue">
        /// The string value.
        /// </param>
        /// <param name="aValue">
        /// The value
        /// </param>
        /// <returns>
        /// Return value
        /// </returns>
        EICP_ReturnValue GetStringValue(EICP_StringValue aStringValue, out string aValue);
    }
}
