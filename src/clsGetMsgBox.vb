' Shows a standard message box through the host program and lets remote-control keys answer it.
' GetMsgBox stores the text, buttons and result callback. It then switches the shared FBMode to
' GetMsgBox, with this object as AlternativeFBModeController, and has the host's
' IProgramControlling run ExMsg, which shows the box. A valid key in TasteGedrückt finds the box
' by its title, sends Enter to close it and reports the mapped result itself. It also sets
' Cancelled so that ExMsg does not report a second time. Whichever path closes the box sets the
' mode back to Normal and clears the controller.
Imports X10
Imports X10Interfaces
Imports X10Fernbedienung.modPublic

Public Class clsGetMsgBox
    Implements IAlternativeFBModeController

    Private xMessage As String
    Private xTitle As String
    Private xButtons As MessageBoxButtons
    Private xIcon As MessageBoxIcon
    ''' <summary>
    ''' Set once the remote has answered; ExMsg checks it after the box closes, so the result
    ''' produced by the synthetic Enter is not reported a second time.
    ''' </summary>
    Private Cancelled As Boolean

    Public Declare Function FindWindow Lib "user32.dll" Alias "FindWindow" (ByVal strClassName As String, ByVal strWindowName As String) As Integer
    Private Declare Function SetForegroundWindow Lib "user32.dll" Alias "SetForegroundWindow" (ByVal hWnd As IntPtr) As Integer
    Private Declare Sub keybd_event Lib "user32.dll" Alias "keybd_event" (ByVal bVK As Byte, ByVal bScan As Byte, ByVal dwFlags As Int32, ByVal dwExtraInfo As Int32)

    Private ResDel As delMsgBoxResult

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Maps a remote key to the answer for the current button set: for YesNoCancel, OK gives Yes, H
    ''' gives No and Exit gives Cancel, while an OK-only box accepts just OK.
    ''' </summary>
    Public Sub TasteGedrückt(ByVal bszCommand As String, ByVal eCommand As Integer, ByVal lAddress As Integer, ByVal EKeyState As Integer) Implements modPublic.IAlternativeFBModeController.TasteGedrückt
        If EKeyState <> EX10Key.KEY_DOWN Then Return

        Dim Res As MsgBoxResult
        Dim TasteGültig As Boolean = True

        Select Case eCommand
            Case EX10Command.xcOk
                Select Case xButtons
                    Case MessageBoxButtons.AbortRetryIgnore, MessageBoxButtons.RetryCancel
                        Res = MsgBoxResult.Retry
                    Case MessageBoxButtons.OK, MessageBoxButtons.OKCancel
                        Res = MsgBoxResult.Ok
                    Case MessageBoxButtons.YesNoCancel, MessageBoxButtons.YesNo
                        Res = MsgBoxResult.Yes
                End Select
            Case EX10Command.xcExit
                Select Case xButtons
                    Case MessageBoxButtons.OKCancel, MessageBoxButtons.AbortRetryIgnore, MessageBoxButtons.YesNoCancel, MessageBoxButtons.RetryCancel
                        Res = MsgBoxResult.Cancel
                    Case MessageBoxButtons.YesNo
                        Res = MsgBoxResult.No
                    Case Else
                        TasteGültig = False
                End Select
            Case EX10Command.xcH
                ' Key 8, as the hints below say.
                Select Case xButtons
                    Case MessageBoxButtons.AbortRetryIgnore
                        Res = MsgBoxResult.Ignore
                    Case MessageBoxButtons.YesNoCancel, MessageBoxButtons.YesNo
                        Res = MsgBoxResult.No
                    Case Else
                        TasteGültig = False
                End Select
            Case Else
                TasteGültig = False
        End Select

        ' A key with no matching button only shows a hint listing the valid keys; the box stays
        ' open and the mode is unchanged.
        If Not TasteGültig Then
            Select Case xButtons
                Case MessageBoxButtons.AbortRetryIgnore
                    modInfo.Info.Show(EnumInfowichtigkeit.Info, "OK=Wiederholen; Delete=Abbrechen; 8=Ignorieren")
                Case MessageBoxButtons.OK
                    modInfo.Info.Show(EnumInfowichtigkeit.Info, "Diese Taste ist nicht erlaubt, nur OK!")
                Case MessageBoxButtons.OKCancel
                    modInfo.Info.Show(EnumInfowichtigkeit.Info, "OK=OK; Delete=Abbrechen")
                Case MessageBoxButtons.RetryCancel
                    modInfo.Info.Show(EnumInfowichtigkeit.Info, "OK=Wiederholen; Delete=Abbrechen")
                Case MessageBoxButtons.YesNo
                    modInfo.Info.Show(EnumInfowichtigkeit.Info, "OK=Ja; 8=Nein")
                Case MessageBoxButtons.YesNoCancel
                    modInfo.Info.Show(EnumInfowichtigkeit.Info, "OK=Ja; 8=Nein; Delete=Abbrechen")
            End Select
            Return
        End If

        Dim hWnd As IntPtr
        hWnd = FindWindow(Nothing, xTitle)
        ' A zero handle means no window with this title was found, so the box is left open and
        ' remote mode stays active.
        If hWnd = 0 Then
            modInfo.Info.Show(EnumInfowichtigkeit.Error, "Fehler beim Schließen der Messagebox per Fernbedienung!")
            Return
        End If

        ' Set before Enter is sent, because closing the box lets MessageBox.Show return in ExMsg.
        Cancelled = True

        SetForegroundWindow(hWnd)
        ' Enter down and then up (flag 2) presses the box's focused button, so the answer reported
        ' is Res, not what Show returns.
        keybd_event(Keys.Enter, 0, 0, 0)
        keybd_event(Keys.Enter, 0, 2, 0)
        Application.DoEvents()

        ResDel.Invoke(Res)
        AlternativeFBModeController = Nothing
        FBMode = modPublic.EnumFBMode.Normal
    End Sub

    Sub GetMsgBox(ByVal Message As String, ByVal Title As String, ByVal Buttons As MessageBoxButtons, ByVal Icon As MessageBoxIcon, ByRef ResultDelegate As delMsgBoxResult)
        ResDel = ResultDelegate
        xMessage = Message
        xTitle = Title
        xButtons = Buttons
        xIcon = Icon

        ' Keys are routed here before the box is shown, so the remote works as soon as the box
        ' appears.
        FBMode = modPublic.EnumFBMode.GetMsgBox
        AlternativeFBModeController = Me

        CType(modPublic.MyHost.GetAdvancedController, IProgramControlling).Invoke( _
           New SimpleDelegate(AddressOf ExMsg))
    End Sub

    Private Sub ExMsg()
        Dim r As MsgBoxResult
        r = MessageBox.Show(xMessage, xTitle, xButtons, xIcon)

        ' The remote closed the box, and TasteGedrückt has already handled the answer and the
        ' mode.
        If Cancelled Then Return
        FBMode = modPublic.EnumFBMode.Normal
        AlternativeFBModeController = Nothing

        ResDel.Invoke(r)
    End Sub
End Class
