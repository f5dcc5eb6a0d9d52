' Asks for a non-negative whole number that can be typed or entered with remote keys, and delivers
' it through a callback instead of a return value. GetNumber fills the key-to-digit table on first
' use, makes this form the AlternativeFBModeController in GetNumber mode and shows it without
' waiting. TasteGedrückt turns keys into edits or button clicks. OK, Cancel and closing the window
' each give the remote back to Normal mode, but only a valid OK calls the callback.
Imports X10
Imports X10Interfaces
Imports X10Fernbedienung.modPublic

Public Class frmGetNumber
    Implements IAlternativeFBModeController

    ''' <summary>
    ''' Maps remote keys to digits: x0 is 0 and xcA to xcI are 1 to 9, so H enters 8.
    ''' </summary>
    Private BuchstabenIndexFinder As New Dictionary(Of EX10Command, Integer)(10)
    Private delResult As delIntegerResult

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' IsNumeric rejects text such as "abc", and the late-bound comparison rejects "-5"; either
        ' case clears the box.
        If (Not IsNumeric(txtNumber.Text)) OrElse txtNumber.Text < 0 Then
            modInfo.Info.Show(EnumInfowichtigkeit.Info, "Bitte eine Zahl eingeben oder Delete drücken")
            txtNumber.Text = ""
            Return
        End If

        Dim Result As Integer
        ' Values outside the Integer range, such as "3000000000", throw here and the dialog stays
        ' open, still in the remote's number mode.
        Try
            Result = txtNumber.Text
        Catch
            MessageBox.Show("Zu lange Zahl!")
            Return
        End Try

        ' The remote is released before the callback runs, so when Close raises FormClosed the Is
        ' Me check fails and any controller set by the callback is kept.
        FBMode = modPublic.EnumFBMode.Normal
        AlternativeFBModeController = Nothing

        delResult.Invoke(Result)


        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        FBMode = modPublic.EnumFBMode.Normal
        AlternativeFBModeController = Nothing

        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub frmGetNumber_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing by the title bar also hands the remote back, unless a newer window holds it.
        If AlternativeFBModeController Is Me Then
            FBMode = modPublic.EnumFBMode.Normal
            AlternativeFBModeController = Nothing
        End If
    End Sub

    Sub TasteGedrückt(ByVal bszCommand As String, ByVal eCommand As Integer, ByVal lAddress As Integer, ByVal EKeyState As Integer) Implements modPublic.IAlternativeFBModeController.TasteGedrückt
        ' Only key presses are acted on. Hold and release are ignored.
        If EKeyState <> EX10Key.KEY_DOWN Then Return
        Select Case eCommand
            Case EX10Command.xcOk
                OK_Button.PerformClick()
            Case EX10Command.xcExit
                ' Exit works as a backspace, turning "123" into "12", and cancels only when the
                ' box is already empty.
                If txtNumber.TextLength = 0 Then
                    Cancel_Button.PerformClick()
                Else
                    txtNumber.Text = txtNumber.Text.Substring(0, txtNumber.TextLength - 1)
                End If
            Case EX10Command.xcRight, EX10Command.xcDown
                ' Empty text counts as 1, so the first Right gives 2, and "41" becomes 42 through
                ' numeric addition.
                If txtNumber.Text = "" Then txtNumber.Text = "1"
                If IsNumeric(txtNumber.Text) Then txtNumber.Text += 1
            Case EX10Command.xcLeft, EX10Command.xcUp
                If txtNumber.Text = "" Then txtNumber.Text = "1"
                If (IsNumeric(txtNumber.Text)) Then
                    ' Values stay at 1 or above: "1" stays "1" and "5" becomes "4".
                    If txtNumber.Text > 1 Then
                        txtNumber.Text -= 1
                    End If
                End If
            Case Else

                ' Other keys append their digit, so "1" followed by xcC gives "13"; unmapped keys
                ' are ignored.
                If BuchstabenIndexFinder.ContainsKey(eCommand) Then
                    txtNumber.Text &= BuchstabenIndexFinder(eCommand)
                End If

        End Select
    End Sub

    Private Sub AddBuchstabenIndexe()
        BuchstabenIndexFinder.Add(EX10Command.x0, 0)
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

    Sub GetNumber(ByVal Title As String, ByVal Given As String, ByRef ResultDelegate As delIntegerResult)

        ' Filled only once, so a second GetNumber call does not add the same keys again, which
        ' Dictionary.Add would reject with an exception.
        If BuchstabenIndexFinder.Count = 0 Then
            AddBuchstabenIndexe()
        End If

        FBMode = modPublic.EnumFBMode.GetNumber
        AlternativeFBModeController = Me

        Me.Text = Title
        txtNumber.Text = Given

        delResult = ResultDelegate
        Me.Show()
        Me.Activate()
        Me.BringToFront()
    End Sub
End Class
