' Stand-in for the home-automation host program: the layout of its window.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHost
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstDefinitionen = New System.Windows.Forms.ListBox
        Me.lblEreignis = New System.Windows.Forms.Label
        Me.cboEreignis = New System.Windows.Forms.ComboBox
        Me.lblAktion = New System.Windows.Forms.Label
        Me.cboAktion = New System.Windows.Forms.ComboBox
        Me.lblHandler = New System.Windows.Forms.Label
        Me.cboHandler = New System.Windows.Forms.ComboBox
        Me.cmdDefinitionAnlegen = New System.Windows.Forms.Button
        Me.cmdAktionHinzufügen = New System.Windows.Forms.Button
        Me.cmdAktionAusführen = New System.Windows.Forms.Button
        Me.cmdOptionen = New System.Windows.Forms.Button
        Me.cmdZahl = New System.Windows.Forms.Button
        Me.cmdMeldung = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lstDefinitionen
        '
        Me.lstDefinitionen.Location = New System.Drawing.Point(12, 12)
        Me.lstDefinitionen.Name = "lstDefinitionen"
        Me.lstDefinitionen.Size = New System.Drawing.Size(560, 160)
        '
        'lblEreignis
        '
        Me.lblEreignis.Location = New System.Drawing.Point(12, 188)
        Me.lblEreignis.Name = "lblEreignis"
        Me.lblEreignis.Size = New System.Drawing.Size(90, 20)
        Me.lblEreignis.Text = "Ereignis:"
        '
        'cboEreignis
        '
        Me.cboEreignis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEreignis.Location = New System.Drawing.Point(105, 185)
        Me.cboEreignis.Name = "cboEreignis"
        Me.cboEreignis.Size = New System.Drawing.Size(467, 21)
        '
        'lblAktion
        '
        Me.lblAktion.Location = New System.Drawing.Point(12, 218)
        Me.lblAktion.Name = "lblAktion"
        Me.lblAktion.Size = New System.Drawing.Size(90, 20)
        Me.lblAktion.Text = "Aktion:"
        '
        'cboAktion
        '
        Me.cboAktion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAktion.Location = New System.Drawing.Point(105, 215)
        Me.cboAktion.Name = "cboAktion"
        Me.cboAktion.Size = New System.Drawing.Size(467, 21)
        '
        'lblHandler
        '
        Me.lblHandler.Location = New System.Drawing.Point(12, 248)
        Me.lblHandler.Name = "lblHandler"
        Me.lblHandler.Size = New System.Drawing.Size(90, 20)
        Me.lblHandler.Text = "Outputhandler:"
        '
        'cboHandler
        '
        Me.cboHandler.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHandler.Location = New System.Drawing.Point(105, 245)
        Me.cboHandler.Name = "cboHandler"
        Me.cboHandler.Size = New System.Drawing.Size(467, 21)
        '
        'cmdDefinitionAnlegen
        '
        Me.cmdDefinitionAnlegen.Location = New System.Drawing.Point(12, 275)
        Me.cmdDefinitionAnlegen.Name = "cmdDefinitionAnlegen"
        Me.cmdDefinitionAnlegen.Size = New System.Drawing.Size(184, 25)
        Me.cmdDefinitionAnlegen.Text = "Definition anlegen"
        '
        'cmdAktionHinzufügen
        '
        Me.cmdAktionHinzufügen.Location = New System.Drawing.Point(200, 275)
        Me.cmdAktionHinzufügen.Name = "cmdAktionHinzufügen"
        Me.cmdAktionHinzufügen.Size = New System.Drawing.Size(184, 25)
        Me.cmdAktionHinzufügen.Text = "Aktion hinzufügen"
        '
        'cmdAktionAusführen
        '
        Me.cmdAktionAusführen.Location = New System.Drawing.Point(388, 275)
        Me.cmdAktionAusführen.Name = "cmdAktionAusführen"
        Me.cmdAktionAusführen.Size = New System.Drawing.Size(184, 25)
        Me.cmdAktionAusführen.Text = "Aktion ausführen"
        '
        'cmdOptionen
        '
        Me.cmdOptionen.Location = New System.Drawing.Point(12, 305)
        Me.cmdOptionen.Name = "cmdOptionen"
        Me.cmdOptionen.Size = New System.Drawing.Size(184, 25)
        Me.cmdOptionen.Text = "Optionen"
        '
        'cmdZahl
        '
        Me.cmdZahl.Location = New System.Drawing.Point(200, 305)
        Me.cmdZahl.Name = "cmdZahl"
        Me.cmdZahl.Size = New System.Drawing.Size(184, 25)
        Me.cmdZahl.Text = "Zahl abfragen"
        '
        'cmdMeldung
        '
        Me.cmdMeldung.Location = New System.Drawing.Point(388, 305)
        Me.cmdMeldung.Name = "cmdMeldung"
        Me.cmdMeldung.Size = New System.Drawing.Size(184, 25)
        Me.cmdMeldung.Text = "Meldung"
        '
        'frmHost
        '
        Me.ClientSize = New System.Drawing.Size(584, 340)
        Me.Controls.Add(Me.lstDefinitionen)
        Me.Controls.Add(Me.lblEreignis)
        Me.Controls.Add(Me.cboEreignis)
        Me.Controls.Add(Me.lblAktion)
        Me.Controls.Add(Me.cboAktion)
        Me.Controls.Add(Me.lblHandler)
        Me.Controls.Add(Me.cboHandler)
        Me.Controls.Add(Me.cmdDefinitionAnlegen)
        Me.Controls.Add(Me.cmdAktionHinzufügen)
        Me.Controls.Add(Me.cmdAktionAusführen)
        Me.Controls.Add(Me.cmdOptionen)
        Me.Controls.Add(Me.cmdZahl)
        Me.Controls.Add(Me.cmdMeldung)
        Me.Name = "frmHost"
        Me.Text = "X10 Host"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstDefinitionen As System.Windows.Forms.ListBox
    Friend WithEvents lblEreignis As System.Windows.Forms.Label
    Friend WithEvents cboEreignis As System.Windows.Forms.ComboBox
    Friend WithEvents lblAktion As System.Windows.Forms.Label
    Friend WithEvents cboAktion As System.Windows.Forms.ComboBox
    Friend WithEvents lblHandler As System.Windows.Forms.Label
    Friend WithEvents cboHandler As System.Windows.Forms.ComboBox
    Friend WithEvents cmdDefinitionAnlegen As System.Windows.Forms.Button
    Friend WithEvents cmdAktionHinzufügen As System.Windows.Forms.Button
    Friend WithEvents cmdAktionAusführen As System.Windows.Forms.Button
    Friend WithEvents cmdOptionen As System.Windows.Forms.Button
    Friend WithEvents cmdZahl As System.Windows.Forms.Button
    Friend WithEvents cmdMeldung As System.Windows.Forms.Button
End Class
