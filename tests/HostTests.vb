Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports ConfigDB

' The Host tab, saving the host settings, the Help and File menus.
Public Class HostTests

    <Fact>
    Public Sub ChosenConnectionTakesEffect()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            main.HostSerialPortBaudRate.SelectedItem = "19200"
            main.HostSerialPortDataBits.SelectedItem = "7"
            main.HostControlCodes.SelectedItem = "Alternate-2"
            Assert.Equal({"19200", "7"}, {MyGlobals.ComPortBaud, MyGlobals.ComPortDataBits})
            Assert.Equal({"~", "^", "|"}, {MyGlobals.STX, MyGlobals.SOH, MyGlobals.DMXCR})

            main.PrinterListview.Items(0).Selected = True
            Program.CallPrivate(main, "PrinterListview_Click", main.PrinterListview, EventArgs.Empty)
            Assert.Equal("COM1", main.StatusBar1.Panels(1).Text)
            Assert.Equal({"COM1", "19200", "7", "Alternate-2"}, {main.HostSelectedPort.Text, main.HostSerialPortBaudRate.Text, main.HostSerialPortDataBits.Text, main.HostControlCodes.Text})

            main.RefreshLPT.PerformClick()
            Assert.Equal("COM1", main.PrinterListview.Items(0).Text)
            Assert.Equal({"1", "19200", "7"}, {MyGlobals.ComPortNumber, MyGlobals.ComPortBaud, MyGlobals.ComPortDataBits})
            Assert.Equal({"COM1", "19200", "7", "Alternate-2"}, {main.HostSelectedPort.Text, main.HostSerialPortBaudRate.Text, main.HostSerialPortDataBits.Text, main.HostControlCodes.Text})
            Assert.Equal("|", MyGlobals.DMXCR)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub RefreshListsAPortThatCameBack()
        Dim main As Form1
        MyGlobals.ComPortNumber = Nothing
        Using answers As New Answers("OK")
            main = Program.Start()
        End Using
        Assert.Equal("None", main.HostSelectedPort.Text)
        Assert.False(main.ToolBar2.Enabled)
        Using printer As New StandIn(), answers As New Answers()
            main.RefreshLPT.PerformClick()
            Assert.Empty(answers.Messages)
        End Using
        Assert.Equal("COM1", main.PrinterListview.Items(0).Text)
        Assert.Equal({"COM1", "COM1", "1"}, {main.HostSelectedPort.Text, main.StatusBar1.Panels(1).Text, MyGlobals.ComPortNumber})
        Assert.True(main.ToolBar2.Enabled)
        Assert.True(main.HostSerialPortBaudRate.Visible)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub SavedHostSettingsAreReadAtTheNextStart()
        Dim ini As String = Path.Combine(CurDir(), "DPCU2.ini")
        Dim saved As String = File.ReadAllText(ini)
        Try
            Using printer As New StandIn()
                Dim main As Form1 = Program.Start()
                main.HostSerialPortBaudRate.SelectedItem = "38400"
                main.HostSerialPortDataBits.SelectedItem = "7"
                main.HostControlCodes.SelectedItem = "Alternate"
                Using answers As New Answers("OK")
                    main.MenuItem11.PerformClick()
                    Assert.Equal({"Settings Saved"}, answers.Messages)
                End Using
                Assert.Equal("COM1;38400;7;Alternate:", File.ReadAllText(ini))
                main.HostSerialPortBaudRate.SelectedItem = "115200"
                Using answers As New Answers("OK")
                    Program.ClickToolbar(main, 4)
                End Using
                Assert.Equal("COM1;115200;7;Alternate:", File.ReadAllText(ini))
                main.Dispose()

                ' The next start, with the serial settings and control codes a new process has.
                MyGlobals.ComPortBaud = Nothing
                MyGlobals.ComPortDataBits = Nothing
                MyGlobals.STX = Chr(2)
                MyGlobals.SOH = Chr(1)
                main = Program.Start()
                Assert.Equal({"COM1", "115200", "7", "Alternate"}, {main.HostSelectedPort.Text, main.HostSerialPortBaudRate.Text, main.HostSerialPortDataBits.Text, main.HostControlCodes.Text})
                Assert.Equal({"115200", "7", "~", "^", vbCr}, {MyGlobals.ComPortBaud, MyGlobals.ComPortDataBits, MyGlobals.STX, MyGlobals.SOH, MyGlobals.DMXCR})
                main.Dispose()
            End Using
        Finally
            File.WriteAllText(ini, saved)
        End Try
    End Sub

    ' Help, About and locale, started in a named culture that has no database of its own.
    <Fact>
    Public Sub HelpMenuAndLocale()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("de-DE")
        Try
            Using printer As New StandIn()
                Dim main As Form1 = Program.Start()
                Assert.Equal("Media", main.MediaTab.Text)
                Dim forms As Integer = Application.OpenForms.Count
                Using answers As New Answers("OK")
                    main.MenuItem4.PerformClick()
                    For i As Integer = 1 To 10
                        Application.DoEvents()
                        Threading.Thread.Sleep(50)
                    Next
                    Assert.Empty(answers.Messages)
                    Assert.Equal(forms, Application.OpenForms.Count)

                    main.MenuItem12.PerformClick()
                    Assert.Equal("de-DE", answers.Messages.Last())
                End Using

                main.MenuItem9.PerformClick()
                Dim about As AboutBox = Application.OpenForms.OfType(Of AboutBox)().Single()
                Assert.True(about.Visible)
                Assert.False(about.Modal)
                Assert.StartsWith("ConfigDB version ", about.Label2.Text)
                about.OKButton.PerformClick()
                Assert.Empty(Application.OpenForms.OfType(Of AboutBox)())
                Assert.False(main.IsDisposed)
                main.Dispose()
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentUICulture = culture
        End Try
    End Sub

    ' End ends the process, so the program runs as start.sh runs it, in a child process on the same display,
    ' driven by its keyboard and by the close request a window manager sends.
    <Fact>
    Public Sub ExitAndClosingTheWindowEndTheProgram()
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Dim child As Process = Nothing
        Try
            Using printer As New StandIn()
                For Each way As String In {"Exit", "close"}
                    Dim before As List(Of IntPtr) = Windows(display)
                    child = Process.Start(New ProcessStartInfo("mono", "ConfigDB.exe") With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory})
                    Dim window As IntPtr = WaitForWindow(display, before)
                    If way = "Exit" Then
                        ' Help > Contents and F1 first: no help viewer here, and the program goes on.
                        XSetInputFocus(display, window, 1, IntPtr.Zero)
                        Press(display, "Alt_L+h", "c", "F1")
                        Assert.False(child.HasExited)
                        Press(display, "Alt_L+f", "x")
                    Else
                        CloseWindow(display, window)
                    End If
                    Assert.True(child.WaitForExit(15000), way & " left the program running")
                    Assert.Equal(0, child.ExitCode)
                Next
            End Using
        Finally
            If child IsNot Nothing AndAlso Not child.HasExited Then child.Kill()
            XCloseDisplay(display)
        End Try
    End Sub

    ' The program's window title (the database's Form1 caption).
    Private Const Title As String = "ConfigDB Printer Configuration"

    ' The X display the tests run on, driven as a window manager and a keyboard would drive it.
    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal display As IntPtr) As IntPtr
    Private Declare Function XQueryTree Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    Private Declare Function XFetchName Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr, ByRef name As IntPtr) As Integer
    Private Declare Function XFree Lib "libX11.so.6" (ByVal data As IntPtr) As Integer
    Private Declare Function XGetWindowAttributes Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr, ByVal attributes As Integer()) As Integer
    Private Declare Function XInternAtom Lib "libX11.so.6" (ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
    Private Declare Function XSendEvent Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr, ByVal propagate As Boolean, ByVal mask As IntPtr, ByVal xevent As Long()) As Integer
    Private Declare Function XSetInputFocus Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr, ByVal revertTo As Integer, ByVal time As IntPtr) As Integer
    Private Declare Function XStringToKeysym Lib "libX11.so.6" (ByVal name As String) As IntPtr
    Private Declare Function XKeysymToKeycode Lib "libX11.so.6" (ByVal display As IntPtr, ByVal keysym As IntPtr) As Byte
    Private Declare Function XFlush Lib "libX11.so.6" (ByVal display As IntPtr) As Integer
    Private Declare Function XTestFakeKeyEvent Lib "libXtst.so.6" (ByVal display As IntPtr, ByVal keycode As Integer, ByVal isPress As Boolean, ByVal delay As IntPtr) As Integer

    ' The shown top-level windows with the program's title.
    Private Function Windows(ByVal display As IntPtr) As List(Of IntPtr)
        Dim found As New List(Of IntPtr)
        Dim root, parent, children As IntPtr
        Dim count As Integer
        XQueryTree(display, XDefaultRootWindow(display), root, parent, children, count)
        For i As Integer = 0 To count - 1
            Dim w As IntPtr = Runtime.InteropServices.Marshal.ReadIntPtr(children, i * IntPtr.Size)
            Dim text As IntPtr
            Dim attributes(33) As Integer
            If XFetchName(display, w, text) <> 0 Then
                If Runtime.InteropServices.Marshal.PtrToStringAnsi(text) = Title AndAlso XGetWindowAttributes(display, w, attributes) <> 0 AndAlso attributes(23) = 2 Then found.Add(w)
                XFree(text)
            End If
        Next
        If children <> IntPtr.Zero Then XFree(children)
        Return found
    End Function

    ' Waits (up to a minute) for a window with the program's title that was not there before.
    Private Function WaitForWindow(ByVal display As IntPtr, ByVal before As List(Of IntPtr)) As IntPtr
        For i As Integer = 1 To 600
            Dim added As IntPtr = Windows(display).FirstOrDefault(Function(w) Not before.Contains(w))
            If added <> IntPtr.Zero Then Return added
            Threading.Thread.Sleep(100)
        Next
        Throw New TimeoutException("the program's window did not appear")
    End Function

    ' Presses keys one after another as a person would; "Alt_L+f" holds Alt while pressing f.
    Private Sub Press(ByVal display As IntPtr, ByVal ParamArray chords As String())
        For Each chord As String In chords
            Dim codes As Integer() = chord.Split("+"c).Select(Function(k) CInt(XKeysymToKeycode(display, XStringToKeysym(k)))).ToArray()
            For Each code As Integer In codes
                XTestFakeKeyEvent(display, code, True, IntPtr.Zero)
            Next
            For Each code As Integer In codes.Reverse()
                XTestFakeKeyEvent(display, code, False, IntPtr.Zero)
            Next
            XFlush(display)
            Threading.Thread.Sleep(700)
        Next
    End Sub

    ' Asks the window to close, as a window manager does when its close button is clicked.
    Private Sub CloseWindow(ByVal display As IntPtr, ByVal window As IntPtr)
        Dim xevent(23) As Long
        xevent(0) = 33  ' ClientMessage
        xevent(2) = 1   ' sent by a client
        xevent(3) = display.ToInt64()
        xevent(4) = window.ToInt64()
        xevent(5) = XInternAtom(display, "WM_PROTOCOLS", False).ToInt64()
        xevent(6) = 32  ' format
        xevent(7) = XInternAtom(display, "WM_DELETE_WINDOW", False).ToInt64()
        XSendEvent(display, window, False, IntPtr.Zero, xevent)
        XFlush(display)
    End Sub

End Class
