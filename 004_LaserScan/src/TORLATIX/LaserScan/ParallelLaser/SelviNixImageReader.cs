/*
 * Reads frames from a native image stream through SelviNix_ImageReader.dll and turns each one into
 * a 32-bit ARGB Bitmap. Attach looks up the storage key, opens the stream and sets the shared
 * m_attached flag. IsFrameAvailable and GetFrame do nothing until that flag is set. Callers attach
 * first, then poll for frames and fetch them, and call Detach to close the stream.
 */
using System;
using TORLATIX.Core;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Emgu.CV; 
using WinCan.VideoInterfaces;

namespace TORLATIX.LaserScan.ParallelLaser
{
    /// <summary>
    /// Wraps the native SelviNix_ImageReader.dll stream reader; all state is static, so one
    /// attachment is shared by every caller in the process.
    /// </summary>
    internal static class SelviNixImageReader
    {
        /// <summary>
        /// Name and type constants passed to every log call, so each message identifies this
        /// reader.
        /// </summary>
        private const string CLASS_NAME = "SelviNixImageReader";
        private const clsCore.enmClassTypes CLASS_TYPE = clsCore.enmClassTypes.clsSingleLaser;
        private const clsLogging.enmMsgTypes MSG_INFO = clsLogging.enmMsgTypes.enmInformation;
        private const clsLogging.enmMsgTypes MSG_WARN = clsLogging.enmMsgTypes.enmWarning;
        private const clsLogging.enmMsgTypes MSG_ERR = clsLogging.enmMsgTypes.enmError;

        [DllImport("SelviNix_ImageReader.dll", CallingConvention = cv)]
        private static extern int foo(int a, int b);

        [DllImport("SelviNix_ImageReader.dll", CallingConvention = cv)]
        private static extern int AttachStream(string key);

        [DllImport("SelviNix_ImageReader.dll", CallingConvention = cv)]
        private static extern int DetachStream();

        [DllImport("SelviNix_ImageReader.dll", CallingConvention = cv)]
        private static extern int FrameAvailable();

        [DllImport("SelviNix_ImageReader.dll", CallingConvention = cv)]
        private static extern IntPtr GetFrame(out int width, out int height, out int format, out int datalength);

        private const string dllName = "SelviNix_ImageReader.dll";
        /// <summary>
        /// Every import here uses the C calling convention, so the native exports must be declared
        /// cdecl for these calls to return correctly.
        /// </summary>
        private const CallingConvention cv = CallingConvention.Cdecl;

        /// <summary>
        /// The flag is set only after AttachStream returns zero, and it gates every later native
        /// call.
        /// </summary>
        private static bool m_attached;
        private static int m_lastFrameTime;


        #region properties

        public static bool IsAttached => m_attached;
        #endregion

        public static bool Attach()
        {
            // Attaching again is harmless: it returns true without calling the native attach a
            // second time.
            if (m_attached) return true;
            string mappingKey = clsCoreUtils.FindSelviNixFrameStorageKey();
            int ret = AttachStream(mappingKey);
            // Zero means success. Any other value is logged as an error and returns false, and the
            // flag stays false so a later call can retry.
            if (ret == 0)
            {
                m_attached = true;
                clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, "Attach", $"Attached to stream with storage key {mappingKey}");
            }
            else
            {
                clsLogging.WriteForcedMsg(MSG_ERR, CLASS_TYPE, CLASS_NAME, "Attach", $"could not attach to stream with storage key {mappingKey}");
                return false;
            }
            return true;
        }


        public static void Detach()
        {
            if (m_attached)
            {
                // The flag is cleared before the native detach, so polling and fetching stop at
                // once. The DetachStream result is ignored, so the flag stays false even if that
                // call fails.
                m_attached = false;
                DetachStream();
                clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, "Detach", $"Detached");
            }
        }


        public static bool IsFrameAvailable()
        {
            if (!m_attached) return false;
            // Only a positive result counts as a ready frame; zero or negative means none.
            return FrameAvailable() > 0; 
        }



        public static Bitmap GetFrame()
        {
            if(!m_attached) return null;
            // The format value from the native side is not used; the bitmap is always built as
            // 32bppArgb.
            IntPtr buf = GetFrame(out int width, out int height, out int format, out int datalength);
            // A null pointer means no frame. It returns null just as it does when not attached, so
            // callers must check for null.
            if (buf == IntPtr.Zero) return null;
            PixelFormat pxf = PixelFormat.Format32bppArgb;
            Bitmap bitmap = new Bitmap(width, height, pxf);
            BitmapData bmd = bitmap.LockBits(new Rectangle(0, 0, bitmap.Width, bitmap.Height),
                               ImageLockMode.ReadWrite, bitmap.PixelFormat);
            // Copies datalength bytes, at most what the locked pixels hold, straight into them, which assumes the native
            // buffer matches 32 bits per pixel with the bitmap's stride, e.g. 640x480 gives
            // 1,228,800 bytes.
            clsWinAPI.CopyMemory(bmd.Scan0, buf, (uint)Math.Max(0, Math.Min(datalength, bmd.Stride * bmd.Height)));
            bitmap.UnlockBits(bmd);
            // Stores the millisecond tick count of the last frame that was copied successfully.
            m_lastFrameTime = Environment.TickCount;
            return bitmap;
        }
    }
}
