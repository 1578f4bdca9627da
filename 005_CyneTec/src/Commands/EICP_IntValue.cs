/*
 * Selects an integer setting or reading for ICyneTec.SetIntValue and GetIntValue, which both take
 * the same member. Numbering from 1 leaves 0 unnamed.
 */
using System;
using System.Runtime.InteropServices;

namespace CyneTec.Commands
{
    [ComVisible(true)]
    [Guid("35ec9260-95fd-4669-94cd-56e8db78fea8")]
    public enum EICP_IntValue
    {
        Lighting = 1,
        PanSpeed = 2,
        RotationSpeed = 3,
        VoltageBattery1 = 4,
        VoltageBattery2 = 5,
        ControlPanelType = 6,
        CameraDevice = 7,
        CameraLaserCount = 8,
        CameraConstant1 = 9,
        CameraConstant2 = 10,
        CameraConstant3 = 11,
        CameraTemperature = 12
    }
}
