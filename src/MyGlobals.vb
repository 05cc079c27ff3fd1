' Holds the program's shared state and its printer input and output helpers. RawPrinterHelper
' wraps the Windows spooler API in two ways. The one-shot path runs SendFileToPrinter or
' SendStringToPrinter into SendBytesToPrinter, which opens, writes and closes within a single
' call. The session path starts with Open_Printer, which leaves a write handle in wPrinter with a
' document started and a read handle in rPrinter. Write_Printer, Read_Printer and
' ReadStringFromPrinter then use those shared handles until Close_Printer releases and zeroes
' them. ParallelSend and SerialSend bypass the spooler and write straight to LPTPORT or through
' m_CommPort.
Option Strict off
Option Explicit On 
Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO
Imports Microsoft.Win32


Module MyGlobals

    ''' <summary>
    ''' All members are Shared. The session methods keep no state of their own and read and write
    ''' the module fields wPrinter, rPrinter, PrinterDefaults and SelectedPrinterPort instead.
    ''' </summary>
    Public Class RawPrinterHelper
        ''' <summary>
        ''' Sequential Unicode layout so the marshaller passes this as the DOC_INFO_1W record that
        ''' StartDocPrinterW expects at level 1. The field order (document name, output file, data
        ''' type) must not change.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
        Public Structure DOCINFOW
            <MarshalAs(UnmanagedType.LPWStr)> Public pDocName As String
            <MarshalAs(UnmanagedType.LPWStr)> Public pOutputFile As String
            <MarshalAs(UnmanagedType.LPWStr)> Public pDataType As String
        End Structure

        ' Structure and API declarions:
        <DllImport("winspool.Drv", EntryPoint:="OpenPrinterW", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function OpenPrinter(ByVal src As String, ByRef hPrinter As IntPtr, ByVal pd As Int64) As Boolean
        End Function 'OpenPrinter        
        ''' <summary>
        ''' Each spooler declaration sets SetLastError:=True, so Marshal.GetLastWin32Error right
        ''' after a failed call returns that call's own Win32 error code.
        ''' </summary>
        <DllImport("winspool.Drv", EntryPoint:="ClosePrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ClosePrinter(ByVal hPrinter As IntPtr) As Boolean
        End Function 'ClosePrinter                   
        ''' <summary>
        ''' DOCINFOW is passed ByRef so a pointer to the record is sent; level 1 tells the spooler
        ''' which record layout that pointer has.
        ''' </summary>
        <DllImport("winspool.Drv", EntryPoint:="StartDocPrinterW", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function StartDocPrinter(ByVal hPrinter As IntPtr, ByVal level As Int32, ByRef pDI As DOCINFOW) As Boolean
        End Function 'StartDocPrinter
        <DllImport("winspool.Drv", EntryPoint:="EndDocPrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function EndDocPrinter(ByVal hPrinter As IntPtr) As Boolean
        End Function 'EndDocPrinter              
        <DllImport("winspool.Drv", EntryPoint:="StartPagePrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function StartPagePrinter(ByVal hPrinter As IntPtr) As Boolean
        End Function 'StartPageprinter       
        <DllImport("winspool.Drv", EntryPoint:="EndPagePrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function EndPagePrinter(ByVal hPrinter As IntPtr) As Boolean
        End Function 'EndPagePrinter
        ''' <summary>
        ''' pBytes must point at unmanaged memory holding at least dwCount bytes. dwWritten reports
        ''' how many the spooler actually accepted.
        ''' </summary>
        <DllImport("winspool.Drv", EntryPoint:="WritePrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function WritePrinter(ByVal hPrinter As IntPtr, ByVal pBytes As IntPtr, ByVal dwCount As Int32, ByRef dwWritten As Int32) As Boolean
        End Function 'WritePrinter        
        ''' <summary>
        ''' Fills pBuffer with up to dwCount bytes coming back from the device and reports the count
        ''' in dwRead.
        ''' </summary>
        <DllImport("winspool.Drv", EntryPoint:="ReadPrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
        Public Shared Function ReadPrinter(ByVal jPrinter As IntPtr, ByVal pBuffer As IntPtr, ByVal dwCount As Int32, ByRef dwRead As Int32) As Boolean
        End Function

        ''' <summary>
        ''' Runs the full spooler sequence for one RAW document of one page: open, start document,
        ''' start page, write, then end page, end document, close. The nested Ifs make each End or
        ''' Close call run only when its matching Start or Open succeeded. The result is
        ''' WritePrinter's return alone, so any earlier failure returns False. The caller keeps
        ''' ownership of pBytes and must free it.
        ''' </summary>
        Public Shared Function SendBytesToPrinter(ByVal szPrinterName As String, ByVal pBytes As IntPtr, ByVal dwCount As Int32) As Boolean
            Dim hPrinter As IntPtr
            Dim di As New DOCINFOW
            Dim dwWritten As Int32
            Dim bSuccess As Boolean

            ' Set up the DOCINFOW structure:
            di.pDocName = "Mirovan-ZallaDex Configuration Document"
            ' The RAW data type makes the spooler pass the bytes to the device unchanged, with no
            ' driver rendering.
            di.pDataType = "RAW"

            ' assume failure:
            bSuccess = False
            ' A zero defaults pointer opens the printer with its default data type and access.
            If OpenPrinter(szPrinterName, hPrinter, 0) Then
                ' set up document information:
                If StartDocPrinter(hPrinter, 1, di) Then
                    ' You must now prepare to print this document:
                    If StartPagePrinter(hPrinter) Then
                        ' the Write call actually writes the bytes to the printer:
                        bSuccess = WritePrinter(hPrinter, pBytes, dwCount, dwWritten)
                        ' The EndPagePrinter, EndDocPrinter and ClosePrinter results are ignored;
                        ' only the write decides bSuccess.
                        EndPagePrinter(hPrinter)
                    End If
                    EndDocPrinter(hPrinter)
                End If
                ClosePrinter(hPrinter)
            End If

            If bSuccess = False Then
                Dim dwError As Int32
                dwError = Marshal.GetLastWin32Error()
            End If

            Return bSuccess   ' true on success, false on failure
        End Function

        ''' <summary>
        ''' SendBytesToPrinter needs an unmanaged pointer, so the whole file is read into a managed
        ''' array and then copied into a CoTaskMem block of the same length. A missing file makes
        ''' the FileStream constructor throw back to the caller. A file longer than Int32.MaxValue
        ''' bytes makes the CType conversions throw an OverflowException.
        ''' </summary>
        Public Shared Function SendFileToPrinter(ByVal szPrinterName As String, ByVal szFileName As String) As Boolean
            Dim hFile As FileStream
            Dim br As BinaryReader
            Dim bytes As Byte()
            Dim pBytes As IntPtr

            hFile = New FileStream(szFileName, FileMode.Open, FileAccess.Read)
            br = New BinaryReader(hFile)
            ReDim bytes(hFile.Length)
            bytes = br.ReadBytes(hFile.Length)
            ' Allocates exactly the file length in unmanaged memory; for a 1,200-byte file that is
            ' 1,200 bytes, matching the count passed on.
            pBytes = Marshal.AllocCoTaskMem(CType(hFile.Length, Int32))
            Marshal.Copy(bytes, 0, pBytes, CType(hFile.Length, Int32))
            SendFileToPrinter = SendBytesToPrinter(szPrinterName, _
                                    pBytes, CType(hFile.Length, Int32))
            ' The block is released only after SendBytesToPrinter returns, because the spooler
            ' reads straight from it.
            Marshal.FreeCoTaskMem(pBytes)
            hFile.Close()
        End Function

        ''' <summary>
        ''' Converts the text with the system ANSI code page and sends it as RAW bytes. The count is
        ''' the character count, so it equals the byte count when each character converts to one
        ''' ANSI byte: "ABC" gives 3. The terminating null that StringToCoTaskMemAnsi appends lies
        ''' past that count and is not sent.
        ''' </summary>
        Public Shared Function SendStringToPrinter(ByVal szPrinterName As String, ByVal szString As String) As Boolean
            Dim pBytes As IntPtr
            Dim dwCount As Int32

            ' How many characters are in the string?
            dwCount = szString.Length()
            ' Assume that the printer is expecting ANSI text, and then convert
            ' the string to ANSI text.
            pBytes = Marshal.StringToCoTaskMemAnsi(szString)
            ' Send the converted ANSI string to the printer.
            SendStringToPrinter = SendBytesToPrinter(szPrinterName, _
                                    pBytes, dwCount)
            Marshal.FreeCoTaskMem(pBytes)
        End Function

        ''' <summary>
        ''' Opens the session that Write_Printer and Read_Printer depend on. It opens a write handle
        ''' into wPrinter and starts one RAW document on it, then opens a second handle on
        ''' SelectedPrinterPort into rPrinter. It returns True only when all three steps succeed,
        ''' and each failure shows a message box with the Win32 error code. Each successful call
        ''' must be paired with Close_Printer.
        ''' </summary>
        Public Shared Function Open_Printer(ByVal szPrinterName As String) As Boolean

            Dim bSuccess As Boolean
            Dim started As Int32
            Dim Error_Code As Int32
            ' Set up the Printer_Defaults structure and 
            ' set up the DOCINFOW structure:
            PrinterDefaults.pDataType = "RAW"
            ' Zero leaves the device mode unset.
            PrinterDefaults.pDevMode = 0&

            ' Specify what you want to do with the printer:
            PrinterDefaults.DesiredAccess = PRINTER_ALL_ACCESS

            Dim di As New DOCINFOW
            ' Set up the DOCINFOW structure:
            di.pDocName = "Mirovan-ZallaDex Configuration Document"
            di.pOutputFile = Nothing
            di.pDataType = "RAW"

            bSuccess = OpenPrinter(szPrinterName, wPrinter, 0&)

            If bSuccess = False Then
                Error_Code = Marshal.GetLastWin32Error()
                MsgBox("Unable to open write channel. Error # " & CType(Error_Code, String), MsgBoxStyle.Critical, Nothing)
            Else
                ' Under Option Strict Off the Boolean result becomes -1 for True and 0 for False,
                ' so the False test below still separates success from failure.
                started = StartDocPrinter(wPrinter, 1, di)
                If started = False Then
                    Error_Code = Marshal.GetLastWin32Error()
                    MsgBox("Unable to StartDocPrinter. Error # " & CType(Error_Code, String), MsgBoxStyle.Critical, Nothing)
                    bSuccess = False
                Else
                    ' The read channel is opened on the port name held in SelectedPrinterPort
                    ' rather than on szPrinterName. That field must be set before this call.
                    bSuccess = OpenPrinter(SelectedPrinterPort, rPrinter, 0&)
                    If bSuccess = False Then
                        Error_Code = Marshal.GetLastWin32Error()
                        MsgBox("Unable to Open Read Channel. Error # " & CType(Error_Code, String), MsgBoxStyle.Critical, Nothing)
                    End If
                End If
            End If
            Return bSuccess
        End Function

        ''' <summary>
        ''' Tears down the session in order: it closes the read handle, ends the document begun in
        ''' Open_Printer, then closes the write handle. A failure at any step shows a message but
        ''' does not stop the later steps. The returned value reflects only the final ClosePrinter.
        ''' </summary>
        Public Shared Function Close_Printer() As Boolean
            Dim Error_Code As Int32
            Dim bSuccess As Boolean

            bSuccess = ClosePrinter(rPrinter)
            If bSuccess = False Then
                Error_Code = Marshal.GetLastWin32Error()
                MsgBox("Unable to Close Read Channel. Error # " & CType(Error_Code, String), MsgBoxStyle.Critical, Nothing)
            End If

            bSuccess = EndDocPrinter(wPrinter)
            If bSuccess = False Then
                Error_Code = Marshal.GetLastWin32Error()
                MsgBox("Unable to EndDocPrinter. Error # " & CType(Error_Code, String), MsgBoxStyle.Critical, Nothing)
            End If

            bSuccess = ClosePrinter(wPrinter)
            If bSuccess = False Then
                Error_Code = Marshal.GetLastWin32Error()
                MsgBox("Unable to Close Write Channel. Error # " & CType(Error_Code, String), MsgBoxStyle.Critical, Nothing)
            End If

            ' Both handles are zeroed whatever happened above, so Write_Printer and Read_Printer
            ' refuse to run until Open_Printer is called again.
            rPrinter = System.IntPtr.Zero
            wPrinter = System.IntPtr.Zero
            Return bSuccess

        End Function

        ''' <summary>
        ''' Wraps each write in its own page inside the document that Open_Printer started, so
        ''' several calls give several pages in one job. It returns the bytes WritePrinter accepted.
        ''' It returns 0 without writing when there is no write handle or the page cannot start.
        ''' </summary>
        Public Shared Function Write_Printer(ByVal pBytes As IntPtr, ByVal Count As Int32) As Int32
            Dim bSuccess As Boolean
            Dim Error_Code As Int32
            Dim Bytes_Written As Int32
            ' Starts at 0 so a failed WritePrinter that sets no count returns 0. The page is still
            ' ended after a failed write so the document stays balanced.
            Bytes_Written = 0

            ' Determine if the Handle is Null
            If wPrinter.Equals(System.IntPtr.Zero) Then
                MsgBox("Unable to find an open Write Channel.", MsgBoxStyle.Critical, Nothing)
                MsgBox("Write handle is Null, so write aborted.", MsgBoxStyle.Critical, Nothing)
                Return 0
            End If

            bSuccess = StartPagePrinter(wPrinter)
            If bSuccess = False Then
                Error_Code = Marshal.GetLastWin32Error()
                MsgBox("Unable to StartPagePrinter. Error # " & CType(Error_Code, String), MsgBoxStyle.Critical, Nothing)
                Return 0
            End If

            bSuccess = WritePrinter(wPrinter, pBytes, Count, Bytes_Written)
            If bSuccess = False Then
                Error_Code = Marshal.GetLastWin32Error()
                MsgBox("Unable to write data. Error # " & CType(Error_Code, String), MsgBoxStyle.Critical, Nothing)
            End If

            bSuccess = EndPagePrinter(wPrinter)
            If bSuccess = False Then
                Error_Code = Marshal.GetLastWin32Error()
                MsgBox("Unable to EndPagePrinter. Error # " & CType(Error_Code, String), MsgBoxStyle.Critical, Nothing)
            End If

            Return Bytes_Written

        End Function

        ''' <summary>
        ''' Reads up to Count bytes from the rPrinter channel into a buffer the caller allocates and
        ''' owns. It returns the count ReadPrinter reported, or 0 when no read handle is open.
        ''' </summary>
        Public Shared Function Read_Printer(ByVal pBuffer As IntPtr, ByVal Count As Int32) As Int32
            Dim bSuccess As Boolean
            Dim Bytes_Read As Int32
            Bytes_Read = 0

            ' Determine if the Handle is Null
            If rPrinter.Equals(System.IntPtr.Zero) Then
                MsgBox("Unable to find an open Read Channel.", MsgBoxStyle.Critical, Nothing)
                MsgBox("Read handle is Null, so read aborted.", MsgBoxStyle.Critical, Nothing)
                Return 0
            End If

            ' Start And End of page Printer are not available to rawprinter object.
            ' So, we can't really check here for their status.

            bSuccess = ReadPrinter(rPrinter, pBuffer, Count, Bytes_Read)


            Return Bytes_Read
        End Function

    End Class

    Public PtrSetup As String

    Public ProtectModule() As Byte

    Public SendFileName As String
    Public SendFilesize As Integer
    Public TypImage As String
    Public ValueImage As String
    Public PtrImage As String
    Public ModuleID As String

    Public pictstore As String

    Public PrinterCode As String
    Public PrinterKey As String
    Public ProtectedMods As Boolean
    Public PHInfo As String

    Public InvalidIP As Boolean
    Public CMDButton As Boolean

    Public WirelessDetected As Boolean
    Public networkvalid As Boolean

    Public Structure ConfigDBStrings
        Public FieldTextIdent As String
        Public TextToUse As String
        Public TranslatedText As String
    End Structure
    ''' <summary>
    ''' VB array bounds are inclusive, so StringData(100) holds 101 entries, indexed 0 to 100.
    ''' </summary>
    Public StringData(100) As ConfigDBStrings
    ''' <summary>
    ''' The hex literal is a negative Integer (-2147483648), but its bit pattern is the one
    ''' CreateFile expects for read access.
    ''' </summary>
    Public Const GENERIC_READ As Integer = &H80000000
    Public Const GENERIC_WRITE As Integer = &H40000000
    ''' <summary>
    ''' Makes CreateFile open the device only if it already exists, rather than creating a file.
    ''' </summary>
    Public Const OPEN_EXISTING As Integer = 3
    Public Const FILE_SHARE_READ As Integer = 1
    Public Const FILE_SHARE_WRITE As Integer = 2

    ''' <summary>
    ''' ParallelSend and ParallelSendBytes declare their own local hPort, so this module-level field
    ''' is not the one they open and close.
    ''' </summary>
    Public hPort As Short
    Public hPort1 As Short
    Public hPort2 As Short
    ''' <summary>
    ''' Receives CloseHandle results from the parallel send routines.
    ''' </summary>
    Public retval As Short

    Public radiostatus As Integer
    Public showstartupwizard As Boolean
    Public savedvalue1 As String
    Public selectedport As String
    Public InvalidFile As Boolean

    Public ModuleTypes As Boolean

    Public SerialPortIndex As Integer
    Public SelectedPrinterDriver As String
    Public SelectedPrinterPort As String

    Public BadPrinter As Boolean
    Public INIString() As String
    Public mylocale As String

    Public ComPortNumber As String
    Public ComPortBaud As String
    Public ComPortDataBits As String
    Public lpt1found As Boolean
    Public lpt2found As Boolean
    Public lptnotified As Boolean

    Public OSInUse As Integer

    Public Selected_Files() As String
    Public Selected_Files_Count As Integer
    Public ConfigLabel() As String
    Public send_cancelled As Boolean
    Public no_cancel As Boolean
    Public ScreenWidth As Integer
    Public ScreenHeight As Integer
    Public fastMod As Boolean
    Public ecer As Boolean

    Public screencount As Short = 0
    Public Structure QueryCmds
        Public CommandString As String
        Public CommandCount As Integer
        Public ResponseCount As Integer
    End Structure
    ''' <summary>
    ''' Upper bound 25 gives 26 command entries, indexed 0 to 25.
    ''' </summary>
    Public QueryCommands(25) As QueryCmds

    Public Structure SerialPorts
        Public PortName As String
        Public PortBaudRate As String
        Public PortWordLength As String
        Public PortControlCodes As String
    End Structure
    ''' <summary>
    ''' 51 serial port entries, indexed 0 to 50.
    ''' </summary>
    Public SerialPortsList(50) As SerialPorts

    Public Structure ParallelPorts
        Public PortName As String
        Public PortControlCodes As String
    End Structure
    ''' <summary>
    ''' 11 parallel port entries, indexed 0 to 10.
    ''' </summary>
    Public ParallelPortsList(10) As ParallelPorts

    Public Structure InstalledPrinterDrivers
        Public InstalledPrinterName As String ' Is this a driver or port?
        Public ValidPort As Boolean  ' Is this a driver or port that begins with a number?
        Public DriverName As String
        Public PrinterPort As String
        Public PrinterControlCodes As String
        Public IsMirovan As Boolean
        Public IPaddress As String
        Public PortNumber As Integer
        Public printSpooling As String
    End Structure
    ''' <summary>
    ''' 101 installed printer entries, indexed 0 to 100.
    ''' </summary>
    Public InstalledPrinterList(100) As InstalledPrinterDrivers

    ''' <summary>
    ''' ANSI CreateFile declared with a Short return. ParallelSend widens that Short to an IntPtr
    ''' before wrapping it in a FileStream.
    ''' </summary>
    Public Declare Function CreateFile Lib "kernel32" Alias "CreateFileA" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, _
                                    ByRef lpSecurityAttributes As SECURITY_ATTRIBUTES, _
                                    ByVal dwCreationDisposition As Short, _
                                    ByVal dwFlagsAndAttributes As Short _
                                     , ByVal hTemplateFile As Short) As Short
    Public Structure SECURITY_ATTRIBUTES
        Private nLength As Short
        Private lpSecurityDescriptor As Short
        Private bInheritHandle As Short
    End Structure
    Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Short) As Short

    ''' <summary>
    ''' Opens LPTPORT for writing through CreateFile and wraps the handle in a FileStream. It writes
    ''' DataToSend plus a line terminator through a StreamWriter, which encodes as UTF-8 by default.
    ''' It then closes the writer, the stream and the handle. Any exception shows a port error
    ''' message, and Finally closes the handle if the normal path did not already do so.
    ''' </summary>
    Public Sub ParallelSend(ByVal DataToSend As String)
        Dim atts As SECURITY_ATTRIBUTES
        Dim hPort As Short
        Dim portHandle As IntPtr
        Dim fils As System.IO.FileStream
        Try
            hPort = CreateFile(LPTPORT, GENERIC_WRITE, FILE_SHARE_WRITE, atts, OPEN_EXISTING, 0, 0)

            portHandle = CType(hPort, System.IntPtr)

            ' ownsHandle is False, so closing the stream leaves the port handle open. CloseHandle
            ' below releases it. An invalid handle makes this constructor throw, and the Catch below
            ' reports the port error.
            fils = New System.IO.FileStream(portHandle, System.IO.FileAccess.Write, False)

            Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(fils)
            Dim kind As String
            kind = sw.Encoding.ToString()
            With sw
                ' With AutoFlush off, the text stays buffered until the explicit Flush that
                ' follows sends it to the port in one write.
                .AutoFlush = False
                .WriteLine(DataToSend)
                .Flush()
                .Close()
            End With
            fils.Close()
            retval = CloseHandle(hPort)
            ' -1 marks the handle as already closed. Exit Sub still runs the Finally block, and
            ' this keeps it from calling CloseHandle a second time.
            hPort = -1
            Exit Sub
        Catch ex As Exception
            MsgBox("Parallel Port Error" & vbCrLf & "Check printer and connection", MsgBoxStyle.Critical, "Parallel Port Error")
        Finally
            If (hPort <> -1) Then
                retval = CloseHandle(hPort)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same open, wrap, write and close sequence as ParallelSend, but it sends the single byte
    ''' through a BinaryWriter with no encoding and no line terminator.
    ''' </summary>
    Public Sub ParallelSendBytes(ByVal DataToSend As Byte)
        Dim atts As SECURITY_ATTRIBUTES
        Dim hPort As Short
        Dim portHandle As IntPtr
        Dim fils As System.IO.FileStream
        Try
            hPort = CreateFile(LPTPORT, GENERIC_WRITE, FILE_SHARE_WRITE, atts, OPEN_EXISTING, 0, 0)
            portHandle = CType(hPort, System.IntPtr)
            fils = New System.IO.FileStream(portHandle, System.IO.FileAccess.Write, False)
            Dim sw As System.IO.BinaryWriter = New System.IO.BinaryWriter(fils)
            sw.Write(DataToSend)
            sw.Flush()
            sw.Close()
            fils.Close()
            retval = CloseHandle(hPort)
            hPort = -1
            Exit Sub
        Catch ex As Exception
            MsgBox("Parallel Port Error" & vbCrLf & "Check printer and connection", MsgBoxStyle.Critical, "Parallel Port Error")
        Finally
            If (hPort <> -1) Then
                retval = CloseHandle(hPort)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the shared m_CommPort with the ComPort* strings, no parity and one stop bit, then
    ''' sends the text as ASCII bytes. Encoding.ASCII turns any character above 127 into "?". A
    ''' non-numeric ComPortNumber, ComPortBaud or ComPortDataBits makes CInt throw, which the Catch
    ''' reports. Close runs after the Try block whether or not the write worked.
    ''' </summary>
    Public Sub SerialSend(ByVal DataToSend As String)
        Try
            m_CommPort.Open(CInt(ComPortNumber), CInt(ComPortBaud), CInt(ComPortDataBits), Rs232.DataParity.Parity_None, Rs232.DataStopBit.StopBit_1, 4096)
            m_CommPort.Write(System.Text.Encoding.ASCII.GetBytes(DataToSend))
        Catch ex As Exception
            MessageBox.Show("Unable to communicate with printer" & vbCrLf & "Check connection and retry")
        End Try
        m_CommPort.Close()

    End Sub
    ''' <summary>
    ''' Same as SerialSend, but it sends raw bytes and sizes the last Open argument from the data:
    ''' filesize 10000 gives 10500.
    ''' </summary>
    Public Sub SerialSendBytes(ByVal DataToSend() As Byte, ByVal filesize As Integer)
        Try
            m_CommPort.Open(CInt(ComPortNumber), CInt(ComPortBaud), CInt(ComPortDataBits), Rs232.DataParity.Parity_None, Rs232.DataStopBit.StopBit_1, filesize + 500)
            m_CommPort.Write(DataToSend)
        Catch ex As Exception
            MessageBox.Show("Unable to communicate with printer" & vbCrLf & "Check connection and retry")
        End Try
        m_CommPort.Close()
    End Sub


    Public m_IsPrinterFound As Boolean = False
    ''' <summary>
    ''' A single port object shared by SerialSend and SerialSendBytes. Each call opens and closes
    ''' it, so the two must not run at the same time.
    ''' </summary>
    Public m_CommPort As Rs232 = New Rs232()
    Public m_PrinterPort As Short = 0

    Public DMXMsgBoxTitle As String = "Printer Configuration Utility"
    ''' <summary>
    ''' The same message box title under the name most of the code uses.
    ''' </summary>
    Public ReadOnly Property SOLDANEXMsgBoxTitle() As String
        Get
            Return DMXMsgBoxTitle
        End Get
    End Property
    ''' <summary>
    ''' ASCII control characters used as command prefixes and terminators: STX is 2, SOH is 1, CR is
    ''' 13 and ESC is 27. DMXCR and CR hold the same carriage return.
    ''' </summary>
    Public STX As String = Chr(2)
    Public SOH As String = Chr(1)
    Public DMXCR As String = Chr(13)
    Public CR As String = Chr(13)
    Public ESC As String = Chr(27)
    Public CNTBY As String = "^"

    Public progress As progress = New progress()

    Public Scaleable_Font_ID As String = "50"
    Public Bitmap_Font_ID As String = "100"
    ''' <summary>
    ''' Digits in value order 0-9, A-Z, a-z. The position of a character is its value, so "A" is 10,
    ''' "Z" is 35 and "a" is 36.
    ''' </summary>
    Public base62 As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz"

    ''' <summary>
    ''' Returns the position of chartofind in base62, or -1 when it is absent. A longer string
    ''' returns where that substring begins. With no As clause the result is typed Object.
    ''' </summary>
    Public Function base62_to_integer(ByVal chartofind As String)
        Return base62.IndexOf(chartofind)
    End Function

    ''' <summary>
    ''' Inverse of base62_to_integer: 35 gives "Z". An index outside 0 to 61 makes Chars throw.
    ''' </summary>
    Public Function integer_to_base62(ByVal indexofchar As Integer)
        Return CType(base62.Chars(indexofchar), String)
    End Function

    ''' <summary>
    ''' Keeps only hexadecimal digits and replaces every other character with "*", one for one, so
    ''' the length is unchanged: "1G-f" becomes "1**f".
    ''' </summary>
    Function CleanInput(ByVal strIn As String) As String
        ' Replace invalid characters with *
        Return Regex.Replace(strIn, "[^0-9a-fA-F]", "*")
    End Function


    Public splashform As MirovanSplash = New MirovanSplash

    Public Structure HWPortsAvailable
        Public HWPort As String
        Public InUse As Boolean
    End Structure

    ''' <summary>
    ''' 61 hardware port entries, indexed 0 to 60.
    ''' </summary>
    Public HWPorts(60) As HWPortsAvailable
    Public HWPortcount As Integer
    Public HWPortIndex As Integer
    ''' <summary>
    ''' Device name that both parallel send routines pass to CreateFile; change it before sending to
    ''' target another LPT port.
    ''' </summary>
    Public LPTPORT As String = "LPT1"
    ''' <summary>
    ''' GPTR asks GlobalAlloc for fixed, zero-filled memory. MAX_SIZE is 16384 bytes, the largest
    ''' reply ReadStringFromPrinter takes in one read.
    ''' </summary>
    Private Const GPTR As Int32 = &H40
    Private Const MAX_SIZE As Int32 = &H4000
    Public Declare Function GlobalAlloc Lib "kernel32" Alias "GlobalAlloc" (ByVal wFlags As Integer, ByVal dwBytes As Integer) As IntPtr
    Public Declare Function GlobalLock Lib "kernel32" Alias "GlobalLock" (ByVal hMem As IntPtr) As IntPtr
    Public Declare Function GlobalFree Lib "kernel32" Alias "GlobalFree" (ByVal hMem As IntPtr) As Integer
    Public Declare Function GlobalUnlock Lib "kernel32" Alias "GlobalUnlock" (ByVal hMem As IntPtr) As Integer


    ''' <summary>
    ''' Reads one reply over the read channel and returns it as a string, so Open_Printer must have
    ''' succeeded first. It allocates a fixed 16384-byte global buffer and lets Read_Printer fill
    ''' it. A reply that is exactly the single character "0" is discarded and a second read is taken
    ''' in its place. The bytes are then rebuilt into cRet with Chr, one per byte: a reply "OK"
    ''' gives Bytes_Read 2 and returns "OK". When nothing was read, both cRet and iRet are empty and
    ''' "" is returned.
    ''' </summary>
    Public Function ReadStringFromPrinter() As String
        ' The inclusive bound gives 16385 slots, enough for the largest read of MAX_SIZE bytes.
        Dim b(MAX_SIZE) As Byte
        Dim Count As Integer
        Dim iRet As String
        Dim cRet As String
        Dim iMem, pMem As IntPtr
        Dim Bytes_Read As Integer

        ' allocate buffer
        Bytes_Read = MAX_SIZE
        iMem = GlobalAlloc(GPTR, Bytes_Read)
        ' For fixed memory GlobalLock returns the same address that GlobalAlloc gave, so iMem and
        ' pMem both point at the buffer.
        pMem = GlobalLock(iMem)

        ' read some data
        Bytes_Read = RawPrinterHelper.Read_Printer(iMem, Bytes_Read)

        ' convert to string
        Dim orgresponse As String
        
        orgresponse = Marshal.PtrToStringAnsi(iMem, Bytes_Read)
        ' VB's And evaluates both tests; the retry happens only when the whole first reply is one
        ' "0" byte.
        If Bytes_Read = 1 And orgresponse = "0" Then
            Bytes_Read = MAX_SIZE
            Bytes_Read = RawPrinterHelper.Read_Printer(iMem, Bytes_Read)
            orgresponse = Marshal.PtrToStringAnsi(iMem, Bytes_Read)
        End If
        If Bytes_Read > 0 Then
            iRet = CType(Bytes_Read, String) & " " & orgresponse
        Else
            iRet = ""
        End If

        ' convert to bytes
        cRet = ""
        For Count = 0 To Bytes_Read - 1
            b(Count) = Marshal.ReadByte(iMem, Count)
            cRet = cRet & Chr(b(Count))
        Next
        ' clean up
        Count = GlobalUnlock(pMem)
        Count = GlobalFree(pMem)

        ' stuff it all in a string and return it
        If cRet <> "" Then
            ReadStringFromPrinter = cRet
        Else
            ReadStringFromPrinter = iRet
        End If
    End Function

    ' Declare this variable to hold default-setting data:
    Public PrinterDefaults As Defaults
    ' Declare this type to hold default-setting data:
    Public Structure Defaults
        ''' <summary>
        ''' Mirrors the PRINTER_DEFAULTS fields. Open_Printer fills this in with RAW, no device mode
        ''' and full access.
        ''' </summary>
        Public pDataType As String
        Public pDevMode As Int64
        Public DesiredAccess As Int64
    End Structure

    ''' <summary>
    ''' Session handles shared by Open_Printer, Write_Printer, Read_Printer and Close_Printer.
    ''' IntPtr.Zero means the channel is not open.
    ''' </summary>
    Public wPrinter As IntPtr
    Public rPrinter As IntPtr
    Private Const PRINTER_ACCESS_ADMINISTER As Int32 = &H4
    Private Const PRINTER_ACCESS_USE As Int32 = &H8
    ''' <summary>
    ''' Full access is the standard required rights &amp;HF0000 plus administer &amp;H4 plus use
    ''' &amp;H8, which gives &amp;HF000C.
    ''' </summary>
    Private Const PRINTER_ALL_ACCESS As Int32 = &HF000C
End Module
