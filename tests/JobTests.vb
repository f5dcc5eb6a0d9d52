Public Class JobTests
    Inherits Umgebung

    <Fact()> _
    Public Sub Job01_LadenUndEntladen()
        Settings.Setting("FBNummernEingabe") = "2"
        Settings.Setting("FixedToChannel") = "5"
        Starten()
        Assert.Equal(5, FixedToChannel)
        Assert.NotNull(X10Controller)
        GetNumber("Zahl", "", New delIntegerResult(Sub(z) Return))
        Assert.IsType(Of clsGetNumber)(AlternativeFBModeController)
        Taste(98, 5, X10.EX10Key.KEY_DOWN)
        FixedToChannel = 7
        Host.PluginsEntladen()
        Host = Nothing
        Assert.Equal("7", Settings.Setting("FixedToChannel"))
    End Sub

    <Fact()> _
    Public Sub Job02_TastenWerdenEreignisse()
        Starten()
        Definieren(0, "15", Nothing, Aktion(10, "3"))
        Taste(15, 3, X10.EX10Key.KEY_DOWN)
        Assert.Contains("Event 0, ""15""", Ausgabe.ToString())
        Assert.Equal(3, FixedToChannel)
        Assert.DoesNotContain("Event 5", Ausgabe.ToString())
        FixedToChannel = 4
        Taste(15, 3, X10.EX10Key.KEY_UP)
        Assert.DoesNotContain("Event 2", Ausgabe.ToString())
    End Sub

    <Fact()> _
    Public Sub Job03_TasteFürEreignisAufnehmen()
        Starten()
        Dim Eingabe As IInput = Host.Plugins(0)
        Dim Ereignis As New StrucEvent With {.PluginID = 2, .EventID = 5}
        BeiFenster("frmRecord", Sub(f) Taste(47, 2, X10.EX10Key.KEY_UP))
        Assert.True(Eingabe.CatchAddinfo(Ereignis, False))
        Assert.Equal("0472", Ereignis.AdditionalInformation)
        Assert.Equal("Fernbedienung drücken Kanal 2: ""2""", Ereignis.Description)
        BeiFenster("frmRecord", Sub(f) Element(Of Button)(f, "Cancel_Button").PerformClick())
        Assert.False(Eingabe.CatchAddinfo(Ereignis, False))
        Assert.Equal(EnumFBMode.Normal, FBMode)
    End Sub

    <Fact()> _
    Public Sub Job06_VirtuelleFernbedienung()
        Starten()
        Definieren(0, "15", Nothing, Aktion(11))
        Definieren(2, "15", Nothing, Aktion(11))
        Host.ExecuteSingleAction(Aktion(3))
        Assert.True(Warten(Function() Fenster("frmVirtualRemote") IsNot Nothing))
        Dim Fernbedienung As Form = Fenster("frmVirtualRemote")
        Fernbedienung.BeginInvoke(New Action(Sub()
                                                 Element(Of NumericUpDown)(Fernbedienung, "nudKanal").Value = 2
                                                 Dim OK As Button = Fernbedienung.Controls.Find("pnlTasten", True)(0).Controls.Cast(Of Button).First(Function(b) b.Text = "OK")
                                                 Dim Maus As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
                                                 Dim Methode = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                                 Methode.Invoke(OK, {Maus})
                                                 GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(OK, {Maus})
                                             End Sub))
        Assert.True(Warten(Function() Ausgabe.ToString().Contains("Event 2, ""15""")))
        Assert.Contains("Event 0, ""15""", Ausgabe.ToString())
        Host.PluginsEntladen()
        Host = Nothing
        Assert.True(MyFrmVirtualRemoteThread.Join(5000))
    End Sub
End Class
