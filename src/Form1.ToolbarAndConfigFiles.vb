Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Function GetSelectionText(ByVal finalcommand) 'As String
    
        Dim j As Short = -1
        Dim temp As String

        Do
            ' The search continues past each hit, so when a command value appears more than once
            ' the selection of the last occurrence is returned. With no hit the result is Nothing.
            j = Array.IndexOf(CommandValue, finalcommand, j + 1)
            If j = -1 Then Exit Do
            temp = Selections(j)
            ' Special Exception for EX2
            If (PrinterModel = "EX2" And temp = "Cover") Then
                temp = "Tear"
            End If

        Loop
        Return temp
    End Function
    Private Sub QueryPrinterS(ByVal QueryCommand As String, ByVal data_delay As Integer)
        ' Routine to send queries to printer for configuration mode
        '   serial.com port.

        m_CommPort.Close()  ' Close the com port before opening

        Try

            ' The timer is enabled before writing so its tick can pick up the reply. The Finally
            ' block turns it off on both success and failure.
            tmrReadCommPort.Enabled = True
            'Open the com port 
            m_CommPort.Open(CInt(Mid(HostSelectedPort.Text, 4)), Val(HostSerialPortBaudRate.Text), Val(HostSerialPortDataBits.Text), Rs232.DataParity.Parity_None, Rs232.DataStopBit.StopBit_1, 8192)
            m_CommPort.Write(System.Text.Encoding.ASCII.GetBytes(QueryCommand))  ' We do not add CR since commands are sent with control codes 
            ' The sleep gives the printer data_delay milliseconds to answer. DoEvents then lets a
            ' pending timer tick run on this thread and read the reply into PtrResponseString
            ' before the port is closed.
            System.Threading.Thread.Sleep(data_delay)

            System.Windows.Forms.Application.DoEvents()
            m_CommPort.Close()
        Catch ex As Exception
            progress.Hide()
            Dim msg As String = "Unable to communicate with printerCheck serial connection and retry."
            MessageBox.Show(msg, SOLDANEXMsgBoxTitle, MessageBoxButtons.OK)
            ReadError = True
            StatusBar1.Panels(0).Text = ""
        Finally
            tmrReadCommPort.Enabled = False
        End Try


    End Sub
    Private Sub tmrReadCommPort_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrReadCommPort.Tick
        Dim InputData As String

        Try
            ' Bytes are read one at a time until Read returns -1. Any exception ends the read
            ' silently and whatever arrived is kept. If nothing arrived, PtrResponseString becomes
            ' Nothing.
            While m_CommPort.Read(1) <> -1
                Dim j As Integer = m_CommPort.InputStream(0)
                InputData &= Chr(j)
            End While
        Catch ex As Exception

        Finally
            m_CommPort.Close()
            tmrReadCommPort.Enabled = False
        End Try
        PtrResponseString = InputData
    End Sub
    Private Sub CheckForPorts()
        Dim i As Short

        ' Only COM1 to COM4 are probed, and each probe opens and closes the port.
        For i = 1 To 4
            If IsPortAvailable(i) Then
                HostSelectedPort.Items.Add("COM" & CStr(i))
            End If
        Next i

    End Sub

    Private Function IsPortAvailable(ByVal ComPort As Short) As Boolean

        'Rather then having the Microsoft serial control cause fatal errors
        '  when the port is not available, we will simply suppress the 
        '  error text.
        m_CommPort.Close()  ' Close the com port before opening

        Try

            'Open the com port 
            m_CommPort.Open(ComPort, 9600, 8, Rs232.DataParity.Parity_None, Rs232.DataStopBit.StopBit_1, 4096)
            m_CommPort.Close()
            Return (True)
        Catch
            Return (False)
        End Try

    End Function

    Private Sub HostSelectedPort_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HostSelectedPort.SelectedIndexChanged
        ' The control-code box is left as it is for "None" and is shown only when a port is
        ' picked.
        If HostSelectedPort.Text = "None" Then
            HostSerialPortBaudRate.Visible = False
            HostSerialPortDataBits.Visible = False
            Label2.Visible = False
            Label3.Visible = False

        Else
            If Mid(HostSelectedPort.Text, 1, 3) = "LPT" Then
                LPTPORT = HostSelectedPort.Text
                selectedport = "LPT"
                HostSerialPortBaudRate.Visible = False
                Label2.Visible = False
                Label3.Visible = False
                HostSerialPortDataBits.Visible = False
                If OSInUse < 2 Then
                    MsgBox("Parallel port bi-directional use is restricted to Windows 2000 and above." & vbCrLf & _
                                    "Parallel port cannot be connected to a printer driver" & vbCrLf & _
                                    "E-Class printers are only able to use the serial port.", MsgBoxStyle.Information)
                End If
            Else
                selectedport = "COM"
                ' Port number, baud rate and data bits are stored when the port is picked.
                ' Changing only the baud or data-bit boxes does not update these values here.
                ComPortNumber = Mid(HostSelectedPort.Text, 4)
                ComPortBaud = Val(HostSerialPortBaudRate.Text)
                ComPortDataBits = HostSerialPortDataBits.Text
                HostSerialPortBaudRate.Visible = True
                HostSerialPortDataBits.Visible = True
                Label2.Visible = True
                Label3.Visible = True
            End If
            HostControlCodes.Visible = True
            Label4.Visible = True
        End If
    End Sub

    Private Function FindData(ByVal MyPattern As String, ByVal DataOffset As Short, _
                            ByVal ResponseString As String, ByVal DataToPrint As Short) 'As String
        ' Function to find matching data from response string.
        ' data_offset = offset of the parameter from the regexp parsed string.
        ' Response string = raw data read from the printer data.
        ' data_to_print = length to copy to the result.

        ' Declarations
        Dim myMatch As Match
        Dim myMC As MatchCollection
        Dim MyRegExp As Regex
        ConfigLabelSearch = ""

        Try

            ' Creates the Regular Expression class instance with the pattern
            '  string 
            MyRegExp = New System.Text.RegularExpressions.Regex(MyPattern)

        Catch Exp As Exception

            ' Displays a Visual Basic message box containing the regular
            '  expressions exception text. 
            MsgBox("An error was encountered when " & _
                   "attempting to parse the source text. This is " & _
                   "often caused by an invalid regex pattern.  " & _
                   "Check your expression and try again. " & _
                   "Exp.Msg=" & Exp.Message, MsgBoxStyle.Critical, Me.Text)
            ' An invalid pattern returns Nothing here, unlike the empty string returned when the
            ' pattern is valid but nothing matches.
            Exit Function
        End Try

        ' Creates an instance of the Match object with the matching return
        '  type from the Matches method.
        myMC = MyRegExp.Matches(ResponseString)

        ' Iterates through all of the matches that are found.
        For Each myMatch In myMC
            ConfigLabelSearch = ""
            ' Match.Index is zero-based but Mid is one-based, so a DataOffset of 1 starts at the
            ' first matched character. Example: a match at index 10 with DataOffset 3 and
            ' DataToPrint 4 copies zero-based characters 12 to 15 and appends ";". Each match
            ' overwrites the previous one, so only the last match is returned.
            ConfigLabelSearch = Mid(ResponseString, myMatch.Index + DataOffset, DataToPrint) & ";"
        Next myMatch

        Return (ConfigLabelSearch)

    End Function
    ''' <summary>
    ''' The parameter counter hides the form-level field of the same name. The result is left in
    ''' MnemonicFound rather than returned.
    ''' </summary>
    Private Sub FindMnemonic(ByVal counter)
        ' Function full sequential search of read configuration parameters 
        '    against existing database.
        Dim i As Short
        MnemonicFound = False
        ' Addition to program to determine if unis of measure is En or Met
        ' English and metric penables some addditional commands on the 
        ' EX2 printer.
        For i = 0 To QueryStringsCount - 1

            ' Exit For stops the scan at the first hit, so UnitsOfMeasure reflects only UM entries
            ' before it. If none is seen, the previous value stays.
            If (Mid(QueryStrings(i), 1, 2) = "UM") Then
                If Mid(QueryStrings(i), 1, 3) = "UMI" Then
                    UnitsOfMeasure = "Imperial"
                ElseIf Mid(QueryStrings(i), 1, 3) = "UMM" Then
                    UnitsOfMeasure = "Metric"
                End If
            End If

            ' The first two characters must always match. SP also needs the first four to match,
            ' and PP, SN, RI, NT and WE need the first three. Any other prefix counts as found on
            ' the two-character match alone.
            If (Mid(QueryStrings(i), 1, 2) = Mid(MnemonicData(counter).Mnemonic, 1, 2)) Then
                If Mid(MnemonicData(counter).Mnemonic, 1, 2) = "SP" Then
                    If (Mid(QueryStrings(i), 1, 4) = Mid(MnemonicData(counter).Mnemonic, 1, 4)) Then
                        MnemonicFound = True
                        Exit For
                    End If

                ElseIf Mid(MnemonicData(counter).Mnemonic, 1, 2) = "PP" Then
                    If (Mid(QueryStrings(i), 1, 3) = Mid(MnemonicData(counter).Mnemonic, 1, 3)) Then
                        MnemonicFound = True
                        Exit For
                    End If
                ElseIf Mid(MnemonicData(counter).Mnemonic, 1, 2) = "SN" Then
                    If (Mid(QueryStrings(i), 1, 3) = Mid(MnemonicData(counter).Mnemonic, 1, 3)) Then
                        MnemonicFound = True
                        Exit For
                    End If
                ElseIf Mid(MnemonicData(counter).Mnemonic, 1, 2) = "RI" Then
                    If (Mid(QueryStrings(i), 1, 3) = Mid(MnemonicData(counter).Mnemonic, 1, 3)) Then
                        MnemonicFound = True
                        Exit For
                    End If
                ElseIf Mid(MnemonicData(counter).Mnemonic, 1, 2) = "NT" Then
                    If (Mid(QueryStrings(i), 1, 3) = Mid(MnemonicData(counter).Mnemonic, 1, 3)) Then
                        MnemonicFound = True
                        Exit For
                    End If
                ElseIf Mid(MnemonicData(counter).Mnemonic, 1, 2) = "WE" Then
                    If (Mid(QueryStrings(i), 1, 3) = Mid(MnemonicData(counter).Mnemonic, 1, 3)) Then
                        MnemonicFound = True
                        Exit For
                    End If
                Else
                    MnemonicFound = True
                    Exit For
                End If
            End If
        Next
    End Sub
    Private Function GetNumericData(ByVal PtrCommand, ByVal hexstatus) 'As String
        ' Search for hash code in tuple with mnemonic found in query
        '  mnemonic list.
        ' The GetNumericData subroutine looks for numeric data in a command.
        '  numbers must be a complete number (including possible decimal pts.) or
        '  this subroutine won't catch it. This routine is for complete numbers
        '  only (also called out as processing integers). Integers are save as
        '  is since it is not known what their significance entails.
        '  All other data is processed as data and converted to a measurable format
        '    for the printer.

        Dim i, lenctr As Short
        Dim temp As Short
        Dim CorrectedHex As String

        If (Mid(PtrCommand, 1, 2) = "SS") Or (Mid(PtrCommand, 1, 2) = "pS") Or _
            (Mid(PtrCommand, 1, 2) = "BS") Or (Mid(PtrCommand, 1, 2) = "FS") Then
            temp = Asc(Mid(PtrCommand, 3, 1))
            If (temp >= Asc("A") And temp <= Asc("W")) Then
                ' The third letter encodes a number. A to W step by 5 from 10 (A=10, C=20, W=120),
                ' X to Z step by 10 from 130 (Y=140), and a to j step by 10 from 160 (b=170,
                ' j=250). Any other character leaves i at 0, giving "0".
                i = (5 * (temp - Asc("A")) + 10)
            ElseIf (temp >= Asc("X") And temp <= Asc("Z")) Then
                i = (10 * (temp - Asc("X")) + 130)
            ElseIf (temp >= Asc("a") And temp <= Asc("j")) Then
                i = (10 * (temp - Asc("a")) + 160)
            End If
            CorrectedHex = CStr(i)
        Else

            lenctr = Len(PtrCommand)
            If (hexstatus = "hex") Then
                ' Hex values are taken as the last two characters of the command.
                CorrectedHex = Mid(PtrCommand, lenctr - 1)
            Else
                ' Digits and "-" are kept in their original order and everything else is dropped,
                ' so "ab-1.5" gives "-15". If neither appears the result is Nothing.
                For i = 1 To lenctr
                    ' If byte in question is a digit add it to the while string
                    If Char.IsDigit(Mid(PtrCommand, i, 1)) = True Then
                        CorrectedHex &= Mid(PtrCommand, i, 1)
                    ElseIf Mid(PtrCommand, i, 1) = "-" Then
                        CorrectedHex &= Mid(PtrCommand, i, 1)
                    End If
                Next
            End If
        End If
        Return CorrectedHex
    End Function

    Private Function GetDataCommand(ByVal PtrCommand) 'As String

        ' GetDataCommand - Pulls only the data command out of the overall
        ' command which includes the header.
        '  Normal data termination is a ";" (semicolon).

        ' Declarations
        Dim i As Short = 1
        Dim command As String

        If PtrCommand <> "" Then
            ' The loop stops only at a ";", so callers must pass text that contains one. The
            ' characters before the first ";" are returned. Empty input returns Nothing.
            While Mid(PtrCommand, i, 1) <> ";"
                command &= Mid(PtrCommand, i, 1)
                i += 1
            End While
            Return (command)
        End If

    End Function
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' Button3 and Button4 toggle each other so that exactly one is enabled, and labelsense
        ' follows Panel1.Enabled.
        Panel1.Enabled = True
        Button4.Enabled = True
        Button3.Enabled = False
        labelsense = True

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Button3.Enabled = True
        Panel1.Enabled = False
        Button4.Enabled = False
        labelsense = False

    End Sub

    Private Sub Button3_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.MouseEnter
        Me.Button3.ForeColor = Color.Red
    End Sub

    Private Sub Button3_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.MouseLeave
        Me.Button3.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' End stops the application at once without raising the form's closing events.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        End
    End Sub

    Private Sub ToolBar2_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar2.ButtonClick
        Dim temp As String
        Dim retval As Integer
        temp = HostSelectedPort.SelectedItem
        ' Process every button in the toolbar and the menu items
        Select Case Me.ToolBar2.Buttons.IndexOf(e.Button)

            Case 0
                Call GetDataFromPrinter()

            Case 1
                If (temp) <> HostSelectedPort.SelectedItem Then
                    MsgBox(temp & " is no longer available. Re-check host ports")
                    Exit Select
                End If
                Call ConfigurePrinter()
                If InvalidIP = True Then
                    ' The flag is cleared here so the next send is not blocked by this failure.
                    InvalidIP = False
                    Exit Select
                End If

                If SelectedPrinterDriver <> "" Then
                    SendDataToDriver(configurestring)
                Else

                    Call CheckPorts()
                    If Mid(HostSelectedPort.Text, 1, 3) = "COM" Then
                        If CheckComStatus() = True Then
                            Dim writebuffer(Len(configurestring)) As Byte
                            Dim leng As Integer
                            Dim k As Integer
                            leng = Len(configurestring)
                            For k = 0 To leng - 1
                                ' Each character becomes one byte through Asc, which uses the
                                ' current ANSI code page.
                                writebuffer(k) = Asc(Mid(configurestring, k + 1, 1))
                            Next
                            ' This trims the buffer to leng + 1 elements, and SerialSendBytes is
                            ' told to send leng bytes.
                            ReDim Preserve writebuffer(leng)
                            SerialSendBytes(writebuffer, leng)
                        Else
                            MsgBox("Check Printer Status. Unable to open com port", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                        End If
                    ElseIf Mid(HostSelectedPort.Text, 1, 3) = "LPT" Then
                        Dim i, j As Integer
                        j = Len(configurestring)
                        For i = 1 To j
                            ' The parallel port is fed one byte per call.
                            ParallelSendBytes(Asc(Mid(configurestring, i, 1)))
                        Next
                    End If
                End If
                ' set control codes - 0 = classic control codes set
                SelectControlCodes(controlcodesindex)
                retval = MsgBox("Do you want to save the configuration just sent?", MsgBoxStyle.YesNo, "Save Configuration")
                If retval = MsgBoxResult.Yes Then
                    SaveCurrentConfig()
                End If

            Case 2
                OpenSavedConfig()
            Case 3
                SaveCurrentConfig()
            Case 4
                SaveHostConn()
            Case 5
                ShowPrintheadData()
            Case 6
                UnlockFeature()

        End Select
    End Sub

    Public Sub SaveConfigFile(ByVal FileToSave As String)
        'Declarations
        Dim configfile As FileStream
        Dim binarystream As BinaryWriter
        Dim binarybyte As Byte
        Dim i As Integer
        Dim j As Integer
        configfile = New FileStream(FileToSave, FileMode.[Create])
        binarystream = New BinaryWriter(configfile)

        'Build the configuration string for saving.

        ' Add a the originally queried string to the configuration to
        '  use later in writing the configuration back to the printer.
        Me.configurestring = PrinterModel & vbCrLf & TextBox3.Text & vbCrLf & configurestring
        Me.configurestring &= vbCrLf & "Version 1.1" & vbCrLf & Application.ProductVersion
        j = Len(configurestring)
        For i = 1 To j
            ' One byte is written per character, through Asc in the ANSI code page.
            binarybyte = Asc(Mid(configurestring, i, 1))
            binarystream.Write(binarybyte)
        Next
        configfile.Close()
        binarystream.Close()

    End Sub


    Public Sub OpenConfigFile(ByVal FileToOpen As String)
        ' Open a previously saved configuration file

        Dim file As StreamReader
        Dim Tokens() As String
        Dim retval As Integer

        ' SaveConfigFile writes one byte per character through Asc, in the ANSI code page, so the
        ' file is read back in the same code page.
        retval = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ANSICodePage
        file = New StreamReader(FileToOpen, System.Text.Encoding.GetEncoding(retval))

        InvalidFile = False

        ' Five slots are allocated but only the first four are used, as PrinterLanguagesCount
        ' says.
        ReDim PrinterLanguages(4)
        PrinterLanguages(0) = "FRANCAIS"
        PrinterLanguages(1) = "ITALIANO"
        PrinterLanguages(2) = "DEUTSCH"
        PrinterLanguages(3) = "ESPA" & Chr(209) & "OL" ' ESPAÑOL
        PrinterLanguagesCount = 4

        configurestring = file.ReadToEnd
        file.Close()

        ' Splitting on CR alone leaves the LF of each CR LF at the start of the next token, which
        ' is why later tokens are read from their second or third character on.
        Tokens = configurestring.Split(CChar(vbCr))
        ' A file of fewer than three lines reads as empty lines, so ParseVersionString refuses it.
        If Tokens.Length < 3 Then Tokens = New String() {"", "", ""}

        ' The query list is reset to 201 empty slots before the file's queries are parsed into it.
        ReDim QueryStrings(200)
        QueryStringsCount = 0
        ' If this call leaves InvalidFile set, loading stops before the query strings are parsed
        ' and the controls rebuilt.
        ParseVersionString("Ver: " & Tokens(0) & " " & Mid(Tokens(1), 2), True)
        If InvalidFile = True Then Return

        PtrResponseString = Mid(configurestring, 8)
        ParseConfigQueryRegExp(Mid(Tokens(2), 3))
        ReadDatabase()
        UpdateRanges()
        CreateControls()

    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        SaveCurrentConfig()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        OpenSavedConfig()
    End Sub

    Private Sub SelectControlCodes(ByVal selection)
        ' set the control codes according to the user request via the menu entry.
        Dim noofports As Integer

        ' Only 0, 1 and 2 change the codes, and 0 and 1 differ only in DMXCR (13 against 124). Any
        ' other value leaves the codes as they are but still records the current box text against
        ' the port.
        Select Case selection
            Case 2  'E-class control codes
                SOH = Chr(1)    ' 1
                STX = Chr(2)    ' 2
                DMXCR = Chr(13)     '13
                CNTBY = Chr(94)     '^
                Me.HostControlCodes.SelectedIndex = selection
            Case 0
                SOH = Chr(94)   '94
                STX = Chr(126)  '126
                DMXCR = Chr(13) '13
                CNTBY = Chr(64) '64
                Me.HostControlCodes.SelectedIndex = selection
            Case 1  'E-class control codes
                SOH = Chr(94)   '94
                STX = Chr(126)  '126
                DMXCR = Chr(124)    '124
                CNTBY = Chr(64) '64
                Me.HostControlCodes.SelectedIndex = selection
        End Select

        ' The chosen set is stored against the port-list entry whose name matches the full port
        ' text.
        If UCase(Mid(HostSelectedPort.Text, 1, 3)) = "COM" Then
            noofports = SerialPortsList.GetLength(0)
            ' The loop variable is the form-level counter field, so whatever counter held before
            ' this call is overwritten.
            For counter = 0 To noofports - 1
                If HostSelectedPort.Text = SerialPortsList(counter).PortName Then
                    SerialPortsList(counter).PortControlCodes = Me.HostControlCodes.Text
                End If
            Next
        ElseIf UCase(Mid(HostSelectedPort.Text, 1, 3)) = "LPT" Then

            noofports = ParallelPortsList.GetLength(0)
            For counter = 0 To noofports - 1
                If HostSelectedPort.Text = ParallelPortsList(counter).PortName Then
                    ParallelPortsList(counter).PortControlCodes = Me.HostControlCodes.Text
                End If
            Next
        End If

    End Sub
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        ' Display the about form when INFO menu item is selected.
        Dim AboutPopUp As New AboutBox
        AboutPopUp.Show()

    End Sub
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Dim path As String
        path = "www.labelprinters.example"
        System.Diagnostics.Process.Start(path)
    End Sub
    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        Dim path As String
        path = "www.labelprinters.example"
        System.Diagnostics.Process.Start(path)
    End Sub
    Private Sub RefreshMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshMod.Click
        ' fastMod chooses between the ListView and the ListBox with its label, and only one of
        ' them is visible.
        If fastMod = True Then
            Call QueryModules_exp()
            Me.ListView1.Visible = True
            Me.ListBox1.Visible = False
            Me.Label9.Visible = False
        Else
            Call QueryModules()
            Me.ListView1.Visible = False
            Me.ListBox1.Visible = True
            Me.Label9.Visible = True
        End If
        ' The button falls back to TextToUse when the translated text is empty.
        If StringData(21).TranslatedText <> "" Then
            Me.RefreshMod.Text = StringData(21).TranslatedText
        Else
            Me.RefreshMod.Text = StringData(21).TextToUse
        End If
    End Sub
    Private Sub QueryModules_exp()
        cmdRefreshModuleData_exp()
    End Sub

End Class
