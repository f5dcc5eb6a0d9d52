<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTaskSwitcher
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTaskSwitcher))
        Me.lstWindows = New System.Windows.Forms.ListBox
        Me.tmrVerz = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lstWindows
        '
        Me.lstWindows.FormattingEnabled = True
        Me.lstWindows.Location = New System.Drawing.Point(12, 12)
        Me.lstWindows.Name = "lstWindows"
        Me.lstWindows.Size = New System.Drawing.Size(212, 238)
        Me.lstWindows.TabIndex = 0
        '
        'tmrVerz
        '
        Me.tmrVerz.Interval = 1500
        '
        'frmTaskSwitcher
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(238, 263)
        Me.Controls.Add(Me.lstWindows)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTaskSwitcher"
        Me.ShowInTaskbar = False
        Me.Text = "Taskswitcher"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstWindows As System.Windows.Forms.ListBox
    Friend WithEvents tmrVerz As System.Windows.Forms.Timer
End Class
