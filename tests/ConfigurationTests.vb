Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports ConfigDB

' Reading, editing, sending, saving and opening a printer configuration (toolbar 0-3, MenuItem2/3),
' their error paths and the parsing rules they rest on.
Public Class ConfigurationTests

    ' A file as SaveConfigFile writes it: model, firmware, the configuration command, version lines.
    Private Const SavedN4208 As String = "N4208" & vbCrLf & "10.05" & vbCrLf & ChrW(2) & "KcUMI;MTD;LW400;pSI;HT10;PEY;FC7E;CCS;NTI192.168.010.020;NTNPRINTER01;SEG;" & vbCrLf & vbCrLf & "Version 1.1" & vbCrLf & "1.0.0"

    Private Shared Function Field(ByVal main As Form1, ByVal name As String) As Object
        Return GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(main)
    End Function

    Private Shared Function Num(ByVal page As Control, ByVal name As String) As NumericUpDown
        Return CType(page.Controls(name), NumericUpDown)
    End Function

    Private Shared Function Combo(ByVal page As Control, ByVal name As String) As ComboBox
        Return CType(page.Controls(name), ComboBox)
    End Function

    ' The label shown left of a generated control (added just before it).
    Private Shared Function Caption(ByVal page As Control, ByVal name As String) As String
        Return page.Controls(page.Controls.IndexOfKey(name) - 1).Text
    End Function

    ' FindMnemonic for one mnemonic against the given configuration tokens.
    Private Shared Function Found(ByVal main As Form1, ByVal mnemonic As String, ByVal ParamArray tokens() As String) As Boolean
        main.MnemonicData(0).Mnemonic = mnemonic
        main.QueryStrings = tokens
        main.QueryStringsCount = CShort(tokens.Length)
        Program.CallPrivate(main, "FindMnemonic", 0)
        Return CBool(Field(main, "MnemonicFound"))
    End Function

    ' A new file name straight in the temporary folder: the file dialogs remember the folder they
    ' last showed, so the tests leave no folder behind that a later dialog could start in.
    Private Shared Function TempFile(ByVal name As String) As String
        Return Path.Combine(Path.GetTempPath(), "ConfigurationTests-" & Guid.NewGuid().ToString("N") & "-" & name)
    End Function

    ' Opens a .cfg through toolbar 2, the file dialog answered with its path.
    Private Shared Function OpenFile(ByVal main As Form1, ByVal file As String) As List(Of String)
        Using answers As New Answers(file)
            Program.ClickToolbar(main, 2)
            Return answers.Messages
        End Using
    End Function

    <Fact>
    Public Sub ReadShowsThePrinterSettingsOnTheTabs()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Using answers As New Answers()
                Program.ClickToolbar(main, 0)
                Assert.Empty(answers.Messages)
            End Using
            Assert.Equal("N4208", main.TextBox2.Text)
            Assert.Equal("10.05", main.TextBox3.Text)
            Assert.StartsWith("CONFIGURATION LABEL", main.TextBox1.Text)
            Assert.Equal("Direct Thermal", Combo(main.MediaTab, "MT").Text)
            Assert.Equal(4D, Num(main.MediaTab, "LW").Value)
            Assert.Equal("Label Width (in)", Caption(main.MediaTab, "LW"))
            Assert.Equal(5D, Num(main.PrintTab, "pS").Value)
            Assert.Equal(10D, Num(main.PrintTab, "HT").Value)
            Assert.Equal("Standard", Combo(main.CommTab, "CC").Text)
            Assert.Equal("192.168.10.20", CType(main.CommTab.Controls("NTI"), ctlIPAddress).GetIPAddress().ToString())
            Assert.Equal("PRINTER01", main.CommTab.Controls("NTN").Text)
            Assert.Equal("Enabled", Combo(main.OptionsTab, "PE").Text)
            Assert.True(Num(main.OptionsTab, "FC").Hexadecimal)
            Assert.Equal(126D, Num(main.OptionsTab, "FC").Value)
            Assert.Equal("Imperial", Combo(main.Configuration, "UM").Text)
            Assert.Equal("Gap", Combo(main.Panel1, "SE").Text)
            Assert.True(main.ToolBar2.Buttons(1).Enabled)
            Assert.True(main.ToolBar2.Buttons(3).Enabled)
            Assert.True(main.ToolBar2.Buttons(5).Visible)
            main.TabControl1.SelectedTab = main.CommTab
            Assert.True(main.LANConfig.Visible)
            Assert.Equal("5A3C9E01D27F4B68", MyGlobals.PrinterKey)
            Assert.Equal(New String() {"v", "KC", "KcQQQ;"}, printer.Lines().Where(Function(l) Not l.StartsWith(" ") AndAlso Not l.StartsWith("stored")).ToArray())
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub EditsSwitchUnitsAndLabelSenseInMemory()
        Dim saved As String = TempFile("n4208.cfg")
        File.WriteAllText(saved, SavedN4208)
        Dim main As Form1
        Using answers As New Answers("OK")
            main = Program.Start()
        End Using
        OpenFile(main, saved)
        Dim lw As NumericUpDown = Num(main.MediaTab, "LW"), ps As NumericUpDown = Num(main.PrintTab, "pS")

        Combo(main.Configuration, "UM").SelectedItem = "Metric"
        Assert.Equal(101.6D, lw.Value)
        Assert.Equal(1, lw.DecimalPlaces)
        Assert.Equal("Label Width (mm)", Caption(main.MediaTab, "LW"))
        Assert.Equal(127D, ps.Value)
        Assert.Equal("Print Speed (mm/sec)", Caption(main.PrintTab, "pS"))
        Assert.Equal(10D, Num(main.PrintTab, "HT").Value)
        Combo(main.Configuration, "UM").SelectedItem = "Imperial"
        Assert.Equal(4D, lw.Value)
        Assert.Equal(2, lw.DecimalPlaces)
        Assert.Equal(4.1D, lw.Maximum)
        Assert.Equal("Label Width (in)", Caption(main.MediaTab, "LW"))
        Assert.Equal(5D, ps.Value)
        Assert.Equal("Print Speed (in/sec)", Caption(main.PrintTab, "pS"))

        main.TabControl1.SelectedTab = main.LabelSenseTab
        Application.DoEvents()
        main.Button3.PerformClick()
        Assert.True(main.labelsense)
        Assert.True(main.Panel1.Enabled)
        Assert.False(main.Button3.Enabled)
        main.Button4.PerformClick()
        Assert.False(main.labelsense)
        Assert.False(main.Panel1.Enabled)
        Assert.True(main.Button3.Enabled)
        main.Dispose()
        File.Delete(saved)
    End Sub

    <Fact>
    Public Sub SendStoresTheSettingsAndTheNextReadShowsThem()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Using answers As New Answers()
                Program.ClickToolbar(main, 0)
            End Using
            Combo(main.Configuration, "UM").SelectedItem = "Metric"
            Combo(main.MediaTab, "MT").SelectedItem = "Thermal Transfer"
            Num(main.PrintTab, "HT").Value = 15
            Combo(main.CommTab, "CC").SelectedItem = "Alternate"
            main.TabControl1.SelectedTab = main.LabelSenseTab
            Application.DoEvents()
            main.Button3.PerformClick()
            Combo(main.Panel1, "SE").SelectedItem = "Reflective"
            Using answers As New Answers("No")
                Program.ClickToolbar(main, 1)
                Assert.Equal(New String() {"Do you want to save the configuration just sent?"}, answers.Messages.ToArray())
            End Using
            Assert.Contains("KcUMM;MTT;LW1016;pSI;HT15;PEY;FC7E;CC1;NTI192.168.010.020;NTNPRINTER01;SER;", printer.Lines())
            ' The program now frames its commands with the control codes it just sent (CC1: STX is "~").
            Assert.Equal("Alternate", main.HostControlCodes.Text)
            Assert.Equal("~", MyGlobals.STX)

            Using answers As New Answers()
                Program.ClickToolbar(main, 0)
                Assert.Empty(answers.Messages)
            End Using
            Assert.Equal("Metric", Combo(main.Configuration, "UM").Text)
            Assert.Equal("Thermal Transfer", Combo(main.MediaTab, "MT").Text)
            Assert.Equal(101.6D, Num(main.MediaTab, "LW").Value)
            Assert.Equal(127D, Num(main.PrintTab, "pS").Value)
            Assert.Equal(15D, Num(main.PrintTab, "HT").Value)
            Assert.Equal("Alternate", Combo(main.CommTab, "CC").Text)
            Assert.Equal("Reflective", Combo(main.Panel1, "SE").Text)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub SavedFileOpensAgainWithoutThePrinter()
        Dim saved As String = TempFile("saved.cfg")
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Using answers As New Answers()
                Program.ClickToolbar(main, 0)
            End Using
            Num(main.PrintTab, "HT").Value = 20
            Using answers As New Answers(saved)
                main.MenuItem3.PerformClick()
            End Using
            main.Dispose()
        End Using
        Dim lines() As String = File.ReadAllText(saved).Split(New String() {vbCrLf}, StringSplitOptions.None)
        Assert.Equal("N4208", lines(0))
        Assert.Equal("10.05", lines(1))
        Assert.Equal(ChrW(2) & "KcUMI;MTD;LW400;pSI;HT20;PEY;FC7E;CCS;NTI192.168.010.020;NTNPRINTER01;", lines(2))
        Assert.Equal("Version 1.1", lines(4))

        Dim reopened As Form1
        Using answers As New Answers("OK")
            reopened = Program.Start()
        End Using
        Using answers As New Answers(saved)
            reopened.MenuItem2.PerformClick()
        End Using
        Assert.False(MyGlobals.InvalidFile)
        Assert.Equal("N4208", reopened.TextBox2.Text)
        Assert.Equal("10.05", reopened.TextBox3.Text)
        Assert.Equal(20D, Num(reopened.PrintTab, "HT").Value)
        Assert.Equal(4D, Num(reopened.MediaTab, "LW").Value)
        Assert.Equal("PRINTER01", reopened.CommTab.Controls("NTN").Text)
        Assert.True(reopened.ToolBar2.Buttons(1).Enabled)
        reopened.Dispose()
        File.Delete(saved)
    End Sub

    <Fact>
    Public Sub ForeignFileUnknownModelAndStoppedPrinterAreReported()
        Dim notes As String = TempFile("notes.cfg"), oneline As String = TempFile("oneline.cfg"), modelonly As String = TempFile("modelonly.cfg")
        Dim main As Form1, designed As Integer
        Using printer As New StandIn()
            main = Program.Start()
            designed = main.MediaTab.Controls.Count

            ' A file that is not a configuration file is refused and the tabs stay as they are.
            File.WriteAllText(notes, "shopping list" & vbCrLf & "milk" & vbCrLf)
            File.WriteAllText(oneline, "hello")
            File.WriteAllText(modelonly, "N4208" & vbCrLf)
            For Each name As String In New String() {notes, oneline, modelonly}
                Dim messages As List(Of String) = OpenFile(main, name)
                Assert.Equal(New String() {"This is not a configuration file for a known printer."}, messages.ToArray())
                Assert.True(MyGlobals.InvalidFile)
                Assert.Equal(designed, main.MediaTab.Controls.Count)
            Next

            ' The printer stops answering: COM1 still points at its port, nothing listens there.
            Dim port As String = Environment.GetEnvironmentVariable("CONFIGDB_COM1")
            printer.Dispose()
            Environment.SetEnvironmentVariable("CONFIGDB_COM1", port)
            Using answers As New Answers()
                Program.ClickToolbar(main, 0)
                Assert.Equal(New String() {"Unable to communicate with printerCheck serial connection and retry.",
                                           "Error communicating with printer." & vbCrLf & "Check serial connection and try again."}, answers.Messages.ToArray())
            End Using
            Assert.True(CBool(Field(main, "ReadError")))
            Assert.Equal(designed, main.MediaTab.Controls.Count)
        End Using
        Using printer As New StandIn()
            ' A printer whose model the database lacks.
            Dim known As String = main.PrinterData(0).Model
            main.PrinterData(0).Model = "N4200"
            Using answers As New Answers()
                Program.ClickToolbar(main, 0)
                Assert.Single(answers.Messages)
                Assert.StartsWith("Unknown printer type.", answers.Messages(0))
            End Using
            Assert.Equal(designed, main.MediaTab.Controls.Count)
            main.PrinterData(0).Model = known
            main.Dispose()
        End Using
        File.Delete(notes)
        File.Delete(oneline)
        File.Delete(modelonly)
    End Sub

    <Fact>
    Public Sub ConfigLabelHeadingsSetWhatTheyName()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            main.TabControl1.SelectedTab = main.CommTab
            Dim label As String = String.Join(vbCrLf, "CONFIGURATION LABEL", "PRINTER KEY:", "0011AABB", "NIC ADAPTER:", "NOT INSTALLED",
                                              "WLAN:", "MODE:", "DIRECTORY:", "D  DRAM", "OPTIONAL LANGUAGES:", "NONE", " CONFIGURATION LABEL END", "")
            Program.CallPrivate(main, "ParseConfigRegExp", label)
            Assert.False(main.ToolBar2.Buttons(5).Visible)
            Assert.Equal("0011AABB", MyGlobals.PrinterKey)
            Assert.False(MyGlobals.networkvalid)
            Assert.False(main.LANConfig.Visible)
            Assert.True(MyGlobals.WirelessDetected)
            Assert.False(MyGlobals.ModuleTypes)
            Assert.Equal(0, main.PrinterLanguagesCount)

            ' A heading counts only as a line of its own: "iPH: 1" is not the iPH: heading.
            label = String.Join(vbCrLf, "CONFIGURATION LABEL", "iPH: 1", "NIC ADAPTER:", "INTERNAL WIRED ETHERNET", "WLAN:", "NOT INSTALLED",
                                "DIRECTORY:", "A  FLASH", "OPTIONAL LANGUAGES:", "FRANCAIS", "DEUTSCH", " CONFIGURATION LABEL END", "")
            Program.CallPrivate(main, "ParseConfigRegExp", label)
            Assert.False(main.ToolBar2.Buttons(5).Visible)
            Assert.True(MyGlobals.networkvalid)
            Assert.True(main.LANConfig.Visible)
            Assert.False(MyGlobals.WirelessDetected)
            Assert.True(MyGlobals.ModuleTypes)
            Assert.Equal(2, main.PrinterLanguagesCount)
            Assert.Equal("FRANCAIS", main.PrinterLanguages(0))
            Assert.Equal("DEUTSCH", main.PrinterLanguages(1))
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub MnemonicsMatchTheirPrefixAndRangesFollowTheModel()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Assert.True(Found(main, "MT", "UMM", "MTD"))
            Assert.Equal("Metric", main.UnitsOfMeasure)
            Assert.True(Found(main, "MT", "UMI", "MTT"))
            Assert.Equal("Imperial", main.UnitsOfMeasure)
            Assert.False(Found(main, "pS", "PSI"))
            Assert.False(Found(main, "NTI", "NTN1"))
            Assert.True(Found(main, "NTI", "NTN1", "NTI192.168.000.001"))
            Assert.False(Found(main, "SPAB", "SPAC1"))
            Assert.True(Found(main, "SPAB", "SPAB1"))

            main.PrinterData(0).slewspeedhigh = 9
            main.PrinterData(0).feedspeedhigh = 7
            main.PrinterModel = "N4208"
            Program.CallPrivate(main, "UpdateRanges")
            Assert.Equal(4.1D, main.maxwidth)
            Assert.Equal(8.0F, main.maxprintspeed)
            Assert.Equal(9.0F, main.maxslewspeed)
            Assert.Equal(7.0F, main.maxfeedspeed)
            Assert.Equal(4.0F, main.maxbackspeed)
            Assert.Equal(CShort(-100), main.minRowAdj)
            Assert.Equal(CShort(250), main.maxColDPI)
            main.PrinterData(0).headwidth = 2
            main.PrinterModel = "n4208"
            Program.CallPrivate(main, "UpdateRanges")
            Assert.Equal(4.1D, main.maxwidth)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub SpeedLettersReadAndSendTheSameSpeed()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Dim ps As New NumericUpDown With {.Name = "pS", .DecimalPlaces = 1, .Maximum = 30}
            main.PrintTab.Controls.Add(ps)
            Dim sent = Function() As String
                           Program.CallPrivate(main, "ConfigurePrinter")
                           Return main.configurestring
                       End Function
            For Each pair As String In New String() {"A10", "I50", "W120", "X130", "Y140", "Z150", "a160", "b170", "e200", "j250"}
                Assert.Equal(pair.Substring(1), Program.CallPrivate(main, "GetNumericData", "pS" & pair.Substring(0, 1), "ips"))
            Next
            For Each letter As Char In "ABCDEFGHIJKLMNOPQRSTUVWXYZabcde"
                ps.Value = CDec(Program.CallPrivate(main, "GetNumericData", "pS" & letter, "ips")) / 10
                Assert.Equal(MyGlobals.STX & "KcpS" & letter & ";" & vbCrLf, sent())
            Next
            Assert.Equal("0", Program.CallPrivate(main, "GetNumericData", "pS?", "ips"))
            Assert.Equal("-15", Program.CallPrivate(main, "GetNumericData", "CA-1.5", "inch"))
            Assert.Equal("7E", Program.CallPrivate(main, "GetNumericData", "FC7E", "hex"))

            ' In metric the box holds mm/sec: 127 mm/sec is 5 in/sec.
            GetType(Form1).GetField("currentUM", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(main, "Metric")
            ps.DecimalPlaces = 0
            ps.Maximum = 400
            ps.Value = 127
            Assert.Equal(MyGlobals.STX & "KcpSI;" & vbCrLf, sent())
            ps.Value = 330
            Assert.Equal(MyGlobals.STX & "KcpSX;" & vbCrLf, sent())
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub WiFiSecurityEnablesItsFieldsAndKeysTakeHexOnly()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Dim rows() As String = {"WSS", "WS1", "WSP", "WSU"}
            For i As Integer = 0 To rows.Length - 1
                main.MnemonicData(i) = New Form1.Mnemonics With {.MnemonicKey = i + 1, .Mnemonic = rows(i), .MnemonicName = "Wireless " & rows(i),
                                                                 .ConfigArea = "Comms", .ControlType = If(i = 0, "List", "Text")}
            Next
            main.mnemonic_count = 4
            main.Selections = {"Disable", "WEP128", "WEP64", "WPA-LEAP", "WPA-PSK"}
            main.CommandValue = {"WSS0", "WSS2", "WSS1", "WSS4", "WSS3"}
            main.SelectionsKey = New Object() {1, 1, 1, 1, 1}
            main.selections_count = 5
            main.PtrResponseString = "KcWSS1;WS1ABCD;WSPsecret;WSUuser;" & vbCr
            Program.CallPrivate(main, "ParseConfigQueryRegExp", main.PtrResponseString)
            Program.CallPrivate(main, "CreateControls")
            Dim wss As ComboBox = Combo(main.CommTab, "WSS")
            Dim ws1 As Control = main.CommTab.Controls("WS1"), wsp As TextBox = CType(main.CommTab.Controls("WSP"), TextBox)
            Assert.Equal("WEP64", wss.Text)
            Assert.Equal("ABCD", ws1.Text)
            Assert.Equal("*"c, wsp.PasswordChar)

            wss.SelectedItem = "WPA-PSK"
            Assert.False(ws1.Enabled)
            Assert.True(wsp.Enabled)
            wss.SelectedItem = "Disable"
            Assert.False(wsp.Enabled)
            wss.SelectedItem = "WEP64"
            Assert.True(ws1.Enabled)
            Assert.Equal(90, ws1.Width)
            Assert.False(main.CommTab.Controls("WSU").Enabled)

            Using answers As New Answers("OK")
                ws1.Text = "ABCDG"
                Assert.Equal(New String() {"Invalid character"}, answers.Messages.ToArray())
            End Using
            Assert.Equal("ABCD", ws1.Text)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub FullHeadWidthIsSentAsTheFullWidthCode()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Using answers As New Answers()
                Program.ClickToolbar(main, 0)
            End Using
            Dim lw As NumericUpDown = Num(main.MediaTab, "LW")
            lw.Value = 4.1D
            Using answers As New Answers("No")
                Program.ClickToolbar(main, 1)
            End Using
            Assert.Contains("KcUMI;MTD;LW9999;pSI;HT10;PEY;FC7E;CCS;NTI192.168.010.020;NTNPRINTER01;", printer.Lines())
            lw.Value = 4.06D
            Program.CallPrivate(main, "ConfigurePrinter")
            Assert.StartsWith(MyGlobals.STX & "KcUMI;MTD;LW406;", main.configurestring)

            ' A printer set to millimetres: the full width is 104.1 on the control.
            Combo(main.Configuration, "UM").SelectedItem = "Metric"
            Using answers As New Answers("No")
                Program.ClickToolbar(main, 1)
            End Using
            Using answers As New Answers()
                Program.ClickToolbar(main, 0)
            End Using
            lw = Num(main.MediaTab, "LW")
            Assert.Equal(104.1D, lw.Maximum)
            lw.Value = 104.1D
            Program.CallPrivate(main, "ConfigurePrinter")
            Assert.StartsWith(MyGlobals.STX & "KcUMM;MTD;LW9999;", main.configurestring)
            lw.Value = 104D
            Program.CallPrivate(main, "ConfigurePrinter")
            Assert.StartsWith(MyGlobals.STX & "KcUMM;MTD;LW1040;", main.configurestring)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub ChoiceAtTheStartOfTheSelectionsIsSent()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Dim mt As New ComboBox With {.Name = "MT"}
            mt.Items.AddRange(New Object() {"Direct Thermal", "Thermal Transfer"})
            main.MediaTab.Controls.Add(mt)
            main.Selections = {"Direct Thermal", "Thermal Transfer"}
            main.CommandValue = {"MTD", "MTT"}
            main.SelectionsKey = New Object() {2, 2}
            main.selections_count = 2
            mt.SelectedItem = "Direct Thermal"
            Program.CallPrivate(main, "ConfigurePrinter")
            Assert.Equal(MyGlobals.STX & "KcMTD;" & vbCrLf, main.configurestring)
            mt.SelectedItem = "Thermal Transfer"
            Program.CallPrivate(main, "ConfigurePrinter")
            Assert.Equal(MyGlobals.STX & "KcMTT;" & vbCrLf, main.configurestring)
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub SavedFileKeepsAccentedText()
        Dim saved As String = TempFile("accented.cfg")
        Dim name As String = "IMPRESORA-" & ChrW(209) & ChrW(201)
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Using answers As New Answers()
                Program.ClickToolbar(main, 0)
            End Using
            main.CommTab.Controls("NTN").Text = name
            Using answers As New Answers(saved)
                main.MenuItem3.PerformClick()
            End Using
            main.Dispose()
        End Using
        Dim reopened As Form1
        Using answers As New Answers("OK")
            reopened = Program.Start()
        End Using
        Using answers As New Answers(saved)
            reopened.MenuItem2.PerformClick()
        End Using
        Assert.False(MyGlobals.InvalidFile)
        Assert.Equal(name, reopened.CommTab.Controls("NTN").Text)
        reopened.Dispose()
        File.Delete(saved)
    End Sub

    <Fact>
    Public Sub LongConfigurationIsSentWholeOverTheSerialPort()
        Using printer As New StandIn()
            Dim main As Form1 = Program.Start()
            Using answers As New Answers()
                Program.ClickToolbar(main, 0)
            End Using
            ' 312 settings of seven characters each, every one with its own two-letter mnemonic.
            For Each first As Char In "QRVXYZ"
                For Each second As Char In "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz"
                    main.MediaTab.Controls.Add(New NumericUpDown With {.Name = first & second, .Maximum = 9999, .Value = 1000})
                Next
            Next
            Using answers As New Answers("No")
                Program.ClickToolbar(main, 1)
                Assert.Equal(New String() {"Do you want to save the configuration just sent?"}, answers.Messages.ToArray())
            End Using
            Assert.Contains(printer.Lines(), Function(l) l.StartsWith("KcUMI;MTD;LW400;QA1000;QB1000;"))
            ' The stand-in logs only the start of a command: ask it for the settings it now holds.
            Using client As New Net.Sockets.TcpClient("127.0.0.1", CInt(Environment.GetEnvironmentVariable("CONFIGDB_COM1")))
                Dim line As Net.Sockets.NetworkStream = client.GetStream()
                Dim query() As Byte = Text.Encoding.ASCII.GetBytes(ChrW(2) & "KcQQQ;" & vbCr)
                line.Write(query, 0, query.Length)
                Dim reply As New Text.StringBuilder
                Do
                    Dim b As Integer = line.ReadByte()
                    If b < 0 OrElse b = 13 Then Exit Do
                    reply.Append(ChrW(b))
                Loop
                Assert.Contains(";QA1000;QB1000;", reply.ToString())
                Assert.Contains(";Zy1000;Zz1000;", reply.ToString())
            End Using
            main.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub ReadingsBelowTheirRangeShowTheMinimumAndTheRestIsBuilt()
        ' A label width under the 0.25 in minimum.
        Dim saved As String = TempFile("narrow.cfg")
        File.WriteAllText(saved, SavedN4208.Replace("LW400;", "LW010;"))
        Dim main As Form1
        Using answers As New Answers("OK")
            main = Program.Start()
        End Using
        Assert.Empty(OpenFile(main, saved))
        Assert.Equal(0.25D, Num(main.MediaTab, "LW").Value)
        Assert.Equal(10D, Num(main.PrintTab, "HT").Value)
        Assert.Equal("PRINTER01", main.CommTab.Controls("NTN").Text)
        File.Delete(saved)

        ' Resolutions read as 0 take the model's default, or the minimum when its third character is a letter.
        Dim rows() As String = {"EC", "ER"}
        For i As Integer = 0 To 1
            main.MnemonicData(i) = New Form1.Mnemonics With {.MnemonicKey = i + 1, .Mnemonic = rows(i), .MnemonicName = "Resolution " & rows(i),
                                                             .ConfigArea = "Configuration", .ControlType = "Scroll"}
            main.RangesArray(i) = New Form1.Ranges With {.RangesKey = i + 1, .MinRange = 100, .MaxRange = 600, .StepRange = 1, .DecimalPlaces = 0, .RangesUnits = "dpi"}
        Next
        main.mnemonic_count = 2
        main.ranges_count = 2
        main.minColDPI = 150 : main.maxColDPI = 250 : main.minRowDPI = 150 : main.maxRowDPI = 250
        main.PtrResponseString = "KcEC0;ER0;" & vbCr
        Program.CallPrivate(main, "ParseConfigQueryRegExp", main.PtrResponseString)
        For Each model As String In {"MCLASS", "N4208"}
            main.PrinterModel = model
            Using answers As New Answers()
                Program.CallPrivate(main, "CreateControls")
                Assert.Empty(answers.Messages)
            End Using
            Assert.Equal(If(model = "N4208", 203D, 150D), Num(main.Configuration, "EC").Value)
            Assert.Equal(If(model = "N4208", 203D, 150D), Num(main.Configuration, "ER").Value)
        Next
        main.Dispose()
    End Sub

    <Fact>
    Public Sub UnitSwitchKeepsEachValueWithinItsNewLimits()
        Dim main As Form1
        Using answers As New Answers("OK")
            main = Program.Start()
        End Using
        Dim umField As FieldInfo = GetType(Form1).GetField("currentUM", BindingFlags.NonPublic Or BindingFlags.Instance)

        ' Roll length at its 2 in maximum and at its 0.25 in minimum: whole millimetres, within the limits.
        main.MediaTab.Controls.Add(New Label With {.Text = "Roll Length (in)"})
        Dim rl As New NumericUpDown With {.Name = "RL", .DecimalPlaces = 2, .Minimum = 0.25D, .Maximum = 2, .Value = 2}
        main.MediaTab.Controls.Add(rl)
        umField.SetValue(main, "Imperial")
        Program.CallPrivate(main, "UnitOfMeasure_Change", Nothing, EventArgs.Empty)
        Assert.Equal(50.8D, rl.Value)
        Assert.Equal(50.8D, rl.Maximum)
        Assert.Equal("Roll Length (mm)", Caption(main.MediaTab, "RL"))
        Program.CallPrivate(main, "UnitOfMeasure_Change", Nothing, EventArgs.Empty)
        Assert.Equal(2D, rl.Value)
        rl.Value = 0.25D
        Program.CallPrivate(main, "UnitOfMeasure_Change", Nothing, EventArgs.Empty)
        Assert.Equal(6.35D, rl.Value)

        ' A head range of 12.7 to 254 mm goes back to 0.5 to 10 in.
        main.Configuration.Controls.Add(New Label With {.Text = "Head Width (mm)"})
        Dim fhd As New NumericUpDown With {.Name = "FHD", .DecimalPlaces = 1, .Maximum = 254, .Minimum = 12.7D, .Value = 100}
        main.Configuration.Controls.Add(fhd)
        umField.SetValue(main, "Metric")
        Program.CallPrivate(main, "UnitOfMeasure_Change", Nothing, EventArgs.Empty)
        Assert.Equal(0.5D, fhd.Minimum)
        Assert.Equal(10D, fhd.Maximum)
        Assert.Equal(3.94D, Math.Round(fhd.Value, 2))
        Assert.Equal("Head Width (in)", Caption(main.Configuration, "FHD"))
        main.Dispose()
    End Sub

    <Fact>
    Public Sub AddressFieldsKeepDotsOut()
        Dim main As Form1
        Using answers As New Answers("OK")
            main = Program.Start()
        End Using
        Dim ip As New ctlIPAddress()
        main.CommTab.Controls.Add(ip)
        For Each name As String In {"txtField0", "txtField1", "txtField2", "txtField3"}
            Dim field As TextBox = CType(GetType(ctlIPAddress).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ip), TextBox)
            Dim key As New KeyPressEventArgs("."c)
            Program.CallPrivate(ip, "txtField_KeyPress", field, key)
            Application.DoEvents()
            Assert.True(key.Handled, name)
        Next
        main.Dispose()
    End Sub

End Class
