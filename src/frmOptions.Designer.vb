<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkMsgBoxErsatz = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboNummernEingabe = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.optKanalFixierungAn = New System.Windows.Forms.RadioButton
        Me.optKanalfixierungAus = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(117, 58)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Virtuelle Fernbedienung anzeigen"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(133, 12)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(117, 58)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Schnellkonfiguration anzeigen"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(12, 202)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(238, 23)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "Schließen"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Kanalfixierung:"
        '
        'chkMsgBoxErsatz
        '
        Me.chkMsgBoxErsatz.Location = New System.Drawing.Point(15, 102)
        Me.chkMsgBoxErsatz.Name = "chkMsgBoxErsatz"
        Me.chkMsgBoxErsatz.Size = New System.Drawing.Size(235, 31)
        Me.chkMsgBoxErsatz.TabIndex = 7
        Me.chkMsgBoxErsatz.Text = "Msgbox verwenden, die durch FB gesteuert werden kann"
        Me.chkMsgBoxErsatz.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(146, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Alternative Nummerneingabe:"
        '
        'cboNummernEingabe
        '
        Me.cboNummernEingabe.FormattingEnabled = True
        Me.cboNummernEingabe.Items.AddRange(New Object() {"Deaktiviert", "Windows-Fenster", "InfoAnzeige"})
        Me.cboNummernEingabe.Location = New System.Drawing.Point(164, 133)
        Me.cboNummernEingabe.Name = "cboNummernEingabe"
        Me.cboNummernEingabe.Size = New System.Drawing.Size(86, 21)
        Me.cboNummernEingabe.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 157)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(238, 42)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Hinweis: Die alternative Nummerneingabe un der Messageboxersatz erfordern einen " & _
            "Neustart des X10Receiver.NET."
        '
        'optKanalFixierungAn
        '
        Me.optKanalFixierungAn.AutoSize = True
        Me.optKanalFixierungAn.Location = New System.Drawing.Point(94, 76)
        Me.optKanalFixierungAn.Name = "optKanalFixierungAn"
        Me.optKanalFixierungAn.Size = New System.Drawing.Size(37, 17)
        Me.optKanalFixierungAn.TabIndex = 11
        Me.optKanalFixierungAn.Text = "an"
        Me.optKanalFixierungAn.UseVisualStyleBackColor = True
        '
        'optKanalfixierungAus
        '
        Me.optKanalfixierungAus.AutoSize = True
        Me.optKanalfixierungAus.Checked = True
        Me.optKanalfixierungAus.Location = New System.Drawing.Point(137, 76)
        Me.optKanalfixierungAus.Name = "optKanalfixierungAus"
        Me.optKanalfixierungAus.Size = New System.Drawing.Size(42, 17)
        Me.optKanalfixierungAus.TabIndex = 12
        Me.optKanalfixierungAus.TabStop = True
        Me.optKanalfixierungAus.Text = "aus"
        Me.optKanalfixierungAus.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(262, 239)
        Me.Controls.Add(Me.optKanalfixierungAus)
        Me.Controls.Add(Me.optKanalFixierungAn)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboNummernEingabe)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chkMsgBoxErsatz)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "X10Fernbedienung Optionen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkMsgBoxErsatz As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboNummernEingabe As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents optKanalFixierungAn As System.Windows.Forms.RadioButton
    Friend WithEvents optKanalfixierungAus As System.Windows.Forms.RadioButton
End Class
