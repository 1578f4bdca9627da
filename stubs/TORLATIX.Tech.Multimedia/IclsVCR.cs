// Stand-in for the video-capture interface WinCan.VideoInterfaces.IclsVCR (004 dlgCamSetup keeps
// the grabber as an IclsVCR; the camera/OSD stand-in WinCanCOMM drives the grabber through it).
// clsVCR in this assembly implements it.
using System;
using System.Collections;
using System.Drawing;
using TORLATIX.Tech;
using TORLATIX.Tech.Multimedia;

namespace WinCan.VideoInterfaces
{
    public interface IclsVCR
    {
        string DeviceName { get; set; }
        ArrayList DeviceNames { get; }
        enmGrabberStates State { get; }
        /// <summary>Window the live video is drawn into (IntPtr.Zero when none).</summary>
        IntPtr LiveVideoHandle { get; }
        int Init(IntPtr hwnd);
        clsTech.enmRetCodes StartDevice();
        clsTech.enmRetCodes StopDevice();
        clsTech.enmRetCodes StartLiveVideo(IntPtr hwnd);
        clsTech.enmRetCodes StopLiveVideo();
        clsTech.enmRetCodes StartRecord(string path);
        clsTech.enmRetCodes PauseRecord();
        clsTech.enmRetCodes ResumeRecord();
        clsTech.enmRetCodes StopRecord();
        TimeSpan RecordingTime { get; }
        double RecordingFileSize { get; }
        clsTech.enmRetCodes GrabPicture(string path, enmPictureTypes type, int quality = 90);
        void ovlWriteTextWithColor(Color foreColor, Color backColor, int x, int y, string text);
        void ovlCls();
        /// <summary>Raised after State changed (device, live video, recording, pause).</summary>
        event EventHandler StateChanged;
    }
}
