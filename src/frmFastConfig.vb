' Walks through every action of every loaded output plugin and binds each one to a remote-control
' key. The user presses and releases a key, and the host calls TasteGedrückt to build the binding.
' Load reads the advanced controller's definition list and plugin list, records the plugin IDs,
' and places the cursor on the first plugin's first action. Each accepted key release appends a
' definition and moves the cursor on. The skip and back buttons move it by hand. Every way out
' goes through UnloadMe, which drops the shared references and returns the key mode to normal.
Imports System.Windows.Forms
Imports System.Collections.ObjectModel
Imports X10Fernbedienung.modPublic
Imports X10Interfaces
Partial Public Class frmFastConfig
    Implements IAlternativeFBModeController

    ''' <summary>
    ''' Shared definition list from the controller; TasteGedrückt appends here and then tells the
    ''' controller to pick up the latest entry.
    ''' </summary>
    Private DefinitionList As Collection(Of StrucDefinition)
    Private TheAdvancedController As IAdvancedControlling
    Private OutputPlugins As OutputPluginCollection
    ''' <summary>
    ''' Plugin IDs in the plugin collection's enumeration order, which sets the visiting order;
    ''' ActPluginIndex is a position in this list, and ActPluginID is the value at that position.
    ''' </summary>
    Private PluginIDs As New List(Of Integer)
    Private ActPluginIndex As Integer
    Private ActPluginID As Integer
    ''' <summary>
    ''' Index into ActActions; it is also stored as the ActionID of each new action.
    ''' </summary>
    Private ActActionID As Integer
    Private ActActions As String()
    Private ActPluginName As String
    ''' <summary>
    ''' Set by UnloadMe before it calls Close, so FormClosing lets that second close through.
    ''' </summary>
    Private Unloading As Boolean
    Private First As Boolean = True
    ''' <summary>
    ''' Stays Nothing until cmdOutHandler sets it; every definition created afterwards takes this
    ''' handler.
    ''' </summary>
    Private OutHandlerToUse As StrucOutputHandler = Nothing

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        UnloadMe()
    End Sub

    ''' <summary>
    ''' Any close not started by UnloadMe is cancelled and sent through UnloadMe, so the reset of
    ''' the key mode happens on every path out.
    ''' </summary>
    Private Sub frmFastConfig_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not Unloading Then
            e.Cancel = True
            UnloadMe()
        End If
    End Sub

    ''' <summary>
    ''' LoadAdvancedControlling must run first, because GoToFirst reads PluginIDs(0).
    ''' </summary>
    Private Sub frmFastConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadAdvancedControlling()

        GoToFirst()
    End Sub

    ''' <summary>
    ''' Moves to the next action and rolls over to the next plugin after the last one, e.g. with 3
    ''' actions the upper bound is 2, so going from index 2 to 3 switches plugins.
    ''' </summary>
    Private Sub SkipToNextAktion()
        ActActionID += 1
        If ActActionID > ActActions.GetUpperBound(0) Then
            SkipToNextPlugin()
        Else
            lblAct.Text = ActPluginName & "/" & ActActions(ActActionID)
        End If
    End Sub

    ''' <summary>
    ''' After the last plugin the form shows a message and unloads; Exit Sub stops the out-of-range
    ''' index from being read.
    ''' </summary>
    Private Sub SkipToNextPlugin()
        ActPluginIndex += 1
        If ActPluginIndex > PluginIDs.Count - 1 Then
            MessageBox.Show("Alle Actions erfolgreich definiert.")
            UnloadMe()
            Exit Sub
        End If
        ' OutputPlugins is indexed by the plugin's ID, not by its position in PluginIDs.
        ActPluginID = PluginIDs(ActPluginIndex)
        ActPluginName = OutputPlugins(ActPluginID).PluginName
        ActActions = OutputPlugins(ActPluginID).GetActionList
        ActActionID = 0
        lblAct.Text = ActPluginName & "/" & ActActions(ActActionID)
    End Sub

    ''' <summary>
    ''' Same setup as SkipToNextPlugin, but it starts at position 0 and has no end check.
    ''' </summary>
    Private Sub GoToFirst()
        ActPluginIndex = 0
        ActPluginID = PluginIDs(0)
        ActPluginName = OutputPlugins(ActPluginID).PluginName
        ActActions = OutputPlugins(ActPluginID).GetActionList
        ActActionID = 0
        lblAct.Text = ActPluginName & "/" & ActActions(0)
    End Sub

    Private Sub LoadAdvancedControlling()
        TheAdvancedController = MyHost.GetAdvancedController
        DefinitionList = TheAdvancedController.GetDefinitionList

        OutputPlugins = TheAdvancedController.GetOutputPluginList
        For Each LoadedPlugin As IOutput In OutputPlugins
            PluginIDs.Add(LoadedPlugin.PluginID)
        Next
    End Sub

    Private Sub cmdSkip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSkip.Click
        SkipToNextAktion()
    End Sub

    Private Sub cmdSkipPlugin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSkipPlugin.Click
        SkipToNextPlugin()
    End Sub

    ''' <summary>
    ''' Resetting FBMode and clearing AlternativeFBModeController hands key input back to normal
    ''' mode. Unloading is set before Close so FormClosing does not re-enter this method.
    ''' </summary>
    Private Sub UnloadMe()
        Unloading = True
        TheAdvancedController = Nothing
        DefinitionList = Nothing
        OutputPlugins = Nothing

        FBMode = EnumFBMode.Normal
        AlternativeFBModeController = Nothing

        Me.Close()
    End Sub

    ''' <summary>
    ''' Steps back only within the current plugin; at action 0 it does nothing and never returns to
    ''' an earlier plugin.
    ''' </summary>
    Private Sub cmdZurück_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZurück.Click
        If ActActionID > 0 Then
            ActActionID -= 1
            lblAct.Text = ActPluginName & "/" & ActActions(ActActionID)
        End If
    End Sub

    Public Sub TasteGedrückt(ByVal bszCommand As String, ByVal eCommand As Integer, ByVal lAddress As Integer, ByVal EKeyState As Integer) Implements modPublic.IAlternativeFBModeController.TasteGedrückt
        ' Only key releases create a rule; every other state is ignored.
        If EKeyState <> X10.EX10Key.KEY_UP Then Exit Sub
        ' The first release after the form opens is dropped and creates no rule; later ones do.
        If First AndAlso EKeyState = X10.EX10Key.KEY_UP Then
            First = False
            Exit Sub
        End If

        ' Builds one definition whose input is the released key and whose output is the current
        ' plugin action.
        Dim NewDefinition As New StrucDefinition
        Dim NewAction As New StrucAction

        NewDefinition.OutputHandler = OutHandlerToUse

        NewDefinition.Input = New StrucEvent
        With NewDefinition.Input
            .PluginID = MyPluginID
            ' When the channel checkbox is ticked, the command is written as three digits followed
            ' by the address, e.g. command 5 on address 12 gives "00512". Otherwise the command
            ' number alone is used.
            .AdditionalInformation = IIf(chkKanalspezifisch.Checked, _
                                         Format(eCommand, "000") & lAddress, eCommand)

            ' The key name from GetKeyName replaces the raw command text in the descriptions
            ' below.
            bszCommand = modPublic.GetKeyName(eCommand, bszCommand)
        ' The first checked option decides the event type; if none is checked, EventID and
        ' Description keep their defaults.
        Select Case True
            Case optDrücken.Checked
                If chkKanalspezifisch.Checked Then
                    .EventID = EventID.CSpezDrücken
                    .Description = "Fernbedienung drücken Kanal " & lAddress & ": """ & bszCommand & """"
                Else
                    .EventID = EventID.EDrücken
                    .Description = "Fernbedienung drücken: """ & bszCommand & """"
                End If

            Case optHalten.Checked
                If chkKanalspezifisch.Checked Then
                    .EventID = EventID.CSpezHalten
                    .Description = "Fernbedienung halten Kanal " & lAddress & ": """ & bszCommand & """"
                Else
                    .EventID = EventID.EHalten
                    .Description = "Fernbedienung halten: """ & bszCommand & """"
                End If

            Case optLoslassen.Checked
                If chkKanalspezifisch.Checked Then
                    .EventID = EventID.CSpezLoslassen
                    .Description = "Fernbedienung loslassen Kanal " & lAddress & ": """ & bszCommand & """"
                Else
                    .EventID = EventID.ELoslassen
                    .Description = "Fernbedienung loslassen: """ & bszCommand & """"
                End If

            Case optDrückenHalten.Checked
                If chkKanalspezifisch.Checked Then
                    .EventID = EventID.CSpezDrücken_Halten
                    .Description = "Fernbedienung drücken + halten Kanal " & lAddress & ": """ & bszCommand & """"
                Else
                    .EventID = EventID.EDrücken_Halten
                    .Description = "Fernbedienung drücken + halten: """ & bszCommand & """"
                End If

            Case optDrückenLoslassen.Checked
                If chkKanalspezifisch.Checked Then
                    .EventID = EventID.CSpezDrücken_Loslassen
                    .Description = "Fernbedienung drücken + loslassen Kanal " & lAddress & ": """ & bszCommand & """"
                Else
                    .EventID = EventID.EDrücken_Loslassen
                    .Description = "Fernbedienung drücken + loslassen: """ & bszCommand & """"
                End If

        End Select
            .DontCompareAddInfo = False
        End With

        With NewAction
            .ActionID = ActActionID
            .PluginID = ActPluginID
        End With

        ' The plugin may fill in extra action data. If it returns False, nothing is stored and the
        ' cursor stays put, so the next key release tries the same action again.
        If Not OutputPlugins(ActPluginID).CatchAddinfo(NewAction, False) Then Exit Sub

        NewDefinition.Output = New clsActionCollection
        NewDefinition.Output.Add(NewAction)

        DefinitionList.Add(NewDefinition)
        TheAdvancedController.AddLatestToList()

        ' Marks this event type as needed before the controller checks the list for changes.
        EventIsNeeded(NewDefinition.Input.EventID) = True
        TheAdvancedController.CheckDefinitionListHasChanged()

        SkipToNextAktion()
    End Sub

    ''' <summary>
    ''' Opens the controller's output-handler editor, seeded with the current handler when there is
    ''' one. A Nothing result leaves everything unchanged. Otherwise its handler, possibly Nothing,
    ''' is used for later definitions, and the button caption shows its ID.
    ''' </summary>
    Private Sub cmdOutHandler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOutHandler.Click
        Dim NewDefinition As StrucDefinition
        If OutHandlerToUse Is Nothing Then
            NewDefinition = MyHost.GetAdvancedController.GetOutputHandlerOnly()
        Else
            NewDefinition = MyHost.GetAdvancedController.GetOutputHandlerOnly(OutHandlerToUse.Clone())
        End If

        If Not NewDefinition Is Nothing Then
            If NewDefinition.OutputHandler Is Nothing Then
                cmdOutHandler.Text = "Outputhandler einstellen (keiner eingestellt)"
            Else
                cmdOutHandler.Text = "Outputhandler einstellen (aktuell: ID" & NewDefinition.OutputHandler.PluginID & ")"
            End If
            OutHandlerToUse = NewDefinition.OutputHandler
        End If
    End Sub
End Class
