' Sends commands to a printer through one of three routes: a named Windows printer driver, a COM
' serial port or an LPT parallel port. Interogate_Printer picks the route from
' SelectedPrinterDriver and the prefix of HostSelectedPort.Text, then returns the reply it finds
' in the shared PtrResponseString, which QuickCal_Click parses. FindInstalledPrinters fills
' InstalledPrinterList from the installed printer names and enriches it from the registry.
' GetPrinterListIndexValue reads that list, together with the serial and parallel port lists, to
' turn a list view selection into either a driver choice or a port choice, and shows or hides the
' matching host settings controls.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.IO
Imports System.IO.Ports
Imports Microsoft.Win32


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends print_query and returns the printer's reply. A non-empty SelectedPrinterDriver takes
    ''' precedence over the port text. The port routes rely on QueryPrinterS or QueryPrinter to fill
    ''' PtrResponseString. If the port text starts with neither COM nor LPT, nothing is sent and
    ''' whatever PtrResponseString already held is returned.
    ''' </summary>
    Private Function Interogate_Printer(ByVal print_query As String, ByVal query_delay As Integer)

        If Not SelectedPrinterDriver = "" Then
            SendDataToDriver(print_query)
            Threading.Thread.Sleep(query_delay)
            ' The driver route cannot read back, so after waiting query_delay milliseconds this
            ' marker stands in for a reply. QuickCal_Click tests for this exact string to count
            ' the send as complete.
            PtrResponseString = "Unidirectional"
        ElseIf Mid(HostSelectedPort.Text, 1, 3) = "COM" Then
            Try

                StatusBar1.Panels(0).Text = "Sending command to serial port"
                QueryPrinterS(print_query, query_delay)
                ' The status text changes only when a reply arrived, so an empty reply leaves the
                ' "Sending" text on display.
                If PtrResponseString <> "" Then StatusBar1.Panels(0).Text = "Completed sending command to serial port"
            Catch ex As Exception
                MsgBox("Error sending command." & vbCrLf & "Check serial connection and retry", MsgBoxStyle.Critical, DMXMsgBoxTitle)
                ' ReadError is form state, and the LPT branch below also reads it after
                ' QueryPrinter returns.
                ReadError = True
                StatusBar1.Panels(0).Text = ""
            End Try
        ElseIf Mid(HostSelectedPort.Text, 1, 3) = "LPT" Then
            Try

                StatusBar1.Panels(0).Text = "Sending command to parallel port"
                ' For one PrinterCode value, other than one model, the parallel link is treated as
                ' send-only. The data goes out through ParallelSend, and the function returns
                ' early with the marker, skipping QueryPrinter.
                If (PrinterCode = "Toshiba") And (PrinterModel <> "M4206") Then
                    ParallelSend(print_query)
                    Threading.Thread.Sleep(query_delay)
                    PtrResponseString = "Unidirectional"
                    Return PtrResponseString
                End If
                QueryPrinter(print_query, query_delay)
                ' The completion text needs both ReadError false and a non-empty reply, and this
                ' function never clears ReadError itself.
                If ReadError = False Then
                    If PtrResponseString <> "" Then StatusBar1.Panels(0).Text = "Completed sending command to parallel port"
                End If
            Catch ex As Exception
                MsgBox("Error sending command." & vbCrLf & "Check parallel connection and retry", MsgBoxStyle.Critical, DMXMsgBoxTitle)
                ReadError = True
                StatusBar1.Panels(0).Text = ""
            End Try

        End If
        ' All routes end here, and the result is taken from the shared field rather than from a
        ' local.
        Interogate_Printer = PtrResponseString

    End Function

    ''' <summary>
    ''' Sends the quick calibration command and reports the outcome. The 6800 ms delay passes
    ''' through to whichever route is active, so on the driver and send-only routes the wait cursor
    ''' stays for at least that long.
    ''' </summary>
    Private Sub QuickCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuickCal.Click

        Dim PresentPrinterStatus As String
        Dim response As Integer
        Dim send_string As String
        Dim Style As MsgBoxStyle = MsgBoxStyle.OKOnly
        Dim Title As String

        ' STX is a form-level prefix, and the command body after it is K}Q.
        send_string = STX & "K}Q"

        Title = "Quick Calibration"
        response = MsgBox("This will allow you to calibrate " & vbCrLf & _
                "the printer to properly detect your " & vbCrLf & _
                "media for proper print alignment.", Style, Title)
        If response = MsgBoxResult.Ok Then

            Call Threading.Thread.Sleep(100)
            Me.Cursor = Cursors.WaitCursor
            PresentPrinterStatus = Interogate_Printer(send_string, 6800)
            ' For this PrinterCode the status word sits at characters 2 to 5, so a reply of
            ' "xPASS" yields "PASS". A reply matching none of the three words shows no message at
            ' all.
            If PrinterCode = "Nios" Then
                If Mid(PresentPrinterStatus, 2, 4) = "PASS" Then
                    MsgBox("PASSED CALIBRATION", Style, Title)
                ElseIf Mid(PresentPrinterStatus, 2, 4) = "FAIL" Then
                    MsgBox("FAILED CALIBRATION", Style, Title)
                ElseIf Mid(PresentPrinterStatus, 2, 4) = "WARN" Then
                    ' A warning shows the whole reply rather than a fixed message.
                    MsgBox(PresentPrinterStatus, Style, Title)
                End If
            Else
                ' Other printers signal success with a leading "P". Without it, one PrinterCode
                ' and the "Unidirectional" marker still count as complete because no result can be
                ' read back. Anything else, including an empty reply, counts as an abort.
                If Mid(PresentPrinterStatus, 1, 1) = "P" Then
                    MsgBox("PASSED CALIBRATION", Style, Title)
                ElseIf PrinterCode = "Motorola" Then
                    MsgBox("Quick Calibration Complete", Style, Title)
                ElseIf PresentPrinterStatus = "Unidirectional" Then
                    MsgBox("Quick Calibration Complete", Style, Title)
                Else
                    MsgBox("ABORTED CALIBRATION due to communication error", Style, Title)
                    ' The cursor is restored here because Exit Sub skips the reset at the end.
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
            End If
        End If

        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Sends STX, "T" and CR LF through SendDataString, and no reply is awaited.
    ''' </summary>
    Private Sub PrintTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintTest.Click

        Dim send_string As String

        send_string = STX & "T" & vbCrLf
        SendDataString(send_string)

    End Sub

    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        Call SaveHostConn()

    End Sub
    ''' <summary>
    ''' Writes every serial and parallel port setting to DPCU2.ini as one string with no trailing
    ''' newline, replacing any earlier contents. A serial entry is name;baud;word length;control
    ''' codes and a parallel entry is name;control codes, and each entry ends in a colon, e.g.
    ''' "COM1;9600;8;codes:LPT1;codes:".
    ''' </summary>
    Private Sub SaveHostConn()

        ' CurDir is the process working directory at save time, which need not be the program
        ' folder.
        Dim FileName As String = CurDir() & "\DPCU2.ini"
        Dim element As Integer
        Dim SettingsString As String
        Dim NbrofSerialPorts As Integer = SerialPortsList.GetLength(0)
        Dim NbrParallelPorts As Integer = ParallelPortsList.GetLength(0)
        For element = 0 To NbrofSerialPorts - 1
            SettingsString = SettingsString & SerialPortsList(element).PortName & ";" & SerialPortsList(element).PortBaudRate & ";" & SerialPortsList(element).PortWordLength & ";" & SerialPortsList(element).PortControlCodes & ":"
        Next
        For element = 0 To NbrParallelPorts - 1
            SettingsString = SettingsString & ParallelPortsList(element).PortName & ";" & ParallelPortsList(element).PortControlCodes & ":"
        Next
        'write file(wrINI stack)
        Dim TextLine As New System.IO.StreamWriter(FileName)

        ' SettingsString starts as Nothing, so with no ports at all the file ends up empty.
        TextLine.Write(SettingsString)  'write line to file
        TextLine.Close()
        MsgBox("Settings Saved", , "Host Settings")
    End Sub
    ''' <summary>
    ''' End stops the whole application as soon as the form closes.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        End
    End Sub
    ''' <summary>
    ''' Routes a raw string to the Windows printer named in SelectedPrinterDriver through
    ''' RawPrinterHelper. The PrintDialog is never shown; it only carries a PrinterSettings whose
    ''' PrinterName is set to that name.
    ''' </summary>
    Private Sub SendDataToDriver(ByVal data_to_send As String)
        Dim DriverName As String
        Dim psDialog As New PrintDialog()
        DriverName = SelectedPrinterDriver

        psDialog.PrinterSettings = New PrinterSettings()

        'Select printer in the PrintDialog
        psDialog.PrinterSettings.PrinterName = DriverName

        'Send String to the selected printer
        RawPrinterHelper.SendStringToPrinter(psDialog.PrinterSettings.PrinterName, data_to_send)

    End Sub
    ''' <summary>
    ''' Returns the second-column text of the selected list view row. It returns Nothing when no row
    ''' is selected or the row has one column, and with several selected rows the last one wins.
    ''' </summary>
    Private Function GetPrinterDriver()

        Dim lvi As ListViewItem
        Dim printerDlg As New PrintDialog()
        Dim response As String
        Dim thisDriver As String
        Dim itemIndex As Integer
        Dim thisSelected As ListView.SelectedListViewItemCollection = PrinterListview.SelectedItems
        For Each lvi In thisSelected
            response = lvi.SubItems(0).Text
            itemIndex = lvi.SubItems.Count
            If (itemIndex > 1) Then
                thisDriver = lvi.SubItems(1).Text
            End If
        Next lvi
        Return thisDriver

    End Function
    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        MsgBox(mylocale)
    End Sub

#Region " Printer Port Functions "
    Private Sub PrinterListview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrinterListview.Click

        Call GetPrinterListIndexValue()

    End Sub
    ''' <summary>
    ''' Resolves the list view selection into either a printer driver or a host port, and updates
    ''' SelectedPrinterDriver, SelectedPrinterPort, the status bar and the visible settings
    ''' controls. Rows with a second column are driver entries, and rows with only a first column
    ''' are port names.
    ''' </summary>
    Private Sub GetPrinterListIndexValue()
        Dim TotalControls As Integer
        Dim InstPrinterIdx As Integer
        Dim thisPort As String
        Dim FreePortFound As Boolean = False
        Dim Idx As Integer
        Dim IpAddress As String
        Dim lvi As ListViewItem
        Dim PortIndex As Integer
        Dim InstPrinterTotal(100) As String
        Dim TotalElements As Integer
        Dim NoMirovanDriver As Boolean = True
        Dim thisPrinter As String 'get this from listview click
        Dim TotalPorts(60) As String
        Dim TotalSerialPorts As Integer
        Dim TotalParallelPorts As Integer
        Dim Pnumber As Integer
        Dim TotalHWports As Integer
        Dim thisDriver As String = ""
        Dim printSpool As String
        Dim column_count As Integer

        TotalHWports = HWPorts.GetLength(0)
        For Idx = 0 To TotalHWports - 1
            If HWPorts(Idx).InUse = False Then
                ' FreePortFound ends up True if at least one HWPorts entry is not in use.
                FreePortFound = True
            End If
        Next Idx
        ' TotalPorts lists serial names first and parallel names after them, so a COM name's index
        ' here matches its index in SerialPortsList.
        TotalSerialPorts = SerialPortsList.GetLength(0)
        For Idx = 0 To TotalSerialPorts - 1
            TotalPorts(Idx) = SerialPortsList(Idx).PortName
        Next
        InstPrinterIdx = TotalSerialPorts
        TotalParallelPorts = ParallelPortsList.GetLength(0)
        For Idx = 0 To TotalParallelPorts - 1
            TotalPorts(InstPrinterIdx) = ParallelPortsList(Idx).PortName
            InstPrinterIdx = InstPrinterIdx + 1
        Next
        ' Trims TotalPorts to the filled count so unused slots cannot match a search. For example,
        ' 2 serial ports and 1 parallel port leave indexes 0 to 2, and no ports leave an empty
        ' array.
        ReDim Preserve TotalPorts(InstPrinterIdx - 1)

        ' InstPrinterTotal mirrors InstalledPrinterList by position, so an index found in it is
        ' used directly on InstalledPrinterList.
        TotalElements = InstalledPrinterList.GetLength(0)
        For Idx = 0 To TotalElements - 1
            InstPrinterTotal(Idx) = InstalledPrinterList(Idx).InstalledPrinterName
            If InstalledPrinterList(Idx).IsMirovan = True Then
                ' NoMirovanDriver stays True only when no installed printer has IsMirovan set.
                NoMirovanDriver = False
            End If
        Next
        ReDim Preserve InstPrinterTotal(TotalElements - 1)
        ' When no driver was chosen before, the current port text is the fallback selection.
        ' SelectedPrinterDriver is then cleared so that only this click can set a driver.
        If SelectedPrinterDriver = "" And HostSelectedPort.Text <> "None" Then
            thisPort = HostSelectedPort.Text
            thisPrinter = thisPort
            StatusBar1.Panels(1).Text = thisPort
        End If
        SelectedPrinterDriver = "" ' Reset from previous selection

        Dim thisSelected As ListView.SelectedListViewItemCollection = PrinterListview.SelectedItems
        ' With several selected rows, the last one decides thisPrinter and thisDriver.
        For Each lvi In thisSelected
            thisPrinter = lvi.SubItems(0).Text
            If thisPrinter = thisPort Then
                StatusBar1.Panels(1).Text = thisPrinter
            End If
            column_count = lvi.SubItems.Count
            If (column_count > 1) Then
                thisDriver = lvi.SubItems(1).Text
                SelectedPrinterDriver = thisDriver
                SelectedPrinterPort = thisPrinter & ", Port"
            End If
        Next lvi
        ' No IsMirovan printer and every hardware port in use: lock the tabs and stop.
        If NoMirovanDriver = True And FreePortFound = False Then
            MsgBox("There are no free ports and no Mirovan-ZallaDex printer drivers installed." & vbCrLf & _
              "This application requires a free port or a Mirovan-ZallaDex printer driver.", vbCritical, "Printer/Port Error")
            StatusBar1.Panels(1).Text = ""
            ToolBar2.Enabled = False
            Label4.Visible = False
            HostControlCodes.Visible = False
            HostSerialPortBaudRate.Visible = False
            HostSerialPortDataBits.Visible = False
            Label1.Visible = False
            Label2.Visible = False
            Label3.Visible = False
            Label4.Visible = False
            ' Every child control on the three tab pages is disabled, so their commands cannot be
            ' triggered.
            TotalControls = UserFunctions.Controls.Count
            For Idx = 0 To TotalControls - 1
                UserFunctions.Controls(Idx).Enabled = False
            Next Idx
            TotalControls = ModulesTab.Controls.Count
            For Idx = 0 To TotalControls - 1
                ModulesTab.Controls(Idx).Enabled = False
            Next Idx
            TotalControls = LabelSenseTab.Controls.Count
            For Idx = 0 To TotalControls - 1
                LabelSenseTab.Controls(Idx).Enabled = False
            Next Idx
            Exit Sub
        End If
        ' The row's driver text is looked up among installed printer names. A match without
        ' IsMirovan falls back to the first list row as a port. A match with IsMirovan pulls the
        ' IP address, port number and spooling setting for display below.
        PortIndex = Array.IndexOf(InstPrinterTotal, thisDriver)
        If PortIndex <> -1 Then
            If InstalledPrinterList(PortIndex).IsMirovan = False Then
                MsgBox("This is not a Mirovan-ZallaDex Printer. Please re-select" & vbCrLf & _
                InstalledPrinterList(PortIndex).InstalledPrinterName, vbInformation, "Selected Printer Error")
                ' Row 0's text is treated as a port name, and thisDriver is cleared so the port
                ' branch below runs.
                PrinterListview.Items(0).Selected = True
                StatusBar1.Panels(1).Text = PrinterListview.Items(0).Text
                thisPort = PrinterListview.Items(0).Text
                thisPrinter = thisPort
                thisDriver = ""
                SelectedPrinterDriver = ""
            Else
                IpAddress = InstalledPrinterList(PortIndex).IPaddress
                Pnumber = InstalledPrinterList(PortIndex).PortNumber
                printSpool = InstalledPrinterList(PortIndex).printSpooling
            End If
        End If
        ' If the chosen name is neither a known port nor a driver, the first row is used instead:
        ' its driver column if it has one, otherwise its text as a port.
        PortIndex = Array.IndexOf(TotalPorts, thisPrinter)
        If PrinterListview.Items.Count > 0 Then
            If PortIndex = -1 And thisDriver = "" Then
                PrinterListview.Items(0).Selected = True
                If PrinterListview.Items(0).SubItems.Count > 1 Then
                    thisDriver = PrinterListview.Items(0).SubItems(1).Text
                Else
                    thisPrinter = PrinterListview.Items(0).Text
                    PortIndex = Array.IndexOf(TotalPorts, thisPrinter)
                End If
            End If
        End If
        ' Driver branch: the port settings are hidden because the connection goes through the
        ' installed printer.
        If thisDriver <> "" Then
            HostSelectedPort.Visible = False
            HostSerialPortBaudRate.Visible = False
            HostSerialPortDataBits.Visible = False
            Label1.Visible = False
            Label2.Visible = False
            Label3.Visible = False
            Label4.Visible = False
            HostControlCodes.Visible = False
            SelectedPrinterDriver = thisDriver
            ' A TCP/IP printer shows as "driver, address, port number"; otherwise the row's first
            ' column follows the driver name.
            If Len(IpAddress) > 0 Then
                StatusBar1.Panels(1).Text = SelectedPrinterDriver & ", " & IpAddress & ", " & Pnumber

            Else
                StatusBar1.Panels(1).Text = SelectedPrinterDriver & ", " & thisPrinter
            End If
            ' printSpool stays empty when the driver was not found or not flagged, so those cases
            ' show this notice too.
            If printSpool <> "PrintDirect" Then
                MsgBox("Printer driver advanced settings must be set to Print directly to the printer.", vbInformation, "Printer Driver Selected")
            End If
        Else
            ToolBar2.Enabled = True
            ToolBar2.Buttons(0).Enabled = True
            ToolBar2.Buttons(5).Enabled = True
            Label4.Visible = True
            HostControlCodes.Visible = True
            ' COM settings are read by position, which lines up with SerialPortsList because
            ' serial names fill TotalPorts first.
            If UCase(Mid(thisPrinter, 1, 3)) = "COM" Then
                PortIndex = Array.IndexOf(TotalPorts, thisPrinter)
                HostSelectedPort.Text = thisPrinter
                HostSerialPortBaudRate.Text = SerialPortsList(PortIndex).PortBaudRate
                HostSerialPortDataBits.Text = SerialPortsList(PortIndex).PortWordLength
                HostControlCodes.Text = SerialPortsList(PortIndex).PortControlCodes
                HostSerialPortBaudRate.Visible = True
                HostSerialPortDataBits.Visible = True
                Label2.Visible = True
                Label3.Visible = True
            ElseIf UCase(Mid(thisPrinter, 1, 3)) = "LPT" Then
                ' The index comes from the fourth character only, so "LPT1" maps to
                ' ParallelPortsList(0).
                PortIndex = CInt(Val(Mid(thisPrinter, 4, 1)) - 1)
                HostSelectedPort.Text = thisPrinter
                HostControlCodes.Text = ParallelPortsList(PortIndex).PortControlCodes
                HostSerialPortBaudRate.Visible = False
                HostSerialPortDataBits.Visible = False
                Label2.Visible = False
                Label3.Visible = False
            End If
            RefreshMod.Enabled = True
            StatusBar1.Panels(1).Text = thisPrinter
        End If
    End Sub
    ''' <summary>
    ''' Sets SerialPortIndex to the position of HostSelectedPort.Text among the serial port names,
    ''' or -1 if it is not there. Text not starting with COM leaves SerialPortIndex unchanged.
    ''' </summary>
    Private Sub GetSerialPortIndex()

        Dim InstPrinterIdx As Integer
        Dim thisPort As String
        Dim InstPrinterTotal(10) As String
        Dim TotalElements As Integer
        thisPort = HostSelectedPort.Text

        If Mid(thisPort, 1, 3) = "COM" Then
            TotalElements = SerialPortsList.GetLength(0)
            For InstPrinterIdx = 0 To TotalElements - 1
                InstPrinterTotal(InstPrinterIdx) = SerialPortsList(InstPrinterIdx).PortName
            Next
            SerialPortIndex = Array.IndexOf(InstPrinterTotal, thisPort)
        End If

    End Sub
    ''' <summary>
    ''' Builds InstalledPrinterList in three passes: installed printer names, then per-printer
    ''' details from the Print\Printers registry key, then IP address and port number from the
    ''' Standard TCP/IP Port monitor for flagged entries. Each pass has its own Try, so a failure in
    ''' one pass still lets the later passes run on whatever was filled.
    ''' </summary>
    Private Sub FindInstalledPrinters()

        ' Find installed Host printers and port
        ReDim Preserve InstalledPrinterList(100)
        Dim Idx As Integer
        Dim place As Integer
        Dim NbrofSubkeys As Integer
        Dim SubkeyNames() As String
        Dim keyName As String
        Dim PortNames As String()
        Try
            For Idx = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
                ' A network name such as \\server\name splits into "", "", server and name, so
                ' index 2 (the server) goes into PrinterPort and index 3 into the name.
                If Mid(System.Drawing.Printing.PrinterSettings.InstalledPrinters(Idx), 1, 2) = "\\" Then
                    PortNames = (System.Drawing.Printing.PrinterSettings.InstalledPrinters(Idx)).Split("\"c)
                    InstalledPrinterList(place).PrinterPort = PortNames(2)
                    InstalledPrinterList(place).InstalledPrinterName = PortNames(3)
                Else
                    InstalledPrinterList(place).InstalledPrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(Idx)
                End If
                place = place + 1
            Next
            ' Shrinks the list to the printers found. With none, the bound is -1 and the array
            ' becomes empty.
            ReDim Preserve InstalledPrinterList(place - 1)
        Catch ex As Exception
            MsgBox("Error in finding printers." & vbCrLf & ex.ToString, MsgBoxStyle.Information)

        End Try

        Dim MyReg As RegistryKey
        Dim MyInfo As RegistryKey
        Dim NameVal As Array
        Try
            keyName = "System\\CurrentControlSet\\Control\\Print\\Printers"
            MyReg = Registry.LocalMachine.OpenSubKey(keyName, False)
            NbrofSubkeys = MyReg.SubKeyCount()            ' number of printers would be the number of subkeys of Printer section 
            SubkeyNames = MyReg.GetSubKeyNames()           ' get the name of each printer that "Control Panels\Printers" display,
            If Not (MyReg Is Nothing) Then
                For Idx = 0 To NbrofSubkeys - 1
                    MyInfo = MyReg.OpenSubKey(SubkeyNames(Idx), False)
                    NameVal = MyInfo.GetValueNames()
                    For place = 0 To InstalledPrinterList.GetLength(0) - 1
                        ' Entries are matched by the registry Name value, and a match overwrites
                        ' any PrinterPort taken from a network path.
                        If InstalledPrinterList(place).InstalledPrinterName = MyInfo.GetValue("Name") Then
                            InstalledPrinterList(place).PrinterPort = CStr(MyInfo.GetValue("Port"))
                            InstalledPrinterList(place).DriverName = CStr(MyInfo.GetValue("Printer Driver"))
                            InstalledPrinterList(place).ValidPort = False
                            ' The IsMirovan flag depends only on the first seven characters of the
                            ' driver name, compared in upper case.
                            If UCase(Mid(InstalledPrinterList(place).DriverName, 1, 7)) = "MIROVAN" Then
                                InstalledPrinterList(place).IsMirovan = True
                            Else
                                InstalledPrinterList(place).IsMirovan = False
                            End If
                            Dim sKey As RegistryKey = MyInfo.OpenSubKey("DsSpooler")
                            ' The DsSpooler value is what the driver path later compares with
                            ' "PrintDirect". A printer without that subkey keeps no value.
                            If Not (sKey Is Nothing) Then
                                InstalledPrinterList(place).printSpooling = CType(sKey.GetValue("printSpooling"), String)
                                sKey.Close()
                            End If
                        End If
                    Next
                    MyInfo.Close()
                Next
                MyReg.Close()
            End If
        Catch ex As Exception
            MsgBox("Error in finding printers." & vbCrLf & ex.ToString, MsgBoxStyle.Information)
            If Not (MyReg Is Nothing) Then MyReg.Close()
        End Try

        Try 'Find printer ports assigned to installed printer
            ' Each subkey name here is compared with an entry's PrinterPort, so only printers
            ' whose Port value equals a TCP/IP port name get an address.
            keyName = "System\\CurrentControlSet\\Control\\Print\\Monitors\\Standard TCP/IP Port\\Ports"
            MyReg = Registry.LocalMachine.OpenSubKey(keyName, False)
            NbrofSubkeys = MyReg.SubKeyCount()
            SubkeyNames = MyReg.GetSubKeyNames()
            If Not (MyReg Is Nothing) Then
                'cycle thru the values of the Printer "entry"
                For place = 0 To InstalledPrinterList.GetLength(0) - 1
                    ' IP address and port number are looked up only for entries flagged
                    ' IsMirovan. Other entries keep empty values.
                    If InstalledPrinterList(place).IsMirovan Then
                        For Idx = 0 To NbrofSubkeys - 1
                            MyInfo = MyReg.OpenSubKey(SubkeyNames(Idx), False)
                            NameVal = MyInfo.GetValueNames()
                            If InstalledPrinterList(place).PrinterPort = SubkeyNames(Idx) Then
                                InstalledPrinterList(place).IPaddress = CStr(MyInfo.GetValue("IPAddress"))
                                ' CInt turns a missing PortNumber value into 0.
                                InstalledPrinterList(place).PortNumber = CInt(MyInfo.GetValue("PortNumber"))
                            End If
                            MyInfo.Close()
                        Next
                    End If
                Next
                MyReg.Close()
            End If
        Catch ex As Exception
            MsgBox("Error in finding printers." & vbCrLf & ex.ToString, MsgBoxStyle.Information)
            If Not (MyReg Is Nothing) Then MyReg.Close()
        End Try

    End Sub

#End Region

End Class
