<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSicherheitsabfrage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSicherheitsabfrage))
        Me.cmdJa = New System.Windows.Forms.Button
        Me.cmdNein = New System.Windows.Forms.Button
        Me.lblText = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdJa
        '
        Me.cmdJa.Location = New System.Drawing.Point(12, 31)
        Me.cmdJa.Name = "cmdJa"
        Me.cmdJa.Size = New System.Drawing.Size(58, 27)
        Me.cmdJa.TabIndex = 1
        Me.cmdJa.Text = "Ja"
        Me.cmdJa.UseVisualStyleBackColor = True
        '
        'cmdNein
        '
        Me.cmdNein.Location = New System.Drawing.Point(76, 31)
        Me.cmdNein.Name = "cmdNein"
        Me.cmdNein.Size = New System.Drawing.Size(75, 27)
        Me.cmdNein.TabIndex = 2
        Me.cmdNein.Text = "Nein"
        Me.cmdNein.UseVisualStyleBackColor = True
        '
        'lblText
        '
        Me.lblText.AutoSize = True
        Me.lblText.Location = New System.Drawing.Point(12, 9)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(0, 13)
        Me.lblText.TabIndex = 0
        '
        'frmSicherheitsabfrage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(162, 68)
        Me.Controls.Add(Me.cmdNein)
        Me.Controls.Add(Me.cmdJa)
        Me.Controls.Add(Me.lblText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSicherheitsabfrage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sicherheitsabfrage"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdJa As System.Windows.Forms.Button
    Friend WithEvents cmdNein As System.Windows.Forms.Button
    Friend WithEvents lblText As System.Windows.Forms.Label
End Class
