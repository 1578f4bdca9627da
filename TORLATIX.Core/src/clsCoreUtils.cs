using System.Diagnostics;

namespace TORLATIX.Core
{
    public static class clsCoreUtils
    {
        /// <summary>
        /// Name of the shared frame storage the SelviNix video grabber of this process publishes:
        /// [SelviNix] FrameStorageKey of the program's configuration, else "SelviNixFrameStorage_&lt;process id&gt;".
        /// </summary>
        public static string FindSelviNixFrameStorageKey()
        {
            clsConfiguration config = new clsConfiguration(clsCore.RunningAppName);
            string key = config.GetString("SelviNix", "FrameStorageKey", "");
            if (key.Length > 0) return key;
            return "SelviNixFrameStorage_" + Process.GetCurrentProcess().Id;
        }
    }
}
