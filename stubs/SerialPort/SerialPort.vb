' Stand-in for System.IO.Ports.SerialPort off Windows (Mono cannot open a pseudo-terminal): the line runs over TCP
' to the printer stand-in on 127.0.0.1, at the port named by the environment variable CONFIGDB_<PORTNAME> (CONFIGDB_COM1).
Option Strict Off
Option Explicit On
Imports System.Net
Imports System.Net.Sockets

Namespace Global.System.IO.Ports

    Public Class SerialPort

        Private ReadOnly m_Name As String
        Private m_Socket As Socket

        Public Property ReadBufferSize As Integer = 4096
        Public Property WriteBufferSize As Integer = 2048
        Public Property ReadTimeout As Integer = -1

        Public Sub New(ByVal portName As String, ByVal baudRate As Integer, ByVal parity As Parity, ByVal dataBits As Integer, ByVal stopBits As StopBits)
            m_Name = portName
        End Sub

        ''' <summary>
        ''' Connects to the stand-in; throws IOException when the port has no setting or nothing listens there.
        ''' </summary>
        Public Sub Open()
            Dim setting As String = Environment.GetEnvironmentVariable("CONFIGDB_" & m_Name.ToUpperInvariant())
            Dim tcpPort As Integer
            If Not Integer.TryParse(setting, tcpPort) Then Throw New IOException("The port '" & m_Name & "' does not exist.")
            Dim s As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            Try
                s.Connect(IPAddress.Loopback, tcpPort)
            Catch ex As SocketException
                s.Close()
                Throw New IOException("The port '" & m_Name & "' cannot be opened: " & ex.Message, ex)
            End Try
            s.NoDelay = True
            m_Socket = s
        End Sub

        Public Sub DiscardInBuffer()
            Dim scratch(255) As Byte
            While m_Socket.Available > 0
                m_Socket.Receive(scratch)
            End While
        End Sub

        Public Sub Write(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer)
            If m_Socket Is Nothing Then Throw New InvalidOperationException("The port is closed.")
            While count > 0
                Dim sent As Integer = m_Socket.Send(buffer, offset, count, SocketFlags.None)
                offset += sent
                count -= sent
            End While
        End Sub

        ''' <summary>
        ''' Waits ReadTimeout ms for data; throws TimeoutException when none comes (or the far end has closed).
        ''' </summary>
        Public Function Read(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
            If m_Socket Is Nothing Then Throw New InvalidOperationException("The port is closed.")
            Dim wait As Integer = If(ReadTimeout < 0, -1, ReadTimeout * 1000)
            If Not m_Socket.Poll(wait, SelectMode.SelectRead) Then Throw New TimeoutException()
            Dim n As Integer = m_Socket.Receive(buffer, offset, count, SocketFlags.None)
            If n = 0 Then Throw New TimeoutException()
            Return n
        End Function

        Public ReadOnly Property CtsHolding As Boolean
            Get
                Return m_Socket IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property DsrHolding As Boolean
            Get
                Return m_Socket IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property CDHolding As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Sends what was written, then waits (up to 2 s) until the stand-in has read it all and closed its end,
        ''' so commands split over several opens reach it in order.
        ''' </summary>
        Public Sub Close()
            If m_Socket Is Nothing Then Return
            Try
                m_Socket.Shutdown(SocketShutdown.Send)
                Dim scratch(255) As Byte
                Dim deadline As DateTime = DateTime.UtcNow.AddSeconds(2)
                While DateTime.UtcNow < deadline
                    If m_Socket.Poll(100000, SelectMode.SelectRead) AndAlso m_Socket.Receive(scratch) = 0 Then Exit While
                End While
            Catch ex As SocketException
            End Try
            m_Socket.Close()
            m_Socket = Nothing
        End Sub

    End Class

End Namespace
