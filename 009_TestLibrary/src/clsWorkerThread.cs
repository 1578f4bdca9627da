/*
 * Starts a separate thread whose only work is to write one forced log message before it ends.
 */
namespace TestLibrary
{
    public class clsWorkerThread
    {
        const string CLASS_NAME = "clsWorkerThread";
        const TORLATIX.Core.clsCore.enmClassTypes CLASS_TYPE = TORLATIX.Core.clsCore.enmClassTypes.clsData;
        const TORLATIX.Core.clsLogging.enmMsgTypes MSG_TYPE_INFO = TORLATIX.Core.clsLogging.enmMsgTypes.DebugDeviceOutput;

        /// <summary>
        /// Each call creates and starts another thread running Go, and the thread reference is not
        /// kept once this method returns.
        /// </summary>
        public void StartAThread()
        {
            System.Threading.Thread t = new System.Threading.Thread(new System.Threading.ThreadStart(Go));
            t.Start();
        }

        /// <summary>
        /// Runs on the new thread, and the thread finishes when this method returns.
        /// </summary>
        private static void Go()
        {
            TORLATIX.Core.clsLogging.WriteForcedMsg(TORLATIX.Core.clsLogging.enmMsgTypes.MultiMediaDetails,
                TORLATIX.Core.clsCore.enmClassTypes.clsOSGCanvas, CLASS_NAME, "Go", "I am the theread");
        }
    }
}
