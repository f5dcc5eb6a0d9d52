''' <summary>
''' Dialog that closes with Cancel from its button, first calling CancelDelegate if set, or with OK
''' when ReturnOK is called.
''' </summary>
Public Class frmRecord
    Public CancelDelegate As SimpleDelegate


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        If CancelDelegate IsNot Nothing Then CancelDelegate()
        Me.Close()
    End Sub

    Public Sub ReturnOK()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
