' Lists the *.x10Rec files in the settings folder and opens the chosen one, driven by mouse or by
' remote keys. Start fills Dateien and the list box, selects the first entry and shows the form,
' so it must run before OK is used. OK, Cancel and closing all set FBMode back to Normal and clear
' AlternativeFBModeController. OK also passes the chosen file's full path to DefCtrl.
Imports X10Interfaces

Public Class frmDefListÖffnen
    Implements IAlternativeFBModeController

    ''' <summary>
    ''' Fetched once, when the form is constructed, and used by Start, OK and the OK key.
    ''' </summary>
    Private DefCtrl As IDefinitionListControlling = MyHost.GetAdvancedController()

    ''' <summary>
    ''' Filled in Start in the same order as the list box items, so one SelectedIndex addresses
    ''' both.
    ''' </summary>
    Private Dateien As System.IO.FileInfo()

    ''' <summary>
    ''' Öffnet die ausgewählte Definitionsliste
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        FBMode = EnumFBMode.Normal
        ' The index is valid because Start adds one item per file and selects index 0 before
        ' showing the form.
        DefCtrl.OpenDefinitionList(Me.Dateien(Me.lstDefinitionLists.SelectedIndex).FullName)

        AlternativeFBModeController = Nothing
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        FBMode = EnumFBMode.Normal
        AlternativeFBModeController = Nothing
        Me.Close()
    End Sub

    Private Sub frmDefListÖffnen_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing by the title bar also hands the remote back, unless a newer window holds it.
        If AlternativeFBModeController Is Me Then
            FBMode = EnumFBMode.Normal
            AlternativeFBModeController = Nothing
        End If
    End Sub

    Public Sub TasteGedrückt(ByVal bszCommand As String, ByVal eCommand As Integer, ByVal lAddress As Integer, ByVal EKeyState As Integer) Implements IAlternativeFBModeController.TasteGedrückt
        ' Only key-down events act; any other key state is ignored.
        If EKeyState <> X10.EX10Key.KEY_DOWN Then Return
        Select Case eCommand
            Case X10.EX10Command.xcOk
                Me.OK_Button.PerformClick()
                ' The OK key takes the same path as the button, then calls
                ' ActionAusführungAbbrechen on the controller.
                DefCtrl.ActionAusführungAbbrechen()
            Case X10.EX10Command.xcExit
                Me.Cancel_Button.PerformClick()
            Case X10.EX10Command.xcDown
                ' Clamped at both ends: with 3 items, Down at index 2 and Up at index 0 leave the
                ' selection unchanged.
                If Me.lstDefinitionLists.SelectedIndex < Me.lstDefinitionLists.Items.Count - 1 Then
                    Me.lstDefinitionLists.SelectedIndex += 1
                End If
            Case X10.EX10Command.xcUp
                If Me.lstDefinitionLists.SelectedIndex > 0 Then
                    Me.lstDefinitionLists.SelectedIndex -= 1
                End If
            Case Else
                Info.Show(EnumInfowichtigkeit.Inaktiv, "Diese Taste kann hier nicht verwendet werden")
        End Select
    End Sub

    ''' <summary>
    ''' Welche Listen stehen zur Auswahl, Hinzufügen zur lstbox und anzeigen
    ''' </summary>
    Public Sub Start()
        Dim PfadvorhandeneDefinitionsListen As New IO.DirectoryInfo(DefCtrl.GetSettingsFolder())


        If Not PfadvorhandeneDefinitionsListen.Exists Then
            Info.Show(EnumInfowichtigkeit.Aktion, "Konnte vorhandene DefListen nicht einlesen")
            Cancel_Button_Click(Me, EventArgs.Empty)
            Exit Sub
        End If
        Me.Dateien = PfadvorhandeneDefinitionsListen.GetFiles("*.x10Rec")
        ' With no folder or no matching files the mode ends as on Abbrechen; nothing is shown.
        If Me.Dateien.Length = 0 Then
            Info.Show(EnumInfowichtigkeit.Aktion, "Konnte vorhandene DefListen nicht einlesen")
            Cancel_Button_Click(Me, EventArgs.Empty)
            Exit Sub
        End If
        For Each datei As IO.FileInfo In Me.Dateien
            Me.lstDefinitionLists.Items.Add(datei.Name)
        Next
        Me.lstDefinitionLists.SelectedIndex = 0
        Me.Show()
    End Sub

    ''' <summary>
    ''' A double-click takes the same path as the OK button.
    ''' </summary>
    Private Sub lstDefinitionLists_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDefinitionLists.DoubleClick
        Me.OK_Button.PerformClick()
    End Sub
End Class
