/*
 * Names the actions passed to ICyneTec.Execute. Execute takes no argument besides this enum, so
 * each toggle or step direction is its own member, such as LaserOn and LaserOff, or ZoomIncrease
 * and ZoomDecrease.
 */
using System;
using System.Runtime.InteropServices;

namespace CyneTec.Commands
{
    [ComVisible(true)]
    [Guid("a060bd0d-2729-4317-85f8-0905d464efba")]
    public enum EICP_ExecuteCommand
    {
        EnableShutdownSystem = 1, 
        DisableShutdownSystem = 2, 
        LaserOn = 3, 
        LaserOff = 4, 
        TrackingTransmitterOn = 5, 
        TrackingTransmitterOff = 6, 
        ShutterIncrease = 7, 
        ShutterDecrease = 8, 
        ShutterDefault = 9, 
        UPCOn = 10, 
        UPCOff = 11, 
        ZoomIncrease = 12, 
        ZoomDecrease = 13, 
        Rotate360 = 14, 
        CameraPositionDefault = 15, 
        FocusIncrease = 16, 
        FocusDecrease = 17, 
        UpDownMode = 18, 
        PanMode = 19, 
        AutofocusOn = 20, 
        AutofocusOff = 21,
        SaveAutofocus = 22, 
        /// <summary>
        /// Rotate360 and CameraPositionDefault each have their own Cancel member here rather than a
        /// shared stop command.
        /// </summary>
        CancelRotate360 = 23, 
        CancelCameraPositionDefault = 24, 
        AutofocusAutomaticOn = 25, 
        AutofocusAutomaticOff = 26, 
    }
}
