''' <summary>
''' This form lets the user pick an image file, store it in a printer memory module, print a test
''' label that uses it, or clear a module. Opening a file sets the format letter in ValueImage and
''' the image name in ImageName, and later commands use both. Storing sends a setup command and then
''' the file bytes by one of three routes: a named Windows driver through RawPrinterHelper, the
''' parallel port, or the serial port. The two port routes run on a background thread that updates
''' the SendImage progress form through BeginInvoke. Handlers and threads share state such as
''' PtrSetup, ProtectModule, send_cancelled, selectedport and hPort, which are declared outside this
''' class.
''' </summary>
Public Class imageload
    ''' <summary>
    ''' One progress form for the life of this form. It is shown and hidden for each send and never
    ''' recreated.
    ''' </summary>
    Dim SendImage As New SendingImage
    ''' <summary>
    ''' Full path of the file being stored. StoreImage_Click sets it before starting a thread, and
    ''' both sending threads open the file from it.
    ''' </summary>
    Public ImageFileName As String
#Region " Windows Form Designer generated code "

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

#End Region

    Private Sub ExitImageLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitImageLoad.Click
        'close bar code form
        Me.Close()
    End Sub
    ''' <summary>
    ''' If the chosen name is empty, the store and test buttons, the labels and ValueImage keep
    ''' their earlier state.
    ''' </summary>
    Private Sub OpenImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenImage.Click
        With OpenFileDialog1
            .Title = "Images"
            .Filter = "Image Files *.bmp;*.pcx;*.img;*.f7b|" & _
                      "*.bmp;*.pcx;*.img;*.f7b"
            .FilterIndex = 1
            .ShowDialog()
        End With
        SendFileName = OpenFileDialog1.FileName
        If SendFileName <> "" Then
            StoreImage.Enabled = True
            TestPrintImage.Enabled = True
            Label2.Text = SendFileName
            ' The format comes from the last three characters of the path. For example,
            ' "C:\img\logo.bmp" gives "BMP" and ValueImage "B". An extension outside the four
            ' listed leaves ValueImage at whatever it held before.
            TypImage = UCase(Microsoft.VisualBasic.Right(Label2.Text, 3))
            If TypImage = "BMP" Then
                ValueImage = "B"
            ElseIf TypImage = "PCX" Then
                ValueImage = "P"
            ElseIf TypImage = "IMG" Then
                ValueImage = "I"
            ElseIf TypImage = "F7B" Then
                ValueImage = "AF" 'Motorola fast format
            End If
            ' The bare name shown here is the stored name that the setup, test-label and other
            ' commands embed.
            ImageName.Text = GetName(SendFileName)
        End If
    End Sub
    ''' <summary>
    ''' Removes the directory part and then the last extension. Because storename is ByRef, the
    ''' caller's variable is changed too. After OpenImage_Click, SendFileName holds the bare name
    ''' while Label2 keeps the full path, which is why StoreImage_Click reads Label2.
    ''' </summary>
    Function GetName(ByRef storename As String) As String
        Dim LeftPeriod, Limit As Int16
        Dim done As Boolean
        Dim SearchChar As String
        SearchChar = System.IO.Path.DirectorySeparatorChar
        done = False
        'Moves all to the right
        While Not (done)
            ' Worked example for "C:\img\logo.bmp": the first pass finds the separator at 3 with
            ' Limit 15 and keeps 12 characters, "img\logo.bmp". The second pass keeps "logo.bmp".
            ' The third finds no separator and stops.
            Limit = Len(storename)
            LeftPeriod = InStr(storename, SearchChar)
            If LeftPeriod Then
                ' Drops everything up to and including the first path separator, repeating until none
                ' is left.
                storename = Microsoft.VisualBasic.Right(storename, Limit - LeftPeriod)
            Else
                done = True
            End If

        End While
        SearchChar = "."
        done = False
        'Moves all to the left
        While Not (done)
            Limit = Len(storename)
            LeftPeriod = InStrRev(storename, SearchChar)
            If LeftPeriod Then
                ' This keeps LeftPeriod - 1 characters, cutting at the last period, e.g.
                ' "logo.bmp" (Limit 8, LeftPeriod 5) gives "logo". A name like "a.b.bmp" ends as
                ' "a.b".
                storename = Microsoft.VisualBasic.Left(storename, Limit - ((Limit - LeftPeriod) + 1))
                ' The loop ends after one cut, so only the last extension is removed.
                done = True
            Else
                done = True
            End If
        End While
        GetName = storename
    End Function

    ''' <summary>
    ''' Sends the setup command first, then the file, then any protect command. The order matters
    ''' because the setup names the module, format and image that the following bytes fill.
    ''' </summary>
    Private Sub StoreImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StoreImage.Click
        Dim SerialSendThread As New System.Threading.Thread(AddressOf Sending_Serial)
        Dim ParallelSendThread As New System.Threading.Thread(AddressOf Sending_Parallel)
        Dim finfo As System.IO.FileInfo ' to check file size
        Dim ByteArrayFile() As Byte 'array to store bytes for file
        Dim sendoutfilename As String 'file name to be send
        Dim filesize As Integer 'size of file
        Dim newDir As System.IO.DirectoryInfo
        Dim STXByte As Integer = Asc(STX)
        Dim DMXCRByte As Integer = Asc(DMXCR)
        ' Six bytes that the port threads send after the file. A zero in element 0 is the marker,
        ' tested in both threads, for "send nothing".
        ProtectModule = New Byte(5) {}
        ' An empty module ID stops here, before the form is disabled or anything is sent.
        If ModuleIdent.Text = "" Then
            MsgBox("You must supply a module ID. This ID is dependent on the printer model", MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' The form stays disabled while the setup command goes out. On the LPT and COM paths it
        ' stays disabled until the thread sending the file sets Enabled back to True.
        Enabled = False
        SendImage.Show()
        System.Windows.Forms.Application.DoEvents() 'checks for click events
        ' The setup is SOH, "D" and CRLF, then STX, "I", the uppercased module ID, the format
        ' letter and the image name. For example, module "D", a BMP file and the name "logo" give
        ' STX followed by "IDBlogo".
        PtrSetup = SOH & "D" & vbCrLf & STX & "I" & UCase(ModuleIdent.Text) & ValueImage & ImageName.Text
        ' For modules Y and X, a command ending in 0 goes ahead of the setup. ProtectModule gets
        ' the bytes the port threads send once the file is done.
        If UCase(ModuleIdent.Text) = "Y" Then
            PtrSetup = STX & "KpY0" & DMXCR & PtrSetup
            'Protect module
            ProtectModule(0) = STXByte
            ProtectModule(1) = &H4B
            ProtectModule(2) = &H70
            ProtectModule(3) = &H59
            ProtectModule(4) = &H31
            ProtectModule(5) = DMXCRByte
        ElseIf UCase(ModuleIdent.Text) = "X" Then
            PtrSetup = STX & "KpX0" & DMXCR & PtrSetup
            'Protect module
            ProtectModule(0) = STXByte
            ProtectModule(1) = &H4B
            ProtectModule(2) = &H70
            ProtectModule(3) = &H58
            ProtectModule(4) = &H31
            ProtectModule(5) = DMXCRByte
        Else
            'No protect module
            ProtectModule(0) = 0
        End If
        ' Line endings differ by route: the driver route adds CR, the COM route adds CRLF and the
        ' LPT route sends the string as it is.
        If SelectedPrinterDriver <> "" Then
            PtrSetup = PtrSetup & vbCr
            RawPrinterHelper.SendStringToPrinter(SelectedPrinterDriver, PtrSetup)
        Else
            If selectedport = "LPT" Then
                ParallelSend(PtrSetup)
            ElseIf selectedport = "COM" Then
                SerialSend(PtrSetup & vbCrLf)
            End If
        End If
        sendoutfilename = Label2.Text 'to get only file name
        newDir = New System.IO.DirectoryInfo(System.IO.Path.GetDirectoryName(sendoutfilename))
        finfo = New System.IO.FileInfo(Label2.Text)
        ' FileInfo.Length is a Long and is assigned here to an Integer.
        filesize = finfo.Length
        ReDim ByteArrayFile(filesize) 'sets array for entire file
        ImageFileName = sendoutfilename
        SendImage.Label1.Text = "Sending Image: " & ImageFileName
        ' The driver route sends the whole file synchronously on the UI thread and hides the
        ' progress form at once. Each port route starts its thread and returns while the bytes are
        ' still going out.
        If SelectedPrinterDriver <> "" Then
            RawPrinterHelper.SendFileToPrinter(SelectedPrinterDriver, ImageFileName)
            SendImage.Hide()
        ElseIf selectedport = "LPT" Then
            ParallelSendThread.Name = "Sending File"
            ParallelSendThread.Start()
        ElseIf selectedport = "COM" Then
            SerialSendThread.Name = "Sending File"
            SerialSendThread.Start()
        End If
        'If module is protected then re-write the protect command
        If UCase(ModuleIdent.Text) = "Y" Then
            PtrSetup = STX & "KpY1" & DMXCR
            If SelectedPrinterDriver <> "" Then
                RawPrinterHelper.SendStringToPrinter(SelectedPrinterDriver, PtrSetup)
            End If
        ElseIf UCase(ModuleIdent.Text) = "X" Then
            PtrSetup = STX & "KpX1" & DMXCR
            If SelectedPrinterDriver <> "" Then
                RawPrinterHelper.SendStringToPrinter(SelectedPrinterDriver, PtrSetup)
            End If
        End If
        ' A thread that was never started reports IsAlive False. On the driver route the form is
        ' therefore re-enabled here, while on a port route a still-running thread restores Enabled
        ' itself.
        If Not SerialSendThread.IsAlive And Not ParallelSendThread.IsAlive Then Enabled = True
    End Sub
    ''' <summary>
    ''' Reads the whole file into memory, closes the reader, then sends it in 16-byte chunks through
    ''' SerialSendBytes, with one progress step per chunk. For a 48-byte file, two chunks take the
    ''' first branch and the last 16 bytes take the second, because the size test is strictly
    ''' greater.
    ''' </summary>
    Private Sub Sending_Serial()
        Dim filesize, readbytes, len1, i, numiterations As Integer
        Dim ByteArray() As Byte
        Dim fs As New System.IO.FileStream(ImageFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)

        Dim r As New System.IO.BinaryReader(fs)
        Dim filelength As Integer
        Dim fillarray() As Byte

        readbytes = 16
        len1 = 0

        filelength = FileLen(ImageFileName)
        filesize = filelength

        numiterations = CInt(filelength / readbytes)
        ' The progress form is updated and hidden on its own thread (Mono's painting is not thread-safe).
        SendImage.BeginInvoke(New MethodInvoker(Sub() SendImage.ProgressBar1.Maximum = numiterations))

        ReDim ByteArray(readbytes - 1)
        fillarray = r.ReadBytes(filelength)
        r.Close()

        ' The loop is checked between chunks, so a cancel takes effect after the current chunk.
        ' send_cancelled is reset at the end so the next send does not start cancelled.
        While filesize > 0 And send_cancelled = False
            If filesize > readbytes Then
                For i = 0 To readbytes - 1
                    ByteArray(i) = fillarray(len1 + i)
                Next
                SerialSendBytes(ByteArray, readbytes)
                SendImage.BeginInvoke(New MethodInvoker(AddressOf SendImage.ProgressBar1.PerformStep))
            Else
                ' The final chunk gets an array sized to the bytes that remain, so no stale bytes
                ' from the previous chunk go out.
                ReDim ByteArray(filesize - 1)
                For i = 0 To filesize - 1
                    ByteArray(i) = fillarray(len1 + i)
                Next
                SerialSendBytes(ByteArray, filesize - 1)
                SendImage.BeginInvoke(New MethodInvoker(AddressOf SendImage.ProgressBar1.PerformStep))
            End If
            len1 = len1 + readbytes
            filesize = filesize - readbytes
        End While
        'sends protection if it needs to be sent
        If ProtectModule(0) <> 0 Then
            SerialSendBytes(ProtectModule, 6)
        End If
        SendImage.BeginInvoke(New MethodInvoker(Sub() SendImage.ProgressBar1.Value = 0))
        ' Enabled belongs to this form's UI thread, so it is set through this form's BeginInvoke
        ' rather than directly from the worker.
        BeginInvoke(New MethodInvoker(Sub() Enabled = True))
        SendImage.BeginInvoke(New MethodInvoker(AddressOf SendImage.Hide))
        send_cancelled = False
    End Sub
    ''' <summary>
    ''' Uses the same 16-byte chunking as Sending_Serial, but writes to the parallel port. The port
    ''' handle is wrapped in a FileStream, and each chunk is flushed before the next so bytes are
    ''' not held in the writer's buffer.
    ''' </summary>
    Private Sub Sending_Parallel()
        Dim filesize, readbytes, len1, i, numiterations As Integer
        Dim ByteArray() As Byte
        Dim fs As New System.IO.FileStream(ImageFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim portHandle As IntPtr
        Dim fsobj As System.IO.FileStream
        Dim w As System.IO.BinaryWriter
        Dim lpSecAttributes As SECURITY_ATTRIBUTES
        Dim r As New System.IO.BinaryReader(fs)
        Dim filelength As Integer
        Dim fillarray() As Byte

        readbytes = 16
        len1 = 0

        filesize = SendFilesize

        filelength = FileLen(ImageFileName)
        filesize = filelength
        'This code has to open the file each time because of the spider code to try 
        'and get a printer to come on line in the ResetPrinter Subroutine
        hPort = CreateFile(LPTPORT, GENERIC_WRITE, FILE_SHARE_WRITE, lpSecAttributes, OPEN_EXISTING, 0, 0)
        portHandle = New IntPtr(hPort)
        ' ownsHandle is False, so closing fsobj does not release hPort. That is why CloseHandle is
        ' called after the streams are closed, or after a port error.
        Try
            fsobj = New System.IO.FileStream(portHandle, System.IO.FileAccess.Write, False)
            w = New System.IO.BinaryWriter(fsobj)
            numiterations = CInt(filelength / readbytes)
            SendImage.BeginInvoke(New MethodInvoker(Sub() SendImage.ProgressBar1.Maximum = numiterations))

            ReDim ByteArray(readbytes - 1)
            fillarray = r.ReadBytes(filelength)
            r.Close()

            While filesize > 0 And send_cancelled = False
                If filesize > readbytes Then
                    For i = 0 To readbytes - 1
                        ByteArray(i) = fillarray(len1 + i)
                    Next
                    w.Write(ByteArray)
                    w.Flush()
                    SendImage.BeginInvoke(New MethodInvoker(AddressOf SendImage.ProgressBar1.PerformStep))
                Else
                    ReDim ByteArray(filesize - 1)
                    For i = 0 To filesize - 1
                        ByteArray(i) = fillarray(len1 + i)
                    Next
                    w.Write(ByteArray)
                    w.Flush()
                    SendImage.BeginInvoke(New MethodInvoker(AddressOf SendImage.ProgressBar1.PerformStep))
                End If
                len1 = len1 + readbytes
                filesize = filesize - readbytes
            End While
            'sends protection if it needs to be sent
            If ProtectModule(0) <> 0 Then
                w.Write(ProtectModule)
                w.Flush()
            End If
            w.Close()
            fsobj.Close()
        Catch ex As Exception
            MsgBox("Parallel Port Error" & vbCrLf & "Check printer and connection", MsgBoxStyle.Critical, "Parallel Port Error")
        End Try
        retval = CloseHandle(hPort)
        SendImage.BeginInvoke(New MethodInvoker(Sub() SendImage.ProgressBar1.Value = 0))
        BeginInvoke(New MethodInvoker(Sub() Enabled = True))
        SendImage.BeginInvoke(New MethodInvoker(AddressOf SendImage.Hide))
        send_cancelled = False
    End Sub
    ''' <summary>
    ''' Builds a label with two fields that both name the stored image, ending with "E". It goes out
    ''' by the same three routes, with no line ending added on the COM route.
    ''' </summary>
    Private Sub TestPrintImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestPrintImage.Click
        Dim TestLabel As String
        TestLabel = STX & "LD11" & vbCr & "191100400100025" & ImageName.Text & vbCr & "1Y1100000350025" & ImageName.Text & vbCr & "E"
        If SelectedPrinterDriver <> "" Then
            RawPrinterHelper.SendStringToPrinter(SelectedPrinterDriver, TestLabel)
        Else
            If selectedport = "LPT" Then
                ParallelSend(TestLabel)
            ElseIf selectedport = "COM" Then
                SerialSend(TestLabel)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clears only after a Yes answer. The command is STX, "q" and the uppercased module ID, so an
    ''' empty ID still sends STX "q" and CR.
    ''' </summary>
    Private Sub ClearModule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearModule.Click
        Dim ClearCommand As String
        Dim CheckIfChooseCancel As DialogResult
        CheckIfChooseCancel = MessageBox.Show("This will completely clear the selected module. Data recovery is NOT possible." & vbCrLf & "Continue?", "CLEAR MODULE", MessageBoxButtons.YesNo)
        If CheckIfChooseCancel = DialogResult.Yes Then
            'Clears module by specific identifier
            ClearCommand = STX & "q" & UCase(ModuleIdent.Text) & vbCr
            ' With no driver or port selected, nothing is sent.
            If SelectedPrinterDriver <> "" Then
                RawPrinterHelper.SendStringToPrinter(SelectedPrinterDriver, ClearCommand)
            ElseIf selectedport = "LPT" Then
                ParallelSend(ClearCommand)
            ElseIf selectedport = "COM" Then
                SerialSend(ClearCommand)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Showing and hiding SendImage once creates its window handle, which the worker threads'
    ''' BeginInvoke calls need.
    ''' </summary>
    Private Sub imageload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Load_strings()
        Call SendImage.Show()
        Call SendImage.Hide()
        ' Picks a default module ID per printer code. Setting Text raises ModuleIdent_TextChanged,
        ' but none of these defaults is Y or X, so no prompt appears.
        If PrinterCode = "Motorola" Then
            ModuleIdent.Text = "D"
        ElseIf PrinterCode = "Toshiba" Then
            ModuleIdent.Text = "A"
        ElseIf PrinterCode = "Nios" Then
            ModuleIdent.Text = "A"
        Else
            ModuleIdent.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Each control takes the translated text when it is non-empty and otherwise TextToUse. Entries
    ''' 44 to 51 feed the eight controls in the order shown.
    ''' </summary>
    Private Sub Load_strings()

        If StringData(44).TranslatedText <> "" Then
            OpenImage.Text = StringData(44).TranslatedText
        Else
            OpenImage.Text = StringData(44).TextToUse
        End If
        If StringData(45).TranslatedText <> "" Then
            ClearModule.Text = StringData(45).TranslatedText
        Else
            ClearModule.Text = StringData(45).TextToUse
        End If
        If StringData(46).TranslatedText <> "" Then
            StoreImage.Text = StringData(46).TranslatedText
        Else
            StoreImage.Text = StringData(46).TextToUse
        End If
        If StringData(47).TranslatedText <> "" Then
            TestPrintImage.Text = StringData(47).TranslatedText
        Else
            TestPrintImage.Text = StringData(47).TextToUse
        End If
        If StringData(48).TranslatedText <> "" Then
            ExitImageLoad.Text = StringData(48).TranslatedText
        Else
            ExitImageLoad.Text = StringData(48).TextToUse
        End If
        If StringData(49).TranslatedText <> "" Then
            Label1.Text = StringData(49).TranslatedText
        Else
            Label1.Text = StringData(49).TextToUse
        End If
        If StringData(50).TranslatedText <> "" Then
            Label3.Text = StringData(50).TranslatedText
        Else
            Label3.Text = StringData(50).TextToUse
        End If
        If StringData(51).TranslatedText <> "" Then
            Label4.Text = StringData(51).TranslatedText
        Else
            Label4.Text = StringData(51).TextToUse
        End If
    End Sub
    ''' <summary>
    ''' When ProtectedMods is True, typing Y or X in either case asks for confirmation, and No
    ''' resets the ID to the printer code's default. The reset raises this handler again, but the
    ''' defaults never prompt.
    ''' </summary>
    Private Sub ModuleIdent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModuleIdent.TextChanged
        Dim response As Integer
        If ProtectedMods = True Then
            If UCase(ModuleIdent.Text) = "Y" Or UCase(ModuleIdent.Text) = "X" Then
                response = MsgBox("This is a protected module. Are you sure you want to send an image to this module?", MsgBoxStyle.YesNo, "Protected Module")
                If response = MsgBoxResult.No Then
                    If PrinterCode = "Motorola" Then
                        ModuleIdent.Text = "D"
                    ElseIf PrinterCode = "Toshiba" Then
                        ModuleIdent.Text = "A"
                    ElseIf PrinterCode = "Nios" Then
                        ModuleIdent.Text = "A"
                    Else
                        ModuleIdent.Text = ""
                    End If
                End If
            End If
        End If
    End Sub
End Class
