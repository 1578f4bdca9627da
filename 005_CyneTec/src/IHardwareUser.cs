using System;
using System.Runtime.InteropServices;

namespace CyneTec
{
    /// <summary>
    /// A module that works on top of the control panel and is told when the panel is activated
    /// (with the panel's result) and deactivated.
    /// </summary>
    [ComVisible(true)]
    [Guid("6f383aa6-bd26-47e4-aa6c-76001ae0606c")]
    public interface IHardwareUser
    {
        void ActivateControlPanel3DGS(EICP_ReturnValue aHardwareRc);

        void DeactivateControlPanel3DGS();
    }

    /// <summary>
    /// The control panel side that serves sensor data to a hardware user. A panel that does not
    /// implement it cannot provide sensor data.
    /// </summary>
    [ComVisible(false)]
    public interface IHardwareProvider
    {
    }
}
