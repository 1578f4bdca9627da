using System;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.InteropServices;

namespace CyneTec.MIRAVEL3DGS
{
  using MIRAVEL.Hardware.Interface.Common;

  /// <summary>
  /// Return values
  /// </summary>
  [ComVisible(true)]
  [Guid("BE39526A-AA87-4537-93A0-86E7E30215F1")]
  public enum EIBAK3DGS_ReturnValue
  {
    /// <summary>
    /// Ok
    /// </summary>
    OK                  = 0,      // Ok
    /// <summary>
    /// Is not activated
    /// </summary>
    IsNotActivated      = -1,
    /// <summary>
    /// Control panel not active
    /// </summary>
    ControlPanelNotActive      = -4, // Control panel not active
    /// <summary>
    /// Control panel cannot provide sensor data
    /// </summary>
    ControlPanelCannotProvideSensorData       = -11, // Control panel connected doesn't provide Sensor data + IMU-Data
    /// <summary>
    /// Invalid position
    /// </summary>
    InvalidPosition      = -12, // Invalid Position
    /// <summary>
    /// Invalid direction
    /// </summary>
    InvalidDirection     = -13, // Invalid Direction
    /// <summary>
    /// No start direction has been set
    /// </summary>
    NoStartDirectionHasBeenSet          = -14, // No start direction has been set
    /// <summary>
    /// No start position has been set
    /// </summary>
    NoStartPositionHasBeenSet          = -15, // No start position has been set
    /// <summary>
    /// Measurement not started
    /// </summary>
    MeasurementNotStarted             = -16, // Measurement not started
    /// <summary>
    /// Measurement already started
    /// </summary>
    MeasurementAlreadyStarted          = -17, // Measurement already started
    /// <summary>
    /// Activation failed
    /// </summary>
    ActivationFailed          = -20 // Activation failed
  }


  /// <summary>
  /// Interface
  /// </summary>
  [ComVisible(true)]
  [Guid("c6b0e3fc-139f-4331-849c-397b377aabff")]
  public interface IIBAK3DGS : IHardwareUser
  {
    /// <summary>
    /// Activates
    /// </summary>
    /// <param name="aId">
    /// The identifier
    /// </param>
    /// <returns>
    /// A value of the EIBAK3DGS_ReturnValue enumeration.
    /// </returns>
    [SuppressMessage("Microsoft.Interoperability", "CA1405:ComVisibleTypeBaseTypesShouldBeComVisible", Justification = "aId is only used in serialization interface - such class is not ComVisible.")]
    EIBAK3DGS_ReturnValue Activate(string aId);

    /// <summary>
    /// Sets the start position
    /// </summary>
    /// <param name="aX">
    /// The X coordinate
    /// </param>
    /// <param name="aY">
    /// The Y coordinate
    /// </param>
    /// <param name="aZ">
    /// The Z coordinate
    /// </param>
    /// <returns>
    /// A value of the EIBAK3DGS_ReturnValue enumeration.
    /// </returns>
    EIBAK3DGS_ReturnValue SetStartPosition(double aX, double aY, double aZ);

    /// <summary>
    /// Sets the start direction
    /// </summary>
    /// <param name="aX">
    /// The X coordinate
    /// </param>
    /// <param name="aY">
    /// The Y coordinate
    /// </param>
    /// <returns>
    /// A value of the EIBAK3DGS_ReturnValue enumeration.
    /// </returns>
    EIBAK3DGS_ReturnValue SetStartDirection(double aX, double aY);

    /// <summary>
    /// Starts the measurement
    /// </summary>
    /// <param name="aLengthCounterValue">
    /// The length counter value
    /// </param>
    /// <returns>
    /// A value of the EIBAK3DGS_ReturnValue enumeration.
    /// </returns>
    EIBAK3DGS_ReturnValue StartMeasurement(double aLengthCounterValue);

    /// <summary>
    /// Updates the measurement
    /// </summary>
    /// <param name="aLengthCounterValue">
    /// The length counter value
    /// </param>
    /// <param name="aX">
    /// The X value
    /// </param>
    /// <param name="aY">
    /// The Y value
    /// </param>
    /// <param name="aZ">
    /// The Z value
    /// </param>
    /// <returns>
    /// A value of the EIBAK3DGS_ReturnValue enumeration.
    /// </returns>
    EIBAK3DGS_ReturnValue Update(double aLengthCounterValue, out double aX, out double aY, out double aZ);

    /// <summary>
    /// Stops the measurement
    /// </summary>
    /// <returns>
    /// A value of the EIBAK3DGS_ReturnValue enumeration.
    /// </returns>
    EIBAK3DGS_ReturnValue StopMeasurement();
  }

  /// <summary>
  /// Interface IIBAK3DGSProvider
  /// </summary>
  public interface IIBAK3DGSProvider
  {
    /// <summary>
    /// Gets or sets the IMU data device.
    /// </summary>
    /// <value>
    /// The IMU data device.
    /// </value>
    [ComVisible(false)]
    IIMUData IMUDataDevice { get; set; }
  }
}
