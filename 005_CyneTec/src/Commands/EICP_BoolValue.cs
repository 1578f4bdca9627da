/*
 * Names the yes/no states a caller reads through ICyneTec.GetBoolValue, which has no matching
 * setter. Numbers start at 1, so an unset value of 0 names no member. COM callers pass these as
 * plain integers, so renumbering breaks existing callers.
 */
using System;
using System.Runtime.InteropServices;

namespace CyneTec.Commands
{
    [ComVisible(true)]
    [Guid("a2bc06d2-696f-4e89-8cdd-39fb5d1ed1a0")]
    public enum EICP_BoolValue
    {
        Battery1Present = 1,
        Battery2Present = 2,
        Battery1Used = 3,
        Battery2Used = 4,
        ShutdownSystem = 5,
        LowBattery = 6,
        EexCapable = 7,
        ShutdownThroughEex = 8,
        UPCOn = 9,
        TrackingTransmitterOn = 10,
        LaserOn = 11,
        AutofocusOn = 12,
        UpDownMode = 13,
        SaveAutofocusAvailable = 14,
        AutofocusAutomaticAvailable = 15,
        AutofocusAvailable = 16,
        ZoomAvailable = 17,
        TrackingTransmitterAvailable = 18,
        HD = 19,
        GeoSenseAvailable = 20,
        CameraTemperatureAvailable = 21
    }
}
