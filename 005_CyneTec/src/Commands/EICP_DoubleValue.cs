/*
 * Selects a floating-point reading for ICyneTec.GetDoubleValue or SetDoubleValue. Numbering starts
 * at 1, leaving 0 unnamed.
 */
using System;
using System.Runtime.InteropServices;

namespace CyneTec.Commands
{
    [ComVisible(true)]
    [Guid("db709345-4811-4534-a63e-8a7c5b967971")]
    public enum EICP_DoubleValue
    {
        Pressure1Camera = 1,
        Pressure2Camera = 2,
        Pressure1Deimos = 3,
        Pressure2Deimos = 4,
        RotationAngle = 5,
        PanAngle = 6,
        LengthCounter = 7
    }
}
