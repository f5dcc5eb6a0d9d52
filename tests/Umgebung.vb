' Test helpers: a host stand-in with the three plug-ins loaded as the program joins them, and
' ways to press remote keys and to answer windows that block the test's thread.
Imports X10Host

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public MustInherit Class Umgebung
    Implements IDisposable

    Protected Host As frmHost
    Protected Ausgabe As New IO.StringWriter
    Private AlteAusgabe As IO.TextWriter = Console.Out
    Private AlteFehler As IO.TextWriter = Console.Error
    Private Uhren As New List(Of Timer)

    ''' <summary>
    ''' Without a handler, Mono ends every message loop after an error in a window's event.
    ''' </summary>
    Shared Sub New()
        AddHandler Application.ThreadException, Sub(s, e) Console.WriteLine(e.Exception)
    End Sub

    Public Sub New()
        IO.File.Delete(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings.txt"))
        FBMode = EnumFBMode.Normal
        AlternativeFBModeController = Nothing
        Console.SetOut(Ausgabe)
        Console.SetError(Ausgabe)
    End Sub

    ''' <summary>
    ''' Creates the host window and loads the plug-ins, after the test has set its settings.
    ''' </summary>
    Protected Sub Starten()
        Host = New frmHost
        Dim Fenster As IntPtr = Host.Handle
        Host.PluginsLaden()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhren.ForEach(Sub(u) u.Dispose())
        If Host IsNot Nothing Then Host.PluginsEntladen()
        For Each Offen As Form In Application.OpenForms.Cast(Of Form).ToArray()
            Offen.Close()
        Next
        Console.SetOut(AlteAusgabe)
        Console.SetError(AlteFehler)
        Console.Write(Ausgabe.ToString())
    End Sub

    Protected Shared Sub Taste(ByVal Code As Integer, ByVal Kanal As Integer, ByVal Zustand As X10.EX10Key)
        X10Controller_X10Command(GetKeyName(Code, ""), Code, Kanal, Zustand, 0, X10.EX10Comm.Remote, Now)
    End Sub

    Protected Shared Function Aktion(ByVal ActionID As Integer, Optional ByVal Zusatz As String = "") As StrucAction
        Return New StrucAction With {.PluginID = 2, .ActionID = ActionID, .AdditionalInformation = Zusatz}
    End Function

    ''' <summary>
    ''' Adds a definition for an event of the plug-in through the host.
    ''' </summary>
    Protected Function Definieren(ByVal EventID As Integer, ByVal Zusatz As String, ByVal Handler As StrucOutputHandler, ByVal ParamArray Aktionen As StrucAction()) As StrucDefinition
        Dim Definition As New StrucDefinition With {.Input = New StrucEvent(2, EventID, Zusatz), .Output = New clsActionCollection, .OutputHandler = Handler}
        For Each a As StrucAction In Aktionen
            Definition.Output.Add(a)
        Next
        Host.AddDefinition(Definition, True)
        Return Definition
    End Function

    Protected Shared Function Fenster(ByVal Typ As String) As Form
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = Typ AndAlso f.Visible)
    End Function

    Protected Shared Function Element(Of T As Control)(ByVal Formular As Form, ByVal Name As String) As T
        Return CType(Formular.Controls.Find(Name, True)(0), T)
    End Function

    ''' <summary>
    ''' Runs Schritt once a window of the type is open, from a timer of the test's thread, so it
    ''' also runs while a modal window blocks the test.
    ''' </summary>
    Protected Sub BeiFenster(ByVal Typ As String, ByVal Schritt As Action(Of Form))
        Dim Uhr As New Timer With {.Interval = 100}
        Uhren.Add(Uhr)
        AddHandler Uhr.Tick, Sub()
                                 Dim Offen As Form = Fenster(Typ)
                                 If Offen Is Nothing Then Exit Sub
                                 Uhr.Dispose()
                                 Schritt(Offen)
                             End Sub
        Uhr.Start()
    End Sub

    ''' <summary>
    ''' Fills the window's text box, when Text is given, and clicks its OK button.
    ''' </summary>
    Protected Sub Bestätigen(ByVal Typ As String, Optional ByVal Text As String = Nothing)
        BeiFenster(Typ, Sub(f)
                            If Text IsNot Nothing Then f.Controls.OfType(Of TextBox).First().Text = Text
                            f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                        End Sub)
    End Sub

    ''' <summary>
    ''' Pumps the test thread's messages until Bedingung holds; False after ten seconds.
    ''' </summary>
    Protected Shared Function Warten(ByVal Bedingung As Func(Of Boolean)) As Boolean
        Dim Ende As Date = Now.AddSeconds(10)
        Do Until Bedingung()
            If Now > Ende Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function
End Class
