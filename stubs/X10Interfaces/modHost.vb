' Stand-in for the host program's plug-in interface library: the host's services that plug-ins
' call directly (info display, settings, number entry and message box).

''' <summary>
''' The host's on-screen info display; the stand-in writes each call as a line to the console.
''' </summary>
Public Class clsInfo
    Public Sub Show(ByVal Wichtigkeit As EnumInfowichtigkeit, ByVal Text As String, Optional ByVal AutoAusblenden As Boolean = True, Optional ByVal Überschreiben As Boolean = False)
        Console.WriteLine("Info " & Wichtigkeit.ToString() & ": " & Text)
    End Sub

    Public Sub InfoAusblenden()
        Console.WriteLine("Info ausgeblendet")
    End Sub
End Class

Public Module modInfo
    Public Info As New clsInfo
End Module

''' <summary>
''' Number entry and message box that the host calls; a plug-in may replace either. Until then
''' they hold the host's plain defaults.
''' </summary>
Public Module modErsetzbar
    Public GetNumber As delGetNumber = AddressOf InputBoxZahl
    Public GetMsgBox As delGetMsgBox = AddressOf MessageBoxAntwort

    Private Sub InputBoxZahl(ByVal Title As String, ByVal Given As String, ByRef ResultDelegate As delIntegerResult)
        Dim Eingabe As String = InputBox(Title, Title, Given)
        If IsNumeric(Eingabe) Then ResultDelegate.Invoke(CInt(Eingabe))
    End Sub

    Private Sub MessageBoxAntwort(ByVal Message As String, ByVal Title As String, ByVal Buttons As MessageBoxButtons, ByVal Icon As MessageBoxIcon, ByRef ResultDelegate As delMsgBoxResult)
        ResultDelegate.Invoke(MessageBox.Show(Message, Title, Buttons, Icon))
    End Sub
End Module

''' <summary>
''' The host's settings: name=value lines in Settings.txt beside the running program, so values
''' survive a restart.
''' </summary>
Public Module Settings
    Private ReadOnly Datei As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings.txt")

    Private Function Lesen() As Dictionary(Of String, String)
        Dim Werte As New Dictionary(Of String, String)
        If IO.File.Exists(Datei) Then
            For Each Zeile As String In IO.File.ReadAllLines(Datei)
                Dim i As Integer = Zeile.IndexOf("="c)
                If i > 0 Then Werte(Zeile.Substring(0, i)) = Zeile.Substring(i + 1)
            Next
        End If
        Return Werte
    End Function

    ''' <summary>
    ''' Nothing for a name that was never stored.
    ''' </summary>
    Public Property Setting(ByVal Name As String) As String
        Get
            Dim Wert As String = Nothing
            Lesen().TryGetValue(Name, Wert)
            Return Wert
        End Get
        Set(ByVal Value As String)
            Dim Werte As Dictionary(Of String, String) = Lesen()
            Werte(Name) = Value
            IO.File.WriteAllLines(Datei, Werte.Select(Function(w) w.Key & "=" & w.Value))
        End Set
    End Property

    Public Function GetSettingWithDefault(ByVal Name As String, ByVal DefaultValue As String) As String
        If Setting(Name) Is Nothing Then Setting(Name) = DefaultValue
        Return Setting(Name)
    End Function
End Module
