Imports System.IO.Ports
Imports System.Threading

''' <summary>
''' Baud rates of the serial port, named as the Win32 CBR_* constants.
''' </summary>
Public Enum BaudRates
    CBR_9600 = 9600
End Enum

''' <summary>
''' Data bits of the serial port.
''' </summary>
Public Enum DataBits
    Eight = 8
End Enum

''' <summary>
''' Serial port that CDSO drives, written on System.IO.Ports.SerialPort. Received bytes are
''' taken from the port into this class's own receive buffer of ReadBufferSize bytes, as a
''' Windows COM driver keeps them; BytesToRead counts that buffer, Read takes from it.
''' </summary>
Friend Class CRS232
    Private m_port As SerialPort
    Private m_buf(65535) As Byte
    Private m_start, m_count As Integer
    Private m_read() As Byte = New Byte() {}

    Public BaudRate As BaudRates
    Public DataBit As DataBits
    Public StopBit As StopBits
    Public Parity As Parity
    Public Port As Integer
    ''' <summary>Read timeout in ms; it covers one whole Read call.</summary>
    Public Timeout As Integer
    ''' <summary>Size of the receive buffer, applied at once, whether the port is open or not.</summary>
    Public ReadBufferSize As Integer
    Public RxBufferThreshold As Integer

    Public Property ReadTimeout() As Integer
        Get
            Return Timeout
        End Get
        Set(ByVal value As Integer)
            Timeout = value
        End Set
    End Property

    Public Sub Open()
        m_port = New SerialPort("COM" & Port, BaudRate, Parity, DataBit, StopBit)
        m_port.ReadTimeout = 1
        m_port.Open()
        m_start = 0
        m_count = 0
    End Sub

    ''' <summary>May be called when the port is closed already.</summary>
    Public Sub Close()
        If m_port IsNot Nothing Then m_port.Close()
        m_port = Nothing
    End Sub

    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return m_port IsNot Nothing AndAlso m_port.IsOpen
        End Get
    End Property

    ''' <summary>True if COM iPort exists and can be opened now; that port is left closed.</summary>
    Public Function IsPortAvailable(ByVal iPort As Integer) As Boolean
        Try
            Using p As New SerialPort("COM" & iPort)
                p.Open()
                p.Close()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public ReadOnly Property CDHolding() As Boolean
        Get
            Return IsOpen AndAlso m_port.CDHolding
        End Get
    End Property

    ''' <summary>Drops every received byte, in this buffer and in the port's.</summary>
    Public Sub PurgeBuffer()
        ClearInputBuffer()
        If IsOpen Then m_port.DiscardInBuffer()
    End Sub

    ''' <summary>Drops the bytes received into this buffer and not yet read.</summary>
    Public Sub ClearInputBuffer()
        m_start = 0
        m_count = 0
    End Sub

    Public Sub Write(ByVal s As String)
        Dim b() As Byte = System.Text.Encoding.GetEncoding(28591).GetBytes(s)
        m_port.Write(b, 0, b.Length)
    End Sub

    ''' <summary>Live count of the received bytes not yet read.</summary>
    Public ReadOnly Property BytesToRead() As Integer
        Get
            Fill()
            Return m_count
        End Get
    End Property

    ''' <summary>
    ''' Waits for exactly n bytes and keeps them in InputStream; throws the timeout exception
    ''' when Timeout ms pass first.
    ''' </summary>
    Public Function Read(ByVal n As Integer) As Integer
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do While m_count < n
            If watch.ElapsedMilliseconds > Timeout Then Throw New FVC2.IOTimeoutException()
            Thread.Sleep(1)
            Fill()
        Loop
        m_read = New Byte(n - 1) {}
        Array.Copy(m_buf, m_start, m_read, 0, n)
        m_start += n
        m_count -= n
        Return n
    End Function

    ''' <summary>The bytes of the last Read.</summary>
    Public ReadOnly Property InputStream() As Byte()
        Get
            Return m_read
        End Get
    End Property

    ''' <summary>The last Read, one character per byte.</summary>
    Public ReadOnly Property InputStreamString() As String
        Get
            Return System.Text.Encoding.GetEncoding(28591).GetString(m_read)
        End Get
    End Property

    ''' <summary>Takes what the port has received into the buffer, up to ReadBufferSize.</summary>
    Private Sub Fill()
        If Not IsOpen Then Exit Sub
        Dim n As Integer = Math.Min(m_port.BytesToRead, ReadBufferSize - m_count)
        Do While n > 0
            If m_start + m_count + n > m_buf.Length Then
                Dim b(Math.Max(m_buf.Length, 2 * (m_count + n)) - 1) As Byte
                Array.Copy(m_buf, m_start, b, 0, m_count)
                m_buf = b
                m_start = 0
            End If
            Try
                n = m_port.Read(m_buf, m_start + m_count, n)
            Catch ex As TimeoutException
                n = 0
            End Try
            m_count += n
            ' A short pause lets the sender refill the port before the buffer counts as complete.
            If m_port.BytesToRead = 0 Then Thread.Sleep(1)
            n = Math.Min(m_port.BytesToRead, ReadBufferSize - m_count)
        Loop
    End Sub
End Class

Namespace Global.FVC2
    ''' <summary>
    ''' Thrown by CRS232.Read when the timeout passes; CDSO tests its type by this full name.
    ''' </summary>
    Public Class IOTimeoutException
        Inherits Exception
        Public Sub New()
            MyBase.New("Read Timeout.")
        End Sub
    End Class
End Namespace
