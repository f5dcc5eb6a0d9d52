Public Class frmTaskSwitcher
    Implements IAlternativeFBModeController

    ''' <summary>
    ''' ListenUpdate also stays True when no window was found, which makes the next tick close the
    ''' form.
    ''' </summary>
    Private ListenUpdate As Boolean ' Am Update der Listbox beteiligt

    ' Filter on windows we want to display
    Private Declare Function IsWindowVisible Lib "user32.dll" (ByVal hWnd As IntPtr) As Boolean

    ' Get info on all windows
    Private Delegate Function EnumWindowsProc(ByVal hWnd As IntPtr, ByVal lParam As IntPtr) As Int32
    Private Declare Function EnumWindows Lib "user32.dll" (ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As IntPtr) As Boolean
    Private Declare Function GetWindowTextLength Lib "user32.dll" (ByVal hWnd As IntPtr) As Integer
    Private Declare Function GetWindowText Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal lpString As System.Text.StringBuilder, ByVal cch As Integer) As Integer

    Private Sub frmTaskSwitcher_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        modPublic.FBMode = modPublic.EnumFBMode.Normal
        modPublic.AlternativeFBModeController = Nothing
    End Sub

    Private Sub frmTaskSwitcher_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Liste holen
        ListeFüllen()
        modPublic.FBMode = modPublic.EnumFBMode.TaskSwitcher
        modPublic.AlternativeFBModeController = Me
    End Sub

    Public Sub TasteGedrückt(ByVal bszCommand As String, ByVal eCommand As Integer, ByVal lAddress As Integer, ByVal EKeyState As Integer) Implements IAlternativeFBModeController.TasteGedrückt
        If EKeyState <> X10.EX10Key.KEY_DOWN Then Exit Sub
        Select Case eCommand
            Case X10.EX10Command.xcRight
                'F-
                If lstWindows.SelectedIndex < lstWindows.Items.Count - 1 Then lstWindows.SelectedIndex += 1
                Exit Sub
            Case X10.EX10Command.xcLeft
                'F+
                If lstWindows.SelectedIndex <> 0 Then lstWindows.SelectedIndex -= 1
                Exit Sub
            Case X10.EX10Command.xcOk
                'OK
                tmrVerz.Enabled = False
                Try
                    ' AppActivate finds the window by its title and fails if none matches. That
                    ' error is ignored.
                    AppActivate(lstWindows.Text)
                Catch
                End Try
        End Select
        ' Only the navigation keys return early. OK and every other key close the switcher, and
        ' FormClosed restores normal mode.
        Me.Close()
    End Sub

    Private Sub lstWindows_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstWindows.SelectedIndexChanged
        If ListenUpdate Then Exit Sub
        ' Turning the timer off and on restarts the countdown. A window is activated only once the
        ' selection has rested for the interval, 1500 ms by default.
        tmrVerz.Enabled = False
        tmrVerz.Enabled = True
    End Sub

    Private Sub tmrVerz_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrVerz.Tick
        ' Only an empty list leaves ListenUpdate True, so this tick closes the form instead of
        ' activating a window.
        If ListenUpdate Then Me.Close() : Exit Sub
        Try
            AppActivate(lstWindows.Text)
        Catch
        End Try
        tmrVerz.Enabled = False
    End Sub

    Private Sub ListeFüllen()
        lstWindows.Items.Clear()
        EnumWindows(AddressOf EnumTitleDescription, IntPtr.Zero)
        If lstWindows.Items.Count > 0 Then
            ListenUpdate = True
            lstWindows.SelectedIndex = 0
            ListenUpdate = False
        Else
            ListenUpdate = True
            ' With nothing to show, a 10 ms tick closes the form right after loading.
            tmrVerz.Interval = 10
            tmrVerz.Enabled = True
            Exit Sub
        End If
    End Sub

    ' Filter on windows we want to display
    Private Function EnumTitleDescription(ByVal hWnd As IntPtr, ByVal lParam As IntPtr) As Int32
        Dim iLen As Integer
        Dim iRetLen As Integer
        If IsWindowVisible(hWnd) Then
            ' Get the title length.
            iLen = GetWindowTextLength(hWnd)
            ' Allocate a string builder object with the string size
            Dim sb As New System.Text.StringBuilder(iLen + 1)
            ' Get the window's title.
            iRetLen = GetWindowText(hWnd, sb, sb.Capacity)
            ' Check if we got the title successfully.
            If (iRetLen > 0) AndAlso _
                sb.ToString = "Program Manager" = False Then
                lstWindows.Items.Add(sb.ToString)
            End If

        End If
        Return 1    ' to continue enumeration
    End Function

End Class
