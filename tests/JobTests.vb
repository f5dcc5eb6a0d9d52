''' <summary>
''' Runs the remote plug-ins end to end through frmHost, with event and action numbers taken from
''' the EventID and ActionID enums. Each test calls Starten, links remote events to actions with
''' Definieren, sends key states with Taste, and then checks four things: the console text gathered
''' in Ausgabe, the shared FixedToChannel and FBMode values, the stored Settings, and the windows
''' that Fenster finds by name. Settings are written before Starten so the plug-ins read them while
''' loading. Windows that a call opens are answered by a handler given to BeiFenster or Bestätigen
''' before that call. Host.Plugins follows the order of PluginsLaden: index 0 is the input and
''' output plug-in, 1 the on-screen menu and 2 the confirmation prompt.
''' </summary>
Public Class JobTests
    Inherits Umgebung

    <Fact()> _
    Public Sub Job01_LadenUndEntladen()
        Settings.Setting("FBNummernEingabe") = "2"
        Settings.Setting("FixedToChannel") = "5"
        Starten()
        ' The channel stored before loading is in force right after Starten.
        Assert.Equal(5, FixedToChannel)
        Assert.NotNull(X10Controller)
        ' With FBNummernEingabe at "2", the plug-in has taken over the host's GetNumber, so this
        ' call makes clsGetNumber the active mode controller.
        GetNumber("Zahl", "", New delIntegerResult(Sub(z) Return))
        Assert.IsType(Of clsGetNumber)(AlternativeFBModeController)
        Taste(98, 5, X10.EX10Key.KEY_DOWN)
        ' Changed only in memory; the assertion below shows that unloading writes it back as "7".
        FixedToChannel = 7
        Host.PluginsEntladen()
        Host = Nothing
        Assert.Equal("7", Settings.Setting("FixedToChannel"))
    End Sub

    <Fact()> _
    Public Sub Job02_TastenWerdenEreignisse()
        Starten()
        ' Event 0 with the code "15" runs action 10 (fix input to channel) with "3".
        Definieren(0, "15", Nothing, Aktion(10, "3"))
        Taste(15, 3, X10.EX10Key.KEY_DOWN)
        Assert.Contains("Event 0, ""15""", Ausgabe.ToString())
        Assert.Equal(3, FixedToChannel)
        ' Event 5 is the channel-specific press, and no definition uses it, so pressing the key
        ' must not raise it.
        Assert.DoesNotContain("Event 5", Ausgabe.ToString())
        ' Fixed to channel 4, so the same key on channel 3 must add no output at all.
        FixedToChannel = 4
        Dim Bisher As String = Ausgabe.ToString()
        Taste(15, 3, X10.EX10Key.KEY_DOWN)
        Assert.Equal(Bisher, Ausgabe.ToString())
    End Sub

    <Fact()> _
    Public Sub Job02_KanalspezifischDrückenLoslassen()
        Starten()
        ' The channel-specific additional information is the code padded to three digits followed
        ' by the channel: 15 on channel 3 gives "0153". The action runs on the KEY_DOWN alone,
        ' even though event 9 is press + release.
        Definieren(9, "0153", Nothing, Aktion(10, "3"))
        Taste(15, 3, X10.EX10Key.KEY_DOWN)
        Assert.Equal(3, FixedToChannel)
    End Sub

    <Fact()> _
    Public Sub Job03_TasteFürEreignisAufnehmen()
        Starten()
        Dim Eingabe As IInput = Host.Plugins(0)
        Dim Ereignis As New StrucEvent With {.PluginID = 2, .EventID = 5}
        ' Set up before CatchAddinfo opens frmRecord. Releasing key 47 on channel 2 is recorded as
        ' "0472".
        BeiFenster("frmRecord", Sub(f) Taste(47, 2, X10.EX10Key.KEY_UP))
        Assert.True(Eingabe.CatchAddinfo(Ereignis, False))
        Assert.Equal("0472", Ereignis.AdditionalInformation)
        Assert.Equal("Fernbedienung drücken Kanal 2: ""2""", Ereignis.Description)
        BeiFenster("frmRecord", Sub(f) Element(Of Button)(f, "Cancel_Button").PerformClick())
        ' Cancelling the recording refuses the event and returns the remote to normal mode.
        Assert.False(Eingabe.CatchAddinfo(Ereignis, False))
        Assert.Equal(EnumFBMode.Normal, FBMode)
    End Sub

    <Fact()> _
    Public Sub Job06_VirtuelleFernbedienung()
        Starten()
        ' OK on channel 2 raises channel-specific event 5 "0152", which reopens the virtual remote
        ' (action 3). Its release raises event 2 "15", which cancels the channel fixing (action
        ' 11).
        Definieren(5, "0152", Nothing, Aktion(3))
        Definieren(2, "15", Nothing, Aktion(11))
        Host.ExecuteSingleAction(Aktion(3))
        Dim Fernbedienung As Form = Fenster("frmVirtualRemote")
        Element(Of NumericUpDown)(Fernbedienung, "nudKanal").Value = 2
        Dim OK As Button = Fernbedienung.Controls.Find("pnlTasten", True)(0).Controls.Cast(Of Button).First(Function(b) b.Text = "OK")
        Dim Maus As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
        For Each Ereignis As String In {"OnMouseDown", "OnMouseUp"}
            ' A Button cannot raise MouseDown or MouseUp publicly, so the protected OnMouseDown
            ' and OnMouseUp are invoked by reflection. This drives Taste_MouseDown and
            ' Taste_MouseUp with the real timer.
            GetType(Control).GetMethod(Ereignis, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(OK, {Maus})
        Next
        Assert.Contains("Event 2, ""15""", Ausgabe.ToString())
        ' Reopening closed the first remote and opened a new one, and unloading the plug-ins
        ' disposes the new one too.
        Assert.True(Fernbedienung.IsDisposed)
        Dim Neue As Form = Fenster("frmVirtualRemote")
        Assert.NotNull(Neue)
        Host.PluginsEntladen()
        Host = Nothing
        Assert.True(Neue.IsDisposed)
    End Sub

    <Fact()> _
    Public Sub Job04_NeueDefinitionPerTastendruck()
        Starten()
        ' Action 0 records the next key as a press definition straight away, without a frmRecord
        ' window. Action 1 then records 47 as event 3 (press + hold).
        Host.ExecuteSingleAction(Aktion(0))
        Taste(44, 1, X10.EX10Key.KEY_DOWN)
        Assert.Null(Fenster("frmRecord"))
        Host.ExecuteSingleAction(Aktion(1))
        Taste(47, 1, X10.EX10Key.KEY_DOWN)
        Dim Liste = Host.GetDefinitionList()
        Assert.Equal(2, Liste.Count)
        Assert.Equal(0, Liste(0).Input.EventID)
        Assert.Equal("44", Liste(0).Input.AdditionalInformation)
        Assert.Equal(3, Liste(1).Input.EventID)
        Assert.Equal(EnumFBMode.Normal, FBMode)
    End Sub

    <Fact()> _
    Public Sub Job05_Optionen()
        Starten()
        Host.ExecuteSingleAction(Aktion(2))
        Dim Optionen As Form = Fenster("frmOptions")
        ' Answered in this order: the message box is closed, then frmRecord takes key 44 on
        ' channel 6 as the channel to fix.
        BeiFenster("MessageBoxForm", Sub(f) f.Close())
        BeiFenster("frmRecord", Sub(f) Taste(44, 6, X10.EX10Key.KEY_UP))
        Element(Of RadioButton)(Optionen, "optKanalFixierungAn").Checked = True
        ' Turning the fixing off sets the channel back to -1.
        Assert.Equal(6, FixedToChannel)
        Element(Of RadioButton)(Optionen, "optKanalfixierungAus").Checked = True
        Assert.Equal(-1, FixedToChannel)
        Element(Of ComboBox)(Optionen, "cboNummernEingabe").SelectedIndex = 2
        Element(Of CheckBox)(Optionen, "chkMsgBoxErsatz").Checked = False
        ' Each change in the options window is stored at once: combo index 2 as "2" and an
        ' unchecked box as "0".
        Assert.Equal("2", Settings.Setting("FBNummernEingabe"))
        Assert.Equal("0", Settings.Setting("FBMsgBoxErsatz"))
    End Sub

    <Fact()> _
    Public Sub Job05_KanalfixierungAbgebrochen()
        Starten()
        Host.Plugins(0).ShowOptions()
        Dim Optionen As Form = Fenster("frmOptions")
        BeiFenster("MessageBoxForm", Sub(f) f.Close())
        ' Cancelling the recording leaves the channel unfixed and puts the radio buttons back to
        ' off.
        BeiFenster("frmRecord", Sub(f) Element(Of Button)(f, "Cancel_Button").PerformClick())
        Element(Of RadioButton)(Optionen, "optKanalFixierungAn").Checked = True
        Assert.Equal(-1, FixedToChannel)
        Assert.True(Element(Of RadioButton)(Optionen, "optKanalfixierungAus").Checked)
    End Sub

    <Fact()> _
    Public Sub Job07_Schnellkonfiguration()
        Starten()
        Host.ExecuteSingleAction(Aktion(4))
        Dim Konfiguration As Form = Fenster("frmFastConfig")
        Dim Anzeige As Label = Element(Of Label)(Konfiguration, "lblAct")
        ' After two releases of 44 on channel 3, the first definition links "44" to action 0. The
        ' label then names the next action, action 1.
        Taste(44, 3, X10.EX10Key.KEY_UP)
        Taste(44, 3, X10.EX10Key.KEY_UP)
        Assert.Equal("44", Host.GetDefinitionList()(0).Input.AdditionalInformation)
        Assert.Equal(0, Host.GetDefinitionList()(0).Output(0).ActionID)
        Assert.Equal("X10Fernbedienung/Neue Definition hinzufügen (dr.+halten)", Anzeige.Text)
        ' Back returns to action 0 and Skip moves on to action 1 again, so key 47 is assigned to
        ' action 1. With channel-specific on, that gives event 5 with "0473".
        Element(Of Button)(Konfiguration, "cmdZurück").PerformClick()
        Element(Of Button)(Konfiguration, "cmdSkip").PerformClick()
        Element(Of CheckBox)(Konfiguration, "chkKanalspezifisch").Checked = True
        Taste(47, 3, X10.EX10Key.KEY_UP)
        Assert.Equal(5, Host.GetDefinitionList()(1).Input.EventID)
        Assert.Equal("0473", Host.GetDefinitionList()(1).Input.AdditionalInformation)
        Assert.Equal(1, Host.GetDefinitionList()(1).Output(0).ActionID)
        BeiFenster("MessageBoxForm", Sub(f) f.Close())
        ' Skipping the plug-in, after its message box is closed, ends the fast configuration and
        ' returns to normal mode.
        Element(Of Button)(Konfiguration, "cmdSkipPlugin").PerformClick()
        Assert.Equal(EnumFBMode.Normal, FBMode)
    End Sub

    <Fact()> _
    Public Sub Job07_DrückenLoslassen()
        Starten()
        Host.ExecuteSingleAction(Aktion(4))
        Dim Konfiguration As Form = Fenster("frmFastConfig")
        ' Press + release makes the plain event 4 and the channel-specific event 9. The
        ' description names the event, the channel and the key.
        Element(Of RadioButton)(Konfiguration, "optDrückenLoslassen").Checked = True
        Taste(44, 3, X10.EX10Key.KEY_UP)
        Taste(44, 3, X10.EX10Key.KEY_UP)
        Element(Of CheckBox)(Konfiguration, "chkKanalspezifisch").Checked = True
        Taste(44, 3, X10.EX10Key.KEY_UP)
        Assert.Equal(4, Host.GetDefinitionList()(0).Input.EventID)
        Assert.Equal(9, Host.GetDefinitionList()(1).Input.EventID)
        Assert.Equal("Fernbedienung drücken + loslassen Kanal 3: ""1""", Host.GetDefinitionList()(1).Input.Description)
    End Sub

    <Fact()> _
    Public Sub Job08_SMSTastatur()
        Starten()
        Dim Ziel As New Form
        Dim Text As New TextBox
        Ziel.Controls.Add(Text)
        Ziel.Show()
        ' The typed text only reaches a focused control, so the textbox is shown and focused
        ' first.
        Text.Focus()
        Definieren(0, "6", Nothing, Aktion(5, "0"))
        ' Key 6 switches to the SMS keyboard through action 5, and the same key switches it back
        ' off.
        Taste(6, 1, X10.EX10Key.KEY_DOWN)
        Assert.Equal(EnumFBMode.ToSMSTastatur, FBMode)
        For Each Code As Integer In {47, 47, 47, 42}
            Taste(Code, 1, X10.EX10Key.KEY_DOWN)
        Next
        ' Typing goes to another window asynchronously, so Warten polls until the text arrives.
        Assert.True(Warten(Function() Text.Text = "c"))
        Taste(6, 1, X10.EX10Key.KEY_DOWN)
        Assert.Equal(EnumFBMode.Normal, FBMode)
        Ziel.Close()
    End Sub

    <Fact()> _
    Public Sub Job08_SMSTastaturMitAutoDeaktivieren()
        Starten()
        Host.ExecuteSingleAction(Aktion(9))
        Assert.Equal(EnumFBMode.ToSMSTastatur, FBMode)
        ' CloseAtEnter is private, so reflection reads it. Action 9 sets it, while action 5 is the
        ' same mode without it.
        Assert.True(AlternativeFBModeController.GetType().GetField("CloseAtEnter", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(AlternativeFBModeController))
    End Sub

    <Fact()> _
    Public Sub Job09_DefinitionslisteÖffnen()
        Starten()
        Dim Ordner As String = Host.GetSettingsFolder()
        For Each Name As String In {"a.x10Rec", "b.x10Rec"}
            ' Two empty .x10Rec files give the list window two entries, a and b.
            IO.File.WriteAllText(IO.Path.Combine(Ordner, Name), "")
        Next
        Host.ExecuteSingleAction(Aktion(6))
        Fenster("frmDefListÖffnen").Close()
        Assert.Equal(EnumFBMode.Normal, FBMode)
        Host.ExecuteSingleAction(Aktion(6))
        ' Down then OK picks the second file, and the host writes the path it was asked to open.
        Taste(12, 1, X10.EX10Key.KEY_DOWN)
        Taste(15, 1, X10.EX10Key.KEY_DOWN)
        Assert.Contains("Definitionsliste öffnen: " & IO.Path.Combine(Ordner, "b.x10Rec"), Ausgabe.ToString())
        Assert.Equal(EnumFBMode.Normal, FBMode)
    End Sub

    <Fact()> _
    Public Sub Job09_OhneDefinitionslisten()
        Starten()
        For Each Datei As String In IO.Directory.GetFiles(Host.GetSettingsFolder(), "*.x10Rec")
            IO.File.Delete(Datei)
        Next
        Definieren(0, "44", Nothing, Aktion(10, "3"))
        Host.ExecuteSingleAction(Aktion(6))
        ' With no list files, action 6 leaves the remote in normal mode, so key 44 still fixes
        ' channel 3.
        Taste(44, 3, X10.EX10Key.KEY_DOWN)
        Assert.Equal(3, FixedToChannel)
    End Sub

    <Fact()> _
    Public Sub Job10_FernbedienungSperren()
        Starten()
        Definieren(0, "30", Nothing, Aktion(7))
        Definieren(0, "44", Nothing, Aktion(10, "1"))
        ' Action 7 locks the remote. While it is locked, key 44 only reports "Fernbedienung ist
        ' deaktiviert", and another release of key 30 unlocks it.
        Taste(30, 1, X10.EX10Key.KEY_DOWN)
        Taste(30, 1, X10.EX10Key.KEY_UP)
        Taste(44, 1, X10.EX10Key.KEY_DOWN)
        Assert.Contains("Fernbedienung ist deaktiviert", Ausgabe.ToString())
        Assert.Equal(-1, FixedToChannel)
        Taste(30, 1, X10.EX10Key.KEY_UP)
        Assert.Equal(EnumFBMode.Normal, FBMode)
        Taste(44, 1, X10.EX10Key.KEY_DOWN)
        Assert.Equal(1, FixedToChannel)
    End Sub

    <Fact()> _
    Public Sub Job11_TaskSwitcher()
        Starten()
        Definieren(0, "15", Nothing, Aktion(8))
        Taste(15, 1, X10.EX10Key.KEY_DOWN)
        Assert.NotNull(Fenster("frmTaskSwitcher"))
        Assert.Contains("EnumWindows", Ausgabe.ToString())
    End Sub

    <Fact()> _
    Public Sub Job12_KanalFixieren()
        Starten()
        Definieren(0, "44", Nothing, Aktion(10, "4"))
        Definieren(0, "47", Nothing, Aktion(11))
        Taste(44, 4, X10.EX10Key.KEY_DOWN)
        ' Fixed to channel 4, a key on channel 3 is ignored, so only 47 on channel 4 cancels the
        ' fixing.
        Taste(47, 3, X10.EX10Key.KEY_DOWN)
        Assert.Equal(4, FixedToChannel)
        Taste(47, 4, X10.EX10Key.KEY_DOWN)
        Assert.Equal(-1, FixedToChannel)
    End Sub

    <Fact()> _
    Public Sub Job13_ZahlImFenster()
        Starten()
        Dim Zahl As Integer
        ' This key sequence, starting from the given "1", ends with 11 passed to the callback.
        GetNumber("Zahl", "1", New delIntegerResult(Sub(z) Zahl = z))
        For Each Code As Integer In {47, 11, 98, 44, 15}
            Taste(Code, 1, X10.EX10Key.KEY_DOWN)
        Next
        Assert.Equal(11, Zahl)
        GetNumber("Zahl", "", New delIntegerResult(Sub(z) Zahl = z))
        ' Closing the number window without an answer also returns the remote to normal mode.
        Fenster("frmGetNumber").Close()
        Assert.Equal(EnumFBMode.Normal, FBMode)
    End Sub

    <Fact()> _
    Public Sub Job13_ZahlInDerInfoAnzeige()
        Settings.Setting("FBNummernEingabe") = "2"
        Starten()
        Dim Zahl As Integer
        GetNumber("Zahl", "", New delIntegerResult(Sub(z) Zahl = z))
        For Each Code As Integer In {19, 12, 12, 42, 98, 20, 15}
            Taste(Code, 1, X10.EX10Key.KEY_DOWN)
        Next
        ' With FBNummernEingabe at "2", the number is entered through the info display, and this
        ' sequence gives 30.
        Assert.Equal(30, Zahl)
        Dim Eingabe As New clsGetNumber
        For Each Gegeben As String In {"7", ""}
            Eingabe.GetNumber("Zahl", Gegeben, New delIntegerResult(Sub(z) Zahl = z))
            Taste(15, 1, X10.EX10Key.KEY_DOWN)
        Next
        ' OK on "7" returns 7; OK on an empty entry leaves Zahl at 7.
        Assert.Equal(7, Zahl)
        Threading.Thread.Sleep(100)
        Dim Bisher As String = Ausgabe.ToString()
        Threading.Thread.Sleep(700)
        ' Once entry has ended, no output may keep arriving: the text is compared over 700 ms.
        Assert.Equal(Bisher, Ausgabe.ToString())
    End Sub

    <Fact()> _
    Public Sub Job14_MeldungDesHosts()
        Starten()
        Dim Antwort As MsgBoxResult
        ' Registered before GetMsgBox opens the box. A key press on the remote shows the hint
        ' "OK=Ja; 8=Nein", then No is clicked.
        BeiFenster("MessageBoxForm", Sub(f)
                                         Taste(44, 1, X10.EX10Key.KEY_DOWN)
                                         f.Controls.OfType(Of Button).First(Function(b) b.Text = "No").PerformClick()
                                     End Sub)
        GetMsgBox("Frage", "Titel", MessageBoxButtons.YesNo, MessageBoxIcon.Question, New delMsgBoxResult(Sub(a) Antwort = a))
        Assert.Equal(MsgBoxResult.No, Antwort)
        Assert.Contains("OK=Ja; 8=Nein", Ausgabe.ToString())
        Assert.Equal(EnumFBMode.Normal, FBMode)
    End Sub

    <Fact()> _
    Public Sub Job15_BildschirmMenü()
        Starten()
        ' Plug-in 221 is the on-screen menu; its additional information is two ARGB colours joined
        ' by "&".
        Dim Handler As New StrucOutputHandler With {.PluginID = 221, .AdditionalInformation = Color.Black.ToArgb() & "&" & Color.Red.ToArgb()}
        Definieren(0, "6", Handler, Aktion(10, "5"), Aktion(10, "7"))
        Taste(6, 1, X10.EX10Key.KEY_DOWN)
        Dim Menü As Form = Fenster("frmOSMenu")
        Taste(35, 1, X10.EX10Key.KEY_DOWN)
        Assert.Equal(EnumFBMode.OSMenu, FBMode)
        ' Down then OK picks the second action, which fixes channel 7 and leaves menu mode.
        Taste(12, 1, X10.EX10Key.KEY_DOWN)
        Taste(15, 1, X10.EX10Key.KEY_DOWN)
        Assert.Equal(7, FixedToChannel)
        Assert.Equal(EnumFBMode.Normal, FBMode)
        ' Sending Enter to the menu after it has finished must not throw.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Menü, {New KeyEventArgs(Keys.Enter)})
    End Sub

    <Fact()> _
    Public Sub Job16_Sicherheitsabfrage()
        Starten()
        ' Plug-in 208 shows the text of its additional information and runs the actions only on
        ' OK. Key 44 leaves the channel unfixed.
        Dim Handler As New StrucOutputHandler With {.PluginID = 208, .AdditionalInformation = "Wirklich?"}
        Definieren(0, "6", Handler, Aktion(10, "3"))
        Taste(6, 3, X10.EX10Key.KEY_DOWN)
        Assert.Equal("Wirklich?", Element(Of Label)(Fenster("frmSicherheitsabfrage"), "lblText").Text)
        Taste(44, 3, X10.EX10Key.KEY_DOWN)
        Assert.Equal(-1, FixedToChannel)
        Taste(6, 3, X10.EX10Key.KEY_DOWN)
        Taste(15, 3, X10.EX10Key.KEY_DOWN)
        Assert.Equal(3, FixedToChannel)
        Assert.Equal(EnumFBMode.Normal, FBMode)
    End Sub

    <Fact()> _
    Public Sub Job12_KanalAbfragen()
        Starten()
        Dim Ausgabe As IOutput = Host.Plugins(0)
        Dim Fixieren As StrucAction = Aktion(10)
        ' The channel entry "17" is refused, while "4" is accepted and stored as the additional
        ' information.
        Bestätigen("Form", "17")
        Assert.False(Ausgabe.CatchAddinfo(Fixieren, False))
        Bestätigen("Form", "4")
        Assert.True(Ausgabe.CatchAddinfo(Fixieren, False))
        Assert.Equal("4", Fixieren.AdditionalInformation)
    End Sub

    <Fact()> _
    Public Sub Job15_FarbenAbfragen()
        Starten()
        Dim Menü As IOutputHandling = Host.Plugins(1)
        Dim Handler As New StrucOutputHandler With {.PluginID = 221}
        BeiFenster("MessageBoxForm", Sub(f) f.Close())
        ' The colour dialog is confirmed unchanged, so both colours come back black.
        BeiFenster("DialogForm", Sub(f)
                                     Bestätigen("DialogForm")
                                     f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                 End Sub)
        Assert.True(Menü.CatchAddinfo(Handler, False))
        Assert.Equal(Color.Black.ToArgb() & "&" & Color.Black.ToArgb(), Handler.AdditionalInformation)
    End Sub

    <Fact()> _
    Public Sub Job16_FrageAbfragen()
        Starten()
        Dim Abfrage As IOutputHandling = Host.Plugins(2)
        Dim Handler As New StrucOutputHandler With {.PluginID = 208}
        ' An empty question is refused; a non-empty one is stored as is.
        Bestätigen("Form", "")
        Assert.False(Abfrage.CatchAddinfo(Handler, False))
        Bestätigen("Form", "Wirklich?")
        Assert.True(Abfrage.CatchAddinfo(Handler, False))
        Assert.Equal("Wirklich?", Handler.AdditionalInformation)
    End Sub
End Class
