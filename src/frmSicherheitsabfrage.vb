''' <summary>
''' Yes/no prompt that passes both clicks to MyCls, which must be set first. Init sizes the form and
''' buttons to the label text.
''' </summary>
Public Class frmSicherheitsabfrage
    Public MyCls As clsSicherheitsabfrageFB

    Private Sub cmdJa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdJa.Click
        MyCls.Ja()
    End Sub

    Private Sub cmdNein_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNein.Click
        MyCls.Nein()
    End Sub

    Public Sub Init(ByVal MitText As String)
        Me.lblText.Text = MitText
        Me.Width = lblText.Width + 30
        ' A label 200 wide gives two buttons of 97 with a 6-pixel gap.
        Me.cmdJa.Width = lblText.Width / 2 - 3
        Me.cmdNein.Width = cmdJa.Width
        Me.cmdNein.Left = cmdJa.Right + 6
    End Sub
End Class
