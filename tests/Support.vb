Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports ConfigDB

' The forms share the program's globals and the serial line: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the printer stand-in on a free local port and points COM1 at it for the test's lifetime.
''' Log holds what the stand-in reports doing, one line per command.
''' </summary>
Public Class StandIn
    Implements IDisposable

    Public ReadOnly Log As New List(Of String)
    Private ReadOnly standin As Process

    Public Sub New()
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "PrinterStandIn", "bin", "Debug", "net48", "PrinterStandIn.exe")
        standin = Process.Start(New ProcessStartInfo("mono", """" & exe & """ 0") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        AddHandler standin.ErrorDataReceived, Sub(sender, e)
                                                  If e.Data IsNot Nothing Then SyncLock Log : Log.Add(e.Data) : End SyncLock
                                              End Sub
        standin.BeginErrorReadLine()
        Environment.SetEnvironmentVariable("CONFIGDB_COM1", standin.StandardOutput.ReadLine())
    End Sub

    ''' <summary>
    ''' The log lines so far, waiting a moment for the stand-in to finish what it was sent.
    ''' </summary>
    Public Function Lines() As String()
        Threading.Thread.Sleep(300)
        SyncLock Log
            Return Log.ToArray()
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("CONFIGDB_COM1", Nothing)
        If Not standin.HasExited Then standin.Kill()
        standin.WaitForExit()
    End Sub
End Class

''' <summary>
''' Answers the modal windows a job opens, the latest first (message boxes, input boxes, file dialogs, the program's
''' own dialogs) with the given replies in order, and keeps what each message box said.
''' A reply is a button's caption, the text to type into an input box, or a file dialog's path.
''' </summary>
Public Class Answers
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly replies As Queue(Of String)
    Private WithEvents ticker As New Timer With {.Interval = 100}

    Public Sub New(ParamArray replies As String())
        Me.replies = New Queue(Of String)(replies)
        ticker.Start()
    End Sub

    Private Sub ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ticker.Tick
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToArray()
            If Not dialog.Modal Then Continue For
            Dim reply As String = If(replies.Count > 0, replies.Dequeue(), "OK")
            Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(dialog)))
            Dim buttons = dialog.Controls.OfType(Of Button)()
            Dim named As Button = buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = reply)
            If named IsNot Nothing Then
                named.PerformClick()
            ElseIf dialog.GetType().Name = "DialogForm" Then
                dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso Not c.GetType().Name.StartsWith("Dir")).Text = reply
                buttons.First(Function(b) b.Text = "Open" Or b.Text = "Save").PerformClick()
            ElseIf dialog.Controls.OfType(Of TextBox)().Any() Then
                dialog.Controls.OfType(Of TextBox)().First().Text = reply
                buttons.First(Function(b) b.Text = "OK").PerformClick()
            Else
                buttons.First().PerformClick()
            End If
            Exit For
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ticker.Dispose()
    End Sub
End Class

''' <summary>
''' Starts and drives the main window as the program does.
''' </summary>
Public Module Program

    ''' <summary>
    ''' Creates and shows Form1, which runs Form1_Load. The program does this once per process;
    ''' the tests do it once per test, so the globals Form1_Load fills are first put back as a new
    ''' process has them.
    ''' </summary>
    Public Function Start() As Form1
        MyGlobals.HWPortcount = 0
        ReDim MyGlobals.HWPorts(60)
        ReDim MyGlobals.SerialPortsList(50)
        ReDim MyGlobals.ParallelPortsList(10)
        ReDim MyGlobals.StringData(100)
        MyGlobals.splashform = New MirovanSplash
        Dim main As New Form1
        main.Show()
        Application.DoEvents()
        Return main
    End Function

    ''' <summary>
    ''' Clicks a toolbar button by index, as ToolBar2's ButtonClick event reports it.
    ''' </summary>
    Public Sub ClickToolbar(ByVal main As Form1, ByVal index As Integer)
        Dim onButtonClick As MethodInfo = GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        onButtonClick.Invoke(main.ToolBar2, New Object() {New ToolBarButtonClickEventArgs(main.ToolBar2.Buttons(index))})
    End Sub

    ''' <summary>
    ''' Calls one of Form1's private members.
    ''' </summary>
    Public Function CallPrivate(ByVal main As Object, ByVal name As String, ByVal ParamArray args As Object()) As Object
        Return main.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(main, args)
    End Function

End Module
