''' <summary>
''' Virtual remote: one button for each key that GetKeyName names, and the channel it sends on.
''' Its keys go through SimulateKey, the same handler as real keys.
''' </summary>
Public Class frmVirtualRemote
    Private GehalteneTaste As Button
    Private Sequenz As Integer

    Private Sub frmVirtualRemote_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Code As Integer = 0 To 255
            Dim Name As String = GetKeyName(Code, Nothing)
            If Name Is Nothing Then Continue For
            Dim Taste As New Button With {.Text = Name, .Tag = Code, .Size = New Size(90, 28)}
            AddHandler Taste.MouseDown, AddressOf Taste_MouseDown
            AddHandler Taste.MouseUp, AddressOf Taste_MouseUp
            pnlTasten.Controls.Add(Taste)
        Next
    End Sub

    Private Sub Senden(ByVal Taste As Button, ByVal Zustand As X10.EX10Key)
        Sequenz += 1
        SimulateKey(Taste.Text, Taste.Tag, nudKanal.Value, Zustand, Sequenz, X10.EX10Comm.Remote, Now)
    End Sub

    ''' <summary>
    ''' A held button repeats KEY_PRESS_HOLD at the timer's pace until it is released. The timer
    ''' starts first, so a key that closes this remote (action 3) also stops it.
    ''' </summary>
    Private Sub Taste_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        GehalteneTaste = sender
        tmrHalten.Start()
        Senden(GehalteneTaste, X10.EX10Key.KEY_DOWN)
    End Sub

    Private Sub tmrHalten_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrHalten.Tick
        Senden(GehalteneTaste, X10.EX10Key.KEY_PRESS_HOLD)
    End Sub

    Private Sub Taste_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        tmrHalten.Stop()
        Senden(sender, X10.EX10Key.KEY_UP)
    End Sub
End Class
