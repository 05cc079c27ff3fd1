' Deletes files from printer modules, sends typed commands and chosen files to the printer, and
' issues reset and pack commands, with every outgoing string going through SendDataString, which
' picks the printer driver, a COM port or an LPT port. Deletion builds its command from fixed
' character positions in the selected ListBox1 entry, sends it, waits, then calls QueryModules to
' refresh the module list. File sending checks each file's first four bytes, then either hands the
' whole file to the driver or streams it in 16-byte chunks on a worker thread while the UI thread
' keeps pumping messages. Send_a_File and the worker threads share the SendFileName, SendFilesize
' and send_cancelled fields. Each operation disables most printer buttons first and re-enables
' them afterwards, so another command cannot start while one is running.
Imports System.Text
Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32.Registry
Imports System.IO.Ports
Imports System.Math
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " File Manager "
    ''' <summary>
    ''' Asks for confirmation, builds a delete command from the selected list entry, sends it,
    ''' blocks for five seconds, then re-queries the modules so ListBox1 shows the printer's new
    ''' contents.
    ''' </summary>
    Private Sub delete_file()
        Dim msg As String
        Dim ans As Integer
        msg = "Once the file is deleted it cannot be restored!" & vbNewLine & _
              "Are you sure you want to delete this file?"
        ans = MsgBox(msg, MsgBoxStyle.YesNo, SOLDANEXMsgBoxTitle)
        If ans = MsgBoxResult.Yes Then
            Dim Response As Integer, DeleteCommand As Object
            ' Character 2 of the entry is the module letter. When ProtectedMods is on, modules Y
            ' and X need a second confirmation, and answering No leaves without sending anything.
            If ((ProtectedMods) And (Mid(ListBox1.Text, 2, 1) = "Y" Or Mid(ListBox1.Text, 2, 1) = "X")) Then
                Response = MsgBox("This file is stored on a protected module. Are you sure you want to delete it?", _
                                  MsgBoxStyle.YesNo, "Protected File")
                If Response = vbNo Then Exit Sub
            End If

            ' The command layout depends on character 8. For example, an entry with "A" at 2, "F"
            ' at 8 and "S05" at 12 gives STX "xAS05" DMXCR. With "123" at 12 it gives STX "xAF123"
            ' DMXCR. When character 8 is not "F", everything from position 12 to the end of the
            ' entry is used as the name.
            If Mid(ListBox1.Text, 8, 1) = "F" Then
                If Mid(ListBox1.Text, 12, 1) = "S" Then
                    DeleteCommand = STX & "x" & Mid(ListBox1.Text, 2, 1) & "S" & Mid(ListBox1.Text, 13, 2) & DMXCR
                Else
                    DeleteCommand = STX & "x" & Mid(ListBox1.Text, 2, 1) & Mid(ListBox1.Text, 8, 1) & Mid(ListBox1.Text, 12, 3) & DMXCR
                End If
            Else
                DeleteCommand = STX & "x" & Mid(ListBox1.Text, 2, 1) & Mid(ListBox1.Text, 8, 1) & Mid(ListBox1.Text, 12) & DMXCR
            End If

            ' For modules Y and X, the delete command, which already ends in DMXCR, is placed
            ' between a "Kp?0" and a "Kp?1" sequence for the same letter, so all three go out in a
            ' single send.
            If Mid(ListBox1.Text, 2, 1) = "Y" Then
                DeleteCommand = STX & "KpY0" & DeleteCommand & DMXCR & STX & "KpY1" & DMXCR
            ElseIf Mid(ListBox1.Text, 2, 1) = "X" Then
                DeleteCommand = STX & "KpX0" & DeleteCommand & DMXCR & STX & "KpX1" & DMXCR
            End If

            StatusBar1.Panels(0).Text = "Deleting file and refreshing module information"
            PrintLabel.Enabled = False
            SendImage.Enabled = False
            SendFont.Enabled = False
            RefreshMod.Enabled = False
            DeleteFile.Enabled = False
            PackMod.Enabled = False
            SendCommand.Enabled = False
            SendFile.Enabled = False
            TimeDate.Enabled = False
            FactoryReset.Enabled = False
            PrintConfigLabel.Enabled = False
            PrintTest.Enabled = False
            PtrReset.Enabled = False
            CalWizard.Enabled = False
            QuickCal.Enabled = False
            ToolBar2.Enabled = False
            RefreshLPT.Enabled = False

            progress.Label1.Text = "Deleting File"
            progress.ProgressBar1.Value = 0
            progress.Show()
            ' Lets the progress form paint before the UI thread blocks in the sleeps below.
            System.Windows.Forms.Application.DoEvents()

            SendDataString(DeleteCommand)
            ' The two 2.5 second sleeps run on the UI thread, so the window does not respond for
            ' about five seconds. The bar is set to 50 halfway through, and QueryModules only runs
            ' after both sleeps.
            System.Threading.Thread.Sleep(2500)
            progress.ProgressBar1.Value = 50
            System.Threading.Thread.Sleep(2500)

            QueryModules()

            StatusBar1.Panels(0).Text = ""
            RefreshMod.Enabled = True
            SendImage.Enabled = True
            SendFont.Enabled = True
            DeleteFile.Enabled = True
            PackMod.Enabled = True
            SendCommand.Enabled = True
            SendFile.Enabled = True
            TimeDate.Enabled = True
            FactoryReset.Enabled = True
            PrintConfigLabel.Enabled = True
            PrintTest.Enabled = True
            PtrReset.Enabled = True
            CalWizard.Enabled = True
            QuickCal.Enabled = True
            ToolBar2.Enabled = True
            RefreshLPT.Enabled = True
        End If
    End Sub
#End Region

#Region " Printer - Special Menu Items "

    ''' <summary>
    ''' The driver takes precedence: if SelectedPrinterDriver is non-empty, the port selection is
    ''' ignored. If there is no driver and the port text starts with neither "COM" nor "LPT", the
    ''' string is silently dropped.
    ''' </summary>
    Private Sub SendDataString(ByVal SendString As String)
        If Not SelectedPrinterDriver = "" Then
            SendDataToDriver(SendString)
        ElseIf Mid(HostSelectedPort.Text, 1, 3) = "COM" Then
            SerialSend(SendString)
        ElseIf Mid(HostSelectedPort.Text, 1, 3) = "LPT" Then
            ParallelSend(SendString)
        End If
    End Sub

    Private Sub SendCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                  Handles SendCommand.Click
        ' ReadError is cleared and CMDButton is set before CommandQuery runs, and the controls
        ' stay disabled until CommandQuery returns.
        ReadError = False

        CMDButton = True
        RefreshMod.Enabled = False
        PrintLabel.Enabled = False
        SendImage.Enabled = False
        SendFont.Enabled = False
        DeleteFile.Enabled = False
        PackMod.Enabled = False
        SendCommand.Enabled = False
        SendFile.Enabled = False
        TimeDate.Enabled = False
        FactoryReset.Enabled = False
        PrintConfigLabel.Enabled = False
        PrintTest.Enabled = False
        PtrReset.Enabled = False
        CalWizard.Enabled = False
        QuickCal.Enabled = False
        ToolBar2.Enabled = False
        RefreshLPT.Enabled = False
        SendText.Enabled = False

        CommandQuery()

        RefreshMod.Enabled = True
        SendImage.Enabled = True
        SendFont.Enabled = True
        PackMod.Enabled = True
        SendCommand.Enabled = True
        SendFile.Enabled = True
        TimeDate.Enabled = True
        FactoryReset.Enabled = True
        PrintConfigLabel.Enabled = True
        PrintTest.Enabled = True
        PtrReset.Enabled = True
        CalWizard.Enabled = True
        QuickCal.Enabled = True
        ToolBar2.Enabled = True
        RefreshLPT.Enabled = True
        SendText.Enabled = True
    End Sub

    Private Sub SendFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                               Handles SendFile.Click
        RefreshMod.Enabled = False
        PrintLabel.Enabled = False
        SendImage.Enabled = False
        SendFont.Enabled = False
        DeleteFile.Enabled = False
        PackMod.Enabled = False
        SendCommand.Enabled = False
        SendFile.Enabled = False
        TimeDate.Enabled = False
        FactoryReset.Enabled = False
        PrintConfigLabel.Enabled = False
        PrintTest.Enabled = False
        PtrReset.Enabled = False
        CalWizard.Enabled = False
        QuickCal.Enabled = False
        ' Toolbar buttons are disabled one at a time here, instead of disabling the whole toolbar,
        ' so that they can be re-enabled selectively below.
        ToolBar2.Buttons(0).Enabled = False
        ToolBar2.Buttons(1).Enabled = False
        ToolBar2.Buttons(2).Enabled = False
        ToolBar2.Buttons(3).Enabled = False
        RefreshLPT.Enabled = False

        Send_a_File()

        RefreshMod.Enabled = True
        SendImage.Enabled = True
        SendFont.Enabled = True
        PackMod.Enabled = True
        SendCommand.Enabled = True
        SendFile.Enabled = True
        TimeDate.Enabled = True
        FactoryReset.Enabled = True
        PrintConfigLabel.Enabled = True
        PrintTest.Enabled = True
        PtrReset.Enabled = True
        CalWizard.Enabled = True
        QuickCal.Enabled = True
        ToolBar2.Buttons(0).Enabled = True
        ' Buttons 1 and 3 come back only when TextBox2 holds text. Buttons 0 and 2 are always
        ' re-enabled.
        If Not TextBox2.Text = "" Then
            ToolBar2.Buttons(1).Enabled = True
            ToolBar2.Buttons(3).Enabled = True
        End If
        ToolBar2.Buttons(2).Enabled = True
        RefreshLPT.Enabled = True
    End Sub

    ''' <summary>
    ''' Lets the user pick files and sends them one at a time, stopping the remaining files once
    ''' send_cancelled is set.
    ''' </summary>
    Private Sub Send_a_File()
        Dim ReadLine As String

        OpenFileDialog1.Filter = "All Files (*.*)|*.*|*.bin (*.bin)|*.bin|*.dpl (*.dpl)|*.dpl"

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Selected_Files = OpenFileDialog1.FileNames
            Selected_Files_Count = Selected_Files.Length
            Dim FilesIndex As Integer

            ' The loop runs from the last selected file down to the first, so files go out in
            ' reverse of the order in the FileNames array.
            For FilesIndex = Selected_Files_Count - 1 To 0 Step -1
                SendFileName = Selected_Files(FilesIndex)

                If Not SendFileName = "" Then
                    Dim FileByte() As Byte
                    Dim InFile As New FileStream(SendFileName, FileMode.Open, FileAccess.Read)

                    Dim BinReader As New BinaryReader(InFile)
                    ' Only the first four bytes are read, as a header check. A shorter file yields
                    ' fewer bytes and so never matches any of the three headers.
                    FileByte = BinReader.ReadBytes(4)
                    BinReader.Close()
                    ReadLine = New String(System.Text.Encoding.ASCII.GetChars(FileByte))

                    Dim CancelSend As Boolean = False

                    ' Files that start with one of these three headers get a warning that cannot
                    ' be skipped, with Cancel as the default button. If the user accepts, the
                    ' progress form's Cancel button is hidden. All other files keep a visible
                    ' Cancel button.
                    If ReadLine = "Q S2" Or ReadLine = ":J3A" Or ReadLine = "/M$," Then
                        If Windows.Forms.MessageBox.Show(SendFileName & vbNewLine & _
                        "This file is a firmware or font file." & vbNewLine & vbNewLine & _
                        "This type of file download cannot be cancelled and " & vbNewLine & _
                        "must not be interrupted in any way." & vbNewLine & vbNewLine & _
                        "Verify that the the printer has power, is idle, displays no errors" & vbNewLine & _
                        " or warnings, and is connected to the desired port before continuing." & vbNewLine & vbNewLine & _
                        "Consult printer operator's manual for more details." & vbNewLine & vbNewLine & _
                        "Press OK to download this file.", "Firmware File Download", MessageBoxButtons.OKCancel, _
                        MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.OK Then
                            SendFilePic.Cancel.Visible = False
                        Else
                            CancelSend = True
                        End If
                    Else
                        SendFilePic.Cancel.Visible = True
                    End If


                    If Not CancelSend Then
                        SendFilePic.Label1.Text = "Sending File: " & SendFileName
                        SendFilePic.ProgressBar1.Value = 0
                        SendFilePic.Show()
                        Application.DoEvents()
                        SendFilesize = FileLen(SendFileName)
                        ReDim FileByte(SendFilesize + 20)

                        If Not SelectedPrinterDriver = "" Then
                            ' The driver path sends the whole file in one call with no progress
                            ' steps, so the progress form is hidden as soon as that call returns.
                            RawPrinterHelper.SendFileToPrinter(SelectedPrinterDriver, SendFileName)
                            SendFilePic.Hide()
                        ElseIf Mid(HostSelectedPort.Text, 1, 3) = "COM" Then
                            Dim SendFileCallback As New System.Threading.ThreadStart(AddressOf Sending_Serial)
                            Dim SendingThread As New Thread(SendFileCallback)

                            SendingThread.Name = "Sending File"
                            SendingThread.Start()
                            ' The UI thread polls IsAlive while calling DoEvents instead of
                            ' blocking on the thread. The worker's Invoke calls can only complete
                            ' while the UI thread is processing messages, so a blocking wait here
                            ' would stall both threads.
                            While SendingThread.IsAlive
                                Application.DoEvents()
                            End While
                        ElseIf Mid(HostSelectedPort.Text, 1, 3) = "LPT" Then
                            Dim SendFileCallback As New System.Threading.ThreadStart(AddressOf Sending_Parallel)
                            Dim SendingThread As New Thread(SendFileCallback)

                            SendingThread.Name = "Sending File"
                            SendingThread.Start()
                            While SendingThread.IsAlive
                                Application.DoEvents()
                            End While
                        End If
                    End If
                End If
                ' A cancelled send stops the remaining files. The flag is cleared here and again
                ' after the loop, so the next Send_a_File call starts uncancelled.
                If send_cancelled Then
                    send_cancelled = False
                    Exit For
                End If
            Next
            send_cancelled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It reads the whole file into memory, then writes it to the serial
    ''' port in 16-byte chunks and advances the progress bar once per chunk.
    ''' </summary>
    Private Sub Sending_Serial()
        Dim length, SendingPosition, FileIndex, BytesLeft, account As Integer
        Dim FileByte(), Send() As Byte
        Dim InFile As New FileStream(SendFileName, FileMode.Open, FileAccess.Read)

        Dim BinReader As New BinaryReader(InFile)
        length = 16
        SendingPosition = 0
        BytesLeft = SendFilesize
        ' CInt uses banker's rounding. For example, a 40-byte file gives 40/16 = 2.5, so the
        ' maximum becomes 2, while the loop performs three steps (16, 16 and 8 bytes). The bar
        ' simply stays at its maximum for the extra step.
        account = CInt(SendFilesize / length)
        ' The progress form belongs to the UI thread: it is updated and hidden there (on Mono,
        ' touching it from this thread races its painting and hangs Hide).
        SendFilePic.Invoke(New MethodInvoker(Sub() SendFilePic.ProgressBar1.Maximum = account))

        ReDim Send(length - 1)
        FileByte = BinReader.ReadBytes(SendFilesize)
        BinReader.Close()

        ' send_cancelled is checked once per chunk, so a cancel takes effect after the chunk in
        ' progress has been sent.
        Do While BytesLeft > 0 And Not send_cancelled

            ' The test is strictly greater than, so a remainder of exactly 16 bytes takes the Else
            ' branch. For example, a 32-byte file sends one full chunk here, then the last 16
            ' bytes through a freshly sized Send array.
            If BytesLeft > length Then
                For FileIndex = 0 To length - 1
                    Send(FileIndex) = FileByte(SendingPosition + FileIndex)
                Next
                SerialSendBytes(Send, length)
                SendFilePic.Invoke(New MethodInvoker(AddressOf SendFilePic.ProgressBar1.PerformStep))
            Else
                ReDim Send(BytesLeft - 1)
                For FileIndex = 0 To BytesLeft - 1
                    Send(FileIndex) = FileByte(SendingPosition + FileIndex)
                Next

                SerialSendBytes(Send, BytesLeft - 1)
                SendFilePic.Invoke(New MethodInvoker(AddressOf SendFilePic.ProgressBar1.PerformStep))

            End If

            ' After the final partial chunk, BytesLeft drops to zero or below, which ends the
            ' loop.
            SendingPosition = SendingPosition + length
            BytesLeft = BytesLeft - length
        Loop
        SendFilePic.Invoke(New MethodInvoker(AddressOf SendFilePic.Hide))

    End Sub

    ''' <summary>
    ''' Does the same chunked send as Sending_Serial, but writes to LPTPORT through a Win32 file
    ''' handle wrapped in a FileStream.
    ''' </summary>
    Private Sub Sending_Parallel()
        Dim length, SendingPosition, FileIndex, BytesLeft, account As Integer
        Dim FileByte(), Send() As Byte
        Dim PortHandle As IntPtr

        Dim InFile As New FileStream(SendFileName, FileMode.Open, FileAccess.Read)

        Dim BinReader As New BinaryReader(InFile)
        length = 16
        SendingPosition = 0
        BytesLeft = SendFilesize

        hPort = CreateFile(LPTPORT, GENERIC_WRITE, FILE_SHARE_WRITE, _
                              Nothing, OPEN_EXISTING, 0, 0)
        ' A port that will not open gets the port error message and nothing is sent.
        If hPort = -1 Then
            BinReader.Close()
            MsgBox("Parallel Port Error" & vbCrLf & "Check printer and connection", MsgBoxStyle.Critical, "Parallel Port Error")
            SendFilePic.Invoke(New MethodInvoker(AddressOf SendFilePic.Hide))
            Exit Sub
        End If

        PortHandle = New IntPtr(hPort)
        ' The FileStream is created with ownsHandle False, so closing it leaves the handle open.
        ' The handle is released by CloseHandle only after the writer and stream have been closed.
        Dim PrintFile As New FileStream(PortHandle, FileAccess.Write, False)
        Dim LptWriter As New BinaryWriter(PrintFile)
        account = CInt(SendFilesize / length)
        ' The progress form is updated and hidden on the UI thread, as in Sending_Serial.
        SendFilePic.Invoke(New MethodInvoker(Sub() SendFilePic.ProgressBar1.Maximum = account))

        ReDim Send(length - 1)
        FileByte = BinReader.ReadBytes(SendFilesize)
        BinReader.Close()


        Do While BytesLeft > 0 And Not send_cancelled
            If BytesLeft > length Then
                For FileIndex = 0 To length - 1
                    Send(FileIndex) = FileByte(SendingPosition + FileIndex)
                Next
                LptWriter.Write(Send)
                ' Flushing after each chunk pushes it to the port right away, so the progress step
                ' matches bytes actually written.
                LptWriter.Flush()
                SendFilePic.Invoke(New MethodInvoker(AddressOf SendFilePic.ProgressBar1.PerformStep))
            Else
                ReDim Send(BytesLeft - 1)
                For FileIndex = 0 To BytesLeft - 1
                    Send(FileIndex) = FileByte(SendingPosition + FileIndex)
                Next
                LptWriter.Write(Send)
                LptWriter.Flush()
                SendFilePic.Invoke(New MethodInvoker(AddressOf SendFilePic.ProgressBar1.PerformStep))
            End If
            SendingPosition = SendingPosition + length
            BytesLeft = BytesLeft - length
        Loop
        LptWriter.Close()
        PrintFile.Close()
        retval = CloseHandle(hPort)
        SendFilePic.Invoke(New MethodInvoker(AddressOf SendFilePic.Hide))
        ' send_cancelled stays set for Send_a_File, which clears it after stopping the remaining files.
    End Sub


    Private Sub HostSerialPortBaudRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                            Handles HostSerialPortBaudRate.SelectedIndexChanged
        ' Val returns 0 for text that does not start with a number. That value is still stored in
        ' ComPortBaud.
        ComPortBaud = Val(HostSerialPortBaudRate.Text)
        ' GetSerialPortIndex sets SerialPortIndex, and -1 means the current port is not in
        ' SerialPortsList, in which case only the ComPortBaud field changes.
        GetSerialPortIndex()
        If SerialPortIndex <> -1 Then
            'update the baud rate in the list of serial, already checked and connected, ports
            SerialPortsList(SerialPortIndex).PortBaudRate = ComPortBaud
        End If
    End Sub

    Private Sub HostSerialPortDataBits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                            Handles HostSerialPortDataBits.SelectedIndexChanged
        ComPortDataBits = HostSerialPortDataBits.Text
        ' Stored against the port as the baud rate is, so the port's row and the saved settings keep it.
        GetSerialPortIndex()
        If SerialPortIndex <> -1 Then SerialPortsList(SerialPortIndex).PortWordLength = ComPortDataBits
    End Sub

    Private Sub PtrReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                               Handles PtrReset.Click
        Dim ResetCommand As String
        ' Sends SOH "*" CR, then blocks the UI thread for two seconds before the click handler
        ' returns.
        ResetCommand = SOH & "*" & vbCr
        SendDataString(ResetCommand)
        System.Threading.Thread.Sleep(2000)
    End Sub

    Private Sub PackMod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                              Handles PackMod.Click
        Dim PackCmd As String
        ' Only the first character of the upper-cased input is used, so "y" or "Y2" both select
        ' module Y. Cancelling the box or entering nothing gives an empty string, and nothing is
        ' sent.
        Dim PackLetter As String = Mid(UCase(InputBox("Module packing can take a significant time." & vbNewLine & _
                                                "Please wait 30 seconds per MB of module size" & vbNewLine & _
                                                "Enter Module ID to pack")), 1, 1)
        If PackLetter <> "" Then
            ' Module Y gets its pack command placed between the KpY0 and KpY1 sequences, each
            ' terminated with DMXCR. Every other letter gets a single command ending in vbCr.
            If PackLetter = "Y" Then
                PackCmd = STX & "KpY0" & DMXCR & _
                          STX & "z" & PackLetter & DMXCR & _
                          STX & "KpY1" & DMXCR
            Else
                PackCmd = STX & "z" & PackLetter & vbCr
            End If
            SendDataString(PackCmd)
        End If
    End Sub

    Private Sub RefreshLPT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshLPT.Click
        'Find a list of all of the printers installed in the windows operating system.
        FindInstalledPrinters()
        ' CheckPorts runs after FindInstalledPrinters has rebuilt the list of installed printers.
        CheckPorts()
    End Sub

#End Region

End Class
