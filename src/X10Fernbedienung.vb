Option Explicit On

Imports X10Interfaces

''' <summary>
''' Plugin that turns remote key presses into events and offers remote-related actions.
''' </summary>
Public Class X10Fernbedienung
    Implements IInput
    Implements IOutput

    '==========================IPlugin==========================

#Region "Allgemein"
    ''' <summary>
    ''' True tells the host that this plugin has an options window; ShowOptions opens it.
    ''' </summary>
    Public ReadOnly Property HasOptionWindow() As Boolean Implements IPlugin.HasOptionWindow
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property PluginID() As Integer Implements IPlugin.PluginID
        Get
            Return MyPluginID
        End Get
    End Property

    Public ReadOnly Property PluginName() As String Implements IPlugin.PluginName
        Get
            Return "X10Fernbedienung"
        End Get
    End Property

    ''' <summary>
    ''' InputOutput matches the class implementing both IInput, which supplies remote events, and
    ''' IOutput, which supplies remote actions.
    ''' </summary>
    Public ReadOnly Property PluginType() As X10Interfaces.EnumPluginType Implements IPlugin.PluginType
        Get
            Return EnumPluginType.InputOutput
        End Get
    End Property

    ''' <summary>
    ''' The steps run in order: keep the host, pick the number and message box replacers from the
    ''' settings, restore the channel lock, and only then create the COM controller. If that last
    ''' step throws, the host reference, delegates and FixedToChannel have already been set when the
    ''' exception leaves this method.
    ''' </summary>
    Public Sub LoadPlugin(ByRef mHost As IHost) Implements IPlugin.LoadPlugin
        MyHost = mHost
        ' "1" uses frmGetNumber and "2" uses clsGetNumber for number input; any other value leaves
        ' GetNumber as it was.
        Select Case Settings.GetSettingWithDefault("FBNummernEingabe", "1")
            Case 1
                GetNumber = New delGetNumber(AddressOf ExGetNumber)
            Case 2
                GetNumber = New delGetNumber(AddressOf ExGetNumber2)
        End Select
        ' Only the value "1", which is also the default, swaps in ExGetMsgBox; any other value
        ' leaves GetMsgBox unchanged.
        If Settings.GetSettingWithDefault("FBMsgBoxErsatz", "1") = "1" Then
            GetMsgBox = AddressOf ExGetMsgBox
        End If
        ' -1 means input is not fixed to a channel.
        FixedToChannel = Settings.GetSettingWithDefault("FixedToChannel", "-1")

        ' Only COMException is caught here; any other exception from the constructor passes
        ' straight to the caller.
        Try
            X10Controller = New X10.X10ControlClass()
        Catch ex As System.Runtime.InteropServices.COMException
            ' 0x80040154 is the COM "class not registered" result. The exception is rethrown in
            ' every case, so loading fails whenever the controller cannot be created.
            If ex.ErrorCode = &H80040154 Then MessageBox.Show("Der X10Driver wurde nicht installiert. Bitte laden Sie den X10Driver von www.x10receiver.net herunter und installieren Sie ihn. Wenn Sie für Ihre Fernbedienung einen anderen Treiber verwenden möchten, so installieren Sie diesen danach bitte, ohne den X10Driver vorher zu löschen. Wenn Sie diese Meldung stört, deaktivieren Sie bitte das Plugin X10Fernbedienung (ID 2).")
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Each call builds a new frmOptions and shows it without blocking, so calling it twice opens
    ''' two windows.
    ''' </summary>
    Public Sub ShowOptions() Implements IPlugin.ShowOptions
        Dim Frm As New frmOptions
        Frm.Show()
    End Sub

    ''' <summary>
    ''' The channel lock is saved before the controller and host references are cleared, and the
    ''' virtual remote form is unloaded last.
    ''' </summary>
    Public Sub UnloadPlugin() Implements IPlugin.UnloadPlugin
        ' Saved so a channel lock survives a restart; LoadPlugin reads it back.
        Settings.Setting("FixedToChannel") = CStr(FixedToChannel)
        X10Controller = Nothing
        MyHost = Nothing
        UnloadFrmVirtualRemote()
    End Sub
#End Region
#Region "Replacer"
    ''' <summary>
    ''' LoadPlugin binds GetNumber to this method when FBNummernEingabe is "1". Each request gets
    ''' its own frmGetNumber, which reports the number through ResultDelegate rather than as a
    ''' return value.
    ''' </summary>
    Sub ExGetNumber(ByVal Title As String, ByVal Given As String, ByRef ResultDelegate As delIntegerResult)
        Dim TempF As New frmGetNumber
        TempF.GetNumber(Title, Given, ResultDelegate)
    End Sub

    ''' <summary>
    ''' This is the counterpart for setting "2". It uses a new clsGetNumber per request, with the
    ''' same parameters and callback as ExGetNumber.
    ''' </summary>
    Sub ExGetNumber2(ByVal Title As String, ByVal Given As String, ByRef ResultDelegate As delIntegerResult)
        Dim TempF As New clsGetNumber
        TempF.GetNumber(Title, Given, ResultDelegate)
    End Sub

    ''' <summary>
    ''' LoadPlugin binds this method when FBMsgBoxErsatz is "1". Each call passes the message,
    ''' buttons, icon and callback to a new clsGetMsgBox.
    ''' </summary>
    Sub ExGetMsgBox(ByVal Message As String, ByVal Title As String, ByVal Buttons As MessageBoxButtons, ByVal Icon As MessageBoxIcon, ByRef ResultDelegate As delMsgBoxResult)
        Dim TempF As New clsGetMsgBox
        TempF.GetMsgBox(Message, Title, Buttons, Icon, ResultDelegate)
    End Sub
#End Region
#Region "IInput"
    ''' <summary>
    ''' The recorder's Start returns a StrucKey, and its Successfully flag becomes the return value.
    ''' On failure TheEvent is left as it was passed in.
    ''' </summary>
    Public Function CatchAddinfo(ByRef TheEvent As StrucEvent, ByVal IsEdit As Boolean) As Boolean Implements IInput.CatchAddinfo
        Dim TheKey As StrucKey
        ' Remote input is routed to the recorder while it runs, then set back to Normal whether or
        ' not a key was recorded.
        FBMode = EnumFBMode.RecordToFrmRecord
        Dim TheC As New clsRecordToFrmRecord
        AlternativeFBModeController = TheC
        TheKey = TheC.Start
        If TheKey.Successfully Then
            ' The name is resolved before the Select so that every description below shows the
            ' resolved key name.
            TheKey.KeyName = GetKeyName(TheKey.KeyNumber, TheKey.KeyName)
            ' An EventID that matches no case leaves TheEvent unchanged, yet the method still
            ' returns True when a key was recorded.
            Select Case TheEvent.EventID
                Case EventID.EDrücken
                    ' Plain events store only the key number. Channel-specific events store the
                    ' key number as three digits followed by the channel, so key 7 on channel 12
                    ' becomes "00712".
                    TheEvent.AdditionalInformation = CStr(CInt(TheKey.KeyNumber))
                    TheEvent.Description = "Fernbedienung drücken: """ & TheKey.KeyName & """"
                Case EventID.EHalten
                    TheEvent.AdditionalInformation = CStr(CInt(TheKey.KeyNumber))
                    TheEvent.Description = "Fernbedienung halten: """ & TheKey.KeyName & """"
                Case EventID.ELoslassen
                    TheEvent.AdditionalInformation = CStr(CInt(TheKey.KeyNumber))
                    TheEvent.Description = "Fernbedienung loslassen: """ & TheKey.KeyName & """"
                Case EventID.EDrücken_Halten
                    TheEvent.AdditionalInformation = CStr(CInt(TheKey.KeyNumber))
                    TheEvent.Description = "Fernbedienung drücken + halten: """ & TheKey.KeyName & """"
                Case EventID.EDrücken_Loslassen
                    TheEvent.AdditionalInformation = CStr(CInt(TheKey.KeyNumber))
                    TheEvent.Description = "Fernbedienung drücken + loslassen: """ & TheKey.KeyName & """"
                Case EventID.CSpezDrücken
                    ' The channel is appended without padding, so its length varies. Key 7 on
                    ' channel 3 gives "0073", while key 7 on channel 12 gives "00712".
                    TheEvent.AdditionalInformation = Format(CInt(TheKey.KeyNumber), "000") & CStr(TheKey.Channel)
                    TheEvent.Description = "Fernbedienung drücken Kanal " & TheKey.Channel & ": """ & TheKey.KeyName & """"
                Case EventID.CSpezHalten
                    TheEvent.AdditionalInformation = Format(CInt(TheKey.KeyNumber), "000") & CStr(TheKey.Channel)
                    TheEvent.Description = "Fernbedienung halten Kanal " & TheKey.Channel & ": """ & TheKey.KeyName & """"
                Case EventID.CSpezLoslassen
                    TheEvent.AdditionalInformation = Format(CInt(TheKey.KeyNumber), "000") & CStr(TheKey.Channel)
                    TheEvent.Description = "Fernbedienung loslassen Kanal " & TheKey.Channel & ": """ & TheKey.KeyName & """"
                Case EventID.CSpezDrücken_Halten
                    TheEvent.AdditionalInformation = Format(CInt(TheKey.KeyNumber), "000") & CStr(TheKey.Channel)
                    TheEvent.Description = "Fernbedienung drücken + halten Kanal " & TheKey.Channel & ": """ & TheKey.KeyName & """"
                Case EventID.CSpezDrücken_Loslassen
                    TheEvent.AdditionalInformation = Format(CInt(TheKey.KeyNumber), "000") & CStr(TheKey.Channel)
                    TheEvent.Description = "Fernbedienung drücken + loslassen Kanal " & TheKey.Channel & ": """ & TheKey.KeyName & """"
            End Select
        End If
        ' This reset runs on both the success path and the failure path, because the If above has
        ' no early return.
        FBMode = EnumFBMode.Normal
        AlternativeFBModeController = Nothing
        TheC = Nothing
        Return TheKey.Successfully
    End Function

    Public Function GetEventList() As String() Implements IInput.GetEventList
        ' Ten slots indexed by EventID, so every EventID value must lie between 0 and 9.
        Dim strs(9) As String
        strs(EventID.EDrücken) = "Taste drücken"
        strs(EventID.EHalten) = "Taste gedrückt halten"
        strs(EventID.ELoslassen) = "Taste loslassen"
        strs(EventID.EDrücken_Halten) = "Taste drücken + halten"
        strs(EventID.EDrücken_Loslassen) = "Taste drücken + loslassen"
        strs(EventID.CSpezDrücken) = "Kanalspezifisch: Drücken"
        strs(EventID.CSpezHalten) = "Kanalspezifisch: Halten"
        strs(EventID.CSpezLoslassen) = "Kanalspezifisch: Loslassen"
        strs(EventID.CSpezDrücken_Halten) = "Kanalspezifisch: Taste drücken + halten"
        strs(EventID.CSpezDrücken_Loslassen) = "Kanalspezifisch: Taste drücken + loslassen"
        Return strs
    End Function
    ''' <summary>
    ''' Together with EventLoadedToDefinitionList, this leaves EventIsNeeded True only for event IDs
    ''' used by at least one loaded definition.
    ''' </summary>
    Public Sub DefinitionListCleared() Implements IInput.DefinitionListCleared
        '===KeyNeeded
        For i As Integer = 0 To EventIsNeeded.Length - 1
            ' Every flag is reset here; EventLoadedToDefinitionList sets the flag again for each
            ' event that is loaded afterwards.
            EventIsNeeded(i) = False
        Next
    End Sub

    ''' <summary>
    ''' The EventID is used directly as the array index. A repeated event just sets the same flag
    ''' again, and an ID beyond EventIsNeeded's bounds throws IndexOutOfRangeException.
    ''' </summary>
    Public Sub EventLoadedToDefinitionList(ByRef TheEvent As StrucEvent) Implements IInput.EventLoadedToDefinitionList
        EventIsNeeded(TheEvent.EventID) = True
    End Sub
#End Region
#Region "IOutput"
    ''' <summary>
    ''' Recording, fast config, SMS keyboard, list opening and deactivation each set FBMode and
    ''' replace AlternativeFBModeController with a new object. The options, virtual remote, task
    ''' switcher and channel-lock actions leave the mode alone. An ActionID that matches no case
    ''' does nothing.
    ''' </summary>
    Public Sub ExecuteAction(ByRef ActionID As Integer, ByRef AdditionalInformation As String) Implements IOutput.ExecuteAction
        Select Case ActionID
            Case Global.X10Fernbedienung.ActionID.DrückenNewDefinition, Global.X10Fernbedienung.ActionID.DrückenHaltenNewDefinition
                Dim mTemp As New clsRecordToNewDefinition
                ' As in CatchAddinfo, the mode and controller are set before Start is called on
                ' the new recorder.
                FBMode = EnumFBMode.RecordToNewDef
                AlternativeFBModeController = mTemp
                ' Both recording actions share one class; the flag is True only for press + hold.
                mTemp.Start(ActionID = Global.X10Fernbedienung.ActionID.DrückenHaltenNewDefinition)
            Case Global.X10Fernbedienung.ActionID.ConfigurationToolÖffnen
                ShowOptions()
            Case Global.X10Fernbedienung.ActionID.VirtualRemoteÖffnen
                LoadFrmVirtualRemote()
            Case Global.X10Fernbedienung.ActionID.FastConfigurationToolÖffnen
                ' The form is shown without blocking and stays the controller for as long as this
                ' mode lasts.
                FBMode = EnumFBMode.RecordToFrmFastConfig
                Dim TempF As New frmFastConfig
                AlternativeFBModeController = TempF
                TempF.Show()
            Case Global.X10Fernbedienung.ActionID.SMSTastaturAktivieren, Global.X10Fernbedienung.ActionID.SMSTastaturMitAutoDeaktivieren
                FBMode = EnumFBMode.ToSMSTastatur
                ' "1" means the SMS keyboard switches itself off on Enter/OK, as chosen in
                ' CatchAddinfo; action 9 always does.
                Dim TempC As New clsSMSTastatur(AdditionalInformation = "1" Or ActionID = Global.X10Fernbedienung.ActionID.SMSTastaturMitAutoDeaktivieren)
                AlternativeFBModeController = TempC
                TempC.Start()
                Info.Show(EnumInfowichtigkeit.SemiImportant, "SMSTastatur aktiviert")
            Case Global.X10Fernbedienung.ActionID.DefListeÖffnen
                FBMode = EnumFBMode.ToOpenDefList
                Dim TempF As New frmDefListÖffnen
                AlternativeFBModeController = TempF
                TempF.Start()
            Case Global.X10Fernbedienung.ActionID.FBDeaktivieren
                FBMode = EnumFBMode.FernbedienungDeaktivieren
                ' This branch only installs a new clsFBDeaktivieren as controller; nothing is
                ' started on it here.
                AlternativeFBModeController = New clsFBDeaktivieren
                Info.Show(EnumInfowichtigkeit.Informativ, "Fernbedienung deaktiviert")
            Case Global.X10Fernbedienung.ActionID.TaskSwitcherAn
                Dim TempTS As New frmTaskSwitcher
                TempTS.Show()
            Case Global.X10Fernbedienung.ActionID.FixInputToChannel
                ' The value comes from CatchAddinfo, which accepts only channels 1–16.
                FixedToChannel = CInt(AdditionalInformation)
            Case Global.X10Fernbedienung.ActionID.FixInputToChannelCancel
                ' -1 is the same "not fixed" value that LoadPlugin uses as its default.
                FixedToChannel = -1
        End Select
    End Sub

    ''' <summary>
    ''' Called only for actions that need additional input; the return value tells whether the
    ''' action was accepted.
    ''' </summary>
    Private Function CatchAddinfo(ByRef TheAction As StrucAction, ByVal IsEdit As Boolean) As Boolean Implements IOutput.CatchAddinfo
        'Funktion wird nur weitergeleitet, wenn zusatzeingaben
        Select Case TheAction.ActionID
            ' Both answers are accepted. Yes stores "1", which ExecuteAction turns into
            ' auto-deactivation, and No stores "0".
            Case ActionID.SMSTastaturAktivieren
                If MessageBox.Show("Soll die SMSTastatur beim drücken von Enter/OK wieder deaktiviert werden, ansonsten wird sie beim zweiten Drücken der Taste mit der sie angeschaltet wurde deaktiviert", "AutoDeakvieren?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    TheAction.AdditionalInformation = "1"
                    TheAction.Description = "SMSTastatur mit Autodeaktivieren"
                Else
                    TheAction.AdditionalInformation = "0"
                    TheAction.Description = "SMSTastatur aktivieren"
                End If
                Return True
            Case ActionID.FixInputToChannel
                Dim TmpI As Integer
                ' Cancelling the box returns text that is not numeric, so it is rejected by the
                ' check below like any other bad input.
                Dim inpt As String = InputBox("Bitte geben Sie die Nummer des Kanals (1-16) ein.", "Kanalnummer")

                ' Non-numeric or out-of-range input returns False and discards the action.
                If Not IsNumeric(inpt) Then Return False
                ' IsNumeric also accepts decimals, and CInt rounds them. "16.4" becomes 16 and is
                ' accepted, while "16.6" becomes 17 and is rejected by the range check.
                TmpI = CInt(inpt)
                If TmpI < 1 Or TmpI > 16 Then Return False
                TheAction.Description = "Input auf Kanal " & TmpI & " fixieren"
                TheAction.AdditionalInformation = CStr(TmpI)
                Return True
            Case Else
                ' GetActionList builds a new array on every call, and the indexing needs each
                ' ActionID to be at most 11.
                Dim Temp() As String = GetActionList()
                ' Actions without extra input use their list text as the description, indexed by
                ' ActionID.
                TheAction.Description = Temp(TheAction.ActionID)
                Return True
        End Select

    End Function
    ''' <summary>
    ''' The array has twelve slots, 0 to 11, one per ActionID, so every ActionID value must lie in
    ''' that range.
    ''' </summary>
    Public Function GetActionList() As String() Implements IOutput.GetActionList
        ' CatchAddinfo looks descriptions up by ActionID, so each entry sits at its ActionID.
        Dim strs(11) As String
        strs(ActionID.DrückenNewDefinition) = "Neue Definition hinzufügen (drücken)"
        strs(ActionID.DrückenHaltenNewDefinition) = "Neue Definition hinzufügen (dr.+halten)"
        strs(ActionID.ConfigurationToolÖffnen) = "Optionen öffnen"
        strs(ActionID.VirtualRemoteÖffnen) = "VirtualRemote öffnen"
        strs(ActionID.FastConfigurationToolÖffnen) = "FastconfigurationTool öffnen"
        strs(ActionID.SMSTastaturAktivieren) = "SMSTastatur aktivieren"
        strs(ActionID.DefListeÖffnen) = "DefListe zum Öffnen wählen"
        strs(ActionID.FBDeaktivieren) = "Fernbedienung deaktivieren"
        strs(ActionID.TaskSwitcherAn) = "TaskSwitcher anzeigen"
        strs(ActionID.SMSTastaturMitAutoDeaktivieren) = "SMSTastatur mit AutoDeaktivieren"
        strs(ActionID.FixInputToChannel) = "Input auf Kanal fixieren"
        strs(ActionID.FixInputToChannelCancel) = "Kanal-Fixierung aufheben"
        Return strs
    End Function
#End Region
End Class
