' Loads a font file into a printer memory module, with TTF files treated as scalable fonts and SFP
' or SFL files as bitmap fonts. OpenFont_Click picks the file, stores its full path in Label2, and
' proposes the next font ID. StoreFont_Click builds a header and sends it through the selected
' Windows printer driver or the LPT or COM port, and then sends the file. On the driver path the
' file goes out at once. On a port path a worker thread streams it in 16-byte chunks and
' re-enables the form when done. FileExtension, set by GetName, is shared by every handler, so a
' file must be opened before Store or Test Print acts on it.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Public Class fontload

    ''' <summary>
    ''' Set only by GetName to the last three characters of the chosen path; the handlers compare it
    ''' case-insensitively to pick the scalable or the bitmap branch.
    ''' </summary>
    Private FileExtension As String
    ''' <summary>
    ''' One progress form reused for every store; it is hidden directly on the driver path, or by
    ''' the sending thread on a port path.
    ''' </summary>
    Private SendFont As New SendingFont
    ''' <summary>
    ''' Full path found by StoreFont_Click; the sending threads open the file by this name, so it
    ''' must be set before either thread starts.
    ''' </summary>
    Public FontFileName As String
    ''' <summary>
    ''' False after load and true after any store; it decides whether OpenFont_Click advances the ID
    ''' before showing it.
    ''' </summary>
    Public font_id_updated As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub ExitfontLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitFontLoad.Click
        Me.Close()
    End Sub

    Private Sub OpenFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFont.Click
        Dim tempValue As Integer
        With OpenFileDialog1
            .Title = "Fonts"
            .Filter = "Fonts *.ttf;*.sfp;*.sfl|*.ttf;*.sfp;*.sfl"
            .FilterIndex = 1
            .Multiselect = False
            .FileName = ""
            .ShowDialog()
        End With
        ' A cancelled dialog leaves FileName empty, which skips everything below, so the buttons
        ' stay as they were.
        SendFileName = OpenFileDialog1.FileName
        If SendFileName <> "" Then
            Me.StoreFont.Enabled = True
            Me.TestPrintFont.Enabled = True
            ' Label2 is set before GetName because GetName takes its argument ByRef and cuts
            ' SendFileName down to the bare name; StoreFont_Click reads the full path back from
            ' Label2.
            Me.Label2.Text = SendFileName
            Me.FontName.Text = GetName(SendFileName)
            ' Scalable IDs are two base-62 characters. After a store, the second character of
            ' Scaleable_Font_ID is advanced. When it reaches 62 it wraps to "0" and carries 1 into
            ' the first, e.g. values (5, 61) become (6, 0).
            If UCase(FileExtension) = "TTF" Then
                ' MaxLength only limits what the user can type in the box.
                FontID.MaxLength = 2
                If font_id_updated Then
                    tempValue = CInt(base62_to_integer(Mid(Scaleable_Font_ID, 2, 1)))
                    tempValue = tempValue + 1
                    If tempValue = 62 Then
                        Mid(Scaleable_Font_ID, 2, 1) = "0"
                        tempValue = CInt(base62_to_integer(Mid(Scaleable_Font_ID, 1, 1)))
                        tempValue = tempValue + 1
                        ' The Mid statement overwrites one character in place, leaving the rest of
                        ' Scaleable_Font_ID as it was.
                        Mid(Scaleable_Font_ID, 1, 1) = CStr(integer_to_base62(tempValue))
                    Else
                        Mid(Scaleable_Font_ID, 2, 1) = CStr(integer_to_base62(tempValue))
                    End If
                End If
                ' With no store since load, the stored ID is shown unchanged.
                FontID.Text = Scaleable_Font_ID
            ElseIf UCase(FileExtension) = "SFP" Or UCase(FileExtension) = "SFL" Then
                ' Bitmap IDs are decimal text, so "100" advances to "101" after a store.
                FontID.MaxLength = 3
                If font_id_updated Then
                    tempValue = CInt(Bitmap_Font_ID)
                    tempValue = tempValue + 1
                    Bitmap_Font_ID = CStr(tempValue)
                End If
                FontID.Text = Bitmap_Font_ID
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the file name without folder or extension, e.g. "C:\fonts\arial.ttf" gives "arial"
    ''' and sets FileExtension to "ttf". The extension is always the last three characters, whether
    ''' or not a dot precedes them; the name is cut at its last dot.
    ''' </summary>
    Public Function GetName(ByRef storename As String) As String
        Dim more_to_parse As Boolean
        Dim name, pattern As String
        Dim first_location, filel As Short
        ' The first loop removes one leading folder per pass: Right keeps the filel -
        ' first_location characters after the first separator, so "C:\fonts\arial.ttf" becomes
        ' "fonts\arial.ttf", then "arial.ttf", and stops when no separator is left.
        pattern = Path.DirectorySeparatorChar
        more_to_parse = False
        While more_to_parse = False
            filel = Len(storename)
            ' Taking the last three characters on every pass gives the same result each time,
            ' because only the front of the string is removed.
            FileExtension = Mid(storename, filel - 2, 3)
            first_location = InStr(storename, pattern)
            If first_location <> 0 Then
                storename = Strings.Right(storename, (filel - first_location))
            Else : more_to_parse = True
            End If
        End While
        pattern = "." : more_to_parse = False
        ' Both branches set more_to_parse, so this loop runs once; a name with no dot is returned
        ' whole.
        While more_to_parse = False
            filel = Len(storename)
            first_location = InStrRev(storename, pattern)
            If first_location <> 0 Then
                ' This keeps first_location - 1 characters, the text before the last dot, so
                ' "my.font.ttf" gives "my.font", the name StoreFont_Click finds the file by.
                name = Strings.Left(storename, (filel - ((filel - first_location) + 1)))
                storename = name
                more_to_parse = True
            Else : more_to_parse = True
            End If
        End While
        GetName = storename
    End Function
    ''' <summary>
    ''' Checks the module ID, finds the file, and builds the header for its type. It sends the
    ''' header and then the file, finishes any module-protect step, and records the ID used so the
    ''' next open can advance it.
    ''' </summary>
    Private Sub StoreFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StoreFont.Click
        Dim hex_size, filename_with_path As String
        Dim hex_digits, asc_ext_cr, filelength, count As Integer
        Dim finfo, fi As FileInfo
        Dim size_string(7), FontSend(), getid(16) As Byte
        Dim SerialSendThread As New System.Threading.Thread(AddressOf Sending_Serial)
        Dim ParallelSendThread As New System.Threading.Thread(AddressOf Sending_Parallel)
        Dim parallel_returnvals As Boolean
        Dim serial_returnvals As Boolean
        filename_with_path = Me.Label2.Text
        Dim fdir As New DirectoryInfo(System.IO.Path.GetDirectoryName(filename_with_path))
        finfo = New FileInfo(Me.Label2.Text)
        asc_ext_cr = Asc(DMXCR)
        ' ReDim clears all six bytes on each store, so ProtectModule(0) = 0 means no protect
        ' command applies to this send; the threads and the later branches test that element.
        ReDim ProtectModule(5)
        If ModuleIdent.Text = "" Then
            MsgBox("You must supply a module ID. This ID is dependent on the printer model", MsgBoxStyle.Critical)
            Exit Sub
        End If
        For Each fi In fdir.GetFiles(FontName.Text & "." & FileExtension)
            filelength = CInt(fi.Length)
        Next fi
        ReDim FontSend(filelength)
        FontFileName = fi.FullName
        SendFont.Label1.Text = "Sending Font: " + FontFileName
        If UCase(FileExtension) = "TTF" Then
            ' The length is sent as eight ASCII hex digits, zero-padded on the left: 1000 bytes
            ' gives Hex "3E8", then "000003E8", then the bytes of '0','0','0','0','0','3','E','8'.
            hex_size = Hex(filelength)
            hex_digits = Len(hex_size)
            For count = 1 To (8 - hex_digits)
                hex_size = "0" & hex_size
            Next count
            For count = 0 To 7
                size_string(count) = Asc(Mid(hex_size, count + 1, 1))
            Next count
            ' PtrSetup is shared state, so it is rebuilt here on every store; the module letter is
            ' upper-cased into the command.
            PtrSetup = SOH & "D" & vbCrLf & STX & "i" & UCase(ModuleIdent.Text) & "T" & FontID.Text & FontName.Text
            ' For modules Y and X the "0" form of the Kp command goes in front of the header. The
            ' six-byte "1" form is kept in ProtectModule for the sending thread to append after
            ' the file. On this TTF branch, X does not depend on ProtectedMods.
            If UCase(ModuleIdent.Text) = "Y" Then
                PtrSetup = STX & "KpY0" & DMXCR & PtrSetup
                ProtectModule(0) = Asc(STX)
                ProtectModule(1) = Asc("K")
                ProtectModule(2) = Asc("p")
                ProtectModule(3) = Asc("Y")
                ProtectModule(4) = Asc("1")
                ProtectModule(5) = asc_ext_cr
            ElseIf UCase(ModuleIdent.Text) = "X" Then
                PtrSetup = STX & "KpX0" & DMXCR & PtrSetup
                ProtectModule(0) = Asc(STX)
                ProtectModule(1) = Asc("K")
                ProtectModule(2) = Asc("p")
                ProtectModule(3) = Asc("X")
                ProtectModule(4) = Asc("1")
                ProtectModule(5) = asc_ext_cr
            End If
        ElseIf UCase(FileExtension) = "SFP" Or UCase(FileExtension) = "SFL" Then
            ' Only the length of the ID is checked here, so any three characters pass.
            If Len(FontID.Text) = 3 Then
                PtrSetup = SOH & "D" & vbCrLf & STX & "X" & UCase(ModuleIdent.Text) & vbCrLf & ESC & "*c" & FontID.Text & "D"
                ' getid is copied before any Kp prefix is added. With a one-character module ID
                ' the header is exactly 16 characters: SOH, D, CR, LF, STX, X, module, CR, LF,
                ' ESC, *, c, three ID characters, D.
                For count = 0 To 15
                    getid(count) = Asc(Mid(PtrSetup, count + 1, 1))
                Next count
                If UCase(ModuleIdent.Text) = "Y" Then
                    PtrSetup = STX & "KpY0" & DMXCR & PtrSetup
                    ProtectModule(0) = Asc(STX)
                    ProtectModule(1) = Asc("K")
                    ProtectModule(2) = Asc("p")
                    ProtectModule(3) = Asc("Y")
                    ProtectModule(4) = Asc("1")
                    ProtectModule(5) = asc_ext_cr
                ElseIf UCase(ModuleIdent.Text) = "X" And ProtectedMods Then
                    PtrSetup = STX & "KpX0" & DMXCR & PtrSetup
                    ProtectModule(0) = Asc(STX)
                    ProtectModule(1) = Asc("K")
                    ProtectModule(2) = Asc("p")
                    ProtectModule(3) = Asc("X")
                    ProtectModule(4) = Asc("1")
                    ProtectModule(5) = asc_ext_cr
                End If
            Else
                MsgBox("Bitmap font IDs must be in the range of 100 to 999.", MsgBoxStyle.Critical, "Bitmap Font ID Error")
                Exit Sub
            End If
        End If
        ' DoEvents lets the progress form paint before the blocking header sends below.
        SendFont.Show()
        Application.DoEvents()
        If SelectedPrinterDriver <> "" Then
            If UCase(FileExtension) = "TTF" Then
                RawPrinterHelper.SendStringToPrinter(SelectedPrinterDriver, PtrSetup & vbCrLf)
                ' SendBytesToPrinter takes an unmanaged pointer, so the header is copied into
                ' co-task memory and that memory is freed right after the call.
                Dim pHeaderBytes As IntPtr = Marshal.AllocCoTaskMem(8)
                Marshal.Copy(size_string, 0, pHeaderBytes, 8)
                parallel_returnvals = RawPrinterHelper.SendBytesToPrinter(SelectedPrinterDriver, pHeaderBytes, 8)
                Marshal.FreeCoTaskMem(pHeaderBytes)
            ElseIf UCase(FileExtension) = "SFP" Or UCase(FileExtension) = "SFL" Then
                ' getid holds the setup without the unprotect command, so that goes first.
                If ProtectModule(0) <> 0 Then
                    RawPrinterHelper.SendStringToPrinter(SelectedPrinterDriver, STX & "Kp" & UCase(ModuleIdent.Text) & "0" & DMXCR)
                End If
                Dim pHeaderBytes As IntPtr = Marshal.AllocCoTaskMem(16)
                Marshal.Copy(getid, 0, pHeaderBytes, 16)
                serial_returnvals = RawPrinterHelper.SendBytesToPrinter(SelectedPrinterDriver, pHeaderBytes, 16)
                Marshal.FreeCoTaskMem(pHeaderBytes)
            End If
        Else
            ' Without a driver, the header goes out synchronously on the port here, before the
            ' worker thread sends the file body.
            If selectedport = "LPT" Then
                If UCase(FileExtension) = "TTF" Then
                    ParallelSend(PtrSetup)
                    For count = 0 To 7
                        ParallelSendBytes(size_string(count))
                    Next count
                ElseIf UCase(FileExtension) = "SFP" Or UCase(FileExtension) = "SFL" Then
                    If ProtectModule(0) <> 0 Then
                        ParallelSend(STX & "Kp" & UCase(ModuleIdent.Text) & "0" & DMXCR)
                    End If
                    For count = 0 To 15
                        ParallelSendBytes(getid(count))
                    Next count
                End If
            ElseIf selectedport = "COM" Then
                If UCase(FileExtension) = "TTF" Then
                    SerialSend(PtrSetup & vbCrLf)
                    SerialSendBytes(size_string, 8)
                ElseIf UCase(FileExtension) = "SFP" Or UCase(FileExtension) = "SFL" Then
                    SerialSend(PtrSetup)
                End If
            End If
        End If
        ' The driver path sends the whole file on the UI thread and hides the progress form at
        ' once. The port paths hand off to a thread, which appends ProtectModule itself.
        If SelectedPrinterDriver <> "" Then
            RawPrinterHelper.SendFileToPrinter(SelectedPrinterDriver, FontFileName)
            SendFont.Hide()
        Else
            ' The form stays disabled until the thread has sent the file, so Store cannot start a
            ' second send.
            If selectedport = "LPT" Then
                ParallelSendThread.Name = "Sending File"
                Me.Enabled = False
                ParallelSendThread.Start()
            ElseIf selectedport = "COM" Then
                SerialSendThread.Name = "Sending File"
                Me.Enabled = False
                SerialSendThread.Start()
            End If
        End If
        ' Only the driver path sends the "1" command here; on the port paths the thread sends the
        ' same bytes from ProtectModule after the file. For X it is sent only when an earlier
        ' branch filled ProtectModule.
        If UCase(ModuleIdent.Text) = "Y" Then
            PtrSetup = STX & "KpY1" & DMXCR
            If SelectedPrinterDriver <> "" Then
                RawPrinterHelper.SendStringToPrinter(SelectedPrinterDriver, PtrSetup)
            End If
        ElseIf UCase(ModuleIdent.Text) = "X" And ProtectModule(0) <> 0 Then
            PtrSetup = STX & "KpX1" & DMXCR
            If SelectedPrinterDriver <> "" Then
                RawPrinterHelper.SendStringToPrinter(SelectedPrinterDriver, PtrSetup)
            End If
        End If
        ' The next OpenFont_Click advances the ID shown here, kept as the scalable or the bitmap ID.
        font_id_updated = True
        ' Any extension other than TTF is recorded as a bitmap ID.
        If UCase(FileExtension) = "TTF" Then
            Scaleable_Font_ID = FontID.Text
        Else
            Bitmap_Font_ID = FontID.Text
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread from StoreFont_Click. It reads the whole file into memory and
    ''' sends it in 16-byte chunks on the serial port, posting one progress step per chunk.
    ''' </summary>
    Private Sub Sending_Serial()
        Dim fs As FileStream = New FileStream(Me.FontFileName, FileMode.Open, FileAccess.Read)
        Dim r As New BinaryReader(fs)
        Dim numstartbytes, numbytes As Integer
        Dim buffer As Byte()
        Dim wholefile As Byte()
        Dim fsize As Integer
        numstartbytes = 16
        numbytes = 0
        Dim filelength As Integer = CInt(FileLen(Me.FontFileName))
        fsize = filelength
        ' The division is floating point and CInt rounds half to even, so 1000 bytes gives a
        ' Maximum of 62 while the loop runs 63 times (62 full chunks and one of 8 bytes);
        ' PerformStep stops at Maximum.
        Dim numiterations As Integer = CInt(filelength / numstartbytes)
        ' The progress form is updated and hidden on its own thread (Mono's painting is not thread-safe).
        Me.SendFont.BeginInvoke(New MethodInvoker(Sub() Me.SendFont.ProgressBar1.Maximum = numiterations))
        ReDim buffer(numstartbytes - 1)
        wholefile = r.ReadBytes(filelength)
        r.Close()
        ' send_cancelled is checked before each chunk, and it is reset at the end so the next send
        ' starts uncancelled.
        While fsize > 0 And Not send_cancelled
            ' A remainder of exactly 16 bytes goes to the Else branch, which sizes the buffer to
            ' the remainder.
            If fsize > numstartbytes Then
                For count As Int32 = 0 To (numstartbytes - 1)
                    buffer(count) = wholefile(numbytes + count)
                Next count
                SerialSendBytes(buffer, numstartbytes)
                Me.SendFont.BeginInvoke(New MethodInvoker(AddressOf Me.SendFont.ProgressBar1.PerformStep))
            Else
                ReDim buffer(fsize - 1)
                For count As Int32 = 0 To (fsize - 1)
                    buffer(count) = wholefile(numbytes + count)
                Next count
                SerialSendBytes(buffer, fsize - 1)
                Me.SendFont.BeginInvoke(New MethodInvoker(AddressOf Me.SendFont.ProgressBar1.PerformStep))
            End If
            ' numbytes also advances on the last pass; the loop ends because fsize is then zero or
            ' less.
            numbytes = numbytes + numstartbytes
            fsize = fsize - numstartbytes
        End While
        If ProtectModule(0) <> 0 Then
            SerialSendBytes(ProtectModule, 6)
        End If
        ' BeginInvoke only posts these updates to the forms' threads and does not wait for them.
        Me.SendFont.BeginInvoke(New MethodInvoker(Sub() Me.SendFont.ProgressBar1.Value = 0))
        Me.BeginInvoke(New MethodInvoker(Sub() Me.Enabled = True))
        Me.SendFont.BeginInvoke(New MethodInvoker(AddressOf Me.SendFont.Hide))
        send_cancelled = False
    End Sub

    ''' <summary>
    ''' Parallel counterpart of Sending_Serial. It opens LPTPORT with CreateFile, wraps the handle
    ''' in a FileStream, and writes the file in 16-byte chunks followed by ProtectModule when that
    ''' is set.
    ''' </summary>
    Private Sub Sending_Parallel()
        Dim fs As FileStream = New FileStream(Me.FontFileName, FileMode.Open, FileAccess.Read)
        Dim r As New BinaryReader(fs)
        Dim numstartbytes, numbytes As Integer
        Dim buffer As Byte()
        Dim wholefile As Byte()
        Dim fsize As Integer
        Dim fstream As System.IO.FileStream
        Dim binaryWriter As System.IO.BinaryWriter
        numstartbytes = 16
        numbytes = 0
        fsize = SendFilesize
        Dim filelength As Integer = CInt(FileLen(FontFileName))
        fsize = filelength
        Dim Security_Attributes As SECURITY_ATTRIBUTES
        ' hPort is shared state that holds the raw port handle until CloseHandle below.
        hPort = CreateFile(LPTPORT, GENERIC_WRITE, FILE_SHARE_WRITE, Security_Attributes, OPEN_EXISTING, 0, 0)
        Dim ptrarg As New IntPtr(hPort)
        ' The stream does not own the handle, so closing it leaves hPort open. CloseHandle below
        ' releases it, also after a port error.
        Try
            fstream = New System.IO.FileStream(ptrarg, IO.FileAccess.ReadWrite, False)
            binaryWriter = New System.IO.BinaryWriter(fstream)
            Dim numiterations As Integer = CInt(filelength / numstartbytes)
            Me.SendFont.BeginInvoke(New MethodInvoker(Sub() Me.SendFont.ProgressBar1.Maximum = numiterations))
            ReDim buffer(numstartbytes - 1)
            wholefile = r.ReadBytes(filelength)
            r.Close()
            While fsize > 0 And Not send_cancelled
                If fsize > numstartbytes Then
                    For count As Int32 = 0 To (numstartbytes - 1)
                        buffer(count) = wholefile(numbytes + count)
                    Next count
                    binaryWriter.Write(buffer)
                    ' Flushing after each chunk pushes the bytes to the port before the progress
                    ' step is posted.
                    binaryWriter.Flush()
                    Me.SendFont.BeginInvoke(New MethodInvoker(AddressOf Me.SendFont.ProgressBar1.PerformStep))
                Else
                    ReDim buffer(fsize - 1)
                    For count As Int32 = 0 To (fsize - 1)
                        buffer(count) = wholefile(numbytes + count)
                    Next count
                    binaryWriter.Write(buffer)
                    binaryWriter.Flush()
                    Me.SendFont.BeginInvoke(New MethodInvoker(AddressOf Me.SendFont.ProgressBar1.PerformStep))
                End If
                numbytes = numbytes + numstartbytes
                fsize = fsize - numstartbytes
            End While
            ' Written after the whole file, mirroring what the driver path sends at the end of
            ' StoreFont_Click.
            If ProtectModule(0) <> 0 Then
                binaryWriter.Write(ProtectModule)
                binaryWriter.Flush()
            End If
            binaryWriter.Close()
            fstream.Close()
        Catch ex As Exception
            MsgBox("Parallel Port Error" & vbCrLf & "Check printer and connection", MsgBoxStyle.Critical, "Parallel Port Error")
        End Try
        retval = CloseHandle(hPort)
        Me.SendFont.BeginInvoke(New MethodInvoker(Sub() Me.SendFont.ProgressBar1.Value = 0))
        Me.BeginInvoke(New MethodInvoker(Sub() Me.Enabled = True))
        Me.SendFont.BeginInvoke(New MethodInvoker(AddressOf Me.SendFont.Hide))
        send_cancelled = False
    End Sub
    ''' <summary>
    ''' Builds a printer label command that prints the font by its current ID and sends it the same
    ''' way as the header. TTF prints a fixed text with the font name. A bitmap font prints the
    ''' characters the user enters, upper-cased, on two lines that differ only in their leading
    ''' field.
    ''' </summary>
    Private Sub TestPrintFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestPrintFont.Click
        Dim test_str, test_chars As String
        If UCase(FileExtension) = "TTF" Then
            test_str = Chr(2) & "L" & vbCr & "D11" & vbCr & "ySPM" & vbCr & "1911S" & FontID.Text & "00250025P016P016" & "Test Print" & " " & FontName.Text & vbCr & "E" & vbCr
        ElseIf UCase(Mid(FileExtension, 1, 2)) = "SF" Then
            test_chars = UCase(InputBox("Enter font characters to print:", "", ""))
            test_str = Chr(2) & "L" & vbCr & "D11" & vbCr & "112200000250025Test Print Font ID " & FontID.Text & vbCr
            test_str = test_str & vbCr & "1911" & FontID.Text & "00500025" & test_chars & vbCr
            test_str = test_str & vbCr & "4911" & FontID.Text & "00500025" & test_chars & vbCr & "E" & vbCr
        End If
        If SelectedPrinterDriver <> "" Then
            RawPrinterHelper.SendStringToPrinter(SelectedPrinterDriver, test_str)
        Else
            If selectedport = "LPT" Then
                ParallelSend(test_str)
            ElseIf selectedport = "COM" Then
                SerialSend(test_str)
            End If
        End If

    End Sub
    ''' <summary>
    ''' The clear command is STX, q, module, CR. It is sent through the selected driver, parallel
    ''' port or serial port.
    ''' </summary>
    Private Sub ClearModule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearModule.Click
        Dim clear_module As String
        Dim ReturnValue As DialogResult
        ' Nothing is sent unless the user answers Yes; an empty module box still sends the command
        ' with no module letter.
        ReturnValue = MessageBox.Show("This will completely clear the selected module. Data recovery is NOT possible." & vbCrLf & "Continue?", "CLEAR MODULE", MessageBoxButtons.YesNo)
        If ReturnValue = DialogResult.Yes Then
            clear_module = STX & "q" & UCase(ModuleIdent.Text) & vbCr
            If SelectedPrinterDriver <> "" Then
                RawPrinterHelper.SendStringToPrinter(SelectedPrinterDriver, clear_module)
            ElseIf selectedport = "LPT" Then
                ParallelSend(clear_module)
            ElseIf selectedport = "COM" Then
                SerialSend(clear_module)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets font_id_updated so the first open after load shows the stored ID as it is. It then
    ''' picks a default module letter from PrinterCode. None of the defaults is Y or X, so the
    ''' protected-module prompt does not appear here.
    ''' </summary>
    Private Sub fontload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Load_strings()
        font_id_updated = False
        Me.FontID.Text = Scaleable_Font_ID

        If PrinterCode = "Motorola" Then
            Me.ModuleIdent.Text = "D"
        ElseIf PrinterCode = "Toshiba" Then
            Me.ModuleIdent.Text = "A"
        ElseIf PrinterCode = "Nios" Then
            Me.ModuleIdent.Text = "A"
        Else
            Me.ModuleIdent.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Each caption uses the translated text of its StringData entry when that text is non-empty,
    ''' and falls back to TextToUse otherwise.
    ''' </summary>
    Private Sub Load_strings()
        If StringData(52).TranslatedText <> "" Then
            Me.OpenFont.Text = StringData(52).TranslatedText
        Else
            Me.OpenFont.Text = StringData(52).TextToUse
        End If
        If StringData(45).TranslatedText <> "" Then
            Me.ClearModule.Text = StringData(45).TranslatedText
        Else
            Me.ClearModule.Text = StringData(45).TextToUse
        End If
        If StringData(53).TranslatedText <> "" Then
            Me.StoreFont.Text = StringData(53).TranslatedText
        Else
            Me.StoreFont.Text = StringData(53).TextToUse
        End If
        If StringData(54).TranslatedText <> "" Then
            Me.TestPrintFont.Text = StringData(54).TranslatedText
        Else
            Me.TestPrintFont.Text = StringData(54).TextToUse
        End If
        If StringData(48).TranslatedText <> "" Then
            Me.ExitFontLoad.Text = StringData(48).TranslatedText
        Else
            Me.ExitFontLoad.Text = StringData(48).TextToUse
        End If
        If StringData(55).TranslatedText <> "" Then
            Me.Label1.Text = StringData(55).TranslatedText
        Else
            Me.Label1.Text = StringData(55).TextToUse
        End If
        If StringData(56).TranslatedText <> "" Then
            Me.Label3.Text = StringData(56).TranslatedText
        Else
            Me.Label3.Text = StringData(56).TextToUse
        End If
        If StringData(57).TranslatedText <> "" Then
            Me.Label4.Text = StringData(57).TranslatedText
        Else
            Me.Label4.Text = StringData(57).TextToUse
        End If
        If StringData(74).TranslatedText <> "" Then
            Me.Label5.Text = StringData(74).TranslatedText
        Else
            Me.Label5.Text = StringData(74).TextToUse
        End If
    End Sub

    ''' <summary>
    ''' Runs on every edit of the box, so typing "y" or "x" prompts at once when ProtectedMods is
    ''' set. Answering No restores the printer default, which fires this handler again, but that
    ''' value is never Y or X.
    ''' </summary>
    Private Sub ModuleIdent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModuleIdent.TextChanged
        Dim result As Integer
        If ProtectedMods Then
            If UCase(ModuleIdent.Text) = "Y" Or UCase(ModuleIdent.Text) = "X" Then
                result = MsgBox("This is a protected module. Are you sure you want to send a font to this module?", MsgBoxStyle.YesNo, "Protected Module")
                If result = MsgBoxResult.No Then
                    If PrinterCode = "Motorola" Then
                        ModuleIdent.Text = "D"
                    ElseIf PrinterCode = "Toshiba" Then
                        ModuleIdent.Text = "A"
                    ElseIf PrinterCode = "Nios" Then
                        ModuleIdent.Text = "A"
                    Else
                        ModuleIdent.Text = ""
                    End If
                    Exit Sub
                End If
            End If
        End If
    End Sub
End Class
