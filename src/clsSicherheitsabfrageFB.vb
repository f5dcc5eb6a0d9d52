''' <summary>
''' Asks for a remote-control confirmation before a list of actions runs. DoHandlingForActions
''' stores the actions and switches the shared remote mode to this prompt. It then registers itself
''' as the alternative key handler and opens the form with the message. Keys then reach
''' TasteGedrückt, which leads to Ja or Nein; both close the form and restore normal mode. Ja then
''' hands the stored actions to the host, so LoadPlugin must have set MyHost before that.
''' </summary>
Public Class clsSicherheitsabfrageFB
    Implements modPublic.IAlternativeFBModeController
    Implements X10Interfaces.IOutputHandling

    Private MyFrm As frmSicherheitsabfrage
    ''' <summary>
    ''' Actions held back while the prompt is open; only Ja passes them on, and it clears them
    ''' afterwards.
    ''' </summary>
    Private TheActs As X10Interfaces.clsActionCollection
    Private MyHost As X10Interfaces.IHost
    Public Sub TasteGedrückt(ByVal bszCommand As String, ByVal eCommand As Integer, ByVal lAddress As Integer, ByVal EKeyState As Integer) Implements modPublic.IAlternativeFBModeController.TasteGedrückt
        ' Only key presses are handled; hold and release are ignored.
        If EKeyState <> X10.EX10Key.KEY_DOWN Then Exit Sub
        Select Case eCommand
            Case X10.EX10Command.xcOk
                'Yes
                Ja()
            ' Any key other than OK answers No, so an unexpected key also closes the
            ' prompt.
            Case Else
                'No
                Nein()
        End Select
    End Sub

    ''' <summary>
    ''' Nein runs first so the form is closed and normal mode is restored before the host runs the
    ''' actions.
    ''' </summary>
    Public Sub Ja()
        Nein()
        MyHost.RaiseActionCollection(TheActs)
        TheActs = Nothing
    End Sub
    Public Sub Nein()
        MyFrm.Close()
        MyFrm = Nothing
        modPublic.AlternativeFBModeController = Nothing
        modPublic.FBMode = modPublic.EnumFBMode.Normal
    End Sub

    ''' <summary>
    ''' The actions are not run here; returning True only reports that the prompt was shown, and
    ''' running waits for Ja.
    ''' </summary>
    Public Function DoHandlingForActions(ByRef ActionList As X10Interfaces.clsActionCollection, ByRef AdditionalInformation As String) As Boolean Implements X10Interfaces.IOutputHandling.DoHandlingForActions
        modPublic.FBMode = modPublic.EnumFBMode.Sicherheitsabfrage
        modPublic.AlternativeFBModeController = Me
        MyFrm = New frmSicherheitsabfrage
        MyFrm.MyCls = Me
        TheActs = ActionList
        MyFrm.Init(AdditionalInformation)
        MyFrm.Show()
        MyFrm.Activate()
        MyFrm.BringToFront()
        Return True
    End Function

    Public ReadOnly Property HasOptionWindow() As Boolean Implements X10Interfaces.IOutputHandling.HasOptionWindow
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property PluginID() As Integer Implements X10Interfaces.IOutputHandling.PluginID
        Get
            Return 208
        End Get
    End Property

    Public ReadOnly Property PluginName() As String Implements X10Interfaces.IOutputHandling.PluginName
        Get
            Return "Sicherheitsabfrage mit FB"
        End Get
    End Property

    Public ReadOnly Property PluginType() As X10Interfaces.EnumPluginType Implements X10Interfaces.IOutputHandling.PluginType
        Get
            Return X10Interfaces.EnumPluginType.Output
        End Get
    End Property

    Public Sub LoadPlugin(ByRef mHost As X10Interfaces.IHost) Implements X10Interfaces.IOutputHandling.LoadPlugin
        MyHost = mHost
    End Sub

    Public Sub ShowOptions() Implements X10Interfaces.IOutputHandling.ShowOptions
    End Sub

    Public Sub UnloadPlugin() Implements X10Interfaces.IOutputHandling.UnloadPlugin
        MyHost = Nothing
    End Sub

    Public Function CatchAddinfo(ByRef TheOutputHandler As X10Interfaces.StrucOutputHandler, ByVal IsEdit As Boolean) As Boolean Implements X10Interfaces.IOutputHandling.CatchAddinfo
        ' A new entry is offered the default question, while an edit starts from the stored
        ' message.
        TheOutputHandler.AdditionalInformation = InputBox("Bitte geben Sie die Meldung ein, die beim Ausführen angezeigt werden soll", "Meldung", IIf(IsEdit, TheOutputHandler.AdditionalInformation, "Wollen Sie die gewählten Actions wirklich ausführen?"))
        ' InputBox returns an empty string on Cancel, so both cancelling and an empty message make
        ' this return False.
        If TheOutputHandler.AdditionalInformation = "" Then Return False
        Return True
    End Function
End Class
