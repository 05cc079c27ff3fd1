Imports System.IO
Imports System.Linq
Imports ConfigDB

' Printhead data (toolbar 5 and the engineering form behind Alt+Shift+D) and the feature unlock wizard (toolbar 6).
Public Class PrintheadTests

    ' Alt+Shift+D with the mouse at (x, y) from the main window's corner.
    Private Shared Sub AltShiftD(ByVal main As Form1, ByVal x As Integer, ByVal y As Integer)
        Cursor.Position = New Drawing.Point(main.Left + x, main.Top + y)
        Program.CallPrivate(main, "OnKeyDown", New KeyEventArgs(Keys.D Or Keys.Alt Or Keys.Shift))
    End Sub

    <Fact>
    Public Sub PrintheadButtonShowsTheSummary()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Assert.False(main.ToolBar2.Buttons(5).Visible)
            Program.ClickToolbar(main, 0)
            Assert.True(main.ToolBar2.Buttons(5).Visible)
            Program.ClickToolbar(main, 5)
            Dim summary As LimitedPHData = main.OwnedForms.OfType(Of LimitedPHData)().Single()
            Assert.True(summary.Visible)
            Assert.Equal("H203-11-04471", summary.PrintheadSN.Text)
            Assert.Equal("N4208-05-00123", summary.PrinterSN.Text)
            Assert.Equal("18500", summary.NumberOfInches.Text)
            Assert.Contains("KcQQP;", printer.Lines())
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub EngineeringFormQueriesChecksDotsSavesAndOpens()
        Dim file As String = Path.Combine(Path.GetTempPath(), "PrintheadTests.phd")
        Dim main As Form1
        Using printer As New StandIn()
            main = Program.Start()
            Program.ClickToolbar(main, 0)
            AltShiftD(main, 20, 52)
            Assert.Empty(main.OwnedForms.OfType(Of printhead)())
            AltShiftD(main, 130, 52)
            Dim form As printhead = main.OwnedForms.OfType(Of printhead)().Single()
            form.PHRefresh.PerformClick()
            Assert.Equal("N4208-05-00123", form.lblPS.Text)
            Assert.Equal("5A3C9E01D27F4B68", form.lblIK.Text)
            Assert.Equal("12000", form.lblLI.Text)
            Assert.Equal("Refresh", form.PHRefresh.Text)
            form.DotCheck.PerformClick()
            Assert.Equal("18500", form.lblLI.Text)
            Assert.Contains("KHP;", printer.Lines())
            Using answers As New Answers(file)
                form.Button2.PerformClick()
            End Using
            Dim saved As String = IO.File.ReadAllText(file)
            Assert.StartsWith("RN3;MNN4208;TIH203-11-04471;PSN4208-05-00123;", saved)
            Assert.Contains(";LI18500;", saved)
        End Using
        ' The printer is gone: a new form opens the saved file.
        AltShiftD(main, 130, 52)
        Dim reopened As printhead = main.OwnedForms.OfType(Of printhead)().Single()
        Assert.Equal("", reopened.lblLI.Text)
        Using answers As New Answers(file)
            reopened.Button3.PerformClick()
        End Using
        Assert.Equal("18500", reopened.lblLI.Text)
        Assert.Equal("H203-11-04471", reopened.lblTI.Text)
        ' A file that holds only the first fields fills those and leaves the rest empty.
        Dim cut As String = Path.Combine(Path.GetTempPath(), "PrintheadTestsCut.phd")
        IO.File.WriteAllText(cut, "RN3;MNN4208;TIH203-11-04471;")
        Using answers As New Answers(cut)
            reopened.Button3.PerformClick()
        End Using
        IO.File.Delete(cut)
        Assert.Equal("N4208", reopened.lblMN.Text)
        Assert.Equal("", reopened.lblLI.Text)
        main.Dispose()
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub UnlockWizardShowsTheKeyAndSendsOnlyHexCodes()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Program.ClickToolbar(main, 0)
            Program.ClickToolbar(main, 6)
            Dim wizard As wizard1 = Application.OpenForms.OfType(Of wizard1)().Single()
            wizard.Next1.PerformClick()
            Assert.Equal("Printer Key: 5A3C9E01D27F4B68", wizard.Label2.Text)
            Assert.True(wizard.Label2.Visible And wizard.Label2.Height >= wizard.Label2.PreferredHeight)
            wizard.KeyValue.Text = "12G4"
            Using answers As New Answers("OK")
                wizard.Next2.PerformClick()
                Assert.StartsWith("Invalid character(s)", answers.Messages.Single())
            End Using
            Assert.DoesNotContain(printer.Lines(), Function(l) l.StartsWith("KcPF"))
            wizard.KeyValue.Text = "1A2B3C"
            Using answers As New Answers("OK")
                wizard.Next2.PerformClick()
                Assert.StartsWith("Unlock code, 1A2B3C sent", answers.Messages.Single())
            End Using
            Dim log As String() = printer.Lines()
            Assert.Contains("KcPF1A2B3C;", log)
            Assert.Equal("feature unlock code refused", log.Last())
            wizard.Dispose()
            main.Dispose()
        End Using
    End Sub

    ' A printer that answers each query with only the first fields of the report, as a reply cut short by the wait.
    Private Shared Function ShortReplies() As Net.Sockets.TcpListener
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              Do
                                                  Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient()
                                                      Dim line As Net.Sockets.NetworkStream = client.GetStream()
                                                      Dim buf(4095) As Byte
                                                      Dim query As String = Text.Encoding.ASCII.GetString(buf, 0, line.Read(buf, 0, buf.Length))
                                                      Dim reply As Byte() = Text.Encoding.ASCII.GetBytes(If(query.Contains("KcQQP;"), "HSH203-11-04471;PSN4208-05-00123;", "RN3;MNN4208;TIH203-11-04471;PSN4208-05-00123;"))
                                                      line.Write(reply, 0, reply.Length)
                                                      Do While line.Read(buf, 0, buf.Length) > 0
                                                      Loop
                                                  End Using
                                              Loop
                                          Catch ex As Exception
                                          End Try
                                      End Sub) With {.IsBackground = True}
        t.Start()
        Environment.SetEnvironmentVariable("CONFIGDB_COM1", CStr(CType(listener.LocalEndpoint, Net.IPEndPoint).Port))
        Return listener
    End Function

    ' Short replies fill the fields they hold on the summary and on the engineering form; the rest stay empty.
    <Fact>
    Public Sub ShortRepliesFillTheFieldsTheyHold()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Program.ClickToolbar(main, 0)
            Dim listener As Net.Sockets.TcpListener = ShortReplies()
            Program.ClickToolbar(main, 5)
            Dim summary As LimitedPHData = main.OwnedForms.OfType(Of LimitedPHData)().Single()
            Assert.Equal("N4208-05-00123", summary.PrinterSN.Text)
            Assert.Equal("", summary.NumberOfInches.Text)
            Program.CallPrivate(main, "EngPrintheadData")
            Dim report As printhead = main.OwnedForms.OfType(Of printhead)().Single()
            Assert.Equal("N4208-05-00123", report.lblPS.Text)
            Assert.Equal("", report.lblAT.Text)
            AltShiftD(main, 130, 52)
            Dim form As printhead = main.OwnedForms.OfType(Of printhead)().Single()
            form.PHRefresh.PerformClick()
            Assert.Equal("H203-11-04471", form.lblTI.Text)
            Assert.Equal("", form.lblLI.Text)
            listener.Stop()
            main.Dispose()
        End Using
    End Sub

    ' A failed query (printer off) does not keep the next one, once the printer is back, from filling the forms.
    <Fact>
    Public Sub PrintheadQueriesWorkAgainAfterAFailure()
        Dim main As Form1
        Using printer As New StandIn()
            main = Program.Start()
            Program.ClickToolbar(main, 0)
        End Using
        AltShiftD(main, 130, 52)
        Dim form As printhead = main.OwnedForms.OfType(Of printhead)().Single()
        Using answers As New Answers("OK", "OK", "OK")
            form.PHRefresh.PerformClick()
            Program.ClickToolbar(main, 5)
            Assert.StartsWith("Unable to communicate with printer", answers.Messages.First())
        End Using
        Using printer As New StandIn()
            form.PHRefresh.PerformClick()
            Assert.Equal("N4208-05-00123", form.lblPS.Text)
            Program.ClickToolbar(main, 5)
            Assert.Equal("H203-11-04471", main.OwnedForms.OfType(Of LimitedPHData)().Single().PrintheadSN.Text)
        End Using
        main.Dispose()
    End Sub

End Class
