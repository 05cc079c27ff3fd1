' Part of the main form that finds the machine's parallel and serial ports in the registry,
' queries a printer for printhead reports and shows them in owned child forms, and sends command
' strings from buttons and the text box. A query string framed by STX and DMXCR goes out through
' the print driver (QueryPrinterDriver) or a port (QueryPrinterS for COM, QueryPrinter for LPT).
' The reply lands in the shared PtrResponseString, and failures set the shared ReadError flag. The
' report is then split on semicolons, the first two characters of each field are dropped, and the
' rest fill the labels of a new child form. Port discovery fills the shared HWPorts array and then
' copies its entries into SerialPortsList and ParallelPortsList.
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.IO
Imports System.threading
Imports System.Net.NetworkInformation
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parallel ports are read first and serial ports are appended after them, each written at
    ''' index HWPortcount. HWPortcount is only incremented, never reset here, so it continues from
    ''' its current value. HWPorts, SerialPortsList and ParallelPortsList must already be large
    ''' enough before this runs, because entries are written by index and the arrays are only shrunk
    ''' at the end. An index overflow in the list copy at the end is outside any Try.
    ''' </summary>
    Private Sub FindHardwarePorts() 'convert serial and parallel ports currently available to structure format
        Dim hardwareKey As Microsoft.Win32.RegistryKey
        Dim subKeyNames As Array
        Dim count As Integer
        Dim trimmedname As String
        Dim KeyComPortName As String
        Dim Compcount As Integer
        Dim ParCompcount As Integer
        Try
            ' OSInUse values of 2 and above read the registry. Lower values get a fixed pair of
            ' parallel ports, with no registry access.
            If OSInUse >= 2 Then
                'If able to read com ports.... get values
                KeyComPortName = "HARDWARE\\DEVICEMAP\\PARALLEL PORTS"

                'if XP or Win7
                'Open the PARALLEL PORTS subkey in the folder. "False" to get READ-ONLY key
                hardwareKey = Registry.LocalMachine.OpenSubKey((KeyComPortName), False)
                If Not hardwareKey Is Nothing Then
                    ' Value names are fetched once and indexed alongside ValueCount, so each loop
                    ' pass reads the data of one value.
                    subKeyNames = hardwareKey.GetValueNames()
                    'Loop through each value in the PARALLEL PORTS folder
                    For count = 0 To hardwareKey.ValueCount - 1 Step 1
                        ' The value data is used, not the value name. Mid is 1-based: the entry is
                        ' kept only if characters 13 to 15 are "LPT" and exactly one character
                        ' follows. For example, data whose 13th character onward is "LPT1" gives
                        ' "LPT1", while "LPT12" (length 5) is rejected.
                        trimmedname = hardwareKey.GetValue(subKeyNames(count))
                        'if parallel port found, add it
                        If Mid(trimmedname, 13, 3) = "LPT" AndAlso Len(Mid(trimmedname, 13)) = 4 Then
                            HWPorts(HWPortcount).HWPort = Mid(trimmedname, 13, 4)
                            HWPorts(HWPortcount).InUse = False 'assume not in use
                            HWPortcount += 1
                        End If
                    Next
                End If
            Else 'win98 or win95
                ' This branch sets HWPortcount to 2 outright instead of adding to it, so the
                ' serial entries start at index 2.
                HWPorts(0).HWPort = "LPT1"
                HWPorts(1).HWPort = "LPT2"
                HWPortcount = 2
            End If
        Catch ex As Exception
            MsgBox("Error in determining available LPT ports." & vbNewLine & ex.ToString, MsgBoxStyle.Information)
        End Try
        ' This second Try runs even when the parallel scan failed. Serial ports are still appended
        ' after any parallel entries already stored.
        Try
            KeyComPortName = "HARDWARE\\DEVICEMAP\\SERIALCOMM"
            'Open the SERIALCOMM subkey in the folder. "False" to get READ-ONLY key
            hardwareKey = Registry.LocalMachine.OpenSubKey((KeyComPortName), False)
            If Not hardwareKey Is Nothing Then
                subKeyNames = hardwareKey.GetValueNames()
                'Loop through each subkey in the SERIALCOMM folder
                For count = 0 To hardwareKey.ValueCount - 1 Step 1
                    trimmedname = hardwareKey.GetValue(subKeyNames(count))
                    ' Mid from position 1 is the whole string, so the serial value data is stored
                    ' unchanged, e.g. "COM3".
                    HWPorts(HWPortcount).HWPort = Mid(trimmedname, 1)
                    HWPorts(HWPortcount).InUse = False 'assume not in use
                    HWPortcount += 1
                Next
            End If
            ' HWPorts is shrunk to exactly the entries found. With HWPortcount at 0 it becomes an
            ' empty array. If the serial scan throws before this line, HWPorts keeps its larger
            ' size.
            ReDim Preserve HWPorts(HWPortcount - 1)
        Catch ex As Exception
            MsgBox("Error in determining available comm ports." & vbNewLine & ex.ToString, MsgBoxStyle.Information)
        End Try
        ' Entries are sorted by their first three characters, and anything that starts with
        ' neither COM nor LPT is skipped. ParCompcount starts at 0 from its declaration. Serial
        ' entries get 9600 baud, 8-bit words and Standard control codes.
        Compcount = 0 'put any comm ports found into serial port structure
        For count = 0 To (HWPortcount - 1) Step 1
            If Mid(HWPorts(count).HWPort, 1, 3) = "COM" Then
                SerialPortsList(Compcount).PortName = HWPorts(count).HWPort
                SerialPortsList(Compcount).PortBaudRate = "9600" 'defaults, but can be changed through registry
                SerialPortsList(Compcount).PortWordLength = "8"
                SerialPortsList(Compcount).PortControlCodes = "Standard"
                Compcount += 1
            ElseIf Mid(HWPorts(count).HWPort, 1, 3) = "LPT" Then
                ParallelPortsList(ParCompcount).PortName = HWPorts(count).HWPort
                ParallelPortsList(ParCompcount).PortControlCodes = "Standard"
                ParCompcount += 1
            End If
        Next
        ' Each list is cut to the number of entries filled. When none were found the bound is -1,
        ' which leaves an empty array rather than failing.
        ReDim Preserve SerialPortsList(Compcount - 1)
        ReDim Preserve ParallelPortsList(ParCompcount - 1)
    End Sub
    ''' <summary>
    ''' Clicking while the second tab (index 1) is selected moves keyboard focus to PrinterListview.
    ''' </summary>
    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        If TabControl1.SelectedIndex = 1 Then 'clict on listview tab
            Me.ActiveControl = Me.PrinterListview
        End If
    End Sub
    ''' <summary>
    ''' Opens an empty printhead form without querying the printer. Only the first owned form, if
    ''' any, is closed first, so an earlier child window is replaced.
    ''' </summary>
    Private Sub ShowEngDataForm()
        Dim ChildPrintheadData As printhead = New printhead
        Dim OwnedFormsBefore As Array
        OwnedFormsBefore = Me.OwnedForms
        Dim OwnedFormCount As Short = OwnedFormsBefore.Length
        If OwnedFormCount > 0 Then Me.OwnedForms(0).Close()
        Me.AddOwnedForm(ChildPrintheadData) 'add form
        ChildPrintheadData.Show()
    End Sub
    ''' <summary>
    ''' The transport is chosen by a non-empty SelectedPrinterDriver, otherwise by the COM or LPT
    ''' prefix of HostSelectedPort. Every failure path shows a message, sets ReadError, hides
    ''' progress, clears the status panel and leaves before the child form is created or shown. The
    ''' second argument of each query call is the wait given to that transport: 1500 for the driver,
    ''' 500 for serial and 3500 for parallel.
    ''' </summary>
    Private Sub ShowPrintheadData()
        Dim ChildPrintheadData As LimitedPHData = New LimitedPHData
        Dim Temp(36) As String
        Dim OwnedFormsBefore As Array
        OwnedFormsBefore = Me.OwnedForms
        Dim query_string As String = STX & "KcQQP" & ";" & DMXCR ' query printhead selftest
        ' ReadError is cleared here so that the later checks reflect only this query. The LPT
        ' branch reads it right after QueryPrinter.
        ReadError = False
        If SelectedPrinterDriver <> "" Then
            Try
                PtrResponseString = ""
                TextBox1.Text = ""
                QueryPrinterDriver(query_string, 1500) 'send string to print driver 
                ' An empty reply from the driver counts as a failure even when no exception was
                ' thrown.
                If PtrResponseString = "" Then
                    MsgBox("Error communicating with printer." & vbNewLine & _
                            "Check printer driver advanced settings " & ControlChars.Quote & "Print directly to printer" & ControlChars.Quote & " is checked and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    Cursor = System.Windows.Forms.Cursors.Arrow
                    progress.Hide()
                    StatusBar1.Panels(0).Text = ""
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("Error communicating with printer." & vbNewLine & _
                "Check printer connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                ReadError = True
                progress.Hide()
                StatusBar1.Panels(0).Text = ""
                Exit Sub
            End Try
        Else 'hardware port
            If Mid(HostSelectedPort.Text, 1, 3) = "COM" Then
                Try
                    StatusBar1.Panels(0).Text = "Getting printhead information from serial port"
                    PtrResponseString = ""
                    QueryPrinterS(query_string, 500)
                    If PtrResponseString <> "" Then
                        StatusBar1.Panels(0).Text = "Completed querying printhead on serial port"
                    Else
                        MsgBox("Error communicating with printer." & vbNewLine & _
                        "Check serial connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                        ReadError = True
                        Cursor = System.Windows.Forms.Cursors.Arrow
                        progress.Hide()
                        StatusBar1.Panels(0).Text = ""
                        Exit Sub
                    End If
                Catch ex As Exception
                    MsgBox("Error communicating with printer." & vbNewLine & _
                    "Check serial connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    progress.Hide()
                    StatusBar1.Panels(0).Text = ""
                    Exit Sub
                End Try
            ElseIf Mid(HostSelectedPort.Text, 1, 3) = "LPT" Then
                Try
                    StatusBar1.Panels(0).Text = "Getting printhead information from parallel port"
                    QueryPrinter(query_string, 3500)
                    ' On the parallel path, ReadError is checked before the reply, so a flag
                    ' raised during QueryPrinter skips the empty-reply message and the success
                    ' status.
                    If Not (ReadError) Then 'OK so far...
                        If PtrResponseString <> "" Then
                            StatusBar1.Panels(0).Text = "Completed querying printhead on parallel port"
                        Else
                            MsgBox("Error communicating with printer." & vbNewLine & _
                "Check printer parallel port is set to bi-directional and" & vbNewLine & _
                "Check connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                            ReadError = True
                            progress.Hide()

                            Cursor = System.Windows.Forms.Cursors.Arrow
                            StatusBar1.Panels(0).Text = ""
                            Exit Sub
                        End If
                    End If
                Catch ex As Exception
                    MsgBox("Error communicating with printer." & vbNewLine & _
                    "Check printer parallel port is set to bi-directional and" & vbNewLine & _
                    "Check connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    progress.Hide()
                    Cursor = System.Windows.Forms.Cursors.Arrow
                    StatusBar1.Panels(0).Text = ""
                    Exit Sub
                End Try
            End If
        End If 'end hardware ports
        If Not (ReadError) Then
            ' OwnedFormsBefore was captured before the query. Its length decides whether an
            ' existing child window is closed before the new one is attached.
            Dim OwnedFormCount As Short = OwnedFormsBefore.Length
            If OwnedFormCount > 0 Then Me.OwnedForms(0).Close()
            Me.AddOwnedForm(ChildPrintheadData) 'add form
            ' Split replaces the array, so the size declared for Temp has no effect. A reply with
            ' fewer than ten semicolon-separated fields is padded, so the fields it lacks show empty.
            Temp = PtrResponseString.Split(";") 'get all report data, delimited by semicolons
            If Temp.Length < 10 Then ReDim Preserve Temp(9)
            ' Fields map to labels by position. Mid from 3 drops each field's first two
            ' characters, e.g. "xx1234" shows as "1234".
            ChildPrintheadData.PrintheadSN.Text = Mid(Temp(0), 3)
            ChildPrintheadData.PrinterSN.Text = Mid(Temp(1), 3)
            ChildPrintheadData.ID.Text = Mid(Temp(2), 3)
            ChildPrintheadData.CFW.Text = Mid(Temp(3), 3)
            ChildPrintheadData.CD.Text = Mid(Temp(4), 3)
            ChildPrintheadData.CleanInterval.Text = Mid(Temp(5), 3)
            ChildPrintheadData.PrinterCleans.Text = Mid(Temp(6), 3)
            ChildPrintheadData.CleanCount.Text = Mid(Temp(7), 3) 'cleans since
            ChildPrintheadData.LastClean.Text = Mid(Temp(8), 3) 'last clean inch count
            ChildPrintheadData.NumberOfInches.Text = Mid(Temp(9), 3)
            ChildPrintheadData.Show()
        End If
    End Sub
    ''' <summary>
    ''' Works like ShowPrintheadData, but sends a different query string, fills the larger printhead
    ''' form and reads up to 43 fields. The new form is attached as an owned form here, before any
    ''' query, and again once the reply is good. ReadError is not cleared in this method, so a True
    ''' value left by an earlier query also keeps the form from being shown.
    ''' </summary>
    Private Sub EngPrintheadData()
        Dim ChildPrintheadData As printhead = New printhead
        Dim Temp(36) As String
        Dim OwnedFormsBefore As Array
        Dim query_string As String = STX & "KcQQp*" & ";" & DMXCR ' query printhead selftest (engreport)
        OwnedFormsBefore = Me.OwnedForms
        Me.AddOwnedForm(ChildPrintheadData) 'add form
        If SelectedPrinterDriver <> "" Then
            Try
                PtrResponseString = ""
                TextBox1.Text = ""
                QueryPrinterDriver(query_string, 1500) 'send string to print driver 
                If PtrResponseString <> "" Then
                    ' On the driver path the reply is passed to ParseVersionString with False, and
                    ' PrinterCode is read straight afterwards. When PrinterCode is empty the
                    ' method stops with no message and without clearing the status panel.
                    ParseVersionString(PtrResponseString, False)  'Code into structure
                    If PrinterCode = "" Then
                        progress.Hide()
                        Cursor = System.Windows.Forms.Cursors.Arrow
                        Exit Sub
                    End If
                Else
                    ' This empty-reply branch does not exit. Setting ReadError is what skips the
                    ' display block below.
                    MsgBox("Error communicating with printer." & vbNewLine & _
                    "Check printer driver advanced settings " & ControlChars.Quote & "Print directly to printer" & ControlChars.Quote & " is checked and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    Cursor = System.Windows.Forms.Cursors.Arrow
                    progress.Hide()
                    StatusBar1.Panels(0).Text = ""
                End If
            Catch ex As Exception
                MsgBox("Error communicating with printer." & vbNewLine & _
                "Check printer connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                ReadError = True
                progress.Hide()
                StatusBar1.Panels(0).Text = ""
                Exit Sub
            End Try
        Else 'hardware port
            If Mid(HostSelectedPort.Text, 1, 3) = "COM" Then
                Try
                    StatusBar1.Panels(0).Text = "Getting printhead information from serial port"
                    PtrResponseString = ""
                    QueryPrinterS(query_string, 500)
                    If PtrResponseString <> "" Then
                        StatusBar1.Panels(0).Text = "Completed querying printhead on serial port"
                    Else
                        MsgBox("Error communicating with printer." & vbNewLine & _
                        "Check serial connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                        ReadError = True
                        Cursor = System.Windows.Forms.Cursors.Arrow
                        progress.Hide()
                        StatusBar1.Panels(0).Text = ""
                        Exit Sub
                    End If
                Catch ex As Exception
                    MsgBox("Error communicating with printer." & vbNewLine & _
                    "Check serial connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    progress.Hide()
                    StatusBar1.Panels(0).Text = ""
                    Exit Sub
                End Try
            ElseIf Mid(HostSelectedPort.Text, 1, 3) = "LPT" Then
                Try
                    StatusBar1.Panels(0).Text = "Getting printhead information from parallel port"
                    ' The parallel wait here is 4000, longer than the 3500 used by the shorter
                    ' report.
                    QueryPrinter(query_string, 4000)
                    If Not (ReadError) Then 'OK so far...
                        If PtrResponseString <> "" Then
                            StatusBar1.Panels(0).Text = "Completed querying printhead on parallel port"
                        Else
                            MsgBox("Error communicating with printer." & vbNewLine & _
                "Check printer parallel port is set to bi-directional and" & vbNewLine & _
                "Check connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                            ReadError = True
                            progress.Hide()
                            Cursor = System.Windows.Forms.Cursors.Arrow
                            StatusBar1.Panels(0).Text = ""
                            Exit Sub
                        End If
                    End If
                Catch ex As Exception
                    MsgBox("Error communicating with printer." & vbNewLine & _
                    "Check printer parallel port is set to bi-directional and" & vbNewLine & _
                    "Check connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    progress.Hide()
                    Cursor = System.Windows.Forms.Cursors.Arrow
                    StatusBar1.Panels(0).Text = ""
                    Exit Sub
                End Try
            End If
        End If 'end hardware ports
        If Not (ReadError) Then
            Dim OwnedFormCount As Short = OwnedFormsBefore.Length
            If OwnedFormCount > 0 Then Me.OwnedForms(0).Close()
            Me.AddOwnedForm(ChildPrintheadData) 'add form
            ' PHInfo keeps the complete raw reply, before splitting, for use outside this method.
            PHInfo = PtrResponseString
            ' Indexes up to 42 are read, so a report of fewer than 43 fields is padded and the fields
            ' it lacks show empty. Fields 31 and 35 are not shown.
            Temp = PtrResponseString.Split(";") 'get all report data, delimited by semicolons
            If Temp.Length < 43 Then ReDim Preserve Temp(42)
            ' Label order is fixed to field position in the reply. Shifting a field in the
            ' printer's report moves every later label's value.
            ChildPrintheadData.lblRN.Text = Mid(Temp(0), 3)
            ChildPrintheadData.lblMN.Text = Mid(Temp(1), 3)
            ChildPrintheadData.lblTI.Text = Mid(Temp(2), 3)
            ChildPrintheadData.lblPS.Text = Mid(Temp(3), 3)
            ChildPrintheadData.lblMS.Text = Mid(Temp(4), 3)
            ChildPrintheadData.lblMT.Text = Mid(Temp(5), 3)
            ChildPrintheadData.lblMV.Text = Mid(Temp(6), 3)
            ChildPrintheadData.lblSM.Text = Mid(Temp(7), 3)
            ChildPrintheadData.lblMC.Text = Mid(Temp(8), 3)
            ChildPrintheadData.lblPR.Text = Mid(Temp(9), 3)
            ChildPrintheadData.lblMX.Text = Mid(Temp(10), 3)
            ChildPrintheadData.lblUN.Text = Mid(Temp(11), 3)
            ChildPrintheadData.lblNI.Text = Mid(Temp(12), 3)
            ChildPrintheadData.lblIK.Text = Mid(Temp(13), 3)
            ChildPrintheadData.lblID.Text = Mid(Temp(14), 3)
            ChildPrintheadData.lblIV.Text = Mid(Temp(15), 3)
            ChildPrintheadData.lblCK.Text = Mid(Temp(16), 3)
            ChildPrintheadData.lblCF.Text = Mid(Temp(17), 3)
            ChildPrintheadData.lblCD.Text = Mid(Temp(18), 3)
            ChildPrintheadData.lblCV.Text = Mid(Temp(19), 3)
            ChildPrintheadData.lblIR.Text = Mid(Temp(20), 3)
            ChildPrintheadData.lblIC.Text = Mid(Temp(21), 3)
            ChildPrintheadData.lblII.Text = Mid(Temp(22), 3)
            ChildPrintheadData.lblLR.Text = Mid(Temp(23), 3)
            ChildPrintheadData.lblLC.Text = Mid(Temp(24), 3)
            ChildPrintheadData.lblLI.Text = Mid(Temp(25), 3)
            ChildPrintheadData.lblCS.Text = Mid(Temp(26), 3)
            ChildPrintheadData.lblCE.Text = Mid(Temp(27), 3)
            ChildPrintheadData.lblCR.Text = Mid(Temp(28), 3)
            ChildPrintheadData.lblCT.Text = Mid(Temp(29), 3)
            ChildPrintheadData.lblAI.Text = Mid(Temp(30), 3)
            ChildPrintheadData.lblPT.Text = Mid(Temp(32), 3)
            ChildPrintheadData.lblPD.Text = Mid(Temp(33), 3)
            ChildPrintheadData.lblNL.Text = Mid(Temp(34), 3)
            ChildPrintheadData.lblLT.Text = Mid(Temp(36), 3)
            ChildPrintheadData.lblLD.Text = Mid(Temp(37), 3)
            ChildPrintheadData.lblAD.Text = Mid(Temp(38), 3)
            ChildPrintheadData.lblHS.Text = Mid(Temp(39), 3)
            ChildPrintheadData.lblAH.Text = Mid(Temp(40), 3)
            ChildPrintheadData.lblHT.Text = Mid(Temp(41), 3)
            ChildPrintheadData.lblAT.Text = Mid(Temp(42), 3)
            ChildPrintheadData.Show()
        End If
    End Sub
    ''' <summary>
    ''' Alt+Shift+D opens the engineering form only while ToolBarButton6 is visible and the mouse is
    ''' inside a 20-by-20 pixel box with strict bounds. For a form at Left 100 and Top 50, X must be
    ''' 221 to 239 and Y 93 to 111, in screen coordinates.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If (e.Alt And e.Shift And e.KeyCode = Keys.D) Then
            e.Handled = True
            'check if True panel visible, check if mouse pointer location
            If ToolBarButton6.Visible = True Then
                Dim MouseLocation As System.Drawing.Point = System.Windows.Forms.Control.MousePosition
                If (MouseLocation.Y > Me.Top + 42 And _
                   MouseLocation.Y < Me.Top + 62 And _
                   MouseLocation.X > Me.Left + 120 And _
                   MouseLocation.X < Me.Left + 140) Then
                    'show engineering data form
                    ShowEngDataForm()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The prompt for string 82 uses its translated text when there is one, otherwise its
    ''' TextToUse. Label2 keeps its existing text with a space and PrinterKey appended, and the
    ''' wizard opens modeless.
    ''' </summary>
    Private Sub UnlockFeature()
        Dim wiz As wizard1 = New wizard1
        If StringData(82).TranslatedText <> "" Then
            wiz.Label1.Text = StringData(82).TranslatedText
        Else
            wiz.Label1.Text = StringData(82).TextToUse
        End If
        wiz.Label2.Text = wiz.Label2.Text & " " & PrinterKey
        wiz.Label1.Visible = True
        wiz.Show()
    End Sub
    Private Sub SendText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendText.Click
        sendtxtboxtext()
    End Sub
    ''' <summary>
    ''' CMDButton is set before SendDataString runs, so the flag marking text-window data is already
    ''' in place during the send.
    ''' </summary>
    Private Sub sendtxtboxtext()
        CMDButton = False 'this data from text window
        SendDataString(TextBox4.Text)
    End Sub
    Private Sub clearText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clearText.Click
        TextBox1.Text = ""
    End Sub
    ''' <summary>
    ''' Nothing is written when TextBox1 is empty. StreamWriter on a path replaces any existing file
    ''' of that name with the box's contents.
    ''' </summary>
    Private Sub saveText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveText.Click
        If TextBox1.Text = "" Then
            MsgBox("No data to save")
            Exit Sub
        End If
        SaveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        SaveFileDialog1.Title = "Save Text Data to File"
        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.Filter = "Text File|*.txt"
        Dim sf As String
        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
            sf = SaveFileDialog1.FileName
            If sf <> "" Then 'save data in sf
                Dim strW As StreamWriter = New StreamWriter(sf)
                strW.Write(TextBox1.Text)
                strW.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Whenever HostConfig receives focus, focus is passed on to PrinterListview, so HostConfig
    ''' never keeps it.
    ''' </summary>
    Private Sub HostConfig_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles HostConfig.GotFocus
        PrinterListview.Focus()
    End Sub
    ''' <summary>
    ''' DefaultButton2 makes No the default answer, so pressing Enter does not confirm. The command
    ''' is sent only when Yes is clicked.
    ''' </summary>
    Private Sub FormatFlash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormatFlash.Click
        Dim answer As Integer
        Dim command As String
        answer = MsgBox("This will ERASE ALL FILES on the printer." & vbNewLine & _
                        "This includes database files. Database files are re-generated using factory defaults." & vbNewLine & _
                        "ARE YOU SURE?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, "Format Flash")
        If answer = MsgBoxResult.Yes Then
            command = STX & "KcMCC*99"
            SendDataString(command)
        End If
    End Sub
    ''' <summary>
    ''' List indexes 0, 1 and 2 select KnC1, KnC2 and KnC3. Any other index, including -1 when
    ''' nothing is selected, only shows the prompt.
    ''' </summary>
    Private Sub LANConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LANConfig.Click
        Dim command As String
        If LANConfigList.SelectedIndex = 0 Then
            command = STX & "KnC1" & ";"
        ElseIf LANConfigList.SelectedIndex = 1 Then
            command = STX & "KnC2" & ";"
        ElseIf LANConfigList.SelectedIndex = 2 Then
            command = STX & "KnC3" & ";"
        Else
            MsgBox("Please select from the list to the left.")
        End If
        ' The range is tested again so that SendDataString runs only when a command was assigned
        ' above.
        If LANConfigList.SelectedIndex >= 0 And LANConfigList.SelectedIndex < 3 Then
            SendDataString(command)
        End If
    End Sub
    ''' <summary>
    ''' Uses the same confirmation pattern as FormatFlash, with No as the default, and sends a
    ''' different command only on Yes.
    ''' </summary>
    Private Sub FormatJ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormatJ.Click
        Dim answer As Integer
        Dim command As String
        answer = MsgBox("This will ERASE ALL FILES on Module J permanently." & vbNewLine & _
                        "There is NO way to recover them." & vbNewLine & _
                        "ARE YOU SURE?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, "Format Module J")
        If answer = MsgBoxResult.Yes Then
            command = STX & "KcMCC*86"
            SendDataString(command)
        End If
    End Sub
    ''' <summary>
    ''' The command is copied into unmanaged ANSI memory, written through RawPrinterHelper, and the
    ''' reply is read back after a fixed wait. BytesToWrite is the string's character count.
    ''' </summary>
    Private Sub QueryPrinterDriver(ByVal Query_Command As String, ByVal response_delay As Integer)
        Dim PrinterOpened As Boolean
        Dim BytesToWrite As Integer
        BytesToWrite = Query_Command.Length
        Dim pUnmanagedBytes As IntPtr
        pUnmanagedBytes = Marshal.StringToHGlobalAnsi(Query_Command) 'convert string to ANSI bytes in unmanaged memory

        PrinterOpened = RawPrinterHelper.Open_Printer(SelectedPrinterDriver) 'open printer OK?
        If PrinterOpened Then
            ' Reading before writing drains any data already waiting, so the later read holds only
            ' this query's reply. The value read here is overwritten.
            PtrResponseString = ReadStringFromPrinter() 'read any extraneous characters waiting from buffer
            RawPrinterHelper.Write_Printer(pUnmanagedBytes, BytesToWrite) 'write to printer here, pass pointer to data
        End If
        ' The wait runs even if the printer failed to open, and the final read and close still
        ' follow. The sleep blocks the UI thread, e.g. 1500 freezes the form for 1.5 seconds.
        Thread.Sleep(response_delay) 'Sleep for response time
        PtrResponseString = ReadStringFromPrinter() 'read data from printer
        RawPrinterHelper.Close_Printer()
        ' The unmanaged copy is released only after the write has used it.
        Marshal.FreeHGlobal(pUnmanagedBytes)
    End Sub
    ''' <summary>
    ''' The list's index is passed on as is, so the order of HostControlCodes items must match what
    ''' SelectControlCodes expects.
    ''' </summary>
    Private Sub HostControlCodes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HostControlCodes.SelectedIndexChanged
        SelectControlCodes(HostControlCodes.SelectedIndex)
    End Sub
    ''' <summary>
    ''' Every field is typed Object, so any value can be stored and reads of these fields are late
    ''' bound.
    ''' </summary>
    Public Structure Mnemonics
        Dim MnemonicKey As Object
        Dim Mnemonic As Object
        Dim MnemonicName As Object
        Dim ConfigArea As Object
        Dim ControlType As Object
    End Structure
    ''' <summary>
    ''' The print and delete buttons are enabled on every selection change, including one that
    ''' clears the selection. Nothing in this handler disables them again.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        'has selection
        PrintLabel.Enabled = True
        DeleteFile.Enabled = True
    End Sub
End Class
