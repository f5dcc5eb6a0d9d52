<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVirtualRemote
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVirtualRemote))
        Me.lblKanal = New System.Windows.Forms.Label
        Me.nudKanal = New System.Windows.Forms.NumericUpDown
        Me.pnlTasten = New System.Windows.Forms.FlowLayoutPanel
        Me.tmrHalten = New System.Windows.Forms.Timer(Me.components)
        CType(Me.nudKanal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblKanal
        '
        Me.lblKanal.AutoSize = True
        Me.lblKanal.Location = New System.Drawing.Point(12, 14)
        Me.lblKanal.Name = "lblKanal"
        Me.lblKanal.Size = New System.Drawing.Size(37, 13)
        Me.lblKanal.TabIndex = 0
        Me.lblKanal.Text = "Kanal:"
        '
        'nudKanal
        '
        Me.nudKanal.Location = New System.Drawing.Point(55, 12)
        Me.nudKanal.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.nudKanal.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudKanal.Name = "nudKanal"
        Me.nudKanal.Size = New System.Drawing.Size(50, 20)
        Me.nudKanal.TabIndex = 1
        Me.nudKanal.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'pnlTasten
        '
        Me.pnlTasten.AutoScroll = True
        Me.pnlTasten.Location = New System.Drawing.Point(12, 40)
        Me.pnlTasten.Name = "pnlTasten"
        Me.pnlTasten.Size = New System.Drawing.Size(490, 420)
        Me.pnlTasten.TabIndex = 2
        '
        'tmrHalten
        '
        Me.tmrHalten.Interval = 250
        '
        'frmVirtualRemote
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(514, 472)
        Me.Controls.Add(Me.pnlTasten)
        Me.Controls.Add(Me.nudKanal)
        Me.Controls.Add(Me.lblKanal)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmVirtualRemote"
        Me.Text = "Virtuelle Fernbedienung"
        CType(Me.nudKanal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblKanal As System.Windows.Forms.Label
    Friend WithEvents nudKanal As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlTasten As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents tmrHalten As System.Windows.Forms.Timer
End Class
