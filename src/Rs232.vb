Option Strict Off
Option Explicit On
Imports System.IO.Ports

''' <summary>
''' The serial line to the printer, over System.IO.Ports.SerialPort. Every caller opens the port,
''' writes or reads, and closes it again; Open throws when the port cannot be opened.
''' </summary>
Public Class Rs232

    Public Enum DataParity
        Parity_None = Parity.None
        Parity_Odd = Parity.Odd
        Parity_Even = Parity.Even
        Parity_Mark = Parity.Mark
    End Enum

    Public Enum DataStopBit
        StopBit_1 = StopBits.One
        StopBit_2 = StopBits.Two
    End Enum

    ''' <summary>
    ''' How long Read waits for a byte before it gives up with -1.
    ''' </summary>
    Private Const ReadTimeoutMs As Integer = 200

    Private m_Port As SerialPort
    Private m_Input As Byte()

    Public Sub Open(ByVal Port As Integer, ByVal BaudRate As Integer, ByVal DataBits As Integer, ByVal Parity As DataParity, ByVal StopBit As DataStopBit, ByVal BufferSize As Integer)
        Close()
        m_Port = New SerialPort("COM" & Port, BaudRate, CType(Parity, IO.Ports.Parity), DataBits, CType(StopBit, StopBits))
        m_Port.ReadBufferSize = BufferSize
        m_Port.WriteBufferSize = BufferSize
        m_Port.ReadTimeout = ReadTimeoutMs
        Try
            m_Port.Open()
        Catch
            m_Port = Nothing
            Throw
        End Try
        m_Port.DiscardInBuffer()
    End Sub

    Public Sub Close()
        If Not m_Port Is Nothing Then
            m_Port.Close()
            m_Port = Nothing
        End If
    End Sub

    Public Sub Write(ByVal Buffer As Byte())
        m_Port.Write(Buffer, 0, Buffer.Length)
    End Sub

    ''' <summary>
    ''' Reads up to Bytes2Read bytes into InputStream and returns how many came, or -1 when none
    ''' arrived within the read timeout.
    ''' </summary>
    Public Function Read(ByVal Bytes2Read As Integer) As Integer
        ReDim m_Input(Bytes2Read - 1)
        Try
            Return m_Port.Read(m_Input, 0, Bytes2Read)
        Catch ex As TimeoutException
            Return -1
        End Try
    End Function

    Public ReadOnly Property InputStream() As Byte()
        Get
            Return m_Input
        End Get
    End Property

    ''' <summary>
    ''' The modem lines as one byte: CTS &amp;H10, DSR &amp;H20, RI &amp;H40 (not reported by
    ''' SerialPort, so always clear) and DCD &amp;H80.
    ''' </summary>
    Public ReadOnly Property ModemStatus() As Integer
        Get
            Dim status As Integer = 0
            If m_Port.CtsHolding Then status = status Or &H10
            If m_Port.DsrHolding Then status = status Or &H20
            If m_Port.CDHolding Then status = status Or &H80
            Return status
        End Get
    End Property

End Class
