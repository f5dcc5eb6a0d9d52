' Stand-in for the remote's receiver driver (a device library that is not to be had here).
' Keys arrive as lines typed into the program's console, one key state a line: CODE CHANNEL STATE.

''' <summary>
''' Key codes of the remote, as GetKeyName names them.
''' </summary>
Public Enum EX10Command
    xcRight = 11
    xcDown = 12
    xcLeft = 13
    xcOk = 15
    xcUp = 19
    x0 = 20
    xcI = 21
    xcD = 22
    xcG = 23
    xcF = 25
    xcH = 26
    xcE = 27
    xcC = 42
    xcA = 44
    xcB = 47
    xcExit = 98
End Enum

Public Enum EX10Key
    KEY_DOWN = 1
    KEY_UP = 2
    KEY_PRESS_HOLD = 3
End Enum

Public Enum EX10Comm
    Remote = 1
End Enum

Public Interface X10Control
    Event X10Command(ByVal bszCommand As String, ByVal eCommand As EX10Command, ByVal lAddress As Integer, ByVal EKeyState As EX10Key, ByVal lSequence As Integer, ByVal eCommandType As EX10Comm, ByVal varTimestamp As Object)
End Interface

Public Class X10ControlClass
    Implements X10Control

    Public Event X10Command(ByVal bszCommand As String, ByVal eCommand As EX10Command, ByVal lAddress As Integer, ByVal EKeyState As EX10Key, ByVal lSequence As Integer, ByVal eCommandType As EX10Comm, ByVal varTimestamp As Object) Implements X10Control.X10Command
    Private Zeilen As New Concurrent.ConcurrentQueue(Of String)
    Private WithEvents tmrEmpfang As New Timer With {.Interval = 50}
    Private Sequenz As Integer

    ''' <summary>
    ''' A background thread reads the console's lines; the timer raises them as keys on the thread
    ''' that created the controller, so they also reach a window that waits modally there.
    ''' </summary>
    Public Sub New()
        Dim Leser As New Threading.Thread(Sub()
                                               Dim Zeile As String = Console.ReadLine()
                                               Do Until Zeile Is Nothing
                                                   Zeilen.Enqueue(Zeile)
                                                   Zeile = Console.ReadLine()
                                               Loop
                                           End Sub) With {.IsBackground = True}
        Leser.Start()
        tmrEmpfang.Start()
    End Sub

    ''' <summary>
    ''' Each line is "CODE CHANNEL STATE", e.g. "44 3 1"; any other line is skipped.
    ''' </summary>
    Private Sub tmrEmpfang_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrEmpfang.Tick
        Dim Zeile As String = Nothing
        Do While Zeilen.TryDequeue(Zeile)
            Dim Teile As String() = Zeile.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            Dim Zahlen(2) As Integer
            If Teile.Length <> 3 OrElse Not Enumerable.Range(0, 3).All(Function(i) Integer.TryParse(Teile(i), Zahlen(i))) Then Continue Do
            Sequenz += 1
            RaiseEvent X10Command(CStr(Zahlen(0)), Zahlen(0), Zahlen(1), Zahlen(2), Sequenz, EX10Comm.Remote, Now)
        Loop
    End Sub
End Class
