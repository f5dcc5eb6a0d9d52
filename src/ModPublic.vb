''' <summary>
''' Routes remote-control key events from the X10 controller either into host events or into one of
''' several alternative input modes, and supplies those modes. X10Controller_X10Command filters by
''' channel, records the last key, and in Normal mode raises the host events whose flags in
''' EventIsNeeded are set; in any other FBMode it hands the key to AlternativeFBModeController, so
''' one must be set whenever FBMode is not Normal. The mode classes other than clsRecordToFrmRecord
''' end themselves by putting FBMode back to Normal and clearing that controller. Several of them
''' read LastPressedKey or MyHost in field initializers, so they must be constructed after the
''' triggering key was handled and the host was set. A virtual remote form can feed simulated keys
''' through the same handler.
''' </summary>
Public Module modPublic
    Public Enum EnumFBMode
        Normal
        RecordToFrmRecord
        RecordToFrmFastConfig
        RecordToNewDef
        ToSMSTastatur
        ToOpenDefList
        FernbedienungDeaktivieren
        Sicherheitsabfrage
        TaskSwitcher
        GetNumber
        GetMsgBox
        GetBlockstreckenPosition
        OSMenu
    End Enum
    ''' <summary>
    ''' Selects how X10Controller_X10Command treats incoming keys; any value other than Normal sends
    ''' keys to AlternativeFBModeController instead of raising host events.
    ''' </summary>
    Public FBMode As EnumFBMode
    Public Interface IAlternativeFBModeController
        Sub TasteGedrückt(ByVal bszCommand As String, ByVal eCommand As Integer, ByVal lAddress As Integer, ByVal EKeyState As Integer)
    End Interface
    ''' <summary>
    ''' The mode handler that receives every key while FBMode is not Normal; mode classes clear it
    ''' when they finish.
    ''' </summary>
    Public AlternativeFBModeController As IAlternativeFBModeController
    Public WithEvents X10Controller As X10.X10Control
    Public MyHost As X10Interfaces.IHost
    Public Const MyPluginID As Integer = 2
    ''' <summary>
    ''' Flags indexed by event kind telling the handler which host events anyone listens for; the
    ''' key-state events use slots 0 to 2 and the channel-specific ones the slots five places
    ''' higher.
    ''' </summary>
    Public EventIsNeeded(9) As Boolean
    Public Delegate Sub PressAKey(ByVal bszCommand As String, ByVal eCommand As X10.EX10Command, ByVal lAddress As Integer, ByVal EKeyState As X10.EX10Key, ByVal lSequence As Integer, ByVal eCommandType As X10.EX10Comm, ByVal varTimestamp As Object)
    ''' <summary>
    ''' Set by LoadFrmVirtualRemote to the real key handler, so simulated presses go through the
    ''' same path as hardware keys.
    ''' </summary>
    Public SimulateKey As PressAKey
    Private MyFrmVirtualRemote As frmVirtualRemote
    ''' <summary>
    ''' Updated before dispatch, so a mode object built in response to a key can capture that key as
    ''' its exit key.
    ''' </summary>
    Public LastPressedKey As X10.EX10Command
    ''' <summary>
    ''' When not -1, only keys from this channel are processed; -1 accepts every channel.
    ''' </summary>
    Public FixedToChannel As Integer
    Public Delegate Sub SimpleDelegate()
    Public Structure StrucKey
        Public KeyName As String
        Public KeyNumber As X10.EX10Command
        Public Channel As Integer
        Public Successfully As Boolean
    End Structure
    Public Sub X10Controller_X10Command(ByVal bszCommand As String, ByVal eCommand As X10.EX10Command, ByVal lAddress As Integer, ByVal EKeyState As X10.EX10Key, ByVal lSequence As Integer, ByVal eCommandType As X10.EX10Comm, ByVal varTimestamp As Object) Handles X10Controller.X10Command

        Try
            ' Channel filter: a key from any other channel is dropped before it can change
            ' LastPressedKey or reach a mode handler.
            If FixedToChannel <> -1 Then
                If FixedToChannel <> lAddress Then
                    Exit Sub
                End If
            End If

            LastPressedKey = eCommand

            'Event der RC feuern

            Select Case FBMode

                Case EnumFBMode.Normal
                    Dim i As Integer

                    ' Maps the key state to 0, 1 or 2 for down, hold and up; these numbers double
                    ' as event kinds and as offsets into EventIsNeeded.
                    Select Case EKeyState
                        Case X10.EX10Key.KEY_DOWN
                            i = 0
                        Case X10.EX10Key.KEY_PRESS_HOLD
                            i = 1
                        Case X10.EX10Key.KEY_UP
                            i = 2
                    End Select


                    ' The plain event for the exact key state, carrying only the command so it
                    ' matches on any channel.
                    If EventIsNeeded(i) Then MyHost.EventRaised(New X10Interfaces.StrucEvent(MyPluginID, i, eCommand))
                    ' The combined press-and-hold event fires for down and hold states but is
                    ' skipped on key up.
                    If EventIsNeeded(EventID.EDrücken_Halten) AndAlso Not i = 2 Then MyHost.EventRaised(New X10Interfaces.StrucEvent(MyPluginID, EventID.EDrücken_Halten, eCommand))
                    ' The combined press-and-release event fires for down and up states but is
                    ' skipped while holding.
                    If EventIsNeeded(EventID.EDrücken_Loslassen) AndAlso Not i = 1 Then MyHost.EventRaised(New X10Interfaces.StrucEvent(MyPluginID, EventID.EDrücken_Loslassen, eCommand))
                    ' Channel-specific variant: the payload joins the command padded to three
                    ' digits with the channel, so command 5 on channel 3 gives "0053".
                    If EventIsNeeded(i + 5) Then MyHost.EventRaised(New X10Interfaces.StrucEvent(MyPluginID, i + 5, Format(CInt(eCommand), "000") & lAddress))
                    If EventIsNeeded(EventID.CSpezDrücken_Halten) AndAlso Not i = 2 Then MyHost.EventRaised(New X10Interfaces.StrucEvent(MyPluginID, EventID.CSpezDrücken_Halten, Format(CInt(eCommand), "000") & lAddress))
                    If EventIsNeeded(EventID.CSpezDrücken_Loslassen) Then
                        ' Press-and-release for a specific channel, again skipped while holding;
                        ' it is the last check, so leaving here skips nothing.
                        If Not i = 1 Then MyHost.EventRaised(New X10Interfaces.StrucEvent(MyPluginID, EventID.CSpezDrücken_Loslassen, Format(CInt(eCommand), "000") & lAddress))
                        Exit Sub
                    End If

                Case Else
                    ' Every non-Normal mode ends up here; the key state is passed on so each mode
                    ' can choose which edge it reacts to.
                    AlternativeFBModeController.TasteGedrückt(bszCommand, eCommand, lAddress, EKeyState)

            End Select
        Catch ex As Exception
            ' Errors from the key thread are reported through the host's error channel rather than
            ' propagated to the X10 component.
            CType(MyHost.GetAdvancedController, X10Interfaces.IProgramControlling).RaiseError(ex, "Im Ausführthread der Fernbedienung aufgetreten")
        End Try
    End Sub

    Public Sub UnloadFrmVirtualRemote()
        If Not MyFrmVirtualRemote Is Nothing Then
            Try
                ' Close failures are reported to the host but do not stop the caller.
                MyFrmVirtualRemote.Close()
            Catch ex As Exception
                CType(MyHost.GetAdvancedController, X10Interfaces.IProgramControlling).RaiseError(ex, "Abgefangen als die virtuelle Fernbedienung geschlossen werden sollte.")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' The previous virtual remote is unloaded first, so only one remote exists. Simulated keys
    ''' use the same handler, so they pass the same channel filter and mode dispatch as real keys.
    ''' </summary>
    Public Sub LoadFrmVirtualRemote()
        UnloadFrmVirtualRemote()
        SimulateKey = AddressOf X10Controller_X10Command
        ExShowFrmVirtualRemote()
    End Sub
    ''' <summary>
    ''' Shows the form non-modally on the calling thread; a modal loop would disable every other
    ''' window under Mono.
    ''' </summary>
    Private Sub ExShowFrmVirtualRemote()
        Try
            Dim frm As New frmVirtualRemote
            ' Stored before showing so UnloadFrmVirtualRemote can close this instance later.
            MyFrmVirtualRemote = frm
            frm.Show()
        Catch ex As Exception
            CType(MyHost.GetAdvancedController, X10Interfaces.IProgramControlling).RaiseError(ex, "Aus dem Thread der virtuellen Fernbedienung.")
        End Try

    End Sub
    ''' <summary>
    ''' Returns a readable name for known command codes, some of them in German, and falls back to
    ''' Standard for any code not listed.
    ''' </summary>
    Public Function GetKeyName(ByVal Taste As X10.EX10Command, ByVal Standard As String) As String
        Select Case Taste
            Case 158
                Return "TV"
            Case 159
                Return "VCR"
            Case 81
                Return "DVD"
            Case 83
                Return "Music"
            Case 160
                Return "Radio"
            Case 82
                Return "Photo"
            Case 150
                Return "TV Preview"
            Case 161
                Return "Channel List"
            Case 77
                Return "Setup"
            Case 140
                Return "Video Desktop"
            Case 41
                Return "Channel +"
            Case 35
                Return "Volume -"
            Case 74
                Return "Mute"
            Case 37
                Return "Volume +"
            Case 48
                Return "Channel -"
            Case 141
                Return "Rot"
            Case 142
                Return "Grün"
            Case 143
                Return "Gelb"
            Case 153
                Return "Blau"
            Case 156
                Return "TXT"
            Case 44
                Return "1"
            Case 47
                Return "2"
            Case 42
                Return "3"
            Case 22
                Return "4"
            Case 27
                Return "5"
            Case 25
                Return "6"
            Case 23
                Return "7"
            Case 26
                Return "8"
            Case 21
                Return "9"
            Case 97
                Return "TV/Radio"
            Case 20
                Return "0"
            Case 98
                Return "Delete"
            Case 151
                Return "Rename"
            Case 157
                Return "Snapshot"
            Case 19
                Return "Pfeil hoch"
            Case 13
                Return "Pfeil links"
            Case 15
                Return "OK"
            Case 11
                Return "Pfeil rechts"
            Case 12
                Return "Pfeil runter"
            Case 154
                Return "Acquire Image"
            Case 152
                Return "Edit Image"
            Case 2
                Return "Zurückspulen"
            Case 6
                Return "Play"
            Case 4
                Return "Vorspulen"
            Case 1
                Return "Record"
            Case 5
                Return "Stop"
            Case 0
                Return "Pause"
            Case 78
                Return "Vorheriger Titel"
            Case 155
                Return "Full Screen"
            Case 79
                Return "Nächster Titel"
            Case 76
                Return "DVD Menü"
            Case 30
                Return "Power"
            Case 144
                Return "DVD Audio"
            Case 254
                Return "Empfänger ein/ausgesteckt"

            Case Else
                Return Standard
        End Select

    End Function

    ''' <summary>
    ''' Records one key press for a modal record dialog: Start blocks in ShowDialog until
    ''' TasteGedrückt sees a key release and confirms the form.
    ''' </summary>
    Public Class clsRecordToFrmRecord
        Implements IAlternativeFBModeController

        Private MyFrmRecord As New frmRecord
        ''' <summary>
        ''' Filled by TasteGedrückt on a key release and returned by Start with Successfully set
        ''' once the dialog is confirmed.
        ''' </summary>
        Private Recorded As StrucKey
        Public Sub TasteGedrückt(ByVal bszCommand As String, ByVal eCommand As Integer, ByVal lAddress As Integer, ByVal EKeyState As Integer) Implements IAlternativeFBModeController.TasteGedrückt
            ' Only the release is taken, so a held key is recorded once when it is let go.
            If EKeyState = X10.EX10Key.KEY_UP Then
                Recorded.KeyNumber = eCommand
                Recorded.KeyName = bszCommand
                Recorded.Channel = lAddress
                MyFrmRecord.ReturnOK()
                ' The form reference is dropped after confirming, so an instance serves a single
                ' recording.
                MyFrmRecord = Nothing
            End If
        End Sub
        Public Function Start() As StrucKey
            If MyFrmRecord.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                ' A cancelled dialog returns an empty key with Successfully False, whatever key
                ' may have been stored.
                Dim tmp As New StrucKey
                tmp.Successfully = False
                Return tmp
            Else
                Recorded.Successfully = True
                Return Recorded
            End If
        End Function
    End Class
    ''' <summary>
    ''' Turns the next pressed key into the input event of a definition that the host is building,
    ''' either as a plain press or as press-and-hold depending on how Start was called.
    ''' </summary>
    Public Class clsRecordToNewDefinition
        Implements IAlternativeFBModeController
        Private MyFrmRecord As New frmRecord
        Private IspressHoldDef As Boolean
        ''' <summary>
        ''' Read once at construction, so MyHost must already be set when this class is
        ''' instantiated.
        ''' </summary>
        Public DefController As X10Interfaces.IDefinitionControlling = MyHost.GetAdvancedController
        Public Sub TasteGedrückt(ByVal bszCommand As String, ByVal eCommand As Integer, ByVal lAddress As Integer, ByVal EKeyState As Integer) Implements IAlternativeFBModeController.TasteGedrückt
            ' Only key down counts, so the release of the same press does not reach a later
            ' handler as a second key.
            If EKeyState <> X10.EX10Key.KEY_DOWN Then Exit Sub
            If Not IspressHoldDef Then
                ' The mode is torn down before the definition is built, so any key arriving next
                ' goes through normal dispatch even if no definition is pending.
                MyFrmRecord.Close()
                FBMode = EnumFBMode.Normal
                MyFrmRecord = Nothing
                AlternativeFBModeController = Nothing

                Dim tmpDef As X10Interfaces.StrucDefinition = DefController.GetDefinitionWithoutInput

                ' With no definition waiting for an input the key is simply discarded.
                If tmpDef Is Nothing Then
                    Exit Sub
                Else
                    ' The event kind is the same index as in EventIsNeeded.
                    tmpDef.Input = New X10Interfaces.StrucEvent(MyPluginID, EventID.EDrücken, eCommand, "Fernbedienung drücken: """ & GetKeyName(eCommand, bszCommand) & """")
                    ' The event payload is the bare command without a channel, so the definition
                    ' reacts to this key on any channel.
                    DefController.AddDefinition(tmpDef, True)
                End If
            Else
                MyFrmRecord.Close()
                FBMode = EnumFBMode.Normal
                MyFrmRecord = Nothing
                AlternativeFBModeController = Nothing

                Dim tmpDef As X10Interfaces.StrucDefinition = DefController.GetDefinitionWithoutInput

                If tmpDef Is Nothing Then
                    Exit Sub
                Else
                    ' Same as the plain branch, but bound to the press-and-hold event kind.
                    tmpDef.Input = New X10Interfaces.StrucEvent(MyPluginID, EventID.EDrücken_Halten, eCommand, "Fernbedienung drücken + halten: """ & GetKeyName(eCommand, bszCommand) & """")
                    DefController.AddDefinition(tmpDef, True)
                End If

            End If
        End Sub
        Public Sub Start(ByVal IsPressAndHoldDefinition As Boolean)
            IspressHoldDef = IsPressAndHoldDefinition
            ' The form calls Cancelled when the user aborts, which resets the mode without adding
            ' a definition.
            MyFrmRecord.CancelDelegate = AddressOf Cancelled
            MyFrmRecord.Show()
        End Sub
        Private Sub Cancelled()
            FBMode = EnumFBMode.Normal
            AlternativeFBModeController = Nothing
            MyFrmRecord = Nothing
        End Sub
    End Class
    ''' <summary>
    ''' Turns the numeric remote keys into a multi-tap text keyboard, sending characters and cursor
    ''' keys to the focused window; Start must be called once before use to fill the key table and
    ''' make the timer one-shot.
    ''' </summary>
    Public Class clsSMSTastatur
        Implements IAlternativeFBModeController
        ''' <summary>
        ''' The key that opened this mode, captured at construction, also closes it.
        ''' </summary>
        Private AusmachTaste As X10.EX10Command = LastPressedKey
        Private Const KEYEVENTF_KEYUP As Integer = &H2
        Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
        Private CloseAtEnter As Boolean
        ''' <summary>
        ''' Character groups indexed by digit: repeated presses of the same digit key step through
        ''' its group and wrap around.
        ''' </summary>
        Private Buchstaben() As String = {".!?0,;:-_*/\", " 1""'´`^§$#°<>|", "abcä2²", "def3³", "ghi4", "jkl5", "mnoö6", "pqrsß7", "tuvü8", "wxyz9"}
        Private BuchstabenIndexFinder As New Dictionary(Of X10.EX10Command, Integer)(10)
        ''' <summary>
        ''' AktTaste is the group index of the character still pending, or -1 when nothing is
        ''' pending; AktIndex points into AktBuchstaben, the current group.
        ''' </summary>
        Private AktTaste As Integer = -1, AktIndex As Integer, AktBuchstaben As String
        ''' <summary>
        ''' After 750 ms without another press of the same key the pending character is committed.
        ''' </summary>
        Private WithEvents tmrTimeOut As New Timers.Timer(750)
        Private MyKeyboard As New Microsoft.VisualBasic.Devices.Keyboard
        ''' <summary>
        ''' Aus is lowercase, EinmalAn uppercases the next committed character only, ImmerAn stays
        ''' uppercase.
        ''' </summary>
        Private Enum EnumGroßschreibMode
            Aus
            EinmalAn
            ImmerAn
        End Enum
        Private Großschreibung As EnumGroßschreibMode
        Public Sub New(ByVal mCloseAtEnter As Boolean)
            CloseAtEnter = mCloseAtEnter
        End Sub
        Public Sub TasteGedrückt(ByVal bszCommand As String, ByVal eCommand As Integer, ByVal lAddress As Integer, ByVal EKeyState As Integer) Implements IAlternativeFBModeController.TasteGedrückt
            If EKeyState <> X10.EX10Key.KEY_DOWN Then Exit Sub
            Dim AktRemoteTaste As Integer
            Select Case eCommand
                ' The exit key ends the mode; a character still pending is neither sent nor
                ' cleared here.
                Case AusmachTaste
                    X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Debug, "SMSTastatur deaktiviert")
                    FBMode = EnumFBMode.Normal
                    AlternativeFBModeController = Nothing
                    Exit Sub
                Case X10.EX10Command.xcExit, 161
                    ' Each simulated key is sent as a press followed by a release via the
                    ' KEYEVENTF_KEYUP flag.
                    Call keybd_event(Keys.Back, 0, 0, 0)
                    keybd_event(Keys.Back, 0, KEYEVENTF_KEYUP, 0)
                Case X10.EX10Command.xcOk, 151
                    Call keybd_event(Keys.Enter, 0, 0, 0)
                    keybd_event(Keys.Enter, 0, KEYEVENTF_KEYUP, 0)
                    If CloseAtEnter Then
                        X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Debug, "SMSTastatur deaktiviert")
                        FBMode = EnumFBMode.Normal
                        AlternativeFBModeController = Nothing
                        Exit Sub
                    End If
                Case 97

                    ' With nothing pending, this key cycles the case mode Aus, EinmalAn, ImmerAn
                    ' and back to Aus.
                    If AktTaste = -1 Then
                        Select Case Großschreibung
                            Case EnumGroßschreibMode.Aus
                                X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Debug, "abc ==> Abc")
                                Großschreibung = EnumGroßschreibMode.EinmalAn
                            Case EnumGroßschreibMode.EinmalAn
                                X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Debug, "Abc ==> ABC")
                                Großschreibung = EnumGroßschreibMode.ImmerAn
                            Case EnumGroßschreibMode.ImmerAn
                                X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Debug, "ABC ==> abc")
                                Großschreibung = EnumGroßschreibMode.Aus
                        End Select
                        Exit Sub
                    End If
                    ' With a character pending, the key only flips between lowercase and uppercase
                    ' for it, so ImmerAn also drops to Aus.
                    Select Case Großschreibung
                        Case EnumGroßschreibMode.Aus
                            X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Hinweis, AktBuchstaben(AktIndex) & " ==> " & UCase(AktBuchstaben(AktIndex)))
                            Großschreibung = EnumGroßschreibMode.EinmalAn
                        Case EnumGroßschreibMode.EinmalAn, EnumGroßschreibMode.ImmerAn
                            X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Hinweis, UCase(AktBuchstaben(AktIndex)) & " ==> " & AktBuchstaben(AktIndex))
                            Großschreibung = EnumGroßschreibMode.Aus
                    End Select
                    ' Restarting the timer gives the user another full timeout before the pending
                    ' character is sent.
                    tmrTimeOut.Stop()
                    tmrTimeOut.Start()
                    Exit Sub
                Case X10.EX10Command.xcRight
                    Call keybd_event(Keys.Right, 0, 0, 0)
                    keybd_event(Keys.Right, 0, KEYEVENTF_KEYUP, 0)
                Case X10.EX10Command.xcLeft
                    Call keybd_event(Keys.Left, 0, 0, 0)
                    keybd_event(Keys.Left, 0, KEYEVENTF_KEYUP, 0)
                Case X10.EX10Command.xcUp
                    Call keybd_event(Keys.Up, 0, 0, 0)
                    keybd_event(Keys.Up, 0, KEYEVENTF_KEYUP, 0)
                Case X10.EX10Command.xcDown
                    Call keybd_event(Keys.Down, 0, 0, 0)
                    keybd_event(Keys.Down, 0, KEYEVENTF_KEYUP, 0)
                Case Else

                    ' Keys outside the digit table are rejected with an error message and leave
                    ' any pending character untouched.
                    If Not BuchstabenIndexFinder.ContainsKey(eCommand) Then
                        X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Fehler, "Taste nicht für die SMSTastatur!")
                        Exit Sub
                    End If
                    AktRemoteTaste = BuchstabenIndexFinder(eCommand)
                    ' First press of a digit key: the first character of its group becomes pending
                    ' and the timeout starts.
                    If AktTaste = -1 Then
                        AktTaste = AktRemoteTaste
                        AktBuchstaben = Buchstaben(AktTaste)
                        AktIndex = 0
                        ' The enum is tested as a number, so both EinmalAn and ImmerAn count as
                        ' uppercase.
                        If Großschreibung Then
                            X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Debug, UCase(AktBuchstaben(AktIndex)))
                        Else
                            X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Debug, AktBuchstaben(AktIndex))
                        End If
                        tmrTimeOut.Start()
                    ElseIf AktTaste = AktRemoteTaste Then
                        ' Same key again: advance within the group, wrapping to the first
                        ' character; a group of six, as for the key mapped to 2, returns to its
                        ' first character on the seventh press.
                        AktIndex += 1
                        If AktIndex >= AktBuchstaben.Length Then AktIndex = 0
                        If Großschreibung Then
                            X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Debug, UCase(AktBuchstaben(AktIndex)))
                        Else
                            X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Debug, AktBuchstaben(AktIndex))
                        End If
                        tmrTimeOut.Stop()
                        tmrTimeOut.Start()
                    Else
                        ' A different digit key commits the pending character at once and starts a
                        ' new one from the new group.
                        tmrTimeOut.Stop()
                        AktKeysSenden()
                        AktTaste = AktRemoteTaste
                        AktBuchstaben = Buchstaben(AktTaste)
                        AktIndex = 0
                        If Großschreibung <> EnumGroßschreibMode.Aus Then
                            X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Debug, UCase(AktBuchstaben(AktIndex)))
                        Else
                            X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Debug, AktBuchstaben(AktIndex))
                        End If
                        tmrTimeOut.Start()
                    End If
            End Select
        End Sub
        ''' <summary>
        ''' Commits the pending character through SendKeys, waiting until it has been processed, and
        ''' marks nothing pending; also called from the timer thread.
        ''' </summary>
        Private Sub AktKeysSenden()
            If Großschreibung Then
                MyKeyboard.SendKeys(SendKeysText(UCase(AktBuchstaben(AktIndex))), True)
            Else
                MyKeyboard.SendKeys(SendKeysText(AktBuchstaben(AktIndex)), True)
            End If
            ' EinmalAn applies to one character only and then reverts to lowercase.
            If Großschreibung = EnumGroßschreibMode.EinmalAn Then
                Großschreibung = EnumGroßschreibMode.Aus
            End If
            AktTaste = -1
        End Sub
        Private Shared Function SendKeysText(ByVal Zeichen As Char) As String
            ' Characters that SendKeys treats as special are wrapped in braces so they are typed
            ' literally.
            If "+^%~(){}[]".IndexOf(Zeichen) >= 0 Then Return "{" & Zeichen & "}"
            Return Zeichen
        End Function
        Public Sub Start()
            AddBuchstabenIndexe()
            ' One-shot timer: it fires once per timeout, and every key press restarts it
            ' explicitly.
            tmrTimeOut.AutoReset = False

        End Sub

        Private Sub tmrTimeOut_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrTimeOut.Elapsed
            AktKeysSenden()
        End Sub

        Private Sub AddBuchstabenIndexe()
            ' Digit keys map to the index of their character group; Dictionary.Add throws on a
            ' second call, so this runs only through a single Start.
            BuchstabenIndexFinder.Add(X10.EX10Command.x0, 0)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcA, 1)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcB, 2)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcC, 3)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcD, 4)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcE, 5)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcF, 6)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcG, 7)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcH, 8)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcI, 9)
        End Sub
    End Class

    ''' <summary>
    ''' Deactivates the remote: every key only shows a notice until the key that switched this mode
    ''' on is released a second time.
    ''' </summary>
    Public Class clsFBDeaktivieren
        Implements IAlternativeFBModeController
        ''' <summary>
        ''' The key that opened this mode, captured at construction from the last key handled.
        ''' </summary>
        Private Austaste As X10.EX10Command = LastPressedKey
        Private First As Boolean = True
        Public Sub TasteGedrückt(ByVal bszCommand As String, ByVal eCommand As Integer, ByVal lAddress As Integer, ByVal EKeyState As Integer) Implements IAlternativeFBModeController.TasteGedrückt
            If eCommand = Austaste AndAlso EKeyState = X10.EX10Key.KEY_UP Then
                ' The first release of the exit key belongs to the press that turned this mode on,
                ' so it is skipped.
                If First Then
                    First = False
                Else
                    X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Hinweis, "Fernbedienung wieder aktiviert")
                    FBMode = EnumFBMode.Normal
                    AlternativeFBModeController = Nothing
                End If
            Else
                ' Any other key, and the press of the exit key itself, only shows the notice.
                X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Info, "Fernbedienung ist deaktiviert")

            End If

        End Sub

    End Class
    ''' <summary>
    ''' Reads a positive number from the remote, showing the title, the current text and a blinking
    ''' cursor through the host's info display, and passes the result to a delegate on confirmation.
    ''' </summary>
    Public Class clsGetNumber
        Implements IAlternativeFBModeController
        Private BuchstabenIndexFinder As New Dictionary(Of X10.EX10Command, Integer)(10)
        Private delResult As X10Interfaces.delIntegerResult
        Private CurrentText As String
        Private mTitle As String
        ''' <summary>
        ''' Cursor blink phase; ShowInfo draws an underscore when true and two spaces otherwise.
        ''' </summary>
        Private _IsVisible As Boolean
        Private WithEvents tmrBlinker As Timers.Timer

        Public Sub TasteGedrückt(ByVal bszCommand As String, ByVal eCommand As Integer, ByVal lAddress As Integer, ByVal EKeyState As Integer) Implements IAlternativeFBModeController.TasteGedrückt
            If EKeyState <> X10.EX10Key.KEY_DOWN Then Exit Sub
            Dim Zahl As Integer

            Select Case eCommand
                Case X10.EX10Command.xcOk
                    'ok
                    FBMode = EnumFBMode.Normal
                    AlternativeFBModeController = Nothing
                    Try
                        ' Implicit string to Integer conversion; a value out of Integer range
                        ' throws and is reported without calling the result delegate.
                        Zahl = CurrentText
                    Catch ex As Exception
                        tmrBlinker.Stop()
                        tmrBlinker.Dispose()
                        X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.Fehler, "Zu lange Zahl!")
                        Exit Sub
                    End Try
                    delResult.Invoke(Zahl)
                    tmrBlinker.Stop()
                    tmrBlinker.Dispose()
                    ' The last display is drawn without the cursor before the info display is
                    ' hidden.
                    _IsVisible = False
                    ShowInfo()
                    'Warten auf neue verwendung - um Glitches zu vermeiden:
                    X10Interfaces.modInfo.Info.InfoAusblenden()
                Case X10.EX10Command.xcExit
                    'loeschen
                    If CurrentText.Length = 0 Then
                        FBMode = EnumFBMode.Normal
                        AlternativeFBModeController = Nothing
                        tmrBlinker.Stop()
                        tmrBlinker.Dispose()
                        _IsVisible = False
                        ShowInfo()
                        'Warten auf neue verwendung - um Glitches zu vermeiden:
                        X10Interfaces.modInfo.Info.InfoAusblenden()
                    Else
                        CurrentText = CurrentText.Substring(0, CurrentText.Length - 1)
                        _IsVisible = True
                        ' Restarting the blink with the cursor visible shows it right after each
                        ' edit.
                        tmrBlinker.Stop()
                        tmrBlinker.Start()
                        ShowInfo()
                    End If
                    Exit Sub

                Case X10.EX10Command.xcRight, X10.EX10Command.xcDown
                    'Number Steigen
                    If CurrentText = "" Then
                        ' Right and Down increment; empty text counts as 0, so the first step
                        ' gives 1.
                        CurrentText = 0
                    End If
                    If IsNumeric(CurrentText) Then CurrentText = CurrentText + 1
                    ShowInfo()
                Case X10.EX10Command.xcLeft, X10.EX10Command.xcUp
                    'Number fallen
                    If CurrentText = "" Then
                        ' Left and Up decrement but never below 1; empty text starts at 2 so the
                        ' first step gives 1.
                        CurrentText = 2
                    End If
                    If IsNumeric(CurrentText) AndAlso CurrentText > 1 Then CurrentText = CurrentText - 1
                    ShowInfo()
                Case Else
                    If BuchstabenIndexFinder.ContainsKey(eCommand) Then
                        ' Digit keys append their digit to the text.
                        CurrentText = CurrentText & BuchstabenIndexFinder(eCommand)
                        _IsVisible = True
                        tmrBlinker.Stop()
                        tmrBlinker.Start()
                        ShowInfo()
                    End If

            End Select
            Exit Sub
        End Sub

        Private Sub AddBuchstabenIndexe()
            BuchstabenIndexFinder.Add(X10.EX10Command.x0, 0)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcA, 1)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcB, 2)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcC, 3)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcD, 4)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcE, 5)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcF, 6)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcG, 7)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcH, 8)
            BuchstabenIndexFinder.Add(X10.EX10Command.xcI, 9)
        End Sub

        ''' <summary>
        ''' Activates number input: fills the digit table on first use, installs this instance as
        ''' the mode controller and starts a 300 ms repeating blink timer that redraws the display.
        ''' </summary>
        Public Sub GetNumber(ByVal Title As String, ByVal Given As String, ByRef ResultDelegate As X10Interfaces.delIntegerResult)
            If BuchstabenIndexFinder.Count = 0 Then
                AddBuchstabenIndexe()
            End If
            FBMode = EnumFBMode.GetNumber
            AlternativeFBModeController = Me
            mTitle = Title
            CurrentText = Given
            delResult = ResultDelegate
            tmrBlinker = New Timers.Timer(300)
            tmrBlinker.AutoReset = True
            tmrBlinker.Start()
            ShowInfo()
        End Sub
        Private Sub tmrBlinker_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrBlinker.Elapsed
            _IsVisible = Not _IsVisible
            ShowInfo()
        End Sub
        Private Sub ShowInfo()
            ' The last two arguments are passed to the host's info display unchanged; the cursor
            ' character alternates on each timer tick.
            X10Interfaces.modInfo.Info.Show(X10Interfaces.EnumInfowichtigkeit.NeueMenüs, mTitle & ": " & CurrentText & IIf(_IsVisible, "_", "  "), False, True)
        End Sub
    End Class

End Module
