' Stand-in for the home-automation host program: its window and the host's part for the
' plug-ins (definition list, events, actions, output handlers). Not the real host.
Imports System.Collections.ObjectModel
Imports X10Interfaces

Public Class frmHost
    Implements IHost
    Implements IAdvancedControlling
    Implements IDefinitionControlling
    Implements IDefinitionListControlling
    Implements IProgramControlling

    Public Plugins As New List(Of IPlugin)
    Private Eingabe As IInput
    Private OutputPlugins As New OutputPluginCollection
    Private Handlers As New List(Of IOutputHandling)
    ''' <summary>
    ''' The choices of cboAktion, in the same order.
    ''' </summary>
    Private Aktionen As New List(Of StrucAction)
    Private Definitionen As New Collection(Of StrucDefinition)

    ''' <summary>
    ''' Creates and loads the plug-ins of X10Fernbedienung.dll and fills the choices.
    ''' </summary>
    Public Sub PluginsLaden()
        Plugins.AddRange(New IPlugin() {New X10Fernbedienung.X10Fernbedienung, New X10Fernbedienung.clsOSMenu, New X10Fernbedienung.clsSicherheitsabfrageFB})
        cboHandler.Items.Add("keiner")
        For Each Plugin As IPlugin In Plugins
            Plugin.LoadPlugin(Me)
            If TypeOf Plugin Is IInput Then
                Eingabe = Plugin
                cboEreignis.Items.AddRange(Eingabe.GetEventList())
            End If
            If TypeOf Plugin Is IOutput Then
                OutputPlugins.Add(Plugin)
                Dim Liste As String() = CType(Plugin, IOutput).GetActionList()
                For i As Integer = 0 To Liste.Length - 1
                    Aktionen.Add(New StrucAction With {.PluginID = Plugin.PluginID, .ActionID = i})
                    cboAktion.Items.Add(Plugin.PluginID & "/" & i & ": " & Liste(i))
                Next
            End If
            If TypeOf Plugin Is IOutputHandling Then
                Handlers.Add(Plugin)
                cboHandler.Items.Add(Plugin.PluginID & ": " & Plugin.PluginName)
            End If
        Next
        cboEreignis.SelectedIndex = 0
        cboAktion.SelectedIndex = 0
        cboHandler.SelectedIndex = 0
        Aktualisieren()
    End Sub

    Public Sub PluginsEntladen()
        For Each Plugin As IPlugin In Plugins
            Plugin.UnloadPlugin()
        Next
    End Sub

    ''' <summary>
    ''' The action chosen in the window after its plug-in's CatchAddinfo; Nothing when it refuses.
    ''' </summary>
    Private Function GewählteAktion() As StrucAction
        Dim Wahl As StrucAction = Aktionen(cboAktion.SelectedIndex)
        Dim Aktion As New StrucAction With {.PluginID = Wahl.PluginID, .ActionID = Wahl.ActionID}
        If OutputPlugins(Aktion.PluginID).CatchAddinfo(Aktion, False) Then Return Aktion
        Return Nothing
    End Function

    ''' <summary>
    ''' The output handler chosen in the window (Nothing for none) after its CatchAddinfo, which
    ''' edits Aktuell when it belongs to the same plug-in. False when CatchAddinfo refuses.
    ''' </summary>
    Private Function HandlerAbfragen(ByRef Handler As StrucOutputHandler, ByVal Aktuell As StrucOutputHandler) As Boolean
        Handler = Nothing
        If cboHandler.SelectedIndex <= 0 Then Return True
        Dim Plugin As IOutputHandling = Handlers(cboHandler.SelectedIndex - 1)
        If Aktuell IsNot Nothing AndAlso Aktuell.PluginID = Plugin.PluginID Then
            Handler = Aktuell
        Else
            Handler = New StrucOutputHandler With {.PluginID = Plugin.PluginID}
        End If
        Return Plugin.CatchAddinfo(Handler, Handler Is Aktuell)
    End Function

    ''' <summary>
    ''' Shows the list and tells the input plug-in which of its events the list needs.
    ''' </summary>
    Private Sub Aktualisieren()
        lstDefinitionen.Items.Clear()
        Eingabe.DefinitionListCleared()
        For Each Definition As StrucDefinition In Definitionen
            lstDefinitionen.Items.Add(Definition.Input.Description & " => " & String.Join(", ", Definition.Output.Select(Function(a) a.Description)) & If(Definition.OutputHandler Is Nothing, "", " (Handler " & Definition.OutputHandler.PluginID & ")"))
            If Definition.Input.PluginID = Eingabe.PluginID Then Eingabe.EventLoadedToDefinitionList(Definition.Input)
        Next
    End Sub

#Region "IHost"
    ''' <summary>
    ''' Runs every definition whose input matches the event.
    ''' </summary>
    Public Sub EventRaised(ByVal TheEvent As StrucEvent) Implements IHost.EventRaised
        Console.WriteLine("EventRaised: Plugin " & TheEvent.PluginID & ", Event " & TheEvent.EventID & ", """ & TheEvent.AdditionalInformation & """")
        For Each Definition As StrucDefinition In Definitionen.ToArray()
            Dim Input As StrucEvent = Definition.Input
            If Input.PluginID <> TheEvent.PluginID OrElse Input.EventID <> TheEvent.EventID Then Continue For
            If Not Input.DontCompareAddInfo AndAlso Input.AdditionalInformation <> TheEvent.AdditionalInformation Then Continue For
            If Definition.OutputHandler Is Nothing Then
                RaiseActionCollection(Definition.Output)
            Else
                Handlers.First(Function(h) h.PluginID = Definition.OutputHandler.PluginID).DoHandlingForActions(Definition.Output, Definition.OutputHandler.AdditionalInformation)
            End If
        Next
    End Sub

    Public Function GetAdvancedController() As IAdvancedControlling Implements IHost.GetAdvancedController
        Return Me
    End Function

    Public Sub ExecuteSingleAction(ByVal TheAction As StrucAction) Implements IHost.ExecuteSingleAction
        Console.WriteLine("Aktion: Plugin " & TheAction.PluginID & ", Action " & TheAction.ActionID & ", """ & TheAction.AdditionalInformation & """")
        OutputPlugins(TheAction.PluginID).ExecuteAction(TheAction.ActionID, TheAction.AdditionalInformation)
    End Sub

    Public Sub RaiseActionCollection(ByVal Actions As clsActionCollection) Implements IHost.RaiseActionCollection
        For Each Aktion As StrucAction In Actions
            ExecuteSingleAction(Aktion)
        Next
    End Sub
#End Region
#Region "Controller"
    Public Function GetDefinitionList() As Collection(Of StrucDefinition) Implements IAdvancedControlling.GetDefinitionList
        Return Definitionen
    End Function

    Public Function GetOutputPluginList() As OutputPluginCollection Implements IAdvancedControlling.GetOutputPluginList
        Return OutputPlugins
    End Function

    Public Sub AddLatestToList() Implements IAdvancedControlling.AddLatestToList
        Aktualisieren()
    End Sub

    Public Sub CheckDefinitionListHasChanged() Implements IAdvancedControlling.CheckDefinitionListHasChanged
        Aktualisieren()
    End Sub

    Public Function GetOutputHandlerOnly(Optional ByVal CurrentHandler As StrucOutputHandler = Nothing) As StrucDefinition Implements IAdvancedControlling.GetOutputHandlerOnly
        Dim Definition As New StrucDefinition
        If HandlerAbfragen(Definition.OutputHandler, CurrentHandler) Then Return Definition
        Return Nothing
    End Function

    ''' <summary>
    ''' A definition without input, holding the chosen action and output handler.
    ''' </summary>
    Public Function GetDefinitionWithoutInput() As StrucDefinition Implements IDefinitionControlling.GetDefinitionWithoutInput
        Dim Definition As New StrucDefinition With {.Output = New clsActionCollection}
        Dim Aktion As StrucAction = GewählteAktion()
        If Aktion Is Nothing OrElse Not HandlerAbfragen(Definition.OutputHandler, Nothing) Then Return Nothing
        Definition.Output.Add(Aktion)
        Return Definition
    End Function

    Public Sub AddDefinition(ByVal TheDefinition As StrucDefinition, ByVal RefreshList As Boolean) Implements IDefinitionControlling.AddDefinition
        Definitionen.Add(TheDefinition)
        Aktualisieren()
    End Sub

    Public Function GetSettingsFolder() As String Implements IDefinitionListControlling.GetSettingsFolder
        Dim Ordner As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Definitionslisten")
        IO.Directory.CreateDirectory(Ordner)
        Return Ordner
    End Function

    Public Sub OpenDefinitionList(ByVal Path As String) Implements IDefinitionListControlling.OpenDefinitionList
        Console.WriteLine("Definitionsliste öffnen: " & Path)
        Text = "X10 Host - " & Path
    End Sub

    Public Sub ActionAusführungAbbrechen() Implements IDefinitionListControlling.ActionAusführungAbbrechen
        Console.WriteLine("Aktionsausführung abgebrochen")
    End Sub

    Public Sub RaiseError(ByVal ex As Exception, ByVal Where As String) Implements IProgramControlling.RaiseError
        Console.WriteLine("Fehler (" & Where & "): " & ex.ToString())
    End Sub

    Public Sub InvokeImFenster(ByVal Method As [Delegate]) Implements IProgramControlling.Invoke
        MyBase.Invoke(Method)
    End Sub
#End Region
#Region "Buttons"
    Private Sub cmdDefinitionAnlegen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDefinitionAnlegen.Click
        Dim Definition As StrucDefinition = GetDefinitionWithoutInput()
        If Definition Is Nothing Then Exit Sub
        Definition.Input = New StrucEvent With {.PluginID = Eingabe.PluginID, .EventID = cboEreignis.SelectedIndex}
        If Eingabe.CatchAddinfo(Definition.Input, False) Then AddDefinition(Definition, True)
    End Sub

    ''' <summary>
    ''' The chosen action joins the selected definition, so a menu or prompt can hold several.
    ''' </summary>
    Private Sub cmdAktionHinzufügen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAktionHinzufügen.Click
        If lstDefinitionen.SelectedIndex < 0 Then Exit Sub
        Dim Definition As StrucDefinition = Definitionen(lstDefinitionen.SelectedIndex)
        Dim Aktion As StrucAction = GewählteAktion()
        If Aktion Is Nothing Then Exit Sub
        Definition.Output.Add(Aktion)
        Aktualisieren()
    End Sub

    Private Sub cmdAktionAusführen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAktionAusführen.Click
        Dim Aktion As StrucAction = GewählteAktion()
        If Aktion IsNot Nothing Then ExecuteSingleAction(Aktion)
    End Sub

    Private Sub cmdOptionen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOptionen.Click
        Eingabe.ShowOptions()
    End Sub

    Private Sub cmdZahl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdZahl.Click
        GetNumber("Zahl", "", New delIntegerResult(Sub(Zahl) Console.WriteLine("Zahl: " & Zahl)))
    End Sub

    Private Sub cmdMeldung_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdMeldung.Click
        GetMsgBox("Wirklich ausführen?", "Meldung", MessageBoxButtons.YesNo, MessageBoxIcon.Question, New delMsgBoxResult(Sub(Antwort) Console.WriteLine("Antwort: " & Antwort.ToString())))
    End Sub
#End Region
End Class
