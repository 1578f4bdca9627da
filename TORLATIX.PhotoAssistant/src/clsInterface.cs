using System;
using System.Globalization;
using System.Windows.Forms;

namespace TORLATIX.PhotoAssistant
{
    /// <summary>
    /// The host's door to the PhotoAssistant: the host sends "SHOWDIALOG" through MsgFromWinCan and
    /// hears "MEASUREMENT" and "CLOSED" back through MsgFromPhotoAssistant. The measured angle is kept
    /// in &lt;program folder&gt;\TEMP\PA_TEMP.ini.
    /// </summary>
    public class clsInterface
    {
        internal enum enmResult
        {
            Measured = 0,
            NotMeasured = 1,
            NoPhoto = 2,
            BadMessage = 3
        }

        public delegate void MsgFromPhotoAssistantEventHandler(string msg, string @params);

        public event MsgFromPhotoAssistantEventHandler MsgFromPhotoAssistant;

        /// <summary>The interface created last; the standalone start sends through it.</summary>
        internal static clsInterface LastCreated;

        public clsInterface()
        {
            LastCreated = this;
        }

        /// <summary>Returns whether the message was understood and the dialog could be shown.</summary>
        public bool MsgFromWinCan(string msg, string @params)
        {
            enmResult result = ShowDialog(msg, @params);
            return result == enmResult.Measured || result == enmResult.NotMeasured;
        }

        internal enmResult ShowDialog(string msg, string @params)
        {
            if (!string.Equals(msg, "SHOWDIALOG", StringComparison.OrdinalIgnoreCase))
                return enmResult.BadMessage;

            clsShowDialogMessage message = clsShowDialogMessage.Parse(@params);
            if (message == null)
                return enmResult.BadMessage;

            System.Drawing.Image photo = clsPA.LoadPhoto(message.PhotoFile);
            if (photo == null)
                return enmResult.NoPhoto;

            bool measured = false;
            using (dlgMeasure dlg = new dlgMeasure(photo, message))
            {
                dlg.Measured += delegate(int angle)
                {
                    RaiseMsg("MEASUREMENT", message.Parameter + ";" + angle.ToString(CultureInfo.InvariantCulture));
                };
                dlg.ShowDialog();
                if (dlg.HasAngle)
                {
                    clsPA.WriteResult(message.ResultKey, dlg.AngleDeg);
                    measured = true;
                }
            }
            photo.Dispose();

            RaiseMsg("CLOSED", "");
            return measured ? enmResult.Measured : enmResult.NotMeasured;
        }

        private void RaiseMsg(string msg, string @params)
        {
            MsgFromPhotoAssistantEventHandler handler = MsgFromPhotoAssistant;
            if (handler != null)
                handler(msg, @params);
        }
    }
}
