// dlgCamSetup imports TORLATIX.WinCan, the host program's namespace; 004 uses no type of it.
namespace TORLATIX.WinCan
{
}
