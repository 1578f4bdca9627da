using System.Runtime.InteropServices;

namespace MIRAVEL.Hardware.Interface.Common
{
    /// <summary>
    /// An IMU data device (IIBAK3DGSProvider.IMUDataDevice).
    /// </summary>
    [ComVisible(false)]
    public interface IIMUData
    {
    }
}
