' Stand-in for the home-automation host program: the start of everything. It loads the three
' plug-ins of X10Fernbedienung.dll, shows the host window and unloads them when it closes.
Module Program
    <STAThread()> _
    Sub Main()
        Dim Host As New frmHost
        Host.PluginsLaden()
        AddHandler Application.ThreadException, Sub(s, e) Host.RaiseError(e.Exception, "Fensterthread")
        Application.Run(Host)
        Host.PluginsEntladen()
    End Sub
End Module
