Imports System.IO
Imports ConfigDB

' The start (Form1_Load): database, ports from the registry, DPCU2.ini, the host list.
Public Class StartupTests

    <Fact>
    Public Sub StartListsAndSelectsTheStandInsComPort()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Assert.Equal(1, main.printer_count)
            Assert.Equal("N4208", main.PrinterData(0).Model)
            Assert.Equal("Media", main.MediaTab.Text)
            Assert.Equal("COM1", main.PrinterListview.Items(0).Text)
            Assert.True(main.PrinterListview.Items(0).Selected)
            Assert.Equal("COM1", main.HostSelectedPort.Text)
            Assert.Equal("9600", main.HostSerialPortBaudRate.Text)
            Assert.Equal("Standard", main.HostControlCodes.Text)
            Assert.Equal("COM1", main.StatusBar1.Panels(1).Text)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub StartWithoutThePrinterOffersNoPort()
        Dim main As Form1
        Using answers As New Answers("OK")
            main = Program.Start()
            Assert.Contains(answers.Messages, Function(m) m.StartsWith("There are no free ports"))
        End Using
        Assert.Equal(0, main.PrinterListview.Items.Count)
        Assert.DoesNotContain("COM1", main.HostSelectedPort.Items.Cast(Of Object)().Select(Function(i) CStr(i)))
        main.Dispose()
    End Sub

    <Fact>
    Public Sub StartWithoutTheSettingsFileKeepsThePortDefaults()
        Dim ini As String = Path.Combine(CurDir(), "DPCU2.ini")
        Dim saved As String = File.ReadAllText(ini)
        File.Delete(ini)
        Try
            Using printer As New StandIn()
                Dim main As Form1 = Program.Start()
                Assert.Equal("COM1", main.PrinterListview.Items(0).Text)
                Assert.Equal("COM1", main.HostSelectedPort.Text)
                Assert.Equal("9600", main.HostSerialPortBaudRate.Text)
                Assert.Equal("Standard", main.HostControlCodes.Text)
                main.Dispose()
            End Using
        Finally
            File.WriteAllText(ini, saved)
        End Try
    End Sub

End Class
