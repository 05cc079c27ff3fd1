Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Form that shows the printhead data read from the printer. A reply lands in PtrResponseString and
''' is kept whole in PHInfo, which Save writes out unchanged. ReadError is shared by every read
''' path; a query clears it before it starts, and a failure sets it so that read is not parsed.
''' </summary>
Public Class printhead

    Public PtrResponseString As String
    Public ReadError As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim DefaultPath As String

        'Get the Users special folder path - Needed for Vista Access Control
        DefaultPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
        SaveFileDialog1.InitialDirectory = DefaultPath
        SaveFileDialog1.Title = "Save Mirovan Printhead Information"
        ' AddExtension appends .phd when the typed name has no extension.
        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.Filter = "Mirovan Printhead Information |*.phd"
        SaveFileDialog1.FilterIndex = 1

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim FileToSave As String = SaveFileDialog1.FileName ' Open file to save config data.
            If (FileToSave = "") Then
                Exit Sub
            End If
            SaveConfigFile(FileToSave)
        End If

    End Sub

    Public Sub SaveConfigFile(ByVal FileToSave As String)
        Dim MyFileData As StreamWriter
        MyFileData = New StreamWriter(FileToSave)
        ' PHInfo is written exactly as received, with no header, so OpenPrintheadFile can split it
        ' like a live reply. StreamWriter(path) overwrites an existing file.
        MyFileData.Write(PHInfo)
        MyFileData.Close()
    End Sub

    'The following code is to print the form
    Private memoryImage As Bitmap

    Private Sub CaptureScreen()

        ' CreateGraphics draws on the client area, so the copy below covers the client rectangle
        ' from 0,0. BitBlt copies what the screen shows, so anything lying over the form is copied
        ' too.
        Dim myGraphics As System.Drawing.Graphics = Me.CreateGraphics()
        Dim s As System.Drawing.Size = Me.Size
        If Not memoryImage Is Nothing Then memoryImage.Dispose()
        memoryImage = New Bitmap(s.Width, s.Height, myGraphics)
        Dim memoryGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(memoryImage)

        'get device context of the window and the bitmap
        Dim dc1 As IntPtr = myGraphics.GetHdc
        Dim dc2 As IntPtr = memoryGraphics.GetHdc

        'bitblt to get the window shape in the bitmap
        BitBlt(dc2, 0, 0, Me.ClientRectangle.Width, Me.ClientRectangle.Height, dc1, 0, 0, &HCC0020)

        'release device contexts
        myGraphics.ReleaseHdc(dc1)
        ' Both device contexts are released before either Graphics is used again. A Graphics whose
        ' HDC is still held raises an error when drawn on.
        memoryGraphics.ReleaseHdc(dc2)
        memoryGraphics.Dispose()
        myGraphics.Dispose()

    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        e.Graphics.DrawImage(memoryImage, 0, 0)
    End Sub

    ''' <summary>
    ''' CaptureScreen must run first, because PrintPage draws memoryImage, which is Nothing until a
    ''' capture has been made.
    ''' </summary>
    Private Sub PrintButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintButton.Click
        'Call the subroutine to capture the screen to a bitmap
        CaptureScreen()

        'Print the bitmap
        PrintDocument1.Print()
    End Sub

    'The following are all declared so that data can be read back from the printer
    Private Const PRINTER_ACCESS_ADMINISTER As Integer = &H4
    Private Const PRINTER_ACCESS_USE As Integer = &H8
    ''' <summary>
    ''' Works out to &amp;HF0000 Or &amp;H4 Or &amp;H8 = &amp;HF000C.
    ''' </summary>
    Private Const PRINTER_ALL_ACCESS As Integer = &HF0000 Or PRINTER_ACCESS_ADMINISTER Or PRINTER_ACCESS_USE
    Public Shared wPrinter As IntPtr
    Public Shared rPrinter As IntPtr
    Public Shared PrinterDefaults As Defaults

    Public Declare Function GlobalAlloc Lib "kernel32" (ByVal wFlags As Integer, ByVal dwBytes As Integer) As IntPtr
    Public Declare Function GlobalLock Lib "kernel32" (ByVal hmem As IntPtr) As IntPtr
    Public Declare Function GlobalFree Lib "kernel32" (ByVal hmem As IntPtr) As Integer
    Public Declare Function GlobalUnlock Lib "kernel32" (ByVal hMem As IntPtr) As Integer
    Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Long


#Region "Serial, Parallel, and USB Communication Code"


    Const GPTR As Integer = &H40
    Const MAX_SIZE As Integer = 16384

    '***** Old Code to read from printer - retained for legacy support*****************************

    Private Sub PHRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PHRefresh.Click
        refreshdata()
    End Sub

    Private Sub refreshdata()
        ' Split replaces this array, so the declared bound does not limit how many fields are
        ' read.
        Dim items(36) As String
        Dim Query_Command As String

        Query_Command = STX & "KcQQp*;" & DMXCR
        ReadError = False

        ' A non-empty SelectedPrinterDriver takes priority. The port name is only looked at when
        ' no driver is selected.
        If SelectedPrinterDriver <> "" Then
            Try
                ' Cleared so the empty check below can tell a missing reply from the previous one.
                PtrResponseString = ""

                QueryPrinterDriver(Query_Command, 1500)

                If PtrResponseString = "" Then
                    MsgBox("Error communicating with printer." & vbCrLf & "Check printer driver advanced settings ""Print directly to printer"" is checked and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("Error communicating with printer." & vbCrLf & "Check printer connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                ReadError = True
                Exit Sub
            End Try
        Else
            ' Mid is 1-based, so this compares the first three characters of selectedport, and the
            ' match is case-sensitive.
            If Mid(selectedport, 1, 3) = "COM" Then
                Try
                    ' The reply is gathered by the timer during QueryPrinterS, within this 500 ms
                    ' wait, not after the call returns.
                    QueryPrinterS(Query_Command, 500)
                    If PtrResponseString = "" Then
                        MsgBox("Error communicating with printer." & vbCrLf & "Check serial connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                        ReadError = True
                        Me.Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                Catch ex As Exception
                    MsgBox("Error communicating with printer." & vbCrLf & "Check serial connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    Exit Sub
                End Try
            ElseIf Mid(selectedport, 1, 3) = "LPT" Then
                Try
                    QueryPrinter(Query_Command, 1400)

                    ' QueryPrinter shows its own message and sets ReadError when the write fails.
                    ' Checking ReadError first avoids a second message for the same failure.
                    If Not ReadError Then
                        If PtrResponseString = "" Then
                            MsgBox("Error communicating with printer." & vbCrLf & "Check printer parallel port is set to bi-directional and" & vbCrLf & _
                                      "Check connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                            ReadError = True
                            Me.Cursor = Cursors.Arrow

                            Exit Sub
                        End If
                    End If
                Catch ex As Exception
                    MsgBox("Error communicating with printer." & vbCrLf & "Check printer parallel port is set to bi-directional and" & vbCrLf & _
                           "Check connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End Try
            End If
        End If

        ' ReadError is set when this query failed; the labels then keep their old values.
        If Not ReadError Then
            'Print out the read data here.
            PHInfo = PtrResponseString
            ' The reply is a semicolon-separated list. Each field carries a two-character prefix
            ' that Mid(..., 3) drops; for example, a field "XY125" shows as "125". A reply of fewer
            ' than 43 fields is padded, so the fields it lacks show empty. Fields 31 and 35 are read
            ' but not shown. OpenPrintheadFile uses the same positions because a saved file holds
            ' this reply unchanged, so a change here must be made there too.
            items = PtrResponseString.Split(";")
            If items.Length < 43 Then ReDim Preserve items(42)
            lblRN.Text = Mid(items(0), 3)
            lblMN.Text = Mid(items(1), 3)
            lblTI.Text = Mid(items(2), 3)
            lblPS.Text = Mid(items(3), 3)
            lblMS.Text = Mid(items(4), 3)
            lblMT.Text = Mid(items(5), 3)
            lblMV.Text = Mid(items(6), 3)
            lblSM.Text = Mid(items(7), 3)
            lblMC.Text = Mid(items(8), 3)
            lblPR.Text = Mid(items(9), 3)
            lblMX.Text = Mid(items(10), 3)
            lblUN.Text = Mid(items(11), 3)
            lblNI.Text = Mid(items(12), 3)
            lblIK.Text = Mid(items(13), 3)
            lblID.Text = Mid(items(14), 3)
            lblIV.Text = Mid(items(15), 3)
            lblCK.Text = Mid(items(16), 3)
            lblCF.Text = Mid(items(17), 3)
            lblCD.Text = Mid(items(18), 3)
            lblCV.Text = Mid(items(19), 3)
            lblIR.Text = Mid(items(20), 3)
            lblIC.Text = Mid(items(21), 3)
            lblII.Text = Mid(items(22), 3)
            lblLR.Text = Mid(items(23), 3)
            lblLC.Text = Mid(items(24), 3)
            lblLI.Text = Mid(items(25), 3)
            lblCS.Text = Mid(items(26), 3)
            lblCE.Text = Mid(items(27), 3)
            lblCR.Text = Mid(items(28), 3)
            lblCT.Text = Mid(items(29), 3)
            lblAI.Text = Mid(items(30), 3)
            lblPT.Text = Mid(items(32), 3)
            lblPD.Text = Mid(items(33), 3)
            lblNL.Text = Mid(items(34), 3)
            lblLT.Text = Mid(items(36), 3)
            lblLD.Text = Mid(items(37), 3)
            lblAD.Text = Mid(items(38), 3)
            lblHS.Text = Mid(items(39), 3)
            lblAH.Text = Mid(items(40), 3)
            lblHT.Text = Mid(items(41), 3)
            lblAT.Text = Mid(items(42), 3)

            ' Me.Show makes the form visible when this is the first successful read. The button
            ' then reads "Refresh" instead of the designer's "Query".
            Me.Show()
            PHRefresh.Text = "Refresh"
        End If

    End Sub

    Private Function QueryPrinter(ByVal Query_Command As String, ByVal response_delay As Integer) As Object
        Dim i As Short
        Dim SecAttr As SECURITY_ATTRIBUTES


        'check to see if the parallel buffer has "stuff" buffered.  If so let's read it and. . .
        ' throw it away before we do anything else.  Note that if the parallel buffer was
        ' full at this point we will never have seen the carp!
        FlushParallelBuffer()

        ' FlushParallelBuffer never sets ReadError. This test therefore only skips the exchange
        ' when a caller left ReadError set from an earlier failure.
        If Not ReadError Then

            'We have to send something more than a simple query to get read back at least for the
            ' current Windows printer driver.  First we wil try to send a global Save to preserve
            ' all the printhead settings.

            'First send a Global Save command to the printer.  If your application does not
            'require powerfail protection you may remove this step and just execute the 
            'configuration setting.
            ' (The use of hPort here is a bit superfluous but is a good example.)

            Try
                ' OPEN_EXISTING means a port name that does not exist fails instead of creating a
                ' file.
                hPort1 = CreateFile(LPTPORT, GENERIC_WRITE, FILE_SHARE_WRITE, SecAttr, OPEN_EXISTING, 0, 0)

                Dim printerHandle As IntPtr = New IntPtr(hPort1)

                ' ownsHandle is False, so closing the stream leaves hPort1 open. The CloseHandle
                ' in Finally releases it on both the success and the error path.
                Dim mywrite As New FileStream(printerHandle, FileAccess.Write, False)

                Dim binwrite As New StreamWriter(mywrite)
                binwrite.AutoFlush = False   ' set autoflush to false

                ' WriteLine appends the writer's line terminator, CR LF, after the command.
                binwrite.WriteLine(Query_Command)  ' write data
                ' to the stream binary writer

                binwrite.Flush()
                binwrite.Close()

                mywrite.Close()


            Catch ex As Exception
                'An error occurred 
                MsgBox("Error communicating with printer." & vbCrLf & "Check printer parallel port is set to bi-directional and" & vbCrLf & _
                           "Check connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                ReadError = True

                Exit Function
            Finally
                'Make sure we close the file pointer that we opened
                CloseHandle(hPort1)

            End Try

            ' The printer needs time to answer before the port is opened for reading. A query
            ' waits 1400 ms and a dot check 30000 ms.
            System.Threading.Thread.Sleep(response_delay)


            'read the parallel buffer to see if we have anything
            Try
                Dim buffer As Array
                Dim max As Short


                hPort2 = CreateFile(LPTPORT, GENERIC_READ, FILE_SHARE_READ, SecAttr, OPEN_EXISTING, 0, 0)

                Dim printerHandle As IntPtr = New IntPtr(hPort2)

                Dim myread As New FileStream(printerHandle, FileAccess.Read, False)
                Dim inbin As BinaryReader = New BinaryReader _
                   (myread)
                ' ReadBytes returns at most 3500 bytes, and fewer when the stream ends. An empty
                ' reply gives a zero-length array.
                buffer = inbin.ReadBytes(3500)
                inbin.Close()
                myread.Close()
                'Close the port

                If buffer Is Nothing Then
                    Exit Try
                End If
                ' For example, 10 bytes read gives UBound 9 and max 9, so bytes 0 through 9 are
                ' appended. An empty array gives max -1 and the loop does not run. i and max are
                ' Short, so the 3500-byte read stays well inside their 32767 limit.
                max = UBound(buffer, 1)

                For i = 0 To max
                    PtrResponseString = PtrResponseString & Chr(buffer(CInt(i)))
                Next i

            Catch
                'An error occurred
            End Try

            'Make sure we close the read file pointer that we opened
            retval = CloseHandle(hPort2)

        End If
    End Function

    Private Sub FlushParallelBuffer()
        Dim SecAttr As SECURITY_ATTRIBUTES
        ' QueryPrinter appends the reply byte by byte onto PtrResponseString. Clearing it here
        ' keeps an earlier reply out of the new one.
        PtrResponseString = ""

        'read the parallel buffer to see if we have anything
        Try

            Dim buffer As Array

            hPort2 = CreateFile(LPTPORT, GENERIC_READ, FILE_SHARE_READ, SecAttr, OPEN_EXISTING, 0, 0)

            'Define a file handle for reading from the parallel port 

            Dim printerHandle As IntPtr = New IntPtr(hPort2)

            ' As in QueryPrinter, the stream does not own the handle. The CloseHandle after the
            ' Try releases it even when reading throws.
            Dim myread As New FileStream(printerHandle, FileAccess.Read, False)
            Dim inbin As BinaryReader = New BinaryReader _
               (myread)
            ' The bytes read here are dropped. The point is to empty the port's pending data so it
            ' is not taken as the next reply.
            buffer = inbin.ReadBytes(3000)
            inbin.Close()
            myread.Close()
            'Close the port

            If buffer Is Nothing Then
                Exit Try
            End If
        Catch
            'An error occurred
        End Try

        CloseHandle(hPort2)

    End Sub

    Private Sub QueryPrinterS(ByVal QueryCommand As String, ByVal data_delay As Integer)
        ' Cleared so that, when no tick runs within the wait, the callers' empty checks do not take
        ' the previous reply for this one.
        PtrResponseString = ""

        'Close the Comm Port in case it is already open
        m_CommPort.Close()

        Try
            'Open the comm port
            CommPortTimer.Enabled = True
            ' Val turns the stored settings into numbers, and text that does not start with a
            ' digit becomes 0. No parity and one stop bit are fixed.
            m_CommPort.Open(CInt(Val(ComPortNumber)), CInt(Val(ComPortBaud)), CInt(Val(ComPortDataBits)), Rs232.DataParity.Parity_None, Rs232.DataStopBit.StopBit_1, 4096)
            'write the Query to the comm port
            m_CommPort.Write(System.Text.Encoding.ASCII.GetBytes(QueryCommand))

            System.Threading.Thread.Sleep(data_delay)

            ' CommPortTimer_Tick does the actual read, and it only runs while messages are pumped.
            ' Sleep blocks the UI thread, so the reply is collected at this DoEvents. Moving the
            ' Close above it would shut the port before the tick reads it.
            System.Windows.Forms.Application.DoEvents()
            m_CommPort.Close()
        Catch ex As Exception
            'Unable to open serial comm port
            MessageBox.Show("Unable to communicate with printer Check serial connection and retry.", SOLDANEXMsgBoxTitle, MessageBoxButtons.OK)
            ReadError = True

        Finally
            CommPortTimer.Enabled = False
        End Try

    End Sub

    Private Sub CommPortTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommPortTimer.Tick
        Dim ComStr As String

        Try
            ' Reads one byte at a time until Read returns -1. An exception ends the loop and keeps
            ' what was read so far.
            Do While m_CommPort.Read(1) <> -1
                ComStr = ComStr & Chr(m_CommPort.InputStream(0))
            Loop

        Catch esp_err As Exception
            'Some Kind of Error
        Finally
            ' The port is closed here as well as in QueryPrinterS, so whichever runs first shuts
            ' it.
            m_CommPort.Close()
            CommPortTimer.Enabled = False
        End Try

        ' When no byte arrived, ComStr is still Nothing. VB string comparison treats Nothing as
        ' equal to "", so the callers' empty-reply checks still fire.
        PtrResponseString = ComStr

    End Sub

#End Region

    Private Sub DotCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DotCheck.Click

        Dim DotCommand As String

        DotCommand = STX & "KHP;" & DMXCR & SOH & "A"

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        'Send the dot check command to the printer
        If SelectedPrinterDriver <> "" Then
            Try
                PtrResponseString = ""

                ' A dot check takes longer than a query, so every channel waits longer: 5000 ms
                ' through the driver and 30000 ms on serial and parallel.
                QueryPrinterDriver(DotCommand, 5000)

                If PtrResponseString = "" Then
                    MsgBox("Error communicating with printer." & vbCrLf & "Check printer driver advanced settings ""Print directly to printer"" is checked and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    Me.Cursor = Cursors.Arrow
                End If
            Catch ex As Exception
                MsgBox("Error communicating with printer." & vbCrLf & "Check printer connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                ReadError = True
            End Try
        Else
            If Mid(selectedport, 1, 3) = "COM" Then
                Try
                    QueryPrinterS(DotCommand, 30000)


                    If PtrResponseString = "" Then
                        MsgBox("Error communicating with printer." & vbCrLf & "Check serial connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                        ReadError = True
                        Me.Cursor = Cursors.Arrow
                    End If
                Catch ex As Exception
                    MsgBox("Error communicating with printer." & vbCrLf & "Check serial connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                End Try
            ElseIf Mid(selectedport, 1, 3) = "LPT" Then


                Try
                    QueryPrinter(DotCommand, 30000)

                    If Not ReadError Then
                        If PtrResponseString = "" Then
                            MsgBox("Error communicating with printer." & vbCrLf & "Check printer parallel port is set to bi-directional and" & vbCrLf & _
                                      "Check connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                            ReadError = True
                            Me.Cursor = Cursors.Arrow
                        End If
                    End If

                Catch ex As Exception
                    MsgBox("Error communicating with printer." & vbCrLf & "Check printer parallel port is set to bi-directional and" & vbCrLf & _
                           "Check connection and try again.", MsgBoxStyle.Critical, SOLDANEXMsgBoxTitle)
                    ReadError = True
                    Me.Cursor = Cursors.Arrow
                End Try
            End If

        End If

        ' The dot-check reply only confirms that the printer answered. refreshdata sends a fresh
        ' query and overwrites PtrResponseString, so the labels show the data as it stands after
        ' the check.
        If Not ReadError Then
            refreshdata()

        End If
        ' Cleared on every path so the next Query or dot check is not skipped because of a failure
        ' in this one.
        ReadError = False


        ' Restores the wait cursor whatever path was taken; some branches above already reset it.
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim FileToOpen As String ' Open file to save config data.
        OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Mirovan Default Configuration Files"
        OpenFileDialog1.Title = "Open Mirovan Printhead File"
        OpenFileDialog1.Filter = "Mirovan Printhead File|*.phd"
        OpenFileDialog1.FilterIndex = 1
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            FileToOpen = OpenFileDialog1.FileName ' Open file to retrieve Print Head Config Data.
            If (FileToOpen = "") Then
                Exit Sub
            End If
            OpenPrintheadFile(FileToOpen)
        End If

    End Sub

    Private Sub OpenPrintheadFile(ByVal FileToOpen As String)
        Dim MyFileData As New StreamReader(FileToOpen)
        Dim PHData As String
        Dim items() As String
        PHData = MyFileData.ReadToEnd
        MyFileData.Close()

        PHInfo = PHData
        ' The file holds the raw reply written by SaveConfigFile, so it is parsed with the same
        ' field positions as refreshdata. A file with fewer than 43 fields is padded, so the fields
        ' it lacks show empty.
        items = PHData.Split(";")
        If items.Length < 43 Then ReDim Preserve items(42)

        lblRN.Text = Mid(items(0), 3)
        lblMN.Text = Mid(items(1), 3)
        lblTI.Text = Mid(items(2), 3)
        lblPS.Text = Mid(items(3), 3)
        lblMS.Text = Mid(items(4), 3)
        lblMT.Text = Mid(items(5), 3)
        lblMV.Text = Mid(items(6), 3)
        lblSM.Text = Mid(items(7), 3)
        lblMC.Text = Mid(items(8), 3)
        lblPR.Text = Mid(items(9), 3)
        lblMX.Text = Mid(items(10), 3)
        lblUN.Text = Mid(items(11), 3)
        lblNI.Text = Mid(items(12), 3)
        lblIK.Text = Mid(items(13), 3)
        lblID.Text = Mid(items(14), 3)
        lblIV.Text = Mid(items(15), 3)
        lblCK.Text = Mid(items(16), 3)
        lblCF.Text = Mid(items(17), 3)
        lblCD.Text = Mid(items(18), 3)
        lblCV.Text = Mid(items(19), 3)
        lblIR.Text = Mid(items(20), 3)
        lblIC.Text = Mid(items(21), 3)
        lblII.Text = Mid(items(22), 3)
        lblLR.Text = Mid(items(23), 3)
        lblLC.Text = Mid(items(24), 3)
        lblLI.Text = Mid(items(25), 3)
        lblCS.Text = Mid(items(26), 3)
        lblCE.Text = Mid(items(27), 3)
        lblCR.Text = Mid(items(28), 3)
        lblCT.Text = Mid(items(29), 3)
        lblAI.Text = Mid(items(30), 3)
        lblPT.Text = Mid(items(32), 3)
        lblPD.Text = Mid(items(33), 3)
        lblNL.Text = Mid(items(34), 3)
        lblLT.Text = Mid(items(36), 3)
        lblLD.Text = Mid(items(37), 3)
        lblAD.Text = Mid(items(38), 3)
        lblHS.Text = Mid(items(39), 3)
        lblAH.Text = Mid(items(40), 3)
        lblHT.Text = Mid(items(41), 3)
        lblAT.Text = Mid(items(42), 3)

    End Sub

    Private Sub QueryPrinterDriver(ByVal Query_Command As String, ByVal response_delay As Integer)

        Dim pBytes As IntPtr
        Dim dwCount As Integer
        ' dwCount counts characters. StringToHGlobalAnsi writes one byte per character in a
        ' single-byte code page, so the two agree for the ASCII commands sent here.
        dwCount = Query_Command.Length
        pBytes = Marshal.StringToHGlobalAnsi(Query_Command)

        Dim printeropen As Boolean
        printeropen = RawPrinterHelper.Open_Printer(SelectedPrinterDriver)

        If printeropen Then
            RawPrinterHelper.Write_Printer(pBytes, dwCount)
        End If

        ' Gives the printer time to answer before ReadPrinter is called: 1500 ms for a query and
        ' 5000 ms for a dot check.
        System.Threading.Thread.Sleep(response_delay)

        'Get Print Head Information here
        PtrResponseString = ReadStringFromPrinter()

        RawPrinterHelper.Close_Printer()
        Marshal.FreeHGlobal(pBytes)

    End Sub

    Public Function ReadStringFromPrinter() As String

        ' buffer(MAX_SIZE) has MAX_SIZE + 1 elements and count never exceeds MAX_SIZE, so
        ' buffer(i) stays in range.
        Dim buffer(MAX_SIZE) As Byte
        Dim i As Integer
        Dim count As Integer
        Dim pBuffer As IntPtr ' hold the pointer to the buffer
        Dim hMem As IntPtr   ' hold the handle to the Memory Block

        'Allocate memory to store the data

        count = MAX_SIZE
        ' GPTR asks for fixed, zero-filled memory, and for fixed memory the handle is also the
        ' block's address. That is why hMem goes straight to Read_Printer and PtrToStringAnsi, and
        ' why pBuffer can stand for hMem in GlobalUnlock and GlobalFree.
        hMem = GlobalAlloc(GPTR, count)
        pBuffer = GlobalLock(hMem)

        'Read_Printer uses a file pointer because we can then use the filepointer identical to LPT1 to LPT9 etc...
        ' so this is to SEND only to keep the same format so we can send to an actual printer port if needed.

        count = printhead.RawPrinterHelper.Read_Printer(hMem, count)
        Dim response As String = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(hMem, count)
        ' A first read that returns only the single character "0" is not taken as the reply. The
        ' buffer is read once more and the second result replaces it.
        If count = 1 And response = "0" Then
            count = MAX_SIZE
            count = printhead.RawPrinterHelper.Read_Printer(hMem, count)
            response = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(hMem, count)
        End If
        If count > 0 Then
            ReadStringFromPrinter = response
        Else
            ReadStringFromPrinter = ""
        End If

        Dim readstring As String
        readstring = ""
        For i = 0 To count - 1
            buffer(i) = System.Runtime.InteropServices.Marshal.ReadByte(hMem, i)
            readstring = readstring & Chr(buffer(i))
        Next
        i = GlobalUnlock(pBuffer)
        i = GlobalFree(pBuffer)
        ' Whenever the byte-by-byte copy is not empty, it replaces the PtrToStringAnsi result.
        ' With count 0 both are empty and "" is returned.
        If readstring <> "" Then
            ReadStringFromPrinter = readstring
        End If
    End Function

    'Printer API's - the .Net Environmenbt is missing some critical Printer API

    Public Class RawPrinterHelper

        'Windows API objects required to access The Print Spooler

        'OpenPrinter()
        ' opens the printer and returns the printer's object handle
        Public Declare Unicode Function OpenPrinter Lib "winspool.Drv" Alias "OpenPrinterW" ( _
        ByVal src As String, ByRef hPrinter As System.IntPtr, ByVal pd As IntPtr) As Boolean

        'ClosePrinter()
        ' closes the printer's object handle
        ' note: Do not put this function in the  
        ' Finally clause unless you know what you are doing.
        Public Declare Unicode Function ClosePrinter Lib "winspool.Drv" (ByVal hPrinter As IntPtr) As Boolean

        'StartDocPrinter()
        ' StartDocPrinter does not reset the printer.
        ' Make sure you set all printer variables that you
        ' need because of this.
        Public Declare Unicode Function StartDocPrinter Lib _
        "winspool.Drv" Alias "StartDocPrinterW" (ByVal hPrinter As IntPtr, ByVal level As Int32, ByRef pDI As DOCINFOW) As Boolean

        'EndDocPrinter()
        ' Ends the print document that was started by 
        ' StartDocPrinter.
        Public Declare Unicode Function EndDocPrinter Lib "winspool.Drv" (ByVal hPrinter As IntPtr) As Boolean

        'StartPagePrinter()
        ' StartPagePrinter and EndPagePrinter define along 
        ' with the DOCINFO you passed into StartDocPrinter the
        ' start and the end of the data to be sent. 
        ' For every StartPagePrinter you *must* have one
        '  EndPagePrinter or the whole process would fail.
        Public Declare Unicode Function StartPagePrinter Lib "winspool.Drv" (ByVal hPrinter As IntPtr) As Boolean

        'EndPagePrinter()
        ' See remarks for StartPagePrinter.
        Public Declare Unicode Function EndPagePrinter Lib "winspool.Drv" (ByVal hPrinter As IntPtr) As Boolean

        'WritePrinter()
        ' Sends the supplied data to the print queue.
        ' make sure you only send printable data to the 
        ' printer such as your PCL or PostScript codes
        ' as this data gets sent to the printer as is.                     
        Public Declare Unicode Function WritePrinter Lib "winspool.Drv" (ByVal hPrinter As IntPtr, _
                            ByVal pBytes As IntPtr, _
                            ByVal dwCount As Int32, _
                            ByRef dwWritten As Int32) As Boolean

        'ReadPrinter()
        ' Reads the printer for response data.                     
        Public Declare Unicode Function ReadPrinter Lib "winspool.Drv" (ByVal jPrinter As IntPtr, ByVal pBuffer As IntPtr, ByVal dwCount As Integer, ByRef dwRead As Integer) As Boolean


        ' SendBytesToPrinter()
        ' When the function is given a printer name and an unmanaged array 
        ' of  bytes, the function sends those bytes to the print queue.
        ' Returns True on success or False on failure.

        Public Shared Function SendBytesToPrinter(ByVal szPrinterName As String, ByVal pBytes As IntPtr, ByVal dwCount As Int32) As Boolean
            Dim hPrinter As IntPtr ' The printer handle.
            Dim dwError As Int32  ' Last error - in case there was trouble.
            Dim di As New DOCINFOW ' Describes your document 
            ' Name and data type.
            Dim dwWritten As Int32  ' The number of bytes written by WritePrinter().
            Dim bSuccess As Boolean ' Your success code.

            di.pDocName = "Mirovan Configuration Document"
            di.pDataType = "RAW"
            ' We only need the pDocName and pDataType int this function

            bSuccess = False ' Assume failure unless you specifically succeed.

            ' Each Start call gets its matching End only when the Start succeeded. The printer
            ' handle is closed whenever it was opened.
            If OpenPrinter(szPrinterName, hPrinter, 0) Then

                If StartDocPrinter(hPrinter, 1, di) Then
                    ' Start a page.
                    If StartPagePrinter(hPrinter) Then

                        ' Write your printer-specific bytes to the printer.
                        bSuccess = WritePrinter(hPrinter, pBytes, dwCount, dwWritten)
                        EndPagePrinter(hPrinter)
                    End If
                    EndDocPrinter(hPrinter)
                End If
                ' Close the printer handle.
                ClosePrinter(hPrinter)
            End If

            ' If you did not succeed, GetLastError will give you the cause.
            If bSuccess = False Then
                dwError = Marshal.GetLastWin32Error()
            End If
            Return bSuccess

        End Function


        ' SendFileToPrinter()
        '     When the function is given a file name and a printer name, the
        '     function reads the contents of the file and sends the content to
        '     the printer.
        ' Returns:
        '     True on success or false on failure.
        Public Shared Function SendFileToPrinter(ByVal szPrinterName As String, ByVal szFileName As String) As Boolean
            ' Open the file.
            Dim fs As New FileStream(szFileName, FileMode.Open, FileAccess.Read)

            ' Create a BinaryReader on the file.
            Dim br As New BinaryReader(fs)

            ' Dim an array of bytes large enough to hold the file's contents.
            Dim bytes(CInt(fs.Length)) As Byte

            ' Your unmanaged pointer.
            Dim pUnmanagedBytes As IntPtr

            ' Read the contents of the file into the array.
            bytes = br.ReadBytes(CInt(fs.Length))

            ' Allocate some unmanaged memory for those bytes.
            pUnmanagedBytes = Marshal.AllocCoTaskMem(CInt(fs.Length))

            ' Copy the managed byte array into the unmanaged array.
            Marshal.Copy(bytes, 0, pUnmanagedBytes, CInt(fs.Length))

            ' Send the unmanaged bytes to the printer.
            SendFileToPrinter = SendBytesToPrinter(szPrinterName, pUnmanagedBytes, CInt(fs.Length))

            ' Free the unmanaged memory that you allocated earlier.
            Marshal.FreeCoTaskMem(pUnmanagedBytes)

            fs.Close()

        End Function

        ' SendStringToPrinter()
        ' When the function is given a string and a printer name, 
        ' the function sends the string to the printer as raw bytes.
        Public Shared Function SendStringToPrinter(ByVal szPrinterName As String, ByVal szString As String)
            ' dwCount counts characters, which equals the ANSI byte count only in a single-byte
            ' code page.
            Dim pBytes As IntPtr
            Dim dwCount As Int32
            ' How many characters are in the string?
            dwCount = szString.Length()
            ' Assume that the printer is expecting ANSI text, and then convert
            ' the string to ANSI text.
            pBytes = Marshal.StringToCoTaskMemAnsi(szString)
            ' Send the converted ANSI string to the printer.
            SendBytesToPrinter(szPrinterName, pBytes, dwCount)
            Marshal.FreeCoTaskMem(pBytes)
        End Function

        'Opens the printer assuming its USB and the driver name is
        ' Notice that hPrinter is also defined as module level.

        Public Shared Function Open_Printer(ByVal szPrinterName As String) As Boolean
            PrinterDefaults.pDataType = "RAW"
            PrinterDefaults.pDevMode = 0
            PrinterDefaults.DesiredAccess = PRINTER_ALL_ACCESS

            Dim di As New DOCINFOW ' Describes your document 
            ' Name and data type.


            ' When the Win32 spooler API's are accessed 
            ' they always return the following objects
            Dim dwError As Int32  ' Last error - in case there was trouble.
            Dim bSuccess As Boolean ' Your success code.
            Dim started As Integer

            'We do not need to define the first 2 fields in the Job Info object because we are writing directly to the Port.
            'This is where you access the USB directly withut using a printer spooler and driver
            di.pDocName = "Mirovan Configuration Document"   ' Name of the job.
            di.pOutputFile = Nothing ' Name of output Port, If spooling directly into a printer then you need to set the Port
            ' the printer Spooler puts into.  Usually <Printer Name>:PORT
            di.pDataType = "RAW"

            'Open the printer

            bSuccess = OpenPrinter(szPrinterName, wPrinter, 0)

            If bSuccess = False Then
                dwError = Marshal.GetLastWin32Error()
                MsgBox("Unable to open write channel. Error # " & dwError, MsgBoxStyle.Critical)
                Return False
            End If


            ' started is an Integer, so True is stored as -1 and False as 0. Not 0 is -1 and Not
            ' -1 is 0, so this test behaves like testing the Boolean.
            started = StartDocPrinter(wPrinter, 1, di)

            If Not started Then
                dwError = Marshal.GetLastWin32Error()
                MsgBox("Unable to StartDocPrinter. Error # " & dwError, MsgBoxStyle.Critical)
                Return False
            End If


            ' Writes go through the document started on wPrinter, and reads through this second
            ' handle on SelectedPrinterPort. Both stay open across the wait in QueryPrinterDriver
            ' and are closed only by Close_Printer.
            bSuccess = OpenPrinter(SelectedPrinterPort, rPrinter, 0)


            ' If you did not succeed, GetLastError will give you the cause.
            If Not bSuccess Then
                dwError = Marshal.GetLastWin32Error()
                MsgBox("Unable to Open Read Channel. Error # " & dwError, MsgBoxStyle.Critical)
                Return False
            End If

            Return bSuccess

        End Function

        Public Shared Function Close_Printer() As Boolean
            Dim bSuccess As Boolean ' Your success code.
            Dim dwError As Int32  ' Last error - in case there was trouble
            ' EndDocPrinter needs the job handle, so it must run before ClosePrinter(wPrinter).
            ' Each step is tried even when an earlier one failed, and the return value reflects
            ' only the last ClosePrinter.
            bSuccess = ClosePrinter(rPrinter)
            If Not bSuccess Then
                dwError = Marshal.GetLastWin32Error()
                MsgBox("Unable to Close Read Channel. Error # " & dwError, MsgBoxStyle.Critical)
            End If

            bSuccess = EndDocPrinter(wPrinter)

            If Not bSuccess Then
                dwError = Marshal.GetLastWin32Error()
                MsgBox("Unable to EndDocPrinter. Error # " & dwError, MsgBoxStyle.Critical)
            End If

            bSuccess = ClosePrinter(wPrinter)


            If Not bSuccess Then
                dwError = Marshal.GetLastWin32Error()
                MsgBox("Unable to Close Write Channel. Error # " & dwError, MsgBoxStyle.Critical)
            End If

            ' Both handles go back to Zero so the guards in Write_Printer and Read_Printer see
            ' that no channel is open.
            rPrinter = System.IntPtr.Zero

            wPrinter = System.IntPtr.Zero


            Return bSuccess

        End Function

        ''' <summary>
        ''' Each call is its own page, with StartPagePrinter and EndPagePrinter around a single
        ''' WritePrinter. Returns the bytes written. Returns 0 when the handle is unset or the page
        ''' cannot start, because Exit Function leaves the Integer result at 0.
        ''' </summary>
        Public Shared Function Write_Printer(ByVal pBytes As IntPtr, ByVal Count As Integer) As Integer
            Dim bSuccess As Boolean ' Your success code.
            Dim dwError As Int32  ' Last error - in case there was trouble
            Dim dwWritten As Int32 = 0  ' The number of bytes written by WritePrinter().

            ' First check to see if a print handle is open

            If wPrinter.Equals(System.IntPtr.Zero) Then
                MsgBox("Unable to find an open Write Channel.", MsgBoxStyle.Critical)
                MsgBox("Write handle is Null, so write aborted.", MsgBoxStyle.Critical)
                Exit Function
            End If

            ' Start a page.
            bSuccess = StartPagePrinter(wPrinter)

            ' Check to see if the page started and if not report the error

            If Not bSuccess Then
                dwError = Marshal.GetLastWin32Error()
                MsgBox("Unable to StartPagePrinter. Error # " & dwError, MsgBoxStyle.Critical)
                Exit Function
            End If

            ' Write your printer-specific bytes to the printer.
            bSuccess = WritePrinter(wPrinter, pBytes, Count, dwWritten)
            ' If you did not succeed, GetLastError will give you the cause.
            If Not bSuccess Then
                dwError = Marshal.GetLastWin32Error()
                MsgBox("Unable to write data. Error # " & dwError, MsgBoxStyle.Critical)
            End If

            bSuccess = EndPagePrinter(wPrinter)

            If Not bSuccess Then
                dwError = Marshal.GetLastWin32Error()
                MsgBox("Unable to EndPagePrinter. Error # " & dwError, MsgBoxStyle.Critical)
            End If

            Return dwWritten

        End Function

        ''' <summary>
        ''' Returns the byte count ReadPrinter reported, at most Count. The early exit returns 0.
        ''' </summary>
        Public Shared Function Read_Printer(ByVal pBuffer As IntPtr, ByVal Count As Integer) As Integer
            Dim bSuccess As Boolean ' Your success code.
            Dim dwError As Int32  ' Last error - in case there was trouble
            Dim dwCount As Int32 = 0    ' The number of bytes to be received from ReadPrinter().
            ' First check to see if a print handle is open

            If rPrinter.Equals(System.IntPtr.Zero) Then
                MsgBox("Unable to find an open Read Channel.", MsgBoxStyle.Critical)
                MsgBox("Read handle is Null, so read aborted.", MsgBoxStyle.Critical)
                Exit Function
            End If

            ' Read your printer-specific bytes from the printer.

            bSuccess = ReadPrinter(rPrinter, pBuffer, Count, dwCount)

            ' If you did not succeed, GetLastError will give you the cause.
            If Not bSuccess Then
                dwError = Marshal.GetLastWin32Error()
                MsgBox("Unable to read data. Error # " & dwError, MsgBoxStyle.Critical)
            End If


            Return dwCount

        End Function

        ''' <summary>
        ''' Field order and Unicode string marshalling must match the native DOC_INFO_1W layout,
        ''' because StartDocPrinterW at level 1 reads the fields by position.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> Public Structure DOCINFOW
            <MarshalAs(UnmanagedType.LPWStr)> Public pDocName As String
            <MarshalAs(UnmanagedType.LPWStr)> Public pOutputFile As String
            <MarshalAs(UnmanagedType.LPWStr)> Public pDataType As String

        End Structure

    End Class

    Public Structure Defaults
        Public pDataType As String
        Public pDevMode As Long
        Public DesiredAccess As Long
    End Structure

    '****START STRUCTURES FOR USB COMM CODE


    <StructLayout(LayoutKind.Sequential)> _
    Public Structure SECURITY_ATTRIBS
        Private nLength As Short
        Private lpSecurityDescriptor As Short
        Private bInheritHandle As Short
    End Structure
    '****END STRUCTURES FOR USB COMM CODE
    '***************************************************************************************************************

End Class
