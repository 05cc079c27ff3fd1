Imports System.Linq
Imports System.Net.Sockets
Imports System.Threading
Imports ConfigDB

' Label Sense and Comm tabs: the calibration wizard (K}M, CR steps, ESC), quick calibration (K}Q) and the LAN mode (KnC1-3).
Public Class CalibrationTests

    ' Sends bytes to the stand-in on a connection of its own (as the printer's panel would act) once its log next shows trigger.
    Private Shared Function ActWhen(ByVal printer As StandIn, ByVal trigger As String, ByVal bytes As String) As Thread
        Dim seen As Integer = printer.Lines().Count(Function(l) l.Contains(trigger))
        Dim t As New Thread(Sub()
                                Do
                                    Thread.Sleep(10)
                                    SyncLock printer.Log
                                        If printer.Log.Where(Function(l) l.Contains(trigger)).Count() > seen Then Exit Do
                                    End SyncLock
                                Loop
                                Using side As New TcpClient("127.0.0.1", CInt(Environment.GetEnvironmentVariable("CONFIGDB_COM1")))
                                    side.GetStream().Write(Text.Encoding.ASCII.GetBytes(bytes), 0, bytes.Length)
                                    Thread.Sleep(200)
                                End Using
                            End Sub) With {.IsBackground = True}
        t.Start()
        Return t
    End Function

    <Fact>
    Public Sub CalibrationWizardShowsEachInstructionAndTheResult()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            main.TabControl1.SelectedTab = main.LabelSenseTab
            Using answers As New Answers("OK", "OK", "OK", "OK", "OK")
                main.CalWizard.PerformClick()
                Assert.Equal(5, answers.Messages.Count)
                Assert.StartsWith("REMOVE STOCK" & vbCrLf, answers.Messages(1))
                Assert.StartsWith("LOAD BACKING" & vbCrLf, answers.Messages(2))
                Assert.StartsWith("LOAD STOCK" & vbCrLf, answers.Messages(3))
                Assert.StartsWith("PASSED: MEDIA SENSOR CALIBRATED", answers.Messages(4))
            End Using
            Dim log As String() = printer.Lines()
            Assert.Contains("K}M", log)
            Assert.Contains(log, Function(l) l.StartsWith("  -> PASSED"))
            main.Dispose()
        End Using
    End Sub

    ' A pass is reported in the program's words, a Nios warning (here: continuous media, no gap) as the printer gave it.
    <Fact>
    Public Sub QuickCalibrationReportsTheNiosResult()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Program.ClickToolbar(main, 0)
            Assert.Equal("Nios", MyGlobals.PrinterCode)
            main.TabControl1.SelectedTab = main.LabelSenseTab
            Using answers As New Answers("OK", "OK")
                main.QuickCal.PerformClick()
                Assert.Equal("PASSED CALIBRATION", answers.Messages.Last())
            End Using
            Assert.Contains("K}Q", printer.Lines())
            main.TabControl1.SelectedTab = main.UserFunctions
            main.TextBox4.Text = "<STX>KcSEC;"
            Using answers As New Answers()
                main.SendCommand.PerformClick()
            End Using
            main.TabControl1.SelectedTab = main.LabelSenseTab
            Using answers As New Answers("OK", "OK")
                main.QuickCal.PerformClick()
                Assert.Equal("QWARN NO GAP FOUND" & vbCr, answers.Messages.Last())
            End Using
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub LanModeIsOfferedForTheNicAdapterAndSent()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            main.TabControl1.SelectedTab = main.CommTab
            Assert.False(main.LANConfig.Visible)
            Program.ClickToolbar(main, 0)
            main.TabControl1.SelectedTab = main.CommTab
            Assert.True(main.LANConfigList.Visible And main.LANConfig.Visible)
            main.LANConfigList.SelectedIndex = 2
            main.LANConfig.PerformClick()
            Assert.Contains("KnC3;", printer.Lines())
            main.Dispose()
        End Using
    End Sub

    ' Cancel at the first prompt sends nothing; a later Cancel, or a step the printer leaves unanswered, sends ESC and stops.
    <Fact>
    Public Sub CalibrationWizardAbortsOnCancelAndOnSilence()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            main.TabControl1.SelectedTab = main.LabelSenseTab
            Using answers As New Answers("Cancel")
                main.CalWizard.PerformClick()
            End Using
            Assert.DoesNotContain("K}M", printer.Lines())
            Using answers As New Answers("OK", "Cancel", "OK")
                main.CalWizard.PerformClick()
                Assert.Equal("ABORTED CALIBRATION", answers.Messages.Last())
            End Using
            Assert.Equal("calibration aborted", printer.Lines().Last())
            ' The printer is reset from its panel while the first instruction is shown: the next step gets no reply.
            Dim reset As Thread = ActWhen(printer, "REMOVE STOCK", Chr(1) & "*" & Chr(13))
            Using answers As New Answers("OK", "OK", "OK")
                main.CalWizard.PerformClick()
                Assert.Equal("ABORTED CALIBRATION due to communication error", answers.Messages.Last())
            End Using
            reset.Join()
            Assert.DoesNotContain(printer.Lines(), Function(l) l.Contains("LOAD BACKING"))
            main.Dispose()
        End Using
    End Sub

    ' A label whose NIC ADAPTER is NOT INSTALLED hides the LAN controls; Set LAN Mode with nothing chosen sends nothing.
    <Fact>
    Public Sub LanControlsFollowTheNicHeading()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            main.TabControl1.SelectedTab = main.CommTab
            Program.CallPrivate(main, "ParseConfigRegExp", "CONFIGURATION LABEL" & vbCrLf & "NIC ADAPTER:" & vbCrLf & "INTERNAL WIRED ETHERNET" & vbCrLf & "END" & vbCrLf)
            Assert.True(main.LANConfig.Visible)
            Using answers As New Answers("OK")
                main.LANConfig.PerformClick()
                Assert.Equal("Please select from the list to the left.", answers.Messages.Single())
            End Using
            Assert.DoesNotContain(printer.Lines(), Function(l) l.StartsWith("KnC"))
            Program.CallPrivate(main, "ParseConfigRegExp", "CONFIGURATION LABEL" & vbCrLf & "NIC ADAPTER:" & vbCrLf & "NOT INSTALLED" & vbCrLf & "END" & vbCrLf)
            Assert.False(main.LANConfigList.Visible Or main.LANConfig.Visible)
            main.Dispose()
        End Using
    End Sub

End Class
