' Shows a list of action descriptions as a large, borderless, always-on-top on-screen menu and
' runs the entry the user picks. clsOSMenu is the plugin side. CatchAddinfo stores two colors as
' text. DoHandlingForActions builds a frmOSMenu from the actions' descriptions and those colors,
' then registers itself as the alternative remote-control controller. Remote presses arrive in
' TasteGedrückt and keyboard presses in frmOSMenu's KeyDown; both move frmOSMenu.SelInd or confirm
' through OKButtonPressed. Confirming or cancelling goes through Deact, which restores normal mode
' and starts the fade-out, after which the form disposes itself.
Imports System.Collections.ObjectModel
Imports System.Math
Imports System.Drawing
Imports System.Windows.Forms
Imports X10Interfaces
Imports X10

Public Class frmOSMenu
    Inherits Form


    ''' <summary>
    ''' Index into Entries of the highlighted label; clsOSMenu reads it to pick the action at the
    ''' same index. It starts at 0.
    ''' </summary>
    Public SelInd As Integer
    Private HighlightColor As Color
    Private WithEvents tmr As New Timer
    Private FadeModeIn As Boolean
    Private mCls As clsOSMenu

    ''' <summary>
    ''' Labels in display order, built from the description array in order, so index i here matches
    ''' action i in clsOSMenu's list.
    ''' </summary>
    Private Entries As New Collection(Of Label)

    ''' <summary>
    ''' Each tick moves opacity by 0.05, so at the 20 ms interval a fade from 0.05 to full takes
    ''' about 19 ticks, roughly 0.4 s. At full opacity the current entry is highlighted. At the end
    ''' of a fade-out the form hides and disposes itself.
    ''' </summary>
    Private Sub tmr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr.Tick
        If FadeModeIn Then
            If Opacity >= 1 Then
                tmr.Enabled = False
                HoverSel()
            Else
                Opacity = Opacity + 0.05
            End If
        Else
            If Opacity <= 0.01 Then
                tmr.Enabled = False
                Me.Hide()
                Me.Dispose()
            Else
                Opacity = Opacity - 0.05
            End If
        End If
    End Sub

    Public Sub FadeIn()
        Opacity = 0.05
        FadeModeIn = True
        tmr.Interval = 20
        Me.Show()
        tmr.Enabled = True
    End Sub
    Public Sub FadeOut()
        tmr.Interval = 20
        FadeModeIn = False
        tmr.Enabled = True
    End Sub

    Public Sub New(ByVal EntryList() As String, ByVal xcls As clsOSMenu, ByVal xColor As Color, ByVal xHighlightColor As Color)
        ' The background is the text color with red nudged by one (red 10 becomes 11, red 255
        ' becomes 254), so it never equals the text color. Because it is also the TransparencyKey,
        ' only the glyphs and a highlighted label's background stay visible.
        If xColor.R = 255 Then
            BackColor = Color.FromArgb(xColor.A, 254, xColor.G, xColor.B)

        Else
            BackColor = Color.FromArgb(xColor.A, xColor.R + 1, xColor.G, xColor.B)
        End If
        HighlightColor = xHighlightColor
        TransparencyKey = BackColor
        FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Dim MaxW As Integer
        ' MaxW starts at 0 and ends as the widest label's preferred width, which becomes the form
        ' width.
        For Each Eintrag In EntryList


            Dim NewLabel As New Label
            With NewLabel
                .AutoSize = True
                .ForeColor = xColor
                .BackColor = BackColor
                .Font = New Font("Microsoft Sans Serif", 36, FontStyle.Bold)
                .Text = Eintrag
                .TextAlign = ContentAlignment.MiddleCenter
                .Width = .PreferredWidth
                If .Width > MaxW Then MaxW = .Width
            End With
            Me.Controls.Add(NewLabel)
            Entries.Add(NewLabel)
        Next
        Me.Width = MaxW
        Me.StartPosition = FormStartPosition.CenterScreen
        ' Labels are stacked top to bottom with a 30 pixel gap and centred horizontally; for
        ' widths 200 and 300 the form is 300 wide and the first label sits at Left 50. The
        ' trailing gap is removed from the height.
        Dim CT As Integer = 0
        For Each Eintrag In Entries
            Eintrag.Top = CT
            Eintrag.Left = (Me.Width - Eintrag.Width) / 2
            Eintrag.Visible = True
            CT = CT + Eintrag.Height + 30
        Next
        Me.Height = CT - 30
        ' The form is shown and starts fading in from inside the constructor.
        Me.FadeIn()
        mCls = xcls
    End Sub

    ''' <summary>
    ''' Restoring the form's own background makes the label transparent again through the
    ''' TransparencyKey.
    ''' </summary>
    Private Sub UnHoverSel()
        Me.Entries(SelInd).BackColor = Me.BackColor
    End Sub

    Private Sub HoverSel()
        Me.Entries(SelInd).BackColor = HighlightColor
    End Sub


    ''' <summary>
    ''' Wraps around, so after the last entry it goes back to index 0; SelPrev does the reverse.
    ''' </summary>
    Public Sub SelNext()
        UnHoverSel()
        SelInd = SelInd + 1
        If SelInd > Entries.Count - 1 Then SelInd = 0
        HoverSel()
    End Sub

    Public Sub SelPrev()
        UnHoverSel()
        SelInd = SelInd - 1
        If SelInd < 0 Then SelInd = Entries.Count - 1
        HoverSel()
    End Sub

    ''' <summary>
    ''' An index past the end is ignored and the current selection stays, so a digit beyond the
    ''' entry count confirms whatever is highlighted.
    ''' </summary>
    Public Sub SetSelInd(ByVal NewInd As Integer)
        If NewInd > Entries.Count - 1 Then Exit Sub
        UnHoverSel()
        SelInd = NewInd
        HoverSel()
    End Sub

    Private Sub frmOSMenu_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Once fading out, the menu is closed: its keys would reach a cleared or a newer menu.
        If Not FadeModeIn Then Exit Sub
        Select Case e.KeyCode
            Case Keys.Right, Keys.Down
                Me.SelNext()
            Case Keys.Left, Keys.Up
                Me.SelPrev()
            Case Keys.D1 To Keys.D9
                ' Key 1 selects index 0, and key 0 the tenth entry (index 9).
                SetSelInd(e.KeyCode - Keys.D1)
                mCls.OKButtonPressed()
            Case Keys.NumPad1 To Keys.NumPad9
                SetSelInd(e.KeyCode - Keys.NumPad1)
                mCls.OKButtonPressed()
            Case Keys.D0, Keys.NumPad0
                SetSelInd(9)
                mCls.OKButtonPressed()
            Case Keys.Enter
                mCls.OKButtonPressed()
            Case Keys.Back
                mCls.Deact()
        End Select
    End Sub
End Class

Public Class clsOSMenu
    Implements IOutputHandling
    Implements IAlternativeFBModeController

    Private Frm As frmOSMenu
    Private TheActions As clsActionCollection
    Private MyHost As IHost

    Private BuchstabenIndexFinder As New Dictionary(Of X10.EX10Command, Integer)(9)

    Private Sub AddBuchstabenIndexe()
        BuchstabenIndexFinder.Add(EX10Command.xcA, 1)
        BuchstabenIndexFinder.Add(EX10Command.xcB, 2)
        BuchstabenIndexFinder.Add(EX10Command.xcC, 3)
        BuchstabenIndexFinder.Add(EX10Command.xcD, 4)
        BuchstabenIndexFinder.Add(EX10Command.xcE, 5)
        BuchstabenIndexFinder.Add(EX10Command.xcF, 6)
        BuchstabenIndexFinder.Add(EX10Command.xcG, 7)
        BuchstabenIndexFinder.Add(EX10Command.xcH, 8)
        BuchstabenIndexFinder.Add(EX10Command.xcI, 9)
    End Sub

#Region "X10Interfaces"

    ''' <summary>
    ''' One ColorDialog is reused, so the second dialog opens with the first choice. The stored
    ''' result is "text&amp;highlight", each part a Color.ToArgb integer. Cancelling either dialog
    ''' returns False: cancelling the first leaves the stored text unchanged, and cancelling the
    ''' second leaves only the text color stored.
    ''' </summary>
    Public Function CatchAddinfo(ByRef TheOutputHandler As StrucOutputHandler, ByVal IsEdit As Boolean) As Boolean Implements IOutputHandling.CatchAddinfo
        MessageBox.Show("Bitte wählen Sie im ersten Dialog die Schriftfarbe und im zweiten die Farbe eines hervorgehobenen Elements.")
        Dim clrd As New ColorDialog
        If clrd.ShowDialog <> DialogResult.OK Then Return False
        TheOutputHandler.AdditionalInformation = clrd.Color.ToArgb
        If clrd.ShowDialog <> DialogResult.OK Then Return False
        TheOutputHandler.AdditionalInformation = TheOutputHandler.AdditionalInformation & "&" & clrd.Color.ToArgb
        Return True
    End Function

    Public Function DoHandlingForActions(ByRef ActionList As clsActionCollection, ByRef AdditionalInformation As String) As Boolean Implements IOutputHandling.DoHandlingForActions
        ' Any menu still open is closed first, so its form and action list are replaced rather
        ' than kept alongside the new ones.
        If TheActions IsNot Nothing Then Deact()
        If BuchstabenIndexFinder.Count = 0 Then AddBuchstabenIndexe()
        Dim strs(ActionList.Count - 1) As String
        For i = 0 To ActionList.Count - 1
            strs(i) = ActionList(i).Description
        Next
        TheActions = ActionList
        Dim tmp As Integer = AdditionalInformation.IndexOf("&")
        ' Splits the stored text at the first "&": the part before becomes the text color and the
        ' part after the highlight color, e.g. "-1&-256" gives "-1" and "-256".
        Frm = New frmOSMenu(strs, Me, Color.FromArgb(CInt(AdditionalInformation.Substring(0, tmp))), Color.FromArgb(CInt(AdditionalInformation.Substring(tmp + 1))))
        ' Switches the host into on-screen-menu mode and registers this object as controller;
        ' Deact undoes both.
        FBMode = EnumFBMode.OSMenu
        AlternativeFBModeController = Me
        Return True
    End Function

    Public ReadOnly Property HasOptionWindow() As Boolean Implements IPlugin.HasOptionWindow
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property PluginID() As Integer Implements IPlugin.PluginID
        Get
            Return 221
        End Get
    End Property

    Public ReadOnly Property PluginName() As String Implements IPlugin.PluginName
        Get
            Return "OnScreen Menu"
        End Get
    End Property

    Public ReadOnly Property PluginType() As EnumPluginType Implements IPlugin.PluginType
        Get
            Return EnumPluginType.OutputHandler
        End Get
    End Property

    Public Sub LoadPlugin(ByRef mHost As IHost) Implements IPlugin.LoadPlugin
        MyHost = mHost
    End Sub

    Public Sub ShowOptions() Implements IPlugin.ShowOptions

    End Sub

    Public Sub UnloadPlugin() Implements IPlugin.UnloadPlugin
        ' Closes an open menu before the host reference is dropped.
        If Frm IsNot Nothing Then Deact()
        MyHost = Nothing
    End Sub
#End Region

    Public Sub OKButtonPressed()
        Dim tempAction As StrucAction
        ' The action is read before Deact runs, because Deact clears both TheActions and Frm.
        tempAction = TheActions(Frm.SelInd)
        Deact()
        MyHost.ExecuteSingleAction(tempAction)
    End Sub

    Public Sub TasteGedrückt(ByVal bszCommand As String, ByVal eCommand As Integer, ByVal lAddress As Integer, ByVal EKeyState As Integer) Implements IAlternativeFBModeController.TasteGedrückt
        ' Only key-down states act; any other state reported for the same press is ignored.
        If EKeyState <> EX10Key.KEY_DOWN Then Exit Sub

        Select Case eCommand
            Case EX10Command.xcOk
                Me.OKButtonPressed()
            Case EX10Command.xcExit
                Me.Deact()
            Case EX10Command.xcDown, EX10Command.xcRight
                Frm.SelNext()
            Case EX10Command.xcUp, EX10Command.xcLeft
                Frm.SelPrev()
            ' The 0 command confirms the tenth entry, index 9, matching the keyboard's 0 key.
            Case EX10Command.x0
                Frm.SetSelInd(9)
                OKButtonPressed()
            Case Else
                ' Commands outside the letter table do nothing.
                If BuchstabenIndexFinder.ContainsKey(eCommand) Then
                    Frm.SetSelInd(BuchstabenIndexFinder(eCommand) - 1)
                    OKButtonPressed()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' A second call finds Frm empty and only resets the mode again. The form keeps running its own
    ''' fade timer after Frm is cleared and disposes itself when the fade ends.
    ''' </summary>
    Public Sub Deact()
        FBMode = EnumFBMode.Normal
        AlternativeFBModeController = Nothing
        If Frm IsNot Nothing Then Frm.FadeOut()
        Frm = Nothing
        TheActions = Nothing
    End Sub
End Class
