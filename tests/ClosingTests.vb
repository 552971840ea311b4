''' <summary>
''' Closing either window ends the program with End, so these start it as a child process on the
''' same display and close its window as a window manager does.
''' </summary>
Public Class ClosingTests

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XInternAtom Lib "libX11.so.6" (ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
    Private Declare Function XSendEvent Lib "libX11.so.6" (ByVal display As IntPtr, ByVal window As IntPtr, ByVal propagate As Boolean, ByVal mask As IntPtr, ByVal e As Long()) As Integer
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer

    ' Runs xdotool (at most 20 seconds) and returns the first line it prints.
    Private Shared Function Xdotool(ByVal args As String) As String
        Using p = Process.Start(New ProcessStartInfo("timeout", "20 xdotool " & args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim printed = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return printed.Split(ControlChars.Lf)(0)
        End Using
    End Function

    ' Sends WM_PROTOCOLS with WM_DELETE_WINDOW, the window manager's request to close.
    Private Shared Sub CloseWindow(ByVal window As String)
        Dim display = XOpenDisplay(IntPtr.Zero)
        Dim e(23) As Long
        e(0) = 33
        e(4) = CLng(window)
        e(5) = XInternAtom(display, "WM_PROTOCOLS", False).ToInt64()
        e(6) = 32
        e(7) = XInternAtom(display, "WM_DELETE_WINDOW", False).ToInt64()
        XSendEvent(display, New IntPtr(e(4)), False, IntPtr.Zero, e)
        XCloseDisplay(display)
    End Sub

    Private Shared Sub AssertClosingEnds(ByVal reachWindow As String)
        Dim info As New ProcessStartInfo("mono", "TsunTore.exe") With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        Using program = Process.Start(info)
            Try
                CloseWindow(Xdotool(reachWindow))
                Assert.True(program.WaitForExit(10000))
                Assert.Equal(0, program.ExitCode)
            Finally
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTheTitleEndsTheProgram()
        AssertClosingEnds("search --sync --onlyvisible --name PrireZa")
    End Sub

    <Fact>
    Public Sub ClosingTheGameEndsTheProgram()
        AssertClosingEnds("search --sync --onlyvisible --name PrireZa windowfocus --sync key space search --sync --onlyvisible --name [-]PrireZa")
    End Sub

End Class
