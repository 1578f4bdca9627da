''' <summary>
''' Ids handed to WinCanCOMM's GetValue/SetValue/ExecuteFunction/GraObjExecuteFunction/QueryFeature
''' for the IBAK joystick panel and the OSD graphic objects (the comments in Form1.JoystickPlaybackAndLiveVideoMouse name this
''' module), and the extension of a project database.
''' </summary>
Public Module mdlConstants

    Public Const dbExtension As String = ".mdb"

    'graphic objects on the OSD
    Public Const cNULLObject As Integer = 0
    Public Const cGraObjSetPosition As Integer = 3001
    Public Const cGraObjAddStep As Integer = 3002
    Public Const cGraObjMask As Integer = 3003
    Public Const cObjectsControlPanel As Integer = 3004

    'joystick functions
    Public Const cJoystickAutoFocus As Integer = 4001
    Public Const cJoystickLight As Integer = 4002
    Public Const cJoystickPowerOnOff As Integer = 4003
    Public Const cJoystickTracking As Integer = 4004
    Public Const cJoystickLaserPointerLight As Integer = 4005
    Public Const cJoystickCameraModeEx As Integer = 4006

    'joystick values
    Public Const cJoystickCameraMode As Integer = 4101
    Public Const cJoystickUprightPicture As Integer = 4102
    Public Const cJoystickLaserStatus As Integer = 4103
    Public Const cJoystickTransmitterStatus As Integer = 4104
    Public Const cJoystickBatteryStatus As Integer = 4105
    Public Const cJoystickDistance As Integer = 4106
    Public Const cJoystickPanPosition As Integer = 4107
    Public Const cJoystickRotatePosition As Integer = 4108
    Public Const cJoystickPressure As Integer = 4109
    Public Const cJoystickBatteryVoltage_1 As Integer = 4110
    Public Const cJoystickBatteryVoltage_2 As Integer = 4111
    Public Const cJoystickCameraLight As Integer = 4112
    Public Const cJoystickJointCounter As Integer = 4113

End Module
