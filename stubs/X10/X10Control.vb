' Stand-in for the remote's receiver driver (a device library that is not to be had here).
' Without a receiver it raises nothing; keys come from the virtual remote (frmVirtualRemote).

''' <summary>
''' Key codes of the remote, as GetKeyName names them.
''' </summary>
Public Enum EX10Command
    xcRight = 11
    xcDown = 12
    xcLeft = 13
    xcOk = 15
    xcUp = 19
    x0 = 20
    xcI = 21
    xcD = 22
    xcG = 23
    xcF = 25
    xcH = 26
    xcE = 27
    xcC = 42
    xcA = 44
    xcB = 47
    xcExit = 98
End Enum

Public Enum EX10Key
    KEY_DOWN = 1
    KEY_UP = 2
    KEY_PRESS_HOLD = 3
End Enum

Public Enum EX10Comm
    Remote = 1
End Enum

Public Interface X10Control
    Event X10Command(ByVal bszCommand As String, ByVal eCommand As EX10Command, ByVal lAddress As Integer, ByVal EKeyState As EX10Key, ByVal lSequence As Integer, ByVal eCommandType As EX10Comm, ByVal varTimestamp As Object)
End Interface

Public Class X10ControlClass
    Implements X10Control

    Public Event X10Command(ByVal bszCommand As String, ByVal eCommand As EX10Command, ByVal lAddress As Integer, ByVal EKeyState As EX10Key, ByVal lSequence As Integer, ByVal eCommandType As EX10Comm, ByVal varTimestamp As Object) Implements X10Control.X10Command
End Class
