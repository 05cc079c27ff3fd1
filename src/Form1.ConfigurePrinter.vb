' Turns the settings shown on the form's tabs into one printer configuration command, reads the
' printer's version, configuration and query replies into form fields, and exchanges bytes with
' the printer over the parallel port. ConfigurePrinter walks each tab's controls in order. It maps
' combo box text to commands through the parallel Selections and CommandValue arrays, turns
' numeric values into whole numbers, and leaves the result in configurestring. QueryPrinter first
' empties the port with FlushParallelBuffer, then writes a command, waits, and leaves the reply in
' PtrResponseString for the parsing methods. ParseVersionString sets PrinterModel, which
' UpdateRanges needs to pick the model's limits, such as the maxwidth read when the label width is
' encoded.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Configure Printer "

    ''' <summary>
    ''' Builds configurestring from the MediaTab, PrintTab, OptionsTab, Configuration and CommTab
    ''' controls, then from Panel1 when labelsense is set, ending each command with ";". A combo box
    ''' gives the CommandValue entry whose text matches its selection and whose command begins with
    ''' the control's name. A numeric box gives its name followed by its value scaled to a whole
    ''' number. An invalid NTI address ends the method early, with configurestring left unwrapped
    ''' and InvalidIP set.
    ''' </summary>
    Sub ConfigurePrinter()

        Dim index As Short = -1
        ' Holds the emulation command, which is kept apart and appended last; when no EM control
        ' sets it, it stays Nothing and adds nothing to the final string.
        Dim EMPar As String
        Dim L As Short
        Dim controlname As String
        Dim configcommand As String
        Dim com As ComboBox
        Dim num As NumericUpDown
        Dim TempValue As String
        Dim NumericValue As Decimal
        Dim maxcompareval As Decimal
        Dim decplace As Short
        Dim par As Short
        Dim ctl As ctlIPAddress

        ' Emptied first because every branch below only appends to it, apart from UM, which is put
        ' in front.
        configurestring = ""

        For L = 0 To MediaTab.Controls.Count - 1

            controlname = MediaTab.Controls(L).Name

            If TypeOf MediaTab.Controls(L) Is ComboBox Then
                com = MediaTab.Controls(L)
                TempValue = com.SelectedItem

                Do
                    ' Several settings can share the same display text, so every match in
                    ' Selections is tried and only a command starting with this control's name is
                    ' kept. index starts at -1 and each loop ends with it at -1, so every search
                    ' begins at element 0.
                    index = Array.IndexOf(Selections, TempValue, index + 1)
                    If index <> -1 Then
                        If StrComp(Mid(CommandValue(index), 1, Len(controlname)), controlname) = 0 Then
                            configurestring = configurestring & CommandValue(index) & ";"
                        End If
                    Else
                        Exit Do
                    End If
                Loop

            ElseIf TypeOf MediaTab.Controls(L) Is NumericUpDown Then
                num = MediaTab.Controls(L)
                NumericValue = num.Value

                If UnitsOfMeasure = "Metric" Then
                    maxcompareval = Math.Round(maxwidth * 25.4 * 10)
                Else
                    maxcompareval = maxwidth * 10
                End If

                ' At the full head width, label width is sent as 9999 in place of a number. In
                ' metric the limit is the head width in inches taken to tenths of a millimetre:
                ' 4.1 inches gives 1041, matched by 104.1 on the control. In inches it is the
                ' head width times ten: 41, matched by 4.10 on the control.
                If StrComp(num.Name, "LW") = 0 And NumericValue * 10 = maxcompareval Then
                    configcommand = "9999"
                Else
                    ' Scales the shown value to a whole number by its decimal places: 3.25 with
                    ' two places sends 325, and 4.5 with one place sends 45. CInt then rounds any
                    ' remaining fraction to the nearest integer, with halves going to even.
                    decplace = num.DecimalPlaces
                    If decplace = 2 Then
                        NumericValue = NumericValue * 100
                    ElseIf decplace = 1 Then
                        NumericValue = NumericValue * 10
                    End If

                    configcommand = CInt(NumericValue)
                End If

                configurestring = configurestring & controlname & configcommand & ";"

            End If
        Next

        For L = 0 To PrintTab.Controls.Count - 1

            controlname = PrintTab.Controls(L).Name

            If TypeOf PrintTab.Controls(L) Is ComboBox Then
                com = PrintTab.Controls(L)
                TempValue = com.SelectedItem
                ' On EX2 models the Tear choice is looked up under the Cover text instead.
                If PrinterModel = "EX2" And TempValue = "Tear" Then
                    TempValue = "Cover"
                End If

                Do
                    index = Array.IndexOf(Selections, TempValue, index + 1)
                    If index <> -1 Then
                        If StrComp(Mid(CommandValue(index), 1, Len(controlname)), controlname) = 0 Then
                            configurestring = configurestring & CommandValue(index) & ";"
                        End If
                    Else
                        Exit Do
                    End If
                Loop

            ElseIf TypeOf PrintTab.Controls(L) Is NumericUpDown Then
                num = PrintTab.Controls(L)
                NumericValue = num.Value
                decplace = num.DecimalPlaces

                ' In metric, the four speed controls are divided by 25.4 and one more decimal
                ' place is kept: 254 with no decimals becomes 10, then 100 after scaling.
                If (controlname = "pS" Or controlname = "SS" Or controlname = "BS" Or controlname = "FS") And currentUM = "Metric" Then
                    NumericValue = NumericValue / 25.4
                    decplace = num.DecimalPlaces + 1
                End If

                If decplace = 2 Then
                    NumericValue = NumericValue * 100
                ElseIf decplace = 1 Then
                    NumericValue = NumericValue * 10
                End If

                TempValue = CInt(NumericValue)

                ' Speeds are sent as one character rather than as digits. Values 10 to 120 step by
                ' 5 from "A": 10 gives A, 20 gives C, 120 gives W. Values 130, 140 and 150 give X,
                ' Y and Z, and 160 to 200 give lower case letters from "a", so 160 gives a and 200
                ' gives e. A value outside these ranges, such as 125, is sent as its digits.
                If controlname = "pS" Or controlname = "SS" Or controlname = "BS" Or controlname = "FS" Then
                    par = CInt(TempValue)
                    If par >= 10 And par <= 120 Then
                        TempValue = Chr((par - 10) / 5 + 65)
                    ElseIf par >= 130 And par <= 150 Then
                        TempValue = Chr(CType(par - (42 + 9 * (par - 130) / 10), Integer))
                    ElseIf par >= 160 And par <= 200 Then
                        TempValue = Chr(CType(par - (36 + 9 * (par - 130) / 10), Integer))
                    End If
                End If

                configurestring = configurestring & controlname & TempValue & ";"

            End If
        Next

        For L = 0 To OptionsTab.Controls.Count - 1

            controlname = OptionsTab.Controls(L).Name

            If TypeOf OptionsTab.Controls(L) Is ComboBox Then
                com = OptionsTab.Controls(L)
                TempValue = com.SelectedItem

                Do
                    index = Array.IndexOf(Selections, TempValue, index + 1)
                    If index <> -1 Then
                        If StrComp(Mid(CommandValue(index), 1, Len(controlname)), controlname) = 0 Then
                            configurestring = configurestring & CommandValue(index) & ";"
                        End If
                    Else
                        Exit Do
                    End If
                Loop

            ElseIf TypeOf OptionsTab.Controls(L) Is NumericUpDown Then
                num = OptionsTab.Controls(L)
                NumericValue = num.Value

                ' Hexadecimal boxes are sent as upper-case hex of at least two digits: 10 gives
                ' "0A" and 255 gives "FF". Their decimal places are not used.
                If num.Hexadecimal Then
                    TempValue = Hex(NumericValue)
                    If Len(TempValue) < 2 Then
                        TempValue = "0" & TempValue
                    End If
                Else
                    decplace = num.DecimalPlaces
                    If decplace = 2 Then
                        NumericValue = NumericValue * 100
                    ElseIf decplace = 1 Then
                        NumericValue = NumericValue * 10
                    End If

                    TempValue = CInt(NumericValue)
                End If

                configurestring = configurestring & controlname & TempValue & ";"
            End If
        Next

        For L = 0 To Configuration.Controls.Count - 1
            controlname = Configuration.Controls(L).Name

            If TypeOf Configuration.Controls(L) Is ComboBox Then
                com = Configuration.Controls(L)
                TempValue = com.SelectedItem
                ' The Do runs only once for LS, for EM on S-type printers and for DM, because
                ' these leave with Exit Do before any search; other controls loop through the
                ' matches as on the other tabs.
                Do
                    If controlname = "LS" Then
                        ' LS is sent as its shown text, with no Selections lookup.
                        configurestring = configurestring & "LS" & TempValue & ";"
                        Exit Do
                    End If
                    ' On S-type printers the EM choice sets EMPar directly, with no trailing ";":
                    ' DTPL gives EM1, and DPL or anything else gives EM0.
                    If controlname = "EM" And PrinterType = "S" Then
                        If TempValue = "DPL" Then
                            EMPar = "EM0"
                            Exit Do
                        ElseIf TempValue = "DTPL" Then
                            EMPar = "EM1"
                            Exit Do
                        Else
                            EMPar = "EM0"
                            Exit Do
                        End If
                    End If
                    ' When the directory reply has set ModuleTypes (see ParseConfigRegExp), DM is
                    ' sent as its plain text.
                    If controlname = "DM" And ModuleTypes Then
                        configurestring = configurestring & controlname & TempValue & ";"
                        Exit Do
                    End If

                    index = Array.IndexOf(Selections, TempValue, index + 1)
                    If index <> -1 Then
                        If StrComp(Mid(CommandValue(index), 1, Len(controlname)), controlname) = 0 Then
                            ' UM goes to the front of configurestring, so it comes right after STX
                            ' and Kc; EM goes to EMPar and so comes last.
                            If controlname = "UM" Then
                                configurestring = CommandValue(index) & ";" & configurestring
                            ElseIf controlname = "EM" Then
                                EMPar = CommandValue(index) & ";"
                            Else
                                configurestring = configurestring & CommandValue(index) & ";"
                            End If
                        End If
                    Else
                        Exit Do
                    End If
                Loop

            ElseIf TypeOf Configuration.Controls(L) Is NumericUpDown Then

                ' Numeric boxes on this tab are sent only while ecer is True; otherwise they add
                ' nothing.
                If ecer = True Then
                    num = Configuration.Controls(L)
                    NumericValue = num.Value
                    decplace = num.DecimalPlaces
                    If decplace = 2 Then
                        NumericValue = NumericValue * 100
                    ElseIf decplace = 1 Then
                        NumericValue = NumericValue * 10
                    End If

                    TempValue = CInt(NumericValue)
                    configurestring = configurestring & controlname & TempValue & ";"
                Else
                    Application.DoEvents()
                End If

            End If
        Next

        For L = 0 To CommTab.Controls.Count - 1
            controlname = CommTab.Controls(L).Name

            If TypeOf CommTab.Controls(L) Is ComboBox Then
                com = CommTab.Controls(L)

                ' Disabled combo boxes on this tab are left out of the command.
                If com.Enabled = True Then
                    TempValue = com.SelectedItem

                    Do
                        index = Array.IndexOf(Selections, TempValue, index + 1)
                        If index <> -1 Then
                            If StrComp(Mid(CommandValue(index), 1, Len(controlname)), controlname) = 0 Then
                                configurestring = configurestring & CommandValue(index) & ";"
                                ' Choosing a CC command also records the combo's selected index in
                                ' controlcodesindex and sets setcontrolcodes.
                                If controlname = "CC" Then
                                    controlcodesindex = com.SelectedIndex
                                    setcontrolcodes = True
                                End If
                            End If
                        Else
                            Exit Do
                        End If
                    Loop
                End If

            ElseIf TypeOf CommTab.Controls(L) Is NumericUpDown Then
                num = CommTab.Controls(L)
                NumericValue = num.Value
                decplace = num.DecimalPlaces
                If decplace = 2 Then
                    NumericValue = NumericValue * 100
                ElseIf decplace = 1 Then
                    NumericValue = NumericValue * 10
                End If

                TempValue = CInt(NumericValue)
                configurestring = configurestring & controlname & TempValue & ";"

            ElseIf TypeOf CommTab.Controls(L) Is ctlIPAddress Then
                Dim octet() As String
                Dim IPa As String = ""
                ctl = CommTab.Controls(L)
                Dim tmpIP As String = ctl.GetIPAddress.ToString
                Dim sep(0) As Char
                sep(0) = "."c
                octet = tmpIP.Split(sep)
                If StrComp(ctl.Name, "NTI") = 0 Then
                    If octet(0) = "255" And octet(1) = "255" And octet(2) = "255" And octet(3) = "255" Or octet(0) = "127" Then
                        MsgBox("Invalid IP address. Please check.", vbCritical)
                        InvalidIP = True
                        Exit Sub
                    End If
                End If
                Dim octIndex As Integer
                For octIndex = 0 To 3
                    Do While Len(octet(octIndex)) < 3
                        octet(octIndex) = "0" & octet(octIndex)
                    Loop
                    If octIndex < 3 Then
                        octet(octIndex) = octet(octIndex) & "."
                    End If
                    IPa = IPa & octet(octIndex)

                Next

                configurestring = configurestring & controlname & IPa & ";"

            ElseIf TypeOf CommTab.Controls(L) Is TextBox Then
                Dim tBox As TextBox
                tBox = CommTab.Controls.Item(L)

                ' WSP2 and WSL2 are never sent and disabled boxes are skipped; WS1 to WS4 are also
                ' skipped when they hold fewer than four characters.
                If StrComp(tBox.Name, "WSP2") <> 0 And StrComp(tBox.Name, "WSL2") <> 0 And tBox.Enabled = True Then
                    If (StrComp(tBox.Name, "WS1") = 0 Or StrComp(tBox.Name, "WS2") = 0 Or StrComp(tBox.Name, "WS3") = 0 Or StrComp(tBox.Name, "WS4") = 0) And Len(tBox.Text) < 4 Then
                        Continue For
                    End If
                    configurestring = configurestring & controlname & tBox.Text & ";"
                End If

            End If
        Next

        ' Panel1's controls are sent only when labelsense is True, using the same combo and
        ' numeric rules as MediaTab.
        If labelsense = True Then

            For L = 0 To Panel1.Controls.Count - 1

                controlname = Panel1.Controls(L).Name

                If TypeOf Panel1.Controls(L) Is ComboBox Then
                    com = Panel1.Controls(L)
                    TempValue = com.SelectedItem

                    Do
                        index = Array.IndexOf(Selections, TempValue, index + 1)
                        If index <> -1 Then
                            If StrComp(Mid(CommandValue(index), 1, Len(controlname)), controlname) = 0 Then
                                configurestring = configurestring & CommandValue(index) & ";"
                            End If
                        Else
                            Exit Do
                        End If
                    Loop

                ElseIf TypeOf Panel1.Controls(L) Is NumericUpDown Then
                    num = Panel1.Controls(L)
                    NumericValue = num.Value

                    decplace = num.DecimalPlaces
                    If decplace = 2 Then
                        NumericValue = NumericValue * 100
                    ElseIf decplace = 1 Then
                        NumericValue = NumericValue * 10
                    End If

                    configcommand = CInt(NumericValue)

                    configurestring = configurestring & controlname & configcommand & ";"

                End If
            Next
        End If

        ' Wraps the command: STX and "Kc" go in front, EMPar goes after the last ";", and CR LF
        ' goes at the end.
        configurestring = STX & "Kc" & configurestring & EMPar & vbCrLf

    End Sub

    Sub ArrayDeleteElement(ByVal arr As System.Array, ByVal adeindex As Short)

        ' this sub deletes an element from an array, shifting up
        ' all elements from the element number to the upper bound

        Array.Copy(arr, adeindex + 1, arr, adeindex, UBound(arr) - adeindex)
        ' Clears the last slot, which after the shift duplicates the one before it, to the element
        ' type's default value. The length does not change, and because arr refers to the caller's
        ' array, the caller sees the change. Deleting the last element copies nothing and only
        ' clears that slot.
        Array.Clear(arr, arr.GetUpperBound(0), 1)

    End Sub

    ''' <summary>
    ''' Reads a version reply, "Ver: " then the model, a space and the firmware. Sets PrinterModel,
    ''' the model and firmware boxes, PrinterType (the model's first letter) and, from the model's
    ''' Printers row, PrinterCode, modemcheckvalue and ProtectedMods. PrinterCode is "" when the
    ''' reply cannot be read and "Unknown" when the model is not in the database. With FromFile
    ''' the text comes from a configuration file: one that cannot be used sets InvalidFile and
    ''' changes nothing.
    ''' </summary>
    Private Sub ParseVersionString(ByVal VersionResponse As String, ByVal FromFile As Boolean)
        Dim verstart As Integer
        Dim verfields() As String
        Dim k As Short
        Dim model As String = ""
        Dim code As String = ""

        ' InStr is 1-based and returns 0 when "Ver:" is absent, which leaves model empty; Mid from
        ' verstart + 4 starts right after the colon.
        verstart = InStr(VersionResponse, "Ver:")
        If verstart > 0 Then
            ' Only the rest of the line counts; the first word is the model, the rest the firmware.
            verfields = Mid(VersionResponse, verstart + 4).Split(New Char() {ChrW(13), ChrW(10)})(0).Trim().Split(New Char() {" "c}, 2)
            model = verfields(0)
        End If
        If model <> "" Then
            code = "Unknown"
            ' Every row is checked without stopping, so if a model appears in two rows, the last
            ' row's values win.
            For k = 0 To printer_count - 1
                If StrComp(PrinterData(k).Model, model) = 0 Then
                    code = PrinterData(k).CodeBase
                    modemcheckvalue = PrinterData(k).modemvalue
                    ProtectedMods = PrinterData(k).ProtectedMods
                End If
            Next
        End If

        ' When reading from a file, an empty or "Unknown" code is rejected before any field
        ' changes, so the form keeps the current printer.
        If FromFile Then
            InvalidFile = (code = "" Or code = "Unknown")
            If InvalidFile Then
                MsgBox("This is not a configuration file for a known printer.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                Exit Sub
            End If
        End If

        ' Outside file mode, PrinterCode is set even when the reply had no model (to "" in that
        ' case), while the model fields below stay as they were.
        PrinterCode = code
        If model <> "" Then
            PrinterModel = model
            PrinterType = Mid(model, 1, 1)
            TextBox2.Text = model
            If verfields.Length > 1 Then TextBox3.Text = verfields(1).Trim() Else TextBox3.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Reads a configuration reply line by line. Splitting on CR leaves every later line starting
    ''' with LF, so a heading is found as a whole line equal to LF plus its text, and Mid from
    ''' position 2 drops the LF from the value line after it. Each found heading sets one thing:
    ''' toolbar buttons, PrinterKey, the network and wireless flags, PrinterLanguages or
    ''' ModuleTypes.
    ''' </summary>
    Private Sub ParseConfigRegExp(ByVal ConfigResponse As String)

        Dim languagesIndex%, directoryIndex%, headingIndex%, foundprintkey%, wlanIndex%
        Dim DirectoryResponse$

        PrinterLanguages = New String(10) {}

        ConfigLabel = ConfigResponse.Split(ChrW(13))

        headingIndex = Array.IndexOf(ConfigLabel, ChrW(10) & "iPH:")
        If headingIndex <> -1 Then
            ' A found iPH heading shows button 6 but leaves button 8 as it was; a missing one
            ' hides both buttons.
            ToolBarButton6.Visible = True
        Else
            ToolBarButton6.Visible = False
            ToolBarButton8.Visible = False
        End If

        foundprintkey = Array.IndexOf(ConfigLabel, ChrW(10) & "PRINTER KEY:")
        If foundprintkey <> -1 Then
            PrinterKey = Mid(ConfigLabel(foundprintkey + 1), 2)
        End If

        headingIndex = Array.IndexOf(ConfigLabel, ChrW(10) & "NIC ADAPTER:")

        If headingIndex <> -1 Then
            ' The line after NIC ADAPTER must read exactly NOT INSTALLED for the LAN controls to
            ' be hidden; any other text shows them. If the heading is missing, networkvalid stays
            ' as it was.
            If StrComp(Mid(ConfigLabel(headingIndex + 1), 2), "NOT INSTALLED") = 0 Then
                networkvalid = False
                LANConfigList.Visible = False
                LANConfig.Visible = False
            Else
                networkvalid = True
                LANConfigList.Visible = True
                LANConfig.Visible = True
            End If
        End If

        wlanIndex = Array.IndexOf(ConfigLabel, ChrW(10) & "WLAN:")
        If wlanIndex <> -1 Then
            ' Wireless counts as present only when the line after WLAN: is exactly MODE:.
            If StrComp(Mid(ConfigLabel(wlanIndex + 1), 2), "MODE:") = 0 Then
                WirelessDetected = True
            Else
                WirelessDetected = False
            End If
        Else
            WirelessDetected = False
        End If

        ' Just after the new array is made, element 0 is Nothing, which StrComp treats as equal to
        ' "", so the language list is read here.
        If StrComp(PrinterLanguages(0), "") = 0 Then

            PrinterLanguagesCount = 1
            languagesIndex = Array.IndexOf(ConfigLabel, ChrW(10) & "OPTIONAL LANGUAGES:")
            If languagesIndex <> -1 Then
                ' Language names are the lines after the heading. Reading stops at a line whose
                ' text from the third character starts with CONFIGURATION, or at one that begins
                ' with NONE. Mid from position 3 skips the LF and one more character.
                ' PrinterLanguagesCount stays one more than the number of names stored.
                Do While StrComp(Mid(ConfigLabel(languagesIndex + PrinterLanguagesCount), 3, 13), "CONFIGURATION") <> 0
                    If StrComp(Mid(ConfigLabel(languagesIndex + PrinterLanguagesCount), 2, 4), "NONE") = 0 Then
                        Exit Do
                    End If
                    PrinterLanguages(PrinterLanguagesCount - 1) = Mid(ConfigLabel(languagesIndex + PrinterLanguagesCount), 2)
                    PrinterLanguagesCount = PrinterLanguagesCount + 1
                Loop
            End If

            ' With two names the count reaches 3, so the array is cut to three slots with the last
            ' one empty, and PrinterLanguagesCount becomes 2. With no names it becomes one empty
            ' slot and a count of 0.
            ReDim Preserve PrinterLanguages(0 To PrinterLanguagesCount - 1)

            PrinterLanguagesCount = PrinterLanguages.Length - 1
        End If

        directoryIndex = Array.IndexOf(ConfigLabel, ChrW(10) & "DIRECTORY:")

        DirectoryResponse = Mid(ConfigLabel(directoryIndex + 1), 2, 1)
        ' A directory line starting with A sets ModuleTypes, which makes ConfigurePrinter send DM
        ' as plain text. D clears it, and any other letter leaves it unchanged.
        If directoryIndex <> -1 Then
            If StrComp(DirectoryResponse, "A") = 0 Then
                ModuleTypes = True
            ElseIf StrComp(DirectoryResponse, "D") = 0 Then
                ModuleTypes = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies the head width, the top print, feed, slew and back speeds, and the row and column
    ''' limits from the Printers row whose model equals PrinterModel. ParseVersionString must have
    ''' set PrinterModel first. If no row matches, the previous values stay; if rows repeat, the
    ''' last one wins.
    ''' </summary>
    Private Sub UpdateRanges()
        Dim k As Short, currmodel As String

        For k = 0 To printer_count - 1
            currmodel = PrinterData(k).Model

            If StrComp(currmodel, PrinterModel) = 0 Then
                maxwidth = PrinterData(k).headwidth
                maxprintspeed = PrinterData(k).printspeedhigh
                maxfeedspeed = PrinterData(k).feedspeedhigh
                maxslewspeed = PrinterData(k).slewspeedhigh
                maxbackspeed = PrinterData(k).backspeedhigh
                minRowAdj = PrinterData(k).RowAdjMin
                maxRowAdj = PrinterData(k).RowAdjMax
                minColDPI = PrinterData(k).ColumnDPIMin
                maxColDPI = PrinterData(k).ColumnDPIMax
                minRowDPI = PrinterData(k).RowDPIMin
                maxRowDPI = PrinterData(k).RowDPIMax
            End If
        Next
    End Sub

    Private Sub ParseConfigQueryRegExp(ByVal QueryResponse As String)

        ' Drops the reply's first two characters and splits the rest at each ";". A reply ending
        ' in ";" gives an empty last piece, which is included in the count.
        QueryStrings = Mid(QueryResponse, 3).Split(";")
        QueryStringsCount = QueryStrings.Length

    End Sub
#End Region

#Region " Send Command to Printer "

    ''' <summary>
    ''' Sends one command and reads the reply into PtrResponseString. The function sets no return
    ''' value, so callers read that field instead. Nothing is sent once ReadError is True, and this
    ''' method sets that flag when a write fails.
    ''' </summary>
    Private Function QueryPrinter(ByVal Query_Command As String, ByVal response_delay As Integer)
        Dim sa As SECURITY_ATTRIBUTES

        ' Empties both the port and PtrResponseString, so the reply read below is not mixed with
        ' earlier data.
        FlushParallelBuffer()

        If ReadError = False Then

            Try
                hPort1 = CreateFile(LPTPORT, GENERIC_WRITE, FILE_SHARE_WRITE, sa, OPEN_EXISTING, 0, 0)

                Dim hiPort1 As New IntPtr(hPort1)

                ' Built with ownsHandle False, so closing the stream leaves the handle open;
                ' CloseHandle in Finally releases it whether or not the write worked.
                Dim fs As New System.IO.FileStream(hiPort1, IO.FileAccess.ReadWrite, False)
                Dim sw As New System.IO.StreamWriter(fs)
                sw.AutoFlush = False

                ' WriteLine ends the command with the writer's newline, which is CR LF by default.
                sw.WriteLine(Query_Command)
                sw.Flush()
                sw.Close()
                fs.Close()
            Catch ex As Exception
                MsgBox("Error communicating with printer." & vbCrLf & "Check printer parallel port is set to bi-directional and" & vbCrLf & "Check connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                ReadError = True
                progress.Hide()
                StatusBar1.Panels(0).Text = ""
            Finally
                CloseHandle(hPort1)
            End Try

            ' Waits response_delay milliseconds so the printer has time to answer. This runs even
            ' when the write has just failed, so the read below still happens in that call.
            Threading.Thread.Sleep(response_delay)

            Try
                hPort2 = CreateFile(LPTPORT, GENERIC_READ, FILE_SHARE_READ, sa, OPEN_EXISTING, 0, 0)

                Dim hiPort2 As New IntPtr(hPort2)

                Dim fs As New System.IO.FileStream(hiPort2, IO.FileAccess.Read, False)
                Dim sr As New System.IO.BinaryReader(fs)
                Dim ByteIn As Array
                Dim byteIndex As Short
                Dim loopct As Short

                ' Reads up to 10000 bytes; fewer come back when the stream ends sooner.
                ByteIn = sr.ReadBytes(10000)
                sr.Close()
                fs.Close()

                If Not ByteIn Is Nothing Then

                    ' The loop stops at UBound - 1, so the last byte read is not added: five bytes
                    ' append indexes 0 to 3. An empty read gives UBound -1 and adds nothing.
                    loopct = UBound(ByteIn, 1) - 1

                    For byteIndex = 0 To loopct
                        ' Each byte becomes one character through Chr and is appended to the
                        ' reply.
                        PtrResponseString = PtrResponseString & Chr(ByteIn(byteIndex))
                    Next
                End If

            Catch ex As Exception
                progress.Hide()
                StatusBar1.Panels(0).Text = ""
            End Try

            ' A read error only hides the progress display; the handle is closed here either way,
            ' and the result is kept in retval.
            retval = CloseHandle(hPort2)

        End If

    End Function

    ''' <summary>
    ''' Reads and discards up to 3000 waiting bytes and clears PtrResponseString. Any error is
    ''' ignored, since this only empties the port before QueryPrinter writes.
    ''' </summary>
    Private Sub FlushParallelBuffer()
        Dim sa As SECURITY_ATTRIBUTES

        PtrResponseString = ""

        Try
            hPort2 = CreateFile(LPTPORT, GENERIC_READ, FILE_SHARE_READ, sa, OPEN_EXISTING, 0, 0)

            Dim hiPort As New IntPtr(hPort2)

            Dim fs As New System.IO.FileStream(hiPort, IO.FileAccess.Read, False)
            Dim sr As New System.IO.BinaryReader(fs)
            Dim ByteIn As Array
            ByteIn = sr.ReadBytes(3000)
            sr.Close()
            fs.Close()

            If Not ByteIn Is Nothing Then
                ' do nothing - flush out parallel port
            End If
        Catch ex As Exception
        End Try

        CloseHandle(hPort2)
    End Sub

#End Region

End Class
