// Stand-in for the enums of WinCan.VideoInterfaces that 004 LaserScan passes to WinCanCOMM
// (laser scan function, distance value, check result). The same function or value has the same
// number as in WinCanCOMM's own nested enums. IclsVCR of this namespace is in the
// TORLATIX.Tech.Multimedia stand-in, beside the grabber that implements it.
namespace WinCan.VideoInterfaces
{
    public enum Functions
    {
        wvhFuncLaserScan = TORLATIX.WinCanCOMM_V4.WinCanCOMM.Functions.wvhFuncLaserScan
    }

    public enum Values
    {
        /// <summary>Distance counter of the crawler in metres.</summary>
        plMeters = TORLATIX.WinCanCOMM_V4.WinCanCOMM.Values.ePATHLEN_0
    }

    public enum ReturnCodes
    {
        wvhCheckResultOK = TORLATIX.WinCanCOMM_V4.WinCanCOMM.ReturnCodes.eOK,
        wvhCheckResultNotSupported = TORLATIX.WinCanCOMM_V4.WinCanCOMM.ReturnCodes.eNotSupported,
        wvhCheckResultNotInitialized = TORLATIX.WinCanCOMM_V4.WinCanCOMM.ReturnCodes.eNotInitialized,
        wvhCheckResultInvalidParameter = TORLATIX.WinCanCOMM_V4.WinCanCOMM.ReturnCodes.eInvalidParameter
    }
}
