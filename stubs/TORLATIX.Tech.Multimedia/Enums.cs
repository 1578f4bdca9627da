// Stand-in for the enums of the video capture and playback library TORLATIX.Tech.Multimedia
// (grabber states, picture types, playback function ids and playback return codes), with the
// member names that 011 and 004 use.
using System;

namespace TORLATIX.Tech.Multimedia
{
    /// <summary>State of the grabber as bit flags (011 shows it as a binary number).</summary>
    [Flags]
    public enum enmGrabberStates
    {
        NotInitialized = 0,
        Initialized = 1,
        DeviceStarted = 2,
        LiveVideo = 4,
        Recording = 8,
        Paused = 16
    }

    /// <summary>Picture file types of GrabPicture; the three names are the same JPEG type.</summary>
    public enum enmPictureTypes
    {
        Jpeg = 0,
        PT_JPG = 0,
        enmJPG = 0
    }

    /// <summary>Function ids of clsVideoPlayback as 004 names them (011's names are in clsVideoPlayback.enmVPFuncID).</summary>
    public enum enmVPFuncID
    {
        idClInit = 1,
        idClLoadControls = 2,
        idClLoadClip = 3,
        idClPlayPauseOnOff = 4,
        idClPause = 5,
        idClSetPosToStart = 6,
        idClTerm = 7,
        idCLiGetFrame = 8,
        idPOSGetTimeInSeconds = 9,
        idPOSSetTimeInSeconds = 10,
        idClPlay = 11,
        idClSaveFrame = 12
    }

    /// <summary>Return codes of clsVideoPlayback as 004 names them.</summary>
    public enum enmRetCodes
    {
        OK = 0,
        Error = 1,
        NotInitialized = 2,
        NoClip = 3,
        InvalidParameter = 4
    }
}
