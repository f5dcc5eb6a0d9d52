''' <summary>
''' Edits remote-control options and saves each change to X10Interfaces.Settings at once. The
''' options are channel fixing, the number-entry index and the message-box replacement flag. The
''' other buttons open the virtual remote or a new frmFastConfig, which is first set as
''' AlternativeFBModeController. Load fills the controls from stored values and only then sets
''' Geladen, so the option handlers ignore those first assignments.
''' </summary>
Public Class frmOptions

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        LoadFrmVirtualRemote()
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The shared mode is switched before the new form is registered and shown; this form then
        ' closes while frmFastConfig stays open.
        FBMode = EnumFBMode.RecordToFrmFastConfig
        Dim MyNewFrmFastConfig As New frmFastConfig
        AlternativeFBModeController = MyNewFrmFastConfig
        MyNewFrmFastConfig.Show()
        Me.Close()
    End Sub

    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting Checked here raises CheckedChanged, but Geladen is still False, so no channel
        ' capture starts.
        If FixedToChannel = -1 Then
            optKanalfixierungAus.Checked = True
        Else
            optKanalFixierungAn.Checked = True
        End If

        ' The stored value is used directly as the list index, so it must fall within the combo
        ' box's item range.
        cboNummernEingabe.SelectedIndex = X10Interfaces.Settings.Setting("FBNummernEingabe")
        ' Only "1" checks the box; any other stored value leaves it unchecked.
        chkMsgBoxErsatz.Checked = X10Interfaces.Settings.Setting("FBMsgBoxErsatz") = "1"
        Geladen = True
    End Sub


    Private Sub cboNummernEingabe_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboNummernEingabe.SelectedIndexChanged
        X10Interfaces.Settings.Setting("FBNummernEingabe") = cboNummernEingabe.SelectedIndex

    End Sub

    Private Sub chkMsgBoxErsatz_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMsgBoxErsatz.CheckedChanged
        X10Interfaces.Settings.Setting("FBMsgBoxErsatz") = IIf(chkMsgBoxErsatz.Checked, "1", "0")

    End Sub

    ''' <summary>
    ''' Stays False until Load ends; both option handlers test it.
    ''' </summary>
    Private Geladen As Boolean

    Private Sub optKanalFixierungAn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optKanalFixierungAn.CheckedChanged
        ' CheckedChanged also fires on unchecking, so the Checked test limits this to the option
        ' being selected.
        If Geladen And optKanalFixierungAn.Checked Then
            MessageBox.Show("Bitte drücken Sie nachdem Sie auf OK geklickt haben, eine beliebige Taste auf der Fernbedienung. Ihr zugewiesene Definitionen werden nicht ausgeführt, aber dadurch wird der Kanal Ihrer Fernbedienung ermittelt.")
            FBMode = EnumFBMode.RecordToFrmRecord
            Dim MyNewClsRecordToFrmRecord As New clsRecordToFrmRecord
            AlternativeFBModeController = MyNewClsRecordToFrmRecord
            ' Mode and controller are reset right after Start returns, whatever its result.
            Dim myReturnStruc = MyNewClsRecordToFrmRecord.Start
            FBMode = EnumFBMode.Normal
            AlternativeFBModeController = Nothing
            MyNewClsRecordToFrmRecord = Nothing
            If myReturnStruc.Successfully = False Then
                ' Selecting Aus runs its handler, which resets FixedToChannel to -1.
                optKanalfixierungAus.Checked = True
            Else
                FixedToChannel = myReturnStruc.Channel
            End If
        End If

    End Sub

    Private Sub optKanalfixierungAus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optKanalfixierungAus.CheckedChanged
        If Geladen And optKanalfixierungAus.Checked Then
            FixedToChannel = -1
        End If

    End Sub
End Class
