using System;
using System.Runtime.InteropServices;

namespace CyneTec
{
    /// <summary>
    /// Return values of the ICyneTec calls. OK is zero, errors are negative; COM clients hold
    /// these numbers, so they stay fixed.
    /// </summary>
    [ComVisible(true)]
    [Guid("0b0ec29a-51ce-4a12-a940-e55f262820fb")]
    public enum EICP_ReturnValue
    {
        OK = 0,
        InvalidParameter = -2,          // value out of range or not a member of its enum
        ComPortNotSet = -3,             // activation before SetComPortName
        ControlPanelNotActive = -4,     // call needs an active control panel
        Timeout = -5,                   // control panel did not answer within the init timeout
        NoMoreControlPanelTypes = -6,   // GetNextAvailableControlPanelTypeName past the last type
        ValueNotAvailable = -7          // the control panel has no such value
    }

    /// <summary>
    /// Control panel models, numbered from 1 like the command enums.
    /// </summary>
    [ComVisible(true)]
    [Guid("54eeb12f-2f0d-44c5-8916-0aad0d28f7c2")]
    public enum EICP_ControlPanelType
    {
        Standard = 1,
        Eex = 2,
        HD = 3
    }
}
