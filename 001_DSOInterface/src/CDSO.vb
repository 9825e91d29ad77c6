' Drives an instrument over a serial link. Text commands go out through Write, which opens the
' port on demand and purges it first, and query replies come back one line at a time through the
' parameterless ReadString, which closes the port after each line. DSOInfo splits the
' identification reply and picks a DSOType and an XML command file from registry lookups and the
' model name; LoadCmd then turns that file into the CCommand table that GetProperty and
' SetProperty consult, loading both on first use. Waveform and screen readers send a request, skip
' to a '#' block header, read the declared byte count and decode it into signed 16-bit samples or
' a Bitmap built on a header taken from resources. m_strReadString, m_dData and the moRS232
' buffers are shared between these paths, so reads must not overlap, and the family-specific
' readers rely on DSOInfo having set m_dsoType first.
Imports System.IO
Imports System.Threading
Imports System.Exception
Imports System.Drawing
Imports System.Math
Imports System.Windows.Forms

Imports Microsoft.Win32
Imports System.IO.Ports
Imports System.Xml

''' <summary>
''' AutoDual makes COM generate a dual class interface from the public members, so renaming,
''' reordering or retyping them changes what COM clients bind to.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class CDSO

    ''' <summary>
    ''' Family codes set by DSOInfo. The Is* predicates, ReadData and ReadImg switch on these values
    ''' to choose command files, readers and image decoders. The field that holds one starts at 0,
    ''' which is DSO1K, until DSOInfo assigns it.
    ''' </summary>
    Public Enum DSOType
        DSO1K = 0
        DSO1KU = 1
        DSO1KA = 2
        DSO1KAU = 3
        DSO2K = 4
        DSO3K2H = 5
        DSO3K4H = 6
        NF3K2H = 7
        NF3K4H = 8
        FW3K2H = 9
        FW3k4H = 10
        FW1KU = 11
        FW1KAU = 12
    End Enum

    ''' <summary>
    ''' Serial link used by every read and write in the class. After each Read, the readers take the
    ''' received bytes from its InputStream or InputStreamString, so anything read later replaces
    ''' what an earlier caller had not yet copied.
    ''' </summary>
    Private WithEvents moRS232 As CRS232

    Private m_iPort As Integer
    ''' <summary>
    ''' Reply buffer that both ReadString overloads overwrite. SendCmd and the block readers parse
    ''' it straight after each read.
    ''' </summary>
    Private m_strReadString As String
    Private m_sManufacture As String
    Private m_sModelName As String
    Private m_sSerialNo As String
    Private m_sFirmware As String
    ''' <summary>
    ''' Version number parsed from the firmware field by DSOInfo. Read2KImg waits for the block
    ''' marker only when this is at least 1.
    ''' </summary>
    Private m_dVerNo As Double

    Private m_dsoType As DSOType
    Private m_iDataLen As Integer
    ''' <summary>
    ''' Sample store for Read2KData, with 2000002 slots. Read2KData rebinds its ByRef argument to
    ''' this array, so every caller on that path receives the same array, and the next read
    ''' overwrites it.
    ''' </summary>
    Private m_dData(2000001) As Double
    ''' <summary>
    ''' Position computed by the last successful ReadCHPos. A failed call leaves the previous value
    ''' in place.
    ''' </summary>
    Private m_iDataPos As Integer
    ''' <summary>
    ''' Length of the visible window in samples, derived in Read2KData from the ratio of the time
    ''' scale to m_dRes.
    ''' </summary>
    Private m_iScopeDataLen As Integer
    ''' <summary>
    ''' Float read from the four bytes that follow the length field in Read2KData and ReadLongData.
    ''' </summary>
    Private m_dRes As Single
    ''' <summary>
    ''' Offset, in samples, of the visible window inside the full record. Read2KData sets it to half
    ''' of the samples that lie outside the window.
    ''' </summary>
    Private m_iScopeDataShift As Integer
    ''' <summary>
    ''' Scratch bitmap header for the ink-save path of Read1KImg. That method copies 118 bytes from
    ''' resources into it, and Read1KColor then overwrites bytes 114 to 116.
    ''' </summary>
    Private m_byteHead(1078) As Byte
    Private m_bInkSave As Boolean

    Private m_xmlCmd As XmlTextReader
    ''' <summary>
    ''' Command file path chosen by DSOInfo. getXmlCmd and ParseCmdStatus open it afresh on every
    ''' call, so it must be set before either runs.
    ''' </summary>
    Private m_sCmdFile As String

    Private sRet As String
    ''' <summary>
    ''' Raised by ReadLongData after each chunk, with the percentage received so far and the channel
    ''' string.
    ''' </summary>
    Public Event ReadDataEvent(ByVal progress As Double, ByVal ch As String)
    ''' <summary>
    ''' Maps a command element name to its CCommand. LoadCmd fills it, and GetProperty and
    ''' SetProperty look entries up in it; a missing key yields Nothing from the Hashtable.
    ''' </summary>
    Private m_cmdList As Hashtable

    ''' <summary>
    ''' Sub-objects built in New, each given this instance so it can send commands through it.
    ''' </summary>
    Public acquire As CAcquire
    Public timebase As CTimeBase
    Public measure As CMeasure
    Public trigger As CTrigger
    Public ch1 As CChannel
    Public ch2 As CChannel
    Public ch3 As CChannel
    Public ch4 As CChannel
    Public display As CDisplay
    Public cursor As CCursor
    ''' <summary>
    ''' Header text from the last Read3KData, with ';' turned into newlines. While it is non-empty,
    ''' ReadCHPos parses scale and position from it instead of querying the instrument.
    ''' </summary>
    Private m_CHStatus As String
    Private m_sDSO As String

    Public ReadOnly Property name() As String
        Get
            ' Sends the identification query on every read of the property. GetProperty and
            ' SetProperty feed the result to DSOInfo.
            m_sDSO = SendCmd("*IDN", True)
            Return m_sDSO
        End Get
    End Property

    Public ReadOnly Property manufacture() As String
        Get
            Return m_sManufacture
        End Get
    End Property

    Public ReadOnly Property modelname() As String
        Get
            Return m_sModelName
        End Get
    End Property

    Public ReadOnly Property serialnumber() As String
        Get
            Return m_sSerialNo
        End Get
    End Property

    Public ReadOnly Property firmware() As String
        Get
            Return m_sFirmware
        End Get
    End Property

    Public ReadOnly Property autoset() As Integer
        Get
            ' This property and the five after it send their command as a query (SendCmd appends
            ' '?') and wait for one reply line. The reply is discarded and 1 is returned whatever
            ' arrives.
            SendCmd(":AUT", True)
            Return 1
        End Get
    End Property

    Public ReadOnly Property dsorun() As Integer
        Get
            SendCmd(":RUN", True)
            Return 1
        End Get
    End Property

    Public ReadOnly Property dsostop() As Integer
        Get
            SendCmd(":STOP", True)
            Return 1
        End Get
    End Property

    Public ReadOnly Property refresh() As Integer
        Get
            SendCmd(":REFR", True)
            Return 1
        End Get
    End Property

    Public ReadOnly Property print() As Integer
        Get
            SendCmd(":PRIN", True)
            Return 1
        End Get
    End Property

    Public ReadOnly Property copy() As Integer
        Get
            SendCmd(":COPY", True)
            Return 1
        End Get
    End Property

    Public ReadOnly Property resolution() As String
        Get
            ' Reports the float captured by the last Read2KData or ReadLongData. It stays 0 before
            ' either has run.
            Return m_dRes.ToString
        End Get
    End Property

    Public Property CHStatus() As String
        Get
            Return m_CHStatus
        End Get
        Set(ByVal Value As String)
            m_CHStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' Fixes the line settings at 9600 baud, 8 data bits, one stop bit, no parity, a 1000 ms
    ''' timeout and a 48 KiB read buffer. The port number is applied later, by Open.
    ''' </summary>
    Public Sub New()
        moRS232 = New CRS232
        With moRS232
            .BaudRate = BaudRates.CBR_9600
            .DataBit = DataBits.Eight
            .StopBit = StopBits.One
            .Parity = Parity.None
            .Timeout = 1000    'ms
            .ReadBufferSize = 48 * 1024
        End With

        m_sDSO = ""
        m_CHStatus = ""
        ' Each sub-object holds a reference back to this instance, and the four channel objects
        ' are numbered 1 to 4.
        acquire = New CAcquire(Me)
        timebase = New CTimeBase(Me)
        measure = New CMeasure(Me)
        trigger = New CTrigger(Me)
        display = New CDisplay(Me)
        ch1 = New CChannel(Me, 1)
        ch2 = New CChannel(Me, 2)
        ch3 = New CChannel(Me, 3)
        ch4 = New CChannel(Me, 4)
        cursor = New CCursor(Me)


        ' Starts empty; only LoadCmd adds entries.
        m_cmdList = New Hashtable
    End Sub

    Public Function getXmlCmd() As XmlTextReader
        ' Opens a new reader on every call, and closing it is left to the caller. Setting
        ' XmlResolver to Nothing stops the reader from fetching external resources such as a DTD.
        m_xmlCmd = New XmlTextReader(m_sCmdFile)
        m_xmlCmd.XmlResolver = Nothing
        Return m_xmlCmd
    End Function

    Public Function IsVPDislay() As Boolean
        ' True for DSO3K2H, DSO3K4H, NF3K2H, NF3K4H and the three 1KA variants. FW3K2H and FW3k4H
        ' return False here, although IsDSO3K counts them.
        Select Case m_dsoType
            Case DSOType.DSO3K2H
                Return True
            Case DSOType.DSO3K4H
                Return True
            Case DSOType.NF3K2H
                Return True
            Case DSOType.NF3K4H
                Return True
            Case DSOType.DSO1KA
                Return True
            Case DSOType.DSO1KAU
                Return True
            Case DSOType.FW1KAU
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsLongMemory() As Boolean
        ' Returns True for the same three types as IsDSO1KA.
        Select Case m_dsoType
            Case DSOType.DSO1KA
                Return True
            Case DSOType.DSO1KAU
                Return True
            Case DSOType.FW1KAU
                Return True
            Case Else
                Return False
        End Select
    End Function


    Public Function IsReadSingleImage() As Boolean
        ' True for all six 3K variants, the same set that ReadImg sends to Read3KImg.
        Select Case m_dsoType
            Case DSOType.DSO3K2H
                Return True
            Case DSOType.DSO3K4H
                Return True
            Case DSOType.NF3K2H
                Return True
            Case DSOType.NF3K4H
                Return True
            Case DSOType.FW3K2H
                Return True
            Case DSOType.FW3k4H
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsDSO1K() As Boolean
        ' The six 1K variants, the same set that ReadData and ReadImg route to the 1K readers.
        Select Case m_dsoType
            Case DSOType.DSO1K
                Return True
            Case DSOType.DSO1KA
                Return True
            Case DSOType.DSO1KAU
                Return True
            Case DSOType.DSO1KU
                Return True
            Case DSOType.FW1KAU
                Return True
            Case DSOType.FW1KU
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsDSO1KA() As Boolean
        ' DSO1KA, DSO1KAU and FW1KAU.
        Select Case m_dsoType
            Case DSOType.DSO1KA
                Return True
            Case DSOType.DSO1KAU
                Return True
            Case DSOType.FW1KAU
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsDSO2K() As Boolean
        Select Case m_dsoType
            Case DSOType.DSO2K
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsDSO3K() As Boolean
        ' The six 3K variants. ReadCHPos uses this test to decide whether a reply carries a unit
        ' suffix to be parsed by GetD.
        Select Case m_dsoType
            Case DSOType.DSO3K2H
                Return True
            Case DSOType.DSO3K4H
                Return True
            Case DSOType.NF3K2H
                Return True
            Case DSOType.NF3K4H
                Return True
            Case DSOType.FW3k4H
                Return True
            Case DSOType.FW3K2H
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsDSO3K4H() As Boolean
        ' The 4H members of the 3K set; IsDSO3K2H below covers the 2H members.
        Select Case m_dsoType
            Case DSOType.DSO3K4H
                Return True
            Case DSOType.NF3K4H
                Return True
            Case DSOType.FW3k4H
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsDSO3K2H() As Boolean
        Select Case m_dsoType
            Case DSOType.DSO3K2H
                Return True
            Case DSOType.NF3K2H
                Return True
            Case DSOType.FW3K2H
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function GetResolution() As Single
        Return m_dRes
    End Function

    Public Function GetScopeDataShift() As Integer
        Return m_iScopeDataShift
    End Function

    Public Function GetScopeDataLen() As Integer
        Return m_iScopeDataLen
    End Function

    Public Function getDSOType() As DSOType
        Return m_dsoType
    End Function

    Public Function getDataPos() As Integer
        Return m_iDataPos
    End Function


    Public Property InkSave() As Boolean
        Get
            Return m_bInkSave
        End Get
        Set(ByVal Value As Boolean)
            m_bInkSave = Value
        End Set
    End Property


    Public Property Port() As Integer
        Get
            Return m_iPort
        End Get
        Set(ByVal Value As Integer)
            m_iPort = Value
        End Set
    End Property

    Public Function getDataLen() As Integer
        ' m_iDataLen counts bytes, so halving gives samples. CInt rounds half to even: 2001 bytes
        ' gives 1000.5, which becomes 1000, while 2003 gives 1001.5, which becomes 1002.
        Return CInt(m_iDataLen / 2)
    End Function

    Public Function getCmdFile() As String
        Return m_sCmdFile
    End Function

    '2001.3.6

    Public Function ScanDSO(ByVal iPort As Integer) As String
        ' Reads the identification reply on the link as it stands: it writes the query, then takes
        ' one byte at a time until a line feed, a zero-length read or a lone '?'. iPort does not
        ' select the port here.
        Dim strRead As String
        Dim iRead As Integer
        Try
            strRead = ""

            ' When the link reports CDHolding, the method returns the empty string without writing
            ' anything.
            If moRS232.CDHolding = True Then
                Return strRead
            End If

            moRS232.ReadTimeout = 1000
            Dim strCmd As String = "*IDN?"

            strCmd = strCmd & ControlChars.Lf
            moRS232.Write(strCmd)

            Do
                iRead = moRS232.Read(1)

                ' A '?' byte means the command was not understood, so any partial text is dropped
                ' and the result is empty.
                If moRS232.InputStreamString.Equals("?") Then
                    strRead = ""
                    Exit Do
                End If

                If iRead = 0 Then Exit Do

                ' Each byte is trimmed on its own, so the line feed and every space are dropped,
                ' including spaces in the middle: a reply of "A B" plus a line feed comes back as
                ' "AB".
                strRead = strRead & moRS232.InputStreamString.Trim

                If moRS232.InputStreamString = ControlChars.Lf Then Exit Do

            Loop

            Return strRead
        Catch ex As Exception
            ' Both branches close the link and return an empty string. The next Write reopens the
            ' port by itself.
            If ex.GetType().ToString() = "FVC2.IOTimeoutException" Then
                strRead = ""
                moRS232.Close()
                Return strRead
            Else

                strRead = ""
                moRS232.Close()
                Return strRead
            End If
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Looks in HKLM under VID for a subkey named exactly like the serial number, and returns True
    ''' when that subkey has a child named "Control". A missing VID key makes OpenSubKey return
    ''' Nothing; the exception that follows is swallowed and the result is False.
    ''' </summary>
    Private Function getPID(ByVal VID As String, ByVal strSerialNo As String) As Boolean
        Dim regMachine As RegistryKey = Registry.LocalMachine
        Dim reg As RegistryKey

        Dim bHasControl As Boolean = False

        Dim keyNames() As String
        Dim key1 As RegistryKey
        Dim key2 As RegistryKey
        Dim strKey1 As String
        Dim strKey2 As String


        ' Serial numbers are stored with underscores in place of spaces, so "AB 12" is searched as
        ' "AB_12".
        strSerialNo = strSerialNo.Replace(" ", "_")

        Try
            reg = regMachine.OpenSubKey(VID)
            keyNames = reg.GetSubKeyNames

            For Each strKey1 In keyNames
                If strKey1 = strSerialNo Then
                    key1 = reg.OpenSubKey(strKey1)
                    ' For Each evaluates its collection once, so reusing keyNames for the inner
                    ' names does not disturb the outer loop.
                    keyNames = key1.GetSubKeyNames

                    For Each strKey2 In keyNames
                        If strKey2 = "Control" Then
                            bHasControl = True
                        End If
                    Next
                    key1.Close()
                End If
            Next
            reg.Close()

        Catch ex As Exception
        Finally
        End Try

        Return bHasControl

    End Function

    ''' <summary>
    ''' For every device subkey under VID that has a "Control" child, reads PortName from its
    ''' "Device Parameters" child and keeps the number that follows the first three characters. An
    ''' exception ends the scan but keeps the ports already found.
    ''' </summary>
    Private Function getPort(ByVal VID As String) As ArrayList
        Dim regMachine As RegistryKey = Registry.LocalMachine
        Dim reg As RegistryKey

        Dim bHasControl As Boolean
        Dim arlPort As New ArrayList
        Dim keyNames() As String
        Dim key1 As RegistryKey
        Dim key2 As RegistryKey
        Dim strKey1 As String
        Dim strKey2 As String
        Dim strPort As String

        Try
            bHasControl = False
            reg = regMachine.OpenSubKey(VID)
            keyNames = reg.GetSubKeyNames

            For Each strKey1 In keyNames
                key1 = reg.OpenSubKey(strKey1)
                ' keyNames is reused for the child names; the outer For Each still walks the
                ' original array.
                keyNames = key1.GetSubKeyNames

                For Each strKey2 In keyNames
                    If strKey2 = "Control" Then
                        bHasControl = True
                    End If
                Next

                If bHasControl Then
                    For Each strKey2 In keyNames
                        If strKey2 = "Device Parameters" Then
                            key2 = key1.OpenSubKey(strKey2)
                            strPort = key2.GetValue("PortName").ToString
                            ' Substring(3) drops a three-letter prefix, so "COM12" gives 12. A
                            ' non-numeric tail throws, which ends the whole scan for this VID.
                            arlPort.Add(CInt(strPort.Substring(3)))
                            Exit For
                        End If
                    Next
                    ' Reset for the next device subkey. It is only set to True inside the Control
                    ' search above, so a subkey without that child leaves it False.
                    bHasControl = False
                End If
            Next

        Catch ex As Exception
        End Try

        Return arlPort
    End Function

    Public Function GetPortList() As ArrayList
        Dim arlPort As New ArrayList

        Try
            ' Gathers the ports of every listed resource key in turn, then sorts them ascending.
            ' The same port found under two keys appears twice.
            arlPort.AddRange(getPort(My.Resources.VID_GDS1000))
            arlPort.AddRange(getPort(My.Resources.VID_GDS1000A))
            arlPort.AddRange(getPort(My.Resources.VID_GDS2000))
            arlPort.AddRange(getPort(My.Resources.VID_GDS3K2H))
            arlPort.AddRange(getPort(My.Resources.VID_GDS3K4H))
            arlPort.AddRange(getPort(My.Resources.VID_NF3712))
            arlPort.AddRange(getPort(My.Resources.VID_NF3714))
            arlPort.AddRange(getPort(My.Resources.VID_NF3722))
            arlPort.AddRange(getPort(My.Resources.VID_NF3724))
            arlPort.AddRange(getPort(My.Resources.VID_NF3732))
            arlPort.AddRange(getPort(My.Resources.VID_NF3734))
            arlPort.AddRange(getPort(My.Resources.VID_GDS1000AU))
            arlPort.AddRange(getPort(My.Resources.VID_GDS1000U))

            arlPort.Sort()
            Return arlPort
        Catch ex As Exception

        End Try
    End Function

    '*IDN reply: manufacturer,model,serial number,firmware

    Public Function DSOInfo(ByVal sDSO As String) As Boolean
        ' Splits the reply on commas into manufacturer, model, serial number and firmware:
        ' "M,X1,S9,V1.23" gives "M", "X1", "S9" and "V1.23". Characters after a fourth comma are
        ' ignored, and a missing field stays empty.
        m_sManufacture = ""
        m_sModelName = ""
        m_sSerialNo = ""
        m_sFirmware = ""
        Dim i As Integer
        Dim icount As Integer

        For i = 0 To sDSO.Length - 1
            Select Case sDSO.Chars(i)
                Case ","
                    icount = icount + 1
                Case Else
                    Select Case icount
                        Case 0
                            m_sManufacture = m_sManufacture & CStr(sDSO.Chars(i))
                        Case 1
                            m_sModelName = m_sModelName & CStr(sDSO.Chars(i))
                        Case 2
                            m_sSerialNo = m_sSerialNo & CStr(sDSO.Chars(i))
                        Case 3
                            m_sFirmware = m_sFirmware & CStr(sDSO.Chars(i))
                        Case Else
                    End Select
            End Select
        Next
        ' 如果PID 目錄有下指令的產品
        '   代表目前串口所連接的模擬示波器與那個產品相同
        If getPID(My.Resources.VID_GDS2000, m_sSerialNo) Then
            ' The first matching test wins, so the order of this chain decides the family whenever
            ' a serial number is registered under more than one key. Command files are read from
            ' the Windows system folder.
            m_sCmdFile = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\FWCMD-2K.xml"
            m_dsoType = DSOType.DSO2K
        ElseIf getPID(My.Resources.VID_GDS1000A, m_sSerialNo) Then
            m_sCmdFile = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\FWCMD-1KA.xml"
            m_dsoType = DSOType.DSO1KA
        ElseIf getPID(My.Resources.VID_GDS3K2H, m_sSerialNo) Then
            m_sCmdFile = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\FWCMD-3K.xml"
            m_dsoType = DSOType.DSO3K2H
        ElseIf getPID(My.Resources.VID_GDS3K4H, m_sSerialNo) Then
            m_sCmdFile = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\FWCMD-3K.xml"
            m_dsoType = DSOType.DSO3K4H
        ElseIf ((getPID(My.Resources.VID_NF3712, m_sSerialNo)) Or (getPID(My.Resources.VID_NF3722, m_sSerialNo)) Or (getPID(My.Resources.VID_NF3732, m_sSerialNo))) Or _
                (m_sModelName = "GDS3712") Or (m_sModelName = "GDS3722") Or (m_sModelName = "GDS3732") Then
            m_sCmdFile = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\FWCMD-3K.xml"
            m_dsoType = DSOType.NF3K2H
        ElseIf ((getPID(My.Resources.VID_NF3714, m_sSerialNo)) Or (getPID(My.Resources.VID_NF3724, m_sSerialNo)) Or (getPID(My.Resources.VID_NF3734, m_sSerialNo))) Or _
                (m_sModelName = "GDS3714") Or (m_sModelName = "GDS3724") Or (m_sModelName = "GDS3734") Then
            m_sCmdFile = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\FWCMD-3K.xml"
            m_dsoType = DSOType.NF3K4H

        ElseIf getPID(My.Resources.VID_GDS1000, m_sSerialNo) Then
            m_sCmdFile = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\FWCMD-1K.xml"
            m_dsoType = DSOType.DSO1K
        ElseIf getPID(My.Resources.VID_GDS1000AU, m_sSerialNo) Then
            m_sCmdFile = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\FWCMD-1KA-U.xml"
            m_dsoType = DSOType.DSO1KAU
        ElseIf getPID(My.Resources.VID_GDS1000A, m_sSerialNo) Then
            m_sCmdFile = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\FWCMD-1KA.xml"
            m_dsoType = DSOType.DSO1KA
        ElseIf getPID(My.Resources.VID_GDS1000U, m_sSerialNo) Then
            m_sCmdFile = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\FWCMD-1K-U.xml"
            m_dsoType = DSOType.DSO1KU

        ElseIf getPID(My.Resources.VID_FW3K2H, m_sSerialNo) Then
            m_sCmdFile = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\FWCMD-3K.xml"
            m_dsoType = DSOType.FW3K2H
        ElseIf getPID(My.Resources.VID_FW3K4H, m_sSerialNo) Then
            m_sCmdFile = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\FWCMD-3K.xml"
            m_dsoType = DSOType.FW3k4H

        ElseIf (getPID(My.Resources.VID_FW1000AU, m_sSerialNo)) Or (m_sModelName = "FI33072U") Or (m_sModelName = "FI33102U") Then
            m_sCmdFile = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\FWCMD-1KA-U.xml"
            m_dsoType = DSOType.FW1KAU
        ElseIf getPID(My.Resources.VID_FW1000U, m_sSerialNo) Or (m_sModelName = "FI32052U") Then
            m_sCmdFile = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\FWCMD-1K-U.xml"
            m_dsoType = DSOType.FW1KU

        End If
        ' When no test above matched, m_sCmdFile and m_dsoType keep their previous values.
        ' Substring(1, 4) skips the first character, so firmware "V1.23" gives 1.23, and
        ' non-numeric text gives 1. A firmware field shorter than five characters makes Substring
        ' throw out of DSOInfo.
        If IsNumeric(m_sFirmware.Substring(1, 4)) Then
            m_dVerNo = Val(m_sFirmware.Substring(1, 4))
        Else
            m_dVerNo = 1
        End If
        Return True

    End Function


    ''' <summary>
    ''' True when the model ends in "A" or equals one of the nine listed names exactly; the
    ''' comparison is case-sensitive.
    ''' </summary>
    Private Function Check1KA(ByVal sModel As String) As Boolean
        Dim ArrayStr As New ArrayList
        ArrayStr.Clear()
        ArrayStr.Add("FI 33062")
        ArrayStr.Add("FI 33102")
        ArrayStr.Add("FI 33152")
        ArrayStr.Add("DCS-7506")
        ArrayStr.Add("DCS-7515")
        ArrayStr.Add("DCS-7510")
        ArrayStr.Add("MO-2062")
        ArrayStr.Add("MO-2102")
        ArrayStr.Add("MO-2152")
        If (sModel.EndsWith("A")) Or (ArrayStr.Contains(sModel)) Then
            Return True
        Else
            Return False
        End If


    End Function
    Public Sub Open()
        ' Reopening goes through Close, which clears pending input. The purge after Open starts
        ' the session with empty buffers.
        If moRS232.IsOpen Then Close()

        moRS232.Port = m_iPort
        moRS232.Open()

        moRS232.PurgeBuffer()


    End Sub

    Public Sub Open(ByVal iPort As Integer)
        If moRS232.IsOpen Then Close()

        ' Stores the port too, so a later parameterless Open or Write reuses it.
        m_iPort = iPort
        moRS232.Port = m_iPort
        moRS232.Open()
        moRS232.PurgeBuffer()
    End Sub

    Public Sub Close()
        If moRS232.IsOpen Then
            ' Unread input is cleared before closing so that stale bytes cannot be taken as the
            ' next reply.
            moRS232.ClearInputBuffer()
            moRS232.Close()
        End If
    End Sub

    Public Function IsOpen() As Boolean
        Return moRS232.IsOpen

    End Function

    Public Function IsPortAvailable(ByVal iPort As Integer) As Boolean
        Return moRS232.IsPortAvailable(iPort)
    End Function

    Private Function Write(ByVal strCmd As String) As Boolean
        Try
            ' Opens on demand and purges before sending, so the following read sees only the reply
            ' to this command. CR LF is added even when the caller already ended the text with a
            ' line feed: SendCmd(":RUN", True) puts ":RUN?", LF, CR, LF on the wire. Exceptions
            ' are swallowed, and the result is True.
            If moRS232.IsOpen = False Then Open()
            moRS232.PurgeBuffer()
            strCmd += vbCrLf
            moRS232.Write(strCmd)

        Catch ex As Exception
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Collects bytes one at a time up to and including the line feed. It then closes the port, so
    ''' every query reply ends the session and the next Write reopens it. On a timeout of the named
    ''' type it closes the port and returns the number of reads made so far.
    ''' </summary>
    Private Function ReadString() As Integer
        Dim iRead As Integer
        Try
            If moRS232.IsOpen = False Then Open()

            iRead = 0
            m_strReadString = ""
            Do
                moRS232.Read(1)
                iRead = iRead + 1
                m_strReadString = m_strReadString & moRS232.InputStreamString
                ' The line feed stays in the buffer, so callers compare against or trim text that
                ' ends in it.
                If (moRS232.InputStreamString = ControlChars.Lf) Then Exit Do

            Loop
            Close()

            Return m_strReadString.Length

        Catch ex As Exception
            If ex.GetType().ToString() = "FVC2.IOTimeoutException" Then
                Close()
                Return iRead
            Else

            End If
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Reads exactly iByte bytes on the link as it stands, without opening or closing it, and
    ''' replaces the buffer with the text of those bytes.
    ''' </summary>
    Private Function ReadString(ByVal iByte As Integer) As Boolean
        m_strReadString = ""
        moRS232.Read(iByte)

        m_strReadString = moRS232.InputStreamString
        Return True
    End Function

    Public Function SendCmd(ByVal strCmd As String, ByVal bQuery As Boolean) As String
        ' Appends '?' for queries and a line feed in every case, then for queries reads one line.
        ' A reply equal to the sent text, empty, or "?" becomes "Error !" followed by CR LF.
        ' Commands that are not queries return "". An exception returns its message in place of a
        ' reply.
        Dim strRet As String = ""
        Dim cmd As String
        Try
            If bQuery Then
                cmd = strCmd & "?"
            Else
                cmd = strCmd
            End If
            cmd = cmd & ControlChars.Lf
            Write(cmd)

            If bQuery Then
                ReadString()

                If (m_strReadString = cmd Or m_strReadString = "" Or m_strReadString = "?") Then
                    strRet = "Error !" & vbCrLf
                Else
                    strRet = m_strReadString
                End If
            End If

            Return strRet
        Catch ex As Exception
            Return ex.Message
        Finally

        End Try
    End Function

    Public Function SendCmd(ByVal strCmd As String, ByVal bQuery As Boolean, ByVal out As Object) As Boolean
        ' out is late-bound, so any object with a writable Text member works. A numeric reply is
        ' first translated by ParseCmdStatus into the status text from the command file. Errors,
        ' including a missing Text member, are swallowed, and the result is True.
        Dim strRcv As String
        Try
            strRcv = SendCmd(strCmd, bQuery)
            If strRcv <> "" Then
                If IsNumeric(strRcv.Trim) Then
                    out.Text = ParseCmdStatus(strCmd, strRcv.Trim)
                Else
                    out.Text = strRcv.Trim
                End If
            End If
        Catch ex As Exception
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Parses a reply that ends in a two-character unit: the second-to-last character picks the
    ''' multiplier, and the last two characters are removed. "20mV" gives 20 / 1000 = 0.02, "500uS"
    ''' gives 0.0005, and "5.0V" gives CDbl("5.") = 5. Empty text, a one-character string or
    ''' unparsable text return 0.
    ''' </summary>
    Private Function GetD(ByVal sRx As String) As Double

        sRx = sRx.Trim

        Try
            Dim len As Integer
            len = sRx.Length
            If sRx.Length = 0 Then Return 0

            If sRx(len - 2) = "m" Then
                Return CDbl(sRx.Remove(len - 2, 2)) / 1000
            ElseIf sRx(len - 2) = "u" Then
                Return CDbl(sRx.Remove(len - 2, 2)) / 1000000
            ElseIf sRx(len - 2) = "n" Then
                Return CDbl(sRx.Remove(len - 2, 2)) / 1000000000
            Else
                Return CDbl(sRx.Remove(len - 2, 2))
            End If

        Catch ex As Exception
            Return 0
        End Try

    End Function


    ''' <summary>
    ''' Streams the command file. An element with attributes at depth 2 starts a new CCommand,
    ''' unless its name is already in the table. The child elements that follow fill it, and it is
    ''' committed when the next attributed non-Status element appears. DSOInfo must have set
    ''' m_sCmdFile first.
    ''' </summary>
    Public Sub LoadCmd()
        Dim lLevel, lHit As Integer
        Dim lCmd, cLv, sCmd As Integer
        Dim ccmd As CCommand
        lLevel = 0
        lCmd = 0
        cLv = 0
        ccmd = Nothing

        Dim xmlCmd As XmlTextReader
        xmlCmd = getXmlCmd()

        'Loop through the document until we hit the end.
        While (xmlCmd.Read())
            Select Case xmlCmd.NodeType
                Case XmlNodeType.Element

                    If xmlCmd.AttributeCount > 0 Then
                        ' Status elements add their text to the current command's value set.
                        ' ReadElementString moves the reader past the element, so the loop
                        ' continues after it.
                        If xmlCmd.Name = "Status" Then
                            If lCmd = 1 Then
                                ' The value attribute is converted implicitly to Integer, so a
                                ' non-numeric value throws out of LoadCmd.
                                cLv = xmlCmd.GetAttribute("value")
                                ccmd.m_valueset.Add(xmlCmd.ReadElementString)
                            End If
                        Else
                            ' Any other attributed element closes the command being built before
                            ' depth decides whether a new one begins.
                            lLevel = xmlCmd.GetAttribute("level")
                            If lCmd = 1 Then
                                m_cmdList.Add(ccmd.m_name, ccmd)
                                ccmd = Nothing
                                lCmd = 0
                            End If
                            ' Depth 1 is a group under the root, which is counted in lHit. Depth 2
                            ' is a command, whose element name becomes the table key.
                            Select Case xmlCmd.Depth
                                Case 1
                                    lHit = lHit + 1
                                Case 2
                                    If Not m_cmdList.Contains(xmlCmd.Name) Then
                                        ccmd = New CCommand(Me)
                                        ccmd.m_name = xmlCmd.Name
                                        lCmd = 1
                                    End If
                                Case Else

                            End Select
                        End If
                    Else
                        ' Elements without attributes fill the open command's fields by name;
                        ' unknown names are skipped.
                        If lCmd = 1 Then
                            If xmlCmd.Name = "Command" Then
                                ccmd.m_cmd = xmlCmd.ReadElementString
                            End If
                            If xmlCmd.Name = "Max" Then
                                ccmd.m_max = xmlCmd.ReadElementString
                            End If
                            If xmlCmd.Name = "Min" Then
                                ccmd.m_min = xmlCmd.ReadElementString
                            End If
                            If xmlCmd.Name = "Tip" Then
                                ccmd.m_tip = xmlCmd.ReadElementString
                            End If
                            If xmlCmd.Name = "Description" Then
                                ccmd.m_description = xmlCmd.ReadElementString
                            End If
                        End If
                    End If
                Case XmlNodeType.EndElement

                Case Else

            End Select
        End While
        ' The last command has no following element to commit it, so it is added here after the
        ' loop ends.
        m_cmdList.Add(ccmd.m_name, ccmd)
        xmlCmd = Nothing
    End Sub

    '2003.9.8

    Public Function GetProperty(ByVal index As String) As String
        ' An empty manufacturer means DSOInfo has not run, so the first call queries the identity,
        ' picks the command file and loads the table. A name missing from the table gives Nothing,
        ' and the call on it throws, which yields "Command Not Defined!".
        Dim c As CCommand
        Dim value As String
        Try
            If manufacture = "" Then
                DSOInfo(name)
                LoadCmd()
            End If
            c = m_cmdList(index)
            value = c.GetProperty()
        Catch ex As Exception
            value = "Command Not Defined!"
        End Try
        ' Drops the last character of a numeric value, of one that trims to "?", or of one whose
        ' text from index 1 onward is "<". Or evaluates all three tests, so an empty value makes
        ' Substring(1) throw here.
        If IsNumeric(value) Or value.Trim = "?" Or value.Substring(1) = "<" Then
            value = value.Substring(0, value.Length - 1)
        End If
        Return value
    End Function

    '2003.9.8
    Public Function SetProperty(ByVal index As String, ByVal value As String) As Boolean
        ' Uses the same first-use initialisation as GetProperty. An unknown name gives Nothing
        ' from the table, and the resulting exception returns False.
        Try
            If manufacture = "" Then
                DSOInfo(name)
                LoadCmd()
            End If
            Dim c As CCommand
            c = m_cmdList.Item(index)
            Return c.SetProperty(value)
        Catch ex As Exception
            Return False
        End Try
    End Function


    Public Function getDSOData(ByVal index As Integer) As Double
        ' Indexes the array that Read2KData fills (Read1KData routes there too); other readers
        ' leave it unchanged.
        Return m_dData(index)
    End Function


    '2003.9.1

    Public Function ParseCmdStatus(ByVal sCmd As String, ByVal sRead As String) As String

        ' Scans the command file for the depth-3 Command element whose text equals sCmd. Under it,
        ' the depth-4 Status element whose value attribute equals sRead supplies its text as the
        ' result. For example, a reply "1" to a command whose entry has a Status with value="1"
        ' returns that Status element's text.
        m_xmlCmd = New XmlTextReader(m_sCmdFile)
        m_xmlCmd.XmlResolver = Nothing


        Dim bGetCmd As Boolean = False
        Dim sValue As String = sRead
        'Loop through the document until we hit the end.
        While (m_xmlCmd.Read())
            Select Case m_xmlCmd.NodeType
                Case XmlNodeType.Element
                    Select Case m_xmlCmd.Depth
                        Case 3
                            If m_xmlCmd.Name = "Command" Then
                                ' Read moves onto the element's text node, whose Value holds the
                                ' command string.
                                m_xmlCmd.Read()
                                If m_xmlCmd.Value = sCmd Then
                                    bGetCmd = True
                                Else
                                    bGetCmd = False
                                End If
                            End If
                        Case 4
                            If bGetCmd Then
                                If m_xmlCmd.Name = "Status" Then


                                    If m_xmlCmd.GetAttribute("value") = sRead Then
                                        m_xmlCmd.Read()

                                        sValue = m_xmlCmd.Value
                                        ' Stops at the first match, so a repeated value under the
                                        ' same command takes the earlier entry.
                                        Exit While

                                    End If
                                End If
                            End If
                    End Select
                Case XmlNodeType.DocumentType

                Case XmlNodeType.Attribute

                Case XmlNodeType.Document

                Case XmlNodeType.Text

                Case XmlNodeType.CDATA

                Case XmlNodeType.EntityReference

                Case XmlNodeType.Entity

                Case XmlNodeType.ProcessingInstruction

                Case XmlNodeType.Comment

                Case XmlNodeType.DocumentFragment

                Case XmlNodeType.Notation

                Case XmlNodeType.Whitespace

                Case XmlNodeType.SignificantWhitespace

                Case XmlNodeType.EndElement

                Case Else
            End Select
        End While
        m_xmlCmd.Close()
        ' sValue starts as sRead, so any path without a matching Status returns the raw reply
        ' unchanged.
        If Not bGetCmd Then sValue = sRead
        Return sValue

    End Function


    ''' <summary>
    ''' Gets the channel's scale and offset, either by query or from the last Read3KData header, and
    ''' maps them to a position. Every failure, including an unparsable number or a zero scale,
    ''' returns -1000, which Read2KData treats as invalid.
    ''' </summary>
    Public Function ReadCHPos(ByVal sCH As String) As Integer
        Dim strTmp As String
        Dim start As Integer
        Dim ending As Integer
        Dim tmp As String
        Dim dScale, dPosi As Double
        Dim iPos As Integer
        Try
            Dim cmd As String
            Dim sRet As String
            If CHStatus = "" Then
                cmd = ":CHAN" & sCH & ":SCAL"
                sRet = SendCmd(cmd, True)
                ' Replies from the 3K families carry a unit suffix that GetD strips; the other
                ' families reply with a bare number that CDbl parses.
                If IsDSO3K() Then
                    dScale = GetD(sRet)
                Else
                    dScale = CDbl(sRet)
                End If

                cmd = ":CHAN" & sCH & ":OFFS"
                sRet = SendCmd(cmd, True)
                If IsDSO3K() Then
                    dPosi = GetD(sRet)
                Else
                    dPosi = CDbl(sRet)
                End If
            Else
                ' Each value sits between the first comma after its label and the next newline.
                ' "Vertical Scale,2.0e-01" followed by a newline gives 0.2.
                start = CHStatus.IndexOf("Vertical Scale")

                ending = CHStatus.IndexOf(",", start)
                start = CHStatus.IndexOf(ControlChars.NewLine, ending)
                sRet = CHStatus.Substring(ending + 1, start - ending - 1)

                dScale = CDbl(sRet)

                start = CHStatus.IndexOf("Vertical Position")
                ending = CHStatus.IndexOf(",", start)
                start = CHStatus.IndexOf(ControlChars.NewLine, ending)

                sRet = CHStatus.Substring(ending + 1, start - ending - 1)

                dPosi = CDbl(sRet)
            End If
            ' Position counts 25 units per division, shifted by 4 divisions and then by 100. A
            ' scale of 0.5 and an offset of 1.0 give (4 + 2) * 25 - 100 = 50; an offset of 0 gives
            ' 0.
            iPos = CInt((4 + (dPosi) / dScale) * 25) - 100
            '2003.9.15
            m_iDataPos = iPos


        Catch ex As Exception
            ' m_iDataPos keeps its earlier value on this path.
            iPos = -1000
            Return iPos
        End Try

        Return iPos
    End Function
    '2005.2.21
    Public Function ReadResolution() As Single
        ' Returns the time-scale reply as a Single. A reply that CSng cannot parse, such as one
        ' with a unit suffix, gives 1.
        Try
            Dim cmd As String = ":TIM:SCAL"
            Dim sRet As String = SendCmd(cmd, True)
            Return CSng(sRet)
        Catch ex As Exception
            Return 1
        End Try
    End Function


    Public Function Read1KData(ByVal sCH As String, ByRef dData() As Double) As Integer
        ' The 1K families share the 2K block format, so their reads go through Read2KData and end
        ' up in m_dData.
        Return Read2KData(sCH, dData)
    End Function

    Public Function Read3KData(ByVal sCH As String, ByRef dData() As Double) As Integer
        ' Reads a '#' block after a text header in one stream and decodes big-endian signed 16-bit
        ' samples into dData. The returned count is DataLen / 2. Any exception shows a message
        ' box, and the count is computed from whatever DataLen holds at that point.
        Dim strCmd(20) As String
        Dim byteRead(60000) As Byte
        Dim HeadLen, LenLen, DataLen, DataPat, sLen As Integer
        Dim header As String

        Dim val As Byte
        Dim i, j, Len1, Len2 As Integer
        Dim tmp1 As String = ""
        Dim sHead As String = ""
        Dim sData As String = ""


        Try
            Dim sCmd As String = ""
            sCmd = sCmd & ":ACQ" & sCH & ":MEM?" & ControlChars.Lf
            Len1 = -1
            sHead = ""
            ' 2003.7.9
            Write(sCmd)
            ' This wait has no limit: it ends only once at least 500 bytes are buffered. Those
            ' bytes hold the header, the length field and the start of the data.
            Len2 = moRS232.BytesToRead
            While Len2 < 500
                Thread.Sleep(1)
                Len2 = moRS232.BytesToRead
            End While

            ReadString(Len2)

            ' Text before '#' is the header. The next digit gives how many digits follow, and
            ' those digits give the byte count: "...;#48000" gives LenLen 4 and DataLen 8000.
            HeadLen = m_strReadString.IndexOf("#")

            sHead = m_strReadString.Substring(0, HeadLen)
            LenLen = CInt(m_strReadString.Substring(HeadLen + 1, 1))
            DataLen = CInt(m_strReadString.Substring(HeadLen + 2, LenLen))
            ' byteRead holds 60001 bytes, so a larger or negative count is rejected before any
            ' copy.
            If DataLen < 0 Or DataLen > byteRead.Length Then
                DataLen = 0
                Throw New InvalidDataException()
            End If
            sData = ""
            j = 0
            ' HeadLen now indexes the first data byte. sData's length is used as the count of data
            ' bytes already placed in byteRead, which keeps the raw copy and the text in step.
            HeadLen = HeadLen + 2 + LenLen
            sData = m_strReadString.Substring(HeadLen, Len2 - HeadLen)
            Array.Copy(moRS232.InputStream, HeadLen, byteRead, 0, sData.Length)
            ' Polls with a 1 ms sleep until the declared length has arrived, or until 6001 polls
            ' have been made.
            While DataLen > sData.Length
                Len2 = moRS232.BytesToRead
                If Len2 > 0 Then

                    ReadString(Len2)
                    Array.Copy(moRS232.InputStream, 0, byteRead, sData.Length, Len2)
                    sData = sData & m_strReadString
                End If
                Thread.Sleep(1)

                j = j + 1
                If j > 6000 Then Exit While

            End While

            i = sData.Length
            ' A negative value means no more bytes arrived than were declared. The gap is filled
            ' by copying the byte two places back, which repeats the last full sample: with 7996
            ' of 8000 bytes, samples 3998 and 3999 copy sample 3997. With exactly 8000, the fill
            ' loop does not run.
            Len1 = sData.Length - DataLen - 1
            If Len1 < 0 Then
                For j = i To DataLen - 1
                    byteRead(j) = byteRead(j - 2)
                    sData = sData & " "
                Next
            End If
            ' The header is kept for ReadCHPos, which parses "label,value" lines from it.
            CHStatus = sHead.Replace(";", ControlChars.NewLine)
            '2003.3.12
            Dim mStream As New MemoryStream(DataLen)
            mStream.Write(byteRead, 0, DataLen)
            mStream.Seek(0, SeekOrigin.Begin)

            Dim tBinary As New BinaryReader(mStream)

            ' High byte first, two's complement. The bytes FF 38 give 255 * 256 + 56 - 65536 =
            ' -200, and 00 C8 gives 200.
            For i = 0 To CInt(DataLen / 2 - 1)

                val = tBinary.ReadByte

                If val < 128 Then
                    dData(i) = val * 256 + tBinary.ReadByte
                Else
                    dData(i) = val * 256 + tBinary.ReadByte - 65536
                End If

            Next
            '2003.7.9
            dData(CInt(DataLen / 2)) = dData(CInt(DataLen / 2 - 1))
        Catch ex As Exception
            MessageBox.Show("Selected CH is closed!")
        End Try

        Return CInt(DataLen / 2)
    End Function


    Private Function RefineHeader(ByVal s1 As String, ByVal s2 As String, ByVal len As Integer) As String
        ' Takes the field name between the first ';' in s2 and the comma after it. That name picks
        ' an offset in s1 (64, 128, 192 or 256; 0 otherwise, with a message box). The first len
        ' characters of s2 are inserted there, and ';' becomes a newline. cd is a string, so the
        ' offset is converted implicitly at Insert.
        Dim cd As String
        Dim pos, ending As Integer
        Dim func As String
        Dim CNote() As String = {"Memory Length", "IntpDistance", "Trigger Address", "Trigger Level", "Source", "Vertical Units", "Vertical Scale", "Probe", "Vertical Position", "Horizontal Units", "Horizontal Scale", "Horizontal Position", "Horizontal Mode", "SincET Mode", "Sampling Period", "Horizontal Old Scale", "Horizontal Old Position", "Firmware", "Time", "Waveform Data"}
        pos = s2.IndexOf(";")
        ending = s2.IndexOf(",", pos)
        func = ""
        func = s2.Substring(pos + 1, ending - pos - 1)
        cd = 0

        Select Case func

            Case "Source"
                cd = 64

            Case "Probe"
                cd = 128

            Case "Vertical Position"
                cd = 192

            Case "Horizontal Scale"
                cd = 192

            Case "SincET Mode"
                cd = 256
        End Select

        If CDbl(cd) = 0 Then
            MessageBox.Show(func)
        End If
        RefineHeader = s1.Insert(cd, s2.Substring(0, len)).Replace(";", ControlChars.NewLine)

    End Function

    Public Function Read2KData(ByVal sCH As String, ByRef dData() As Double) As Integer
        ' Reads one block: after '#', one digit n, then n digits giving the total byte count, four
        ' bytes of float, four further bytes, and then total minus 8 bytes of samples taken in
        ' 1000-byte chunks. It returns the sample count and sets m_dRes, m_iDataPos, the window
        ' length and the window shift.
        Dim byteRead(1000) As Byte
        Dim byteTmp(50000) As Byte

        Dim stm As String
        Dim header As String
        Dim Res As Single

        Dim DataLen, cycle, leng As Integer
        Dim ScopeDataLen, DataPat, sLen, chPos As Integer
        Dim Char1, Char2 As Char
        Dim i, j, k, t1, t2, t3 As Integer
        Try

            Dim cmd As String

            ' t2 is the elapsed time in milliseconds, modulo one second. Millisecond restarts
            ' every second, so a negative difference is raised by 1000: a start of 950 and a
            ' reading of 120 give -830, which becomes 170.
            t1 = Now.Millisecond
            stm = "開始:"


            cmd = ""
            ' Ends with CR, and Write then appends CR LF.
            cmd = cmd & ":ACQ" & sCH & ":MEM?" + ControlChars.Cr
            Write(cmd)
            t2 = Now.Millisecond - t1
            Do Until t2 >= 0
                t2 = t2 + 1000
            Loop
            stm = stm & t2.ToString

            ' Discards bytes until '#'. This loop ends only on a match or when a read times out
            ' and throws.
            Do
                ReadString(1)
            Loop Until m_strReadString = "#"

            ReadString(1)
            ' "#42008" reads the digit 4, then the four characters "2008", so DataLen is 2008, and
            ' 2000 bytes of samples follow the 8 fixed bytes.
            DataLen = CInt(m_strReadString)

            ReadString(DataLen)
            DataLen = CInt(m_strReadString)
            ReadString(4)
            header = m_strReadString
            Dim mStream As New MemoryStream(4)

            ' BinaryReader.ReadSingle decodes little-endian, so the four bytes are copied in
            ' reverse; the block therefore carries the float with its most significant byte first.
            For i = 0 To 3
                mStream.WriteByte(moRS232.InputStream(3 - i))
            Next

            mStream.Seek(0, SeekOrigin.Begin)
            Dim tBinary As New BinaryReader(mStream)
            m_dRes = tBinary.ReadSingle '2003.6.27

            ' Skips four more bytes, which ReadLongData labels as the channel position.
            ReadString(4)

            t2 = Now.Millisecond - t1
            Do Until t2 >= 0
                t2 = t2 + 1000
            Loop
            stm = stm & "," & t2.ToString


            '2003/2/26  remove the 8 bytes of the reserved bytes
            m_iDataLen = DataLen - 8

            ' CInt rounds to nearest, ties to even: 2000 bytes give 2 chunks, 2500 give 2 and 2600
            ' give 3. byteTmp holds 50001 bytes, so at most 50 chunks are accepted.
            cycle = CInt(m_iDataLen / 1000)
            If m_iDataLen < 0 Or cycle * 1000 > byteTmp.Length Then
                m_iDataLen = 0
                Return 0
            End If
            For i = 0 To cycle - 1

                moRS232.Read(1000)
                byteRead = moRS232.InputStream
                For j = 0 To 999
                    byteTmp(i * 1000 + j) = byteRead(j)
                Next

            Next
            ' Queried after the raw bytes are in, but before decoding. When CHStatus is empty,
            ' ReadCHPos sends its own queries, and each reply closes the port; the next Write
            ' reopens it.
            chPos = ReadCHPos(sCH)
            If chPos > -500 Then
                t3 = chPos
            End If
            t2 = Now.Millisecond - t1
            Do Until t2 >= 0
                t2 = t2 + 1000
            Loop
            stm = stm & "," & t2.ToString

            ' Same big-endian signed decoding as Read3KData: the bytes FF 38 give -200.
            For i = 0 To (cycle * 500 - 1)
                j = i * 2
                If byteTmp(j) < 128 Then
                    m_dData(i) = byteTmp(j) * &H100 + byteTmp(j + 1)  '＊256 = <<8
                Else
                    m_dData(i) = byteTmp(j) * &H100 + byteTmp(j + 1) - &H10000
                End If
            Next


            ' The extra slot repeats the last sample, as in Read3KData.
            m_dData(cycle * 500) = m_dData(cycle * 500 - 1)

            t2 = Now.Millisecond - t1
            Do Until t2 >= 0
                t2 = t2 + 1000
            Loop
            stm = stm & "," & t2.ToString


            ' The window is 20 bytes per unit of the scale ratio, centred in the record. With a
            ' time scale of 0.001 and m_dRes 0.00001, the ratio is 100, so DataPat is 2000 bytes.
            ' With m_iDataLen 4000, sLen is 500, the window is 1000 samples, and the shift is 500.
            Res = ReadResolution()

            '20030506 modify 
            DataPat = (CInt(Res / m_dRes)) * 10 * 2
            '20030506 re-check
            sLen = CInt((m_iDataLen - DataPat) / 4)


            ' Arrays are references, so this rebinds the caller's ByRef array to m_dData instead
            ' of filling the array the caller passed in.
            dData = m_dData
            '2003.9.8

            m_iScopeDataLen = CInt(DataPat / 2)
            m_iScopeDataShift = sLen


        Catch ex As Exception
            ' A read timeout still returns the declared sample count after clearing input, even
            ' though fewer bytes may have arrived. Any other exception returns 0.
            If ex.Message = "Read Timeout." Then
                moRS232.ClearInputBuffer()
                Return CInt(m_iDataLen / 2)
            End If
            Return 0
        Finally
        End Try
        Return CInt(m_iDataLen / 2)
    End Function

    Public Function ReadTraceData(ByVal sCH As String) As Double()
        ' 1K families go through Read1KData and all others through Read2KData; on both paths the
        ' returned array is m_dData itself.
        Dim dData(25000) As Double
        If IsDSO1K() Then
            Read1KData(sCH, dData)
        Else
            Read2KData(sCH, dData)
        End If
        Return dData
    End Function

    Public Function Delay(ByVal sec As Integer) As Boolean
        ' Thread.Sleep takes milliseconds, so Delay(500) waits half a second.
        Thread.Sleep(sec)
        Return True
    End Function


    Public Function ReadData(ByVal sCH As String, ByRef dData() As Double) As Integer

        ' Every DSOType value maps to a reader: the six 1K types to Read1KData, DSO2K to
        ' Read2KData and the six 3K types to Read3KData.
        Select Case m_dsoType
            Case DSOType.DSO1K
                Return Read1KData(sCH, dData)
            Case DSOType.DSO1KA
                Return Read1KData(sCH, dData)
            Case DSOType.DSO1KAU
                Return Read1KData(sCH, dData)
            Case DSOType.DSO1KU
                Return Read1KData(sCH, dData)
            Case DSOType.FW1KAU
                Return Read1KData(sCH, dData)
            Case DSOType.FW1KU
                Return Read1KData(sCH, dData)
            Case DSOType.DSO2K
                Return Read2KData(sCH, dData)
            Case DSOType.DSO3K2H
                Return Read3KData(sCH, dData)
            Case DSOType.DSO3K4H
                Return Read3KData(sCH, dData)
            Case DSOType.NF3K2H
                Return Read3KData(sCH, dData)
            Case DSOType.NF3K4H
                Return Read3KData(sCH, dData)
            Case DSOType.FW3K2H
                Return Read3KData(sCH, dData)
            Case DSOType.FW3k4H
                Return Read3KData(sCH, dData)
        End Select
    End Function

    Public Function ReadLongData(ByVal sCH As String, ByRef dData() As Double) As Integer
        ' Requests the long record by sending a command rather than a query, parses the same
        ' header as Read2KData, then drains the link in whatever chunks arrive. It raises
        ' ReadDataEvent after each chunk. byteRead caps the record at 4000001 bytes.
        Dim byteRead(4000000) As Byte
        Dim byteTmp(4000) As Byte
        Dim header, cmd As String
        Dim stm As String = ""
        Dim Res As Single

        Dim DataLen, ScopeDataLen As Integer
        Dim DataPat, chPos As Integer
        Dim Len1, Len2 As Integer
        Dim i, j, k As Integer
        Try

            ' The read buffer is enlarged for the long transfer and is not restored afterwards, so
            ' later operations keep this size.
            moRS232.ReadBufferSize = 40 * 1000 * 1000
            cmd = ""

            cmd = ":ACQ" & sCH & ":LMEM"
            SendCmd(cmd, False)
            '2003/6/26
            Len2 = moRS232.BytesToRead
            '2003/6/26
            Do
                ReadString(1)
            Loop Until m_strReadString = "#"

            ReadString(1)

            Len2 = CInt(m_strReadString)

            ReadString(Len2)

            Len2 = CInt(m_strReadString)


            ReadString(4)             'Resolution

            header = m_strReadString

            Dim mStream As New MemoryStream(4)

            For i = 0 To 3
                mStream.WriteByte(moRS232.InputStream(3 - i))
            Next

            mStream.Seek(0, SeekOrigin.Begin)
            Dim tBinary As New BinaryReader(mStream)
            m_dRes = tBinary.ReadSingle '2003.6.27

            ReadString(4)    'CH position 


            m_iDataLen = Len2 - 8
            If m_iDataLen < 0 Or m_iDataLen > byteRead.Length Then
                m_iDataLen = 0
                Return 0
            End If
            Len1 = 0
            ' Until the first byte arrives, the loop polls without sleeping. After each chunk it
            ' sleeps 100 ms.
            Dim bStarted As Boolean = False
            Dim iByte As Integer = 0
            Do
                iByte = moRS232.BytesToRead

                If iByte > 0 Then
                    bStarted = True
                    moRS232.Read(iByte)
                    byteTmp = moRS232.InputStream
                    For i = 0 To iByte - 1
                        byteRead(Len1 + i) = byteTmp(i)
                    Next
                    Len1 = Len1 + iByte
                    moRS232.ClearInputBuffer()
                    ' The percentage comes from the bytes received: 1000000 of 4000000 reports 25.
                    RaiseEvent ReadDataEvent(Len1 * 100 / m_iDataLen, sCH)
                    Thread.Sleep(100)

                End If

                ' The read ends when exactly the declared count has arrived, or when a poll after
                ' the first chunk finds nothing. A pause of 100 ms or more therefore ends the
                ' transfer.
                If Len1 = m_iDataLen Then Exit Do

                If iByte = 0 And bStarted = True Then Exit Do

            Loop
            '2005.1.26
            For k = 0 To m_iDataLen / 2 - 1
                ' Decoding runs over the declared length even when fewer bytes arrived. byteRead
                ' starts zeroed, so the missing tail decodes as 0. dData must hold m_iDataLen / 2
                ' entries.
                Len2 = k * 2
                If byteRead(Len2) < 128 Then

                    dData(k) = byteRead(Len2) * &H100 + byteRead(Len2 + 1)
                Else
                    dData(k) = byteRead(Len2) * &H100 + byteRead(Len2 + 1) - &H10000
                End If
            Next

        Catch ex As Exception

            ' Both a timeout and any other exception fall through to returning the declared sample
            ' count.
            If ex.Message = "Read Timeout." Then
                moRS232.ClearInputBuffer()
            End If
        Finally

        End Try
        Return CInt(m_iDataLen / 2)
    End Function

    Private Function StringToInt(ByVal s As String) As Integer
        ' Decimal text goes through CInt, and the lowercase letters a to f give 10 to 15.
        ' Uppercase letters and anything else return the Integer default, 0.
        If IsNumeric(s) Then
            Return CInt(s)
        Else
            Select Case s
                Case "a"
                    Return 10
                Case "b"
                    Return 11
                Case "c"
                    Return 12
                Case "d"
                    Return 13
                Case "e"
                    Return 14
                Case "f"
                    Return 15
            End Select
        End If
    End Function

    Private Function GetHexFromString(ByVal sColor As String) As Integer
        Dim sTmp As String
        ' Treats the first two characters as a hex byte: "1f" gives 1 * 16 + 15 = 31, and "ff"
        ' gives 255.
        sTmp = sColor.Substring(0, 1)
        Dim sTmp2 As String = sColor.Substring(1, 1)

        Return StringToInt(sTmp) * 16 + StringToInt(sTmp2)

    End Function

    Private Function Read1KColor() As Boolean
        ' The '?' is already in cmd, so the query is sent as a plain command and the six-character
        ' reply is read directly. "ff8000" puts 255 in byte 116, 128 in byte 115 and 0 in byte
        ' 114. On any error the bytes copied from resources are kept.
        Try
            Dim cmd, sRead, sB, sG, sR As String
            cmd = ":DISP:COL?"
            SendCmd(cmd, False)
            moRS232.Read(6)
            sRead = moRS232.InputStreamString
            moRS232.ClearInputBuffer()
            sR = sRead.Substring(0, 2)
            sG = sRead.Substring(2, 2)
            sB = sRead.Substring(4, 2)

            m_byteHead(116) = GetHexFromString(sR)
            m_byteHead(115) = GetHexFromString(sG)
            m_byteHead(114) = GetHexFromString(sB)

        Catch ex As Exception

        End Try
        Return True
    End Function

    '20030707
    Public Function Read3KImg() As Bitmap
        ' Builds a bitmap from a run-length reply. A 66-byte header comes from resources. After
        ' the '#' block header, every 4-byte record holds an Int16 repeat count and one 2-byte
        ' pixel. For example, 05 00 AB CD writes AB CD five times, because ReadInt16 decodes
        ' little-endian. Any exception clears input and returns Nothing.
        Dim bmp As Bitmap

        Dim bytePixel(2) As Byte
        Dim byteRead(66) As Byte

        Dim iByte As Integer

        Dim mSf As New MemoryStream()
        Dim mStm As New MemoryStream()


        mSf.Seek(0, SeekOrigin.Begin)
        mStm.Seek(0, SeekOrigin.Begin)
        'write the basic header (.bmp)
        mSf.Write(My.Resources.FW3kImage, 0, 66)
        Dim cmd As String
        Dim len1, Len2, k As Integer
        Dim sRead0, sRead1, sRead2, sRead3 As String
        cmd = ":DISP:OUTP?"
        SendCmd(cmd, False)

        sRead0 = Now.ToString
        Try

            Do
                ' Discards bytes until '#'; a read timeout throws out of this loop.
                moRS232.Read(1)
            Loop Until moRS232.InputStreamString = "#"

            sRead1 = Now.ToString

            ReadString(1)

            Len1 = CInt(m_strReadString)


            ReadString(Len1)

            Len1 = CInt(m_strReadString)

            Len2 = 0
            sRead2 = Now.ToString
            ' Reads whatever is buffered on each pass, with no sleep, until the declared byte
            ' count is reached.
            Do Until Len2 >= Len1

                iByte = moRS232.BytesToRead
                moRS232.Read(iByte)
                mStm.Write(moRS232.InputStream, 0, iByte)


                Len2 = Len2 + iByte
            Loop
            sRead3 = Now.ToString

            ' Each record is 4 bytes, so the number of records is the received length divided by
            ' 4.
            iByte = CInt(mStm.Position / 4)

            mStm.Seek(0, SeekOrigin.Begin)
            Dim tBinary As New BinaryReader(mStm)

            For i As Integer = 1 To iByte

                Len1 = tBinary.ReadInt16
                bytePixel = tBinary.ReadBytes(2)

                For k = 1 To Len1
                    mSf.Write(bytePixel, 0, 2)
                Next

            Next
            bmp = New Bitmap(mSf)
            ' The pixels are decoded in reverse row order, so the image is flipped top to bottom.
            bmp.RotateFlip(RotateFlipType.RotateNoneFlipY)

            mSf = Nothing
            mStm = Nothing

            Return bmp
        Catch ex As Exception
            moRS232.ClearInputBuffer()
            mSf = Nothing
            mStm = Nothing
        End Try

    End Function


    Public Function Read1KImg() As Bitmap
        ' Builds a bitmap from a 118-byte header and 240 rows of 160 bytes. With InkSave set, the
        ' header's bytes 114 to 116 are replaced by the colour read from the instrument; otherwise
        ' the stock header from resources is used.
        Dim bmp As Bitmap

        Dim img(38400) As Byte
        Dim byteRead(160) As Byte
        Dim byteRe(118) As Byte
        Dim mS As New MemoryStream()

        mS.Seek(0, SeekOrigin.Begin)
        If InkSave Then
            Array.Copy(My.Resources.FW1KImageInkSave, m_byteHead, 118)
            Read1KColor()
            mS.Write(m_byteHead, 0, 118)
        Else
            mS.Write(My.Resources.FW1KImage, 0, 118)
        End If

        Dim cmd As String
        Dim Len2, j As Integer
        Dim sRead1 As String

        cmd = ":DISP:OUTP?"


        SendCmd(cmd, False)

        Try
            Do
                ' Reads 7-byte groups until one equals either marker. A group that never lines up
                ' keeps reading until a timeout throws.
                moRS232.Read(7)
                sRead1 = moRS232.InputStreamString

            Loop Until sRead1 = "#537441" Or sRead1 = "#537440"

            ' FI 1kA initially send extra data, the length is 160

            For iRow As Integer = 1 To 240

                ' Rows are 160 bytes each, and row iRow is stored at (240 - iRow) * 160. The first
                ' row received therefore ends up last. Example: iRow = 1 fills bytes 38240 to
                ' 38399.
                If iRow <= 234 Then moRS232.Read(160)
                ' For rows 235 to 240 no Read is issued, so those rows copy whatever InputStream
                ' currently holds.
                byteRead = moRS232.InputStream

                For j = 0 To 159
                    img((240 - iRow) * 160 + j) = byteRead(j)
                Next

            Next
        Catch ex As Exception
            moRS232.ClearInputBuffer()
            mS = Nothing
        End Try


        ' Pixel data starts right after the 118-byte header; 38400 is 240 rows of 160 bytes.
        mS.Seek(118, SeekOrigin.Begin)
        mS.Write(img, 0, 38400)

        bmp = New Bitmap(mS)
        mS = Nothing
        Return bmp

    End Function

    Public Function Read2KImg() As Bitmap
        ' Assembles 320 rows of 256 bytes from five 16384-byte blocks, then paints two cursor
        ' overlays unpacked by SetCur on top. It writes 240 bytes per row after a 1078-byte
        ' header, rotates the result, and checks one pixel. Every failure returns Nothing, with a
        ' console line naming the error type.
        Dim bmp As Bitmap

        Dim img(81920) As Byte
        Dim byteCur(62016) As Byte
        Dim byteTmp(16384) As Byte
        Dim byteRead(256) As Byte
        Dim byteOverlay1(15504) As Byte
        Dim byteOverlay2(15504) As Byte
        Dim color1 As Byte

        Dim lenHead, iBlock, t1, t2, t3 As Integer

        t1 = Now.Millisecond
        t2 = t1
        Dim mS As New MemoryStream()
        mS.Seek(0, SeekOrigin.Begin)
        If InkSave = False Then
            mS.Write(My.Resources.FW2KImage, 0, 1078)
        Else
            mS.Write(My.Resources.FW2KImageInkSave, 0, 1078)
        End If

        Dim cmd As String
        Dim Len2, Rec, i, j As Integer
        Dim sRead1 As String


        cmd = ":DISP:OUTP?"


        SendCmd(cmd, False)

        '2005.4 modified
        Rec = 0
        If m_dVerNo >= 1 Then

            Do
                ' Rec counts the 100 ms sleeps across the whole marker search. The wait itself has
                ' no limit, so the count is tested only once at least 8 bytes are buffered, and
                ' more than 10 sleeps rejects the read.
                Do Until moRS232.BytesToRead >= 8
                    Thread.Sleep(100)
                    Rec = Rec + 1
                Loop

                If Rec > 10 Then
                    System.Console.Out.Write(Now.ToString & " : Error Type 0" & vbCrLf)
                    Return Nothing
                End If

                moRS232.Read(8)
                sRead1 = moRS232.InputStreamString
            Loop Until sRead1 = "#6112928"
        End If
        For iBlock = 1 To 5

            Rec = 0
            ' Every block gets its own count: more than ten 10 ms sleeps before 16384 bytes are
            ' buffered rejects the image.
            Do Until moRS232.BytesToRead >= 16384
                Thread.Sleep(10)
                Rec = Rec + 1
            Loop
            If Rec > 10 Then
                System.Console.Out.Write(Now.ToString & " : Error Type 1" & vbCrLf)
                Return Nothing
            End If

            moRS232.Read(16384)
            byteTmp = moRS232.InputStream

            If iBlock = 1 Then
                lenHead = byteTmp(128)
            End If

            For i = 0 To 63
                For j = 0 To 255
                    ' Block iBlock fills rows (iBlock - 1) * 64 to iBlock * 64 - 1. Block 2, row
                    ' 0, byte 5 lands at (64 * 256) + 5 = 16389.
                    img(((iBlock - 1) * 64 + i) * 256 + j) = byteTmp(i * 256 + j)
                Next
            Next

        Next


        Rec = 0
        Do Until moRS232.BytesToRead >= 16384
            Thread.Sleep(10)
            Rec = Rec + 1
        Loop
        If Rec > 10 Then
            System.Console.Out.Write(Now.ToString & " : Error Type 1" & vbCrLf)
            Return Nothing

        End If
        moRS232.Read(16384)
        byteTmp = moRS232.InputStream

        ' 15504 is 51 rows of 304 bytes, the packed size that SetCur reads.
        For i = 0 To 15503
            byteOverlay1(i) = byteTmp(i)

        Next

        For i = 0 To 879

            ' The second overlay starts in the same block: its first 880 bytes follow the first
            ' overlay, and the remaining buffered bytes fill the rest, up to 14625 more.
            byteOverlay2(i) = byteTmp(15504 + i)
        Next

        Len2 = moRS232.BytesToRead
        moRS232.Read(Len2)
        byteTmp = moRS232.InputStream
        For i = 0 To Min(Len2, byteOverlay2.Length - 880) - 1
            byteOverlay2(880 + i) = byteTmp(i)

        Next

        ' byteCur holds 204 rows of 304 bytes (62016 bytes), four output rows for each packed row.
        SetCur(byteOverlay1, byteCur, 14, 8, 4)

        For j = 0 To 319
            For i = 0 To 255
                ' Overlay pixels cover img columns 8 to 211 and rows 10 to 310. Pixel (i, j) comes
                ' from byteCur((i - 8) * 304 + j - 10): i 8 and j 10 read index 0, and i 211 with
                ' j 310 reads 62012. A zero overlay byte leaves the pixel beneath it unchanged.
                If (i < 212 And i >= 8) And (j < 311 And j >= 10) Then
                    color1 = byteCur((i - 8) * 304 + j - 10)

                    If color1 <> &H0 Then
                        img(j * 256 + i) = color1
                    End If
                End If
            Next

        Next

        ' byteCur is overwritten with the second overlay, which is painted after the first, so
        ' where both are non-zero the second one shows.
        SetCur(byteOverlay2, byteCur, 2, 12, 6)

        For j = 0 To 319
            For i = 0 To 255
                If (i < 212 And i >= 8) And (j < 311 And j >= 10) Then
                    color1 = byteCur((i - 8) * 304 + j - 10)

                    If color1 <> &H0 Then
                        img(j * 256 + i) = color1
                    End If
                End If
            Next

        Next


        ' lenHead is reused as the row index. Only the first 240 bytes of each 256-byte row are
        ' written.
        For lenHead = 0 To 319

            mS.Write(img, lenHead * 256, 240)
        Next

        bmp = New Bitmap(mS)
        bmp.RotateFlip(RotateFlipType.Rotate90FlipX)

        mS = Nothing

        moRS232.ClearInputBuffer()

        ' The pixel at (9, 9) must have blue &H54 after rotation; any other value discards the
        ' image.
        lenHead = bmp.GetPixel(9, 9).B
        If lenHead <> &H54 Then
            bmp = Nothing
            System.Console.Out.Write(Now.ToString & " : Error Type 2" & vbCrLf)
        End If

        Return bmp

    End Function

    Public Function ReadImg() As Bitmap


        Dim bmp As Bitmap

        ' DSO2K first receives the display-output command with argument 1 and a 200 ms timeout;
        ' all other families use 500 ms. The receive threshold is set to 128000 for every family.
        If m_dsoType = DSOType.DSO2K Then

            Dim cmd As String = ":DISP:OUTP 1"
            SendCmd(cmd, False)
            moRS232.Timeout = 200 '2005.2.4 
        Else
            moRS232.Timeout = 500
        End If
        '2007.4.23
        moRS232.RxBufferThreshold = 2000 * 64

        Try

            ' The 1K types use Read1KImg, DSO2K uses Read2KImg and the 3K types use Read3KImg. A
            ' reader can return Nothing without throwing.
            Select Case m_dsoType

                Case DSOType.DSO1K
                    bmp = Read1KImg()

                Case DSOType.DSO1KA
                    bmp = Read1KImg()

                Case DSOType.DSO1KU
                    bmp = Read1KImg()

                Case DSOType.DSO1KAU
                    bmp = Read1KImg()

                Case DSOType.FW1KAU
                    bmp = Read1KImg()

                Case DSOType.FW1KU
                    bmp = Read1KImg()

                Case DSOType.DSO2K
                    bmp = Read2KImg()

                Case DSOType.DSO3K2H
                    bmp = Read3KImg()

                Case DSOType.DSO3K4H
                    bmp = Read3KImg()

                Case DSOType.NF3K2H
                    bmp = Read3KImg()

                Case DSOType.NF3K4H
                    bmp = Read3KImg()

                Case DSOType.FW3K2H
                    bmp = Read3KImg()

                Case DSOType.FW3k4H
                    bmp = Read3KImg()

            End Select

        Catch ex As Exception
            ' After showing the error, ReadImg calls itself again; bmp in this call stays as it
            ' was.
            System.Windows.Forms.MessageBox.Show(ex.Message)
            ReadImg()
        End Try


        Return bmp

    End Function

    Public Function ReadImgToFile(ByVal strFile As String) As Boolean
        Dim bmp As Bitmap
        ' ReadImg can return Nothing, and the Save call then throws to the caller.
        bmp = ReadImg()

        bmp.Save(strFile)
        Return True
    End Function

    ''' <summary>
    ''' Each packed byte holds four 2-bit codes. Input row j (of 51, each 304 wide) becomes output
    ''' rows (50 - j) * 4 to (50 - j) * 4 + 3, so rows come out in reverse order. Codes 1, 2 and 3
    ''' select b1, b2 and b3, and 0 writes 0.
    ''' </summary>
    Private Sub SetCur(ByRef byteRead() As Byte, ByRef byteCur() As Byte, ByVal b1 As Byte, ByVal b2 As Byte, ByVal b3 As Byte)
        Dim b0, bCase As Integer
        Dim b1_, b2_, b3_ As Integer

        Dim row, col As Integer
        For j As Integer = 0 To 50
            For i As Integer = 0 To 303

                b0 = byteRead(j * 304 + i)

                ' Peels off two bits at a time from the bottom. 0xE4 (228) gives b1_ = 0, b2_ = 1,
                ' b3_ = 2 and bCase = 3; subtracting the remainder first keeps each division
                ' exact.
                b1_ = b0 Mod 4
                b0 = CInt(((b0 - b1_) / 4))

                b2_ = b0 Mod 4
                b0 = CInt(((b0 - b2_) / 4))

                b3_ = b0 Mod 4
                bCase = CInt(((b0 - b3_) / 4))

                row = 50 - j
                col = i

                ' The top two bits fill the first output row and the bottom two the last: for 0xE4
                ' the four rows get b3, b2, b1 and 0.
                If bCase = 1 Then byteCur(((row * 4 + 0) * 304 + col)) = b1
                If bCase = 2 Then byteCur(((row * 4 + 0) * 304 + col)) = b2
                If bCase = 3 Then byteCur(((row * 4 + 0) * 304 + col)) = b3
                If bCase = 0 Then byteCur(((row * 4 + 0) * 304 + col)) = &H0

                If b3_ = 1 Then byteCur((row * 4 + 1) * 304 + col) = b1
                If b3_ = 2 Then byteCur((row * 4 + 1) * 304 + col) = b2
                If b3_ = 3 Then byteCur((row * 4 + 1) * 304 + col) = b3
                If b3_ = 0 Then byteCur((row * 4 + 1) * 304 + col) = &H0

                If b2_ = 1 Then byteCur((row * 4 + 2) * 304 + col) = b1
                If b2_ = 2 Then byteCur((row * 4 + 2) * 304 + col) = b2
                If b2_ = 3 Then byteCur((row * 4 + 2) * 304 + col) = b3
                If b2_ = 0 Then byteCur((row * 4 + 2) * 304 + col) = &H0

                If b1_ = 1 Then byteCur((row * 4 + 3) * 304 + col) = b1
                If b1_ = 2 Then byteCur((row * 4 + 3) * 304 + col) = b2
                If b1_ = 3 Then byteCur((row * 4 + 3) * 304 + col) = b3
                If b1_ = 0 Then byteCur((row * 4 + 3) * 304 + col) = &H0

            Next
        Next
    End Sub

End Class
