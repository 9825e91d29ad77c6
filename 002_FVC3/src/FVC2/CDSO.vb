' Wraps a serial link to an oscilloscope and handles identification, command queries, waveform
' reads and screen captures. The "*IDN?" reply from ScanDSO is split by DSOInfo, which also looks
' up USB registry keys to choose the 1K or 2K model type and the XML command file that
' ParseCmdStatus searches. Queries go through Write and ReadString, and ReadString closes the port
' after each reply; the next Write reopens it. Many image methods call moRS232 directly, so they
' need an open port. setInkSave must run after the type is known, because both image paths build
' their bitmap from the header bytes it loads.
Option Explicit On 

Imports Microsoft.Win32
Imports System.IO
Imports System.Xml

Namespace FVC2
Public Class CDSO
    ''' <summary>
    ''' Shared serial link for every method; its InputStream and InputStreamString hold the bytes
    ''' from the most recent Read call.
    ''' </summary>
    Dim WithEvents moRS232 As Rs232
    Private m_iPort As Integer
    ''' <summary>
    ''' Reply buffer filled by both ReadString overloads and read afterwards by SendCmd and
    ''' Read2KData instead of a return value.
    ''' </summary>
    Private m_strReadString As String
    ''' <summary>
    ''' Image mode lets ReadImg skip its one-time setup, and Close resets the mode to idle.
    ''' ReadString calls Close after every query reply, so any SendCmd query also drops the object
    ''' back to idle.
    ''' </summary>
    Enum DSOMode
        DSOIdle
        DSOImage
        DSOData
    End Enum
    Enum DSOType
        DSO1K
        DSO2K
    End Enum
    Private m_DSOMode As DSOMode
    Private m_sManufacture, m_sModelName, m_sSerialNo, m_sFirmware As String
    ''' <summary>
    ''' Parsed by DSOInfo from the firmware field. Read2KImg waits for the block header only when
    ''' this is at least 1.0.
    ''' </summary>
    Private m_dVerNo As Double
    ''' <summary>
    ''' Left at its default of DSOType.DSO1K (enum value 0) when DSOInfo finds neither registry key.
    ''' </summary>
    Private m_dsoType As DSOType
    Private m_strImgHead As String
    ''' <summary>
    ''' Byte count of the sample payload after the eight header bytes are removed. Each sample takes
    ''' two bytes, so the sample count is half of this.
    ''' </summary>
    Private m_iDataLen As Integer
    Private m_sDSOMsg As String
    ''' <summary>
    ''' 25002 entries: up to 25000 decoded samples plus one duplicated final sample (see
    ''' Read2KData).
    ''' </summary>
    Private m_dData(25001) As Double
    Private m_iDataPos As Integer
    ''' <summary>
    ''' Bitmap header bytes loaded from file by setInkSave. Read1KImg uses the first 118 bytes,
    ''' Read2KImg all 1078, and Read1KColor patches offsets 114 to 116.
    ''' </summary>
    Private m_byteHead(1078) As Byte
    Private m_bInkSave As Boolean
    Private m_xmlCmd As XmlTextReader
    Private m_sCmdFile As String
    ''' <summary>
    ''' Registry paths under HKEY_LOCAL_MACHINE whose subkeys getPID compares against the scope's
    ''' serial number.
    ''' </summary>
    Private Const VID_GDS2000 As String = "SYSTEM\CurrentControlSet\Enum\USB\Vid_0558&Pid_2009"
    Private Const VID_GDS1000 As String = "SYSTEM\CurrentControlSet\Enum\USB\Vid_0558&Pid_1009"

    ''' <summary>
    ''' Sets up the serial parameters with a 1000 ms read timeout. The port number and the port open
    ''' itself are left to setPort or Open.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        moRS232 = New Rs232
        With moRS232
            .BaudRate = 9600
            .DataBit = 8
            .StopBit = Rs232.DataStopBit.StopBit_1
            .Parity = Rs232.DataParity.Parity_None
            .Timeout = 1000
        End With

        ' Initial DSO Class.
        m_DSOMode = DSOMode.DSOIdle

    End Sub
    ''' <summary>
    ''' Opens a new reader on the command file each call, replacing the one held in m_xmlCmd, which
    ''' ParseCmdStatus also overwrites. The caller must close the reader it gets back.
    ''' </summary>
    Public Function getXmlCmd() As XmlTextReader
        m_xmlCmd = New XmlTextReader(m_sCmdFile)
        Return m_xmlCmd
    End Function
    Public Function GetStatusInfo(ByVal sCmd As String, ByVal sRead As Integer) As String
    End Function

    ''' <summary>
    ''' Picks the header file name from the model type and the ink-save flag, then loads it into
    ''' m_byteHead. The type must already be set by DSOInfo, otherwise the 1K default decides the
    ''' file.
    ''' </summary>
    Public Function setInkSave(ByVal bInkSave As Boolean)
        m_bInkSave = bInkSave
        If m_bInkSave Then
            Select Case getDSOType()
                Case DSOType.DSO1K
                    setImgHead("FW1KImageInkSave.head")
                Case DSOType.DSO2K
                    setImgHead("FWImageInkSave.head")
            End Select
        Else
            Select Case getDSOType()
                Case DSOType.DSO1K
                    setImgHead("FW1KImage.head")
                Case DSOType.DSO2K
                    setImgHead("FWImage.head")
            End Select
        End If

        ' The header file is looked up next to the running executable.
        Dim strFile As String = Path.GetDirectoryName(Application.ExecutablePath) & "\\" & m_strImgHead

        Dim aStream As Stream = File.Open(strFile, FileMode.Open, FileAccess.Read, FileShare.None)
        ' The file must fit in the 1079-byte header buffer; a shorter file leaves the remaining
        ' bytes as they were.
        aStream.Read(m_byteHead, 0, aStream.Length)
        aStream.Close()
    End Function
    Public Function getInkSave() As Boolean
        Return m_bInkSave
    End Function
    Public Function getDSOType() As DSOType
        Return m_dsoType
    End Function
    Public Function getDataPos() As Integer
        Return m_iDataPos
    End Function
    Public Function setDSOMode(ByVal dsoMode As DSOMode)
        m_DSOMode = dsoMode
    End Function

    Public Function getDSOMode() As DSOMode
        Return m_DSOMode
    End Function
    Public Function setPort(ByVal iPort As Integer)
        m_iPort = iPort
    End Function
    Public Function getPort() As Integer
        Return m_iPort
    End Function
    ''' <summary>
    ''' Converts the payload byte count to a sample count. For example, 4000 bytes gives 2000
    ''' samples.
    ''' </summary>
    Public Function getDataLen() As Integer
        Return m_iDataLen / 2
    End Function
    Public Function getDSOMsg() As String
        Return m_sDSOMsg
    End Function
    Public Function getManufacture() As String
        Return m_sManufacture
    End Function
    Public Function getModelName() As String
        Return m_sModelName
    End Function
    Public Function getSerialNo() As String
        Return m_sSerialNo
    End Function
    Public Function getFirmware() As String
        Return m_sFirmware
    End Function
    Public Function getCmdFile() As String
        Return m_sCmdFile
    End Function

    ''' <summary>
    ''' Sends the identification query on the port as it stands (it must already be open) and
    ''' collects bytes one at a time up to and including the line feed.
    ''' </summary>
    Public Function ScanDSO(ByVal iPort As Integer) As String
        Dim dso As String
        Dim iRead As Integer
        Try
            Dim strCmd As String
            Dim strRead As String

            strCmd = "*IDN?"
            strCmd = strCmd & vbCr
            moRS232.Write(strCmd)

            dso = ""
            Do
                iRead = moRS232.Read(1)
                dso = dso & moRS232.InputStreamString
                If moRS232.InputStreamString = vbLf Then Exit Do
            Loop

            ' An echoed command with no reply counts as no scope found.
            If dso = strCmd Then dso = ""

            Return dso
        Catch e As System.Exception
            If e.GetType.ToString = "FVC2.IOTimeoutException" Then
                dso = ""
                moRS232.Close()
                Return dso
            Else
                dso = ""
                moRS232.Close()
                Return dso
            End If
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Returns True only when the VID key has a subkey named exactly after the serial number and
    ''' that subkey contains a "Control" subkey. A missing key makes OpenSubKey return Nothing, and
    ''' the resulting exception is swallowed, so the result is False.
    ''' </summary>
    Private Function getPID(ByVal VID As String, ByVal strSerialNo As String) As Boolean
        Dim R As RegistryKey = Registry.LocalMachine
        Dim RG, RGSerial As RegistryKey
        Dim s(), sSN, sPort() As String
        Dim sTemp As String

        getPID = False
        ' Spaces in the serial number become underscores before comparison with the registry
        ' subkey names.
        strSerialNo = strSerialNo.Replace(" ", "_")

        Try
            RG = R.OpenSubKey(VID)
            s = RG.GetSubKeyNames
            For Each sSN In s
                If sSN = strSerialNo Then
                    RGSerial = RG.OpenSubKey(strSerialNo)
                    sPort = RGSerial.GetSubKeyNames
                    For Each sTemp In sPort
                        If sTemp = "Control" Then
                            getPID = True
                        End If
                    Next
                    RGSerial.Close()
                End If
            Next
            RG.Close()
        Catch e As System.Exception
            'Failed to find the registry and skip keys.
        Finally

        End Try
        Return getPID
    End Function


    ''' <summary>
    ''' Splits the identification reply at commas into manufacturer, model, serial number and
    ''' firmware, then selects the model type and command file. For example, "A,B,C,D" fills the
    ''' four fields with A, B, C and D. Characters after a fourth comma are dropped.
    ''' </summary>
    Public Function DSOInfo(ByVal sDSO As String)
        Dim c As Char
        Dim i, j As Integer

        m_sManufacture = ""
        m_sModelName = ""
        m_sSerialNo = ""
        m_sFirmware = ""

        j = 0
        For i = 0 To sDSO.Length - 1
            c = sDSO(i)
            If CStr(c) = "," Then
                j = j + 1
            Else
                Select Case j
                    Case 0 ' Manufacturer
                        m_sManufacture = m_sManufacture & CStr(c)
                    Case 1 ' Model Name
                        m_sModelName = m_sModelName & CStr(c)
                    Case 2 ' Serial Number
                        m_sSerialNo = m_sSerialNo & CStr(c)
                    Case 3 ' Firmware Version
                        m_sFirmware = m_sFirmware & CStr(c)
                    Case Else
                End Select
            End If
        Next

        ' The 1K key is checked first. If neither key matches, the command file and type keep
        ' their previous values.
        If getPID(VID_GDS1000, m_sSerialNo) Then
            m_sCmdFile = Application.StartupPath & "\FWCMD-1K.xml"
            m_dsoType = DSOType.DSO1K
        ElseIf getPID(VID_GDS2000, m_sSerialNo) Then
            m_sCmdFile = Application.StartupPath & "\FWCMD-2K.xml"
            m_dsoType = DSOType.DSO2K
        End If

        ' Reads the four characters after the first one, so a firmware field such as "V1.02" gives
        ' 1.02. The field needs at least five characters for Substring to succeed. Non-numeric
        ' text falls back to 1.
        If IsNumeric(m_sFirmware.Substring(1, 4)) Then
            m_dVerNo = CDbl(m_sFirmware.Substring(1, 4))
        Else
            m_dVerNo = 1
        End If
    End Function
    ''' <summary>
    ''' Reopening goes through Close, which also resets the mode to idle. Purging both buffers
    ''' discards stale bytes so that the first read starts with the new reply.
    ''' </summary>
    Public Sub Open()
        If moRS232.IsOpen = True Then Close()
        moRS232.Port = m_iPort
        moRS232.Open()
        moRS232.PurgeBuffer(Rs232.PurgeBuffers.RXClear Or Rs232.PurgeBuffers.TxClear)
    End Sub
    Public Sub Open(ByVal iPort As Integer)
        If moRS232.IsOpen = True Then Close()
        m_iPort = iPort
        moRS232.Port = m_iPort
        moRS232.Open()
        moRS232.PurgeBuffer(Rs232.PurgeBuffers.RXClear Or Rs232.PurgeBuffers.TxClear)
    End Sub
    ''' <summary>
    ''' Resetting the mode here forces ReadImg to repeat its setup after any close, including the
    ''' close that ReadString does after each reply.
    ''' </summary>
    Public Sub Close()
        m_DSOMode = DSOMode.DSOIdle
        If moRS232.IsOpen Then moRS232.Close()
    End Sub
    Public Function IsOpen() As Boolean
        Return moRS232.IsOpen
    End Function
    Public Function IsPortAvailable(ByVal iPort As Integer) As Boolean
        Return Rs232.IsPortAvailable(iPort)
    End Function

    ''' <summary>
    ''' Reopens the port if needed, because ReadString closes it after every reply. It purges old
    ''' bytes and appends a carriage return. Errors are shown in a message box and are not passed to
    ''' the caller.
    ''' </summary>
    Private Function Write(ByVal strCmd As String)
        Try
            If moRS232.IsOpen = False Then
                Open()
            End If

            moRS232.PurgeBuffer(Rs232.PurgeBuffers.RXClear Or Rs232.PurgeBuffers.TxClear)

            strCmd = strCmd & vbCr
            moRS232.Write(strCmd)
        Catch e As System.Exception
            MessageBox.Show(e.Message)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Reads one byte at a time until a line feed, keeps the text in m_strReadString, and returns
    ''' its length.
    ''' </summary>
    Private Function ReadString() As Integer
        Dim iLen, iRead As Integer
        Try
            If moRS232.IsOpen = False Then Open()
            iLen = 0
            m_strReadString = ""
            Do
                moRS232.Read(1)
                iLen = iLen + 1
                m_strReadString = m_strReadString & moRS232.InputStreamString
                If moRS232.InputStreamString = vbLf Then Exit Do
            Loop
            ' Closing here means every query leaves the port closed and the mode idle; the next
            ' Write reopens it.
            Close()
            Return m_strReadString.Length
        Catch e As System.Exception
            ' On timeout, the count of bytes read so far is returned, and m_strReadString keeps
            ' the partial reply. Any other exception returns 0 and leaves the port as it is.
            If e.GetType.ToString = "FVC2.IOTimeoutException" Then
                Close()
                Return iLen
            Else
                ' Case 2 : moRS232 closed, skip to pass it back to caller.
            End If
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Reads exactly iByte bytes into m_strReadString without closing the port. Read2KData relies
    ''' on this to walk a binary block header piece by piece. Timeouts propagate to the caller.
    ''' </summary>
    Private Function ReadString(ByVal iByte As Integer)
        m_strReadString = ""
        moRS232.Read(iByte)
        m_strReadString = moRS232.InputStreamString

    End Function

    ''' <summary>
    ''' Appends "?" for queries, sends the command, and returns the reply line. Non-query commands
    ''' and exceptions return Nothing.
    ''' </summary>
    Public Function SendCmd(ByVal strCmd As String, ByVal bQuery As Boolean) As String
        Dim Str As String
        Dim strBack As String
        Try
            If bQuery Then
                Str = strCmd & "?"
            Else
                Str = strCmd
            End If

            Write(Str)

            If bQuery Then
                strBack = ""

                ReadString()

                ' An echoed command, an empty reply or a bare "?" is reported as "Error !"
                ' followed by CR/LF.
                If m_strReadString = Str Or m_strReadString = "" Or m_strReadString = "?" Then
                    strBack = "Error !" & vbCrLf
                Else
                    strBack = m_strReadString
                End If
            End If
            Return strBack
        Catch e As System.Exception

        Finally

        End Try
    End Function
    
    ''' <summary>
    ''' Sends a query and writes the answer to the Text property of any object through late binding.
    ''' A numeric answer is first translated through ParseCmdStatus.
    ''' </summary>
    Public Function SendCmd(ByVal strCmd As String, ByVal bQuery As Boolean, ByVal out As Object)
        Try
            Dim strTemp As String
            strTemp = SendCmd(strCmd, bQuery)

            ' VB string comparison treats Nothing as equal to "", so a non-query call (which
            ' returns Nothing) leaves the target untouched.
            If strTemp <> "" Then
                If IsNumeric(strTemp.Trim) = True Then
                    out.Text = ParseCmdStatus(strCmd, strTemp.Trim)
                Else
                    out.Text = strTemp.Trim
                End If
            End If

        Catch e As Exception

        End Try
    End Function

    ''' <summary>
    ''' Converts a reply with a two-character unit suffix to a number, scaling by the prefix in the
    ''' second-to-last position. For example, "2.5mS" becomes 2.5 / 1000 = 0.0025.
    ''' </summary>
    Private Function GetD(ByVal sRx As String) As Double
        Dim iLen As Integer
        sRx = sRx.Trim
        Try
            iLen = sRx.Length
            If sRx.Length = 0 Then Return 0
            If sRx(iLen - 2) = "m" Then
                Return CDbl(sRx.Remove(iLen - 2, 2)) / 1000 'TimeBase
            ElseIf sRx(iLen - 2) = "u" Then
                Return CDbl(sRx.Remove(iLen - 2, 2)) / 1000000 'TimeBase
            ElseIf sRx(iLen - 2) = "n" Then
                Return CDbl(sRx.Remove(iLen - 2, 2)) / 1000000000 'TimeBase
            Else
                Return CDbl(sRx.Remove(iLen - 2, 2))
            End If
        Catch e As System.Exception
            Return 0
        End Try
    End Function

    Public Function getDSOData(ByVal index As Integer) As Double
        Return m_dData(index)
    End Function

    ''' <summary>
    ''' Scans the command XML file from the top on every call. It returns the text of the Status
    ''' element whose value attribute equals sRead under the matching Command, or sRead unchanged
    ''' when no match is found.
    ''' </summary>
    Public Function ParseCmdStatus(ByVal sCmd As String, ByVal sRead As String) As String
        Dim bFlgCMD As Boolean = False

        m_xmlCmd = New XmlTextReader(m_sCmdFile)

        ParseCmdStatus = sRead

        Do While (m_xmlCmd.Read())
            Select Case m_xmlCmd.NodeType
                Case XmlNodeType.Element
                    Select Case m_xmlCmd.Depth
                        Case 3 ' Parse Command field, check the command is match or not.
                            If m_xmlCmd.Name = "Command" Then
                                ' Steps onto the node right after the Command start tag, so the
                                ' command text has to follow that tag directly for the comparison
                                ' to see it.
                                m_xmlCmd.Read()
                                If m_xmlCmd.Value = sCmd Then
                                    bFlgCMD = True
                                Else
                                    bFlgCMD = False
                                End If
                            End If
                        ' A later Command element resets the flag, so only Status entries that
                        ' follow the matching command, up to the next Command, are considered.
                        Case 4 ' Check read field.
                            If bFlgCMD = True Then
                                If m_xmlCmd.Name = "Status" Then
                                    ' On a match, the text node after the Status tag becomes the
                                    ' result, and the loop ends with the flag still set so that
                                    ' result is kept.
                                    If m_xmlCmd.GetAttribute("value") = sRead Then
                                        m_xmlCmd.Read()
                                        ParseCmdStatus = m_xmlCmd.Value
                                        Exit Do
                                    End If
                                End If
                            End If
                            Continue Do
                        Case Else
                    End Select

                Case XmlNodeType.EndElement
                Case Else
            End Select

        Loop

        m_xmlCmd.Close()
        If bFlgCMD = False Then
            ParseCmdStatus = sRead
        End If
    End Function

    ''' <summary>
    ''' Queries the channel scale and offset and converts them to a vertical position. For example,
    ''' offset 2 and scale 1 give CInt((4 + 2) * 25) - 100 = 50, and offset 0 gives 0. The value is
    ''' also stored for getDataPos.
    ''' </summary>
    Public Function ReadCHPos(ByVal sCH As String) As Integer
        Dim dScalar, dOffset As Double
        Dim iRead As Integer

        Try
            Dim strCmd, strRead As String

            strCmd = ":CHAN" & sCH & ":SCAL"
            strRead = SendCmd(strCmd, True)
            dScalar = CDbl(strRead)

            strCmd = ":CHAN" & sCH & ":OFFS"
            strRead = SendCmd(strCmd, True)
            dOffset = CDbl(strRead)

            iRead = CInt((4 + (dOffset / dScalar)) * 25) - 100
            m_iDataPos = iRead
            Return iRead
        Catch e As Exception
            ' Any failure, such as an "Error !" reply that CDbl cannot parse or a scale of zero
            ' that makes CInt overflow, returns -1000. Read2KData treats anything at or below -500
            ' as unusable.
            iRead = -1000
            Return iRead
        End Try
    End Function
    Public Function ReadResolution(ByVal str As String) As Single
        Dim value As Single
        Try
            value = Convert.ToSingle(str)
            Return value
        Catch e As Exception
            value = 0
            Return value
        End Try
    End Function
    ''' <summary>
    ''' The 1K model uses the same transfer and decoding as the 2K model.
    ''' </summary>
    Private Function Read1KData(ByVal sCH As String, ByRef dData() As Double) As Integer
        Return (Read2KData(sCH, dData))
    End Function

    ''' <summary>
    ''' Requests channel memory, parses the binary block header, reads the payload in 1000-byte
    ''' chunks, and decodes it into m_dData offset by the channel position. It returns the sample
    ''' count. The payload must be at most 50000 bytes (50 chunks) to fit byteCmd and m_dData.
    ''' </summary>
    Private Function Read2KData(ByVal sCH As String, ByRef dData() As Double) As Integer
        Dim strCmd As String
        Dim byteRead(1000), byteCmd(50000) As Byte
        Dim iLoop, iLoopMax As Integer
        Dim i, j, k, m As Integer
        Dim iCur, iBase As Integer
        Dim iReturn As Integer
        Dim strResolution As String
        Dim dResolution As Double
        Dim strMsg As String

        Try
            m_DSOMode = DSOMode.DSOData
            ' Elapsed milliseconds at each stage are added to m_sDSOMsg. Adding 1000 when the
            ' difference is negative gives a correct value only for stages shorter than one
            ' second.
            j = Now.Millisecond
            strMsg = "開始:"


            strCmd = ":ACQ" & sCH & ":MEM?"
            strCmd = strCmd & vbCr
            Write(strCmd)
            k = Now.Millisecond - j
            If k < 0 Then k = k + 1000
            strMsg = strMsg & k.ToString

            ' The header is "#", one digit n, then n digits giving the block length. The next four
            ' bytes are parsed as a resolution value, and four more are skipped.
            Do
                ReadString(1)
            Loop Until m_strReadString = "#"
            ReadString(1)
            iReturn = CInt(m_strReadString)

            ReadString(iReturn)
            iReturn = CInt(m_strReadString)

            ReadString(4)
            strResolution = m_strReadString
            dResolution = ReadResolution(strResolution)

            ReadString(4)

            k = Now.Millisecond - j
            If k < 0 Then k = k + 1000
            strMsg = strMsg & "," & k.ToString

            ' The eight bytes just read count toward the block length. For example, a length of
            ' 4008 leaves 4000 payload bytes, which means 4 chunks and 2000 samples.
            m_iDataLen = (iReturn - 8)
            ' CInt rounds, so payload bytes beyond the last whole chunk are read only when the
            ' remainder rounds up.
            iLoopMax = CInt(m_iDataLen / 1000)
            For iLoop = 0 To iLoopMax - 1
                moRS232.Read(1000)
                byteRead = moRS232.InputStream

                For k = 0 To 999
                    byteCmd(iLoop * 1000 + k) = byteRead(k)
                Next
            Next

            ' Read Current CHx Position
            iCur = ReadCHPos(sCH)
            ' ReadCHPos goes through SendCmd, so the port is closed and the mode is idle when this
            ' method returns. If the position query fails, iBase stays 0.
            If iCur > -500 Then
                iBase = iCur
            End If

            k = Now.Millisecond - j
            If k < 0 Then k = k + 1000
            strMsg = strMsg & "," & k.ToString

            ' Each sample is two bytes, and a first byte of 128 or more makes the second byte
            ' negative. Example: bytes 255 and 246 give 246 - 256 = -10, plus iBase.
            For iLoop = 0 To (iLoopMax * 500 - 1)
                m = iLoop * 2
                If byteCmd(m) < 128 Then
                    m_dData(iLoop) = byteCmd(m + 1) + iBase
                Else
                    m_dData(iLoop) = byteCmd(m + 1) - 256 + iBase
                End If
            Next
            ' Repeats the final sample one slot past the end, for a total of iLoopMax * 500 + 1
            ' filled entries.
            m_dData(iLoopMax * 500) = m_dData(iLoopMax * 500 - 1)

            k = Now.Millisecond - j
            If k < 0 Then k = k + 1000
            strMsg = strMsg & "," & k.ToString

            ' Arrays are references, so the caller's array becomes the internal buffer itself and
            ' is overwritten by the next read.
            dData = m_dData
            m_sDSOMsg = strMsg
        Catch e As System.Exception
            ' A timeout clears pending input and still reports m_iDataLen / 2. That length may
            ' come from an earlier call if the header was never reached this time.
            If e.Message = "Read Timeout." Then
                moRS232.ClearInputBuffer()
                Return (m_iDataLen / 2)
            Else
                Return 0
            End If

        Finally

        End Try

        Return (m_iDataLen / 2)
    End Function
    ''' <summary>
    ''' Returns 0 through the default function value if the type is neither enum member.
    ''' </summary>
    Public Function ReadData(ByVal sCH As String, ByRef dData() As Double) As Integer
        Select Case m_dsoType
            Case DSOType.DSO1K
                Return Read1KData(sCH, dData)
            Case DSOType.DSO2K
                Return Read2KData(sCH, dData)
        End Select
    End Function
    Public Function setImgHead(ByVal strImgHead As String)
        m_strImgHead = strImgHead
    End Function
    ''' <summary>
    ''' Maps one hexadecimal character to its value. Digits go through IsNumeric, and lowercase a to
    ''' f give 10 to 15. Any other character, including uppercase letters, gives 0.
    ''' </summary>
    Private Function StringToInt(ByVal s As String) As Integer
        If IsNumeric(s) = True Then
            Return CInt(s)
        Else
            Select Case s
                Case "a" : Return 10
                Case "b" : Return 11
                Case "c" : Return 12
                Case "d" : Return 13
                Case "e" : Return 14
                Case "f" : Return 15
            End Select
        End If
    End Function

    Private Function GetHexFromString(ByVal sColor As String) As Integer
        Dim s As String
        Dim a, b, cvt As Integer

        s = sColor.Substring(0, 1)
        a = StringToInt(s)

        s = sColor.Substring(1, 1)
        b = StringToInt(s)

        ' For example, "1f" gives 1 * 16 + 15 = 31.
        cvt = a * 16 + b

        Return cvt
    End Function

    ''' <summary>
    ''' Reads a six-character RRGGBB hex reply and writes it into the header in blue, green, red
    ''' order at offsets 114, 115 and 116. For example, "ff8000" stores 0, 128 and 255 there. Any
    ''' error leaves the header as it was.
    ''' </summary>
    Private Function Read1KColor()
        Dim strCmd As String
        Dim r, g, b As Integer
        Dim ss As String
        Dim rs, gs, bs As String
        Dim sTemp As String

        Try
            strCmd = ":DISP:COL?"
            strCmd = strCmd & vbCr
            moRS232.Write(strCmd)

            moRS232.Read(6)
            ss = moRS232.InputStreamString
            moRS232.ClearInputBuffer()

            rs = ss.Substring(0, 2)
            gs = ss.Substring(2, 2)
            bs = ss.Substring(4, 2)

            m_byteHead(114 + 2) = CByte(GetHexFromString(rs))
            m_byteHead(114 + 1) = CByte(GetHexFromString(gs))
            m_byteHead(114 + 0) = CByte(GetHexFromString(bs))
        Catch e As Exception

        End Try
    End Function
    ''' <summary>
    ''' Builds a bitmap from the 118-byte header followed by 240 rows of 160 bytes read from the
    ''' scope. The rows are stored in reverse order: the first received row lands at offset 239 *
    ''' 160 and the last at offset 0.
    ''' </summary>
    Public Function Read1KImg() As Bitmap
        Dim m_byteRead(320 * 120) As Byte
        Dim byteTemp(160) As Byte
        Dim byteBitmap(118) As Byte
        Dim oStream As MemoryStream
        Dim i, j As Integer
        Dim strCmd, strRead As String

        oStream = New MemoryStream
        oStream.Seek(0, SeekOrigin.Begin)
        oStream.Write(m_byteHead, 0, 118)

        strCmd = ":DISP:OUTP?"
        strCmd = strCmd & vbCr
        moRS232.Write(strCmd)
        Try
            ' Discards 7-byte reads until this exact block header string arrives. Without a match,
            ' the loop runs until a read timeout, which is not caught here.
            Do
                moRS232.Read(7)
                strRead = moRS232.InputStreamString
            Loop Until strRead = "#537441"

            For i = 1 To 240
                ' For the last six rows no read is issued, and whatever moRS232.InputStream holds
                ' at that point is copied.
                If i < 235 Then moRS232.Read(160)

                byteTemp = moRS232.InputStream
                For j = 0 To 159
                    m_byteRead((240 - i) * 160 + j) = byteTemp(j)
                Next
            Next
        Catch e As System.Exception
            moRS232.ClearInputBuffer()
            m_sDSOMsg = e.Message & "Image Data : i = " & i.ToString & _
            ", j = " & j.ToString

        End Try

        oStream.Seek(118, SeekOrigin.Begin)
        oStream.Write(m_byteRead, 0, 320 * 120)

        Read1KImg = New Bitmap(CType(oStream, System.IO.Stream))
        oStream = Nothing
    End Function
    ''' <summary>
    ''' Builds a bitmap from the 1078-byte header, a base layer of 320 rows of 256 bytes, and two
    ''' cursor layers. Each cursor layer is 51 blocks of 304 bytes that SetCur expands and that is
    ''' then painted over the base. Finally the image is rotated with a flip.
    ''' </summary>
    Public Function Read2KImg() As Bitmap
        Dim i, j, k, iTemp As Integer
        Dim m_byteRead(256 * 320) As Byte
        Dim byteCur(51 * 4 * 304) As Byte
        Dim byteTemp(256), byteCmd(15564), byteCur1(304), byteCur128 As Byte
        Dim oStream As MemoryStream
        Dim strRead As String
        Dim strCmd As String

        ' Debug
        Dim t As Integer = Now.Millisecond
        Dim tb, tl As Integer
        tb = t.ToString
        m_sDSOMsg = "開始:"
        tl = tb

        oStream = New MemoryStream()
        oStream.Seek(0, SeekOrigin.Begin)

        oStream.Write(m_byteHead, 0, 1078)

        strCmd = ":DISP:OUTP?"
        strCmd = strCmd & vbCr
        moRS232.Write(strCmd)

        ' Firmware version 1.0 or later sends a block header before the pixel data; this waits for
        ' that exact header.
        If m_dVerNo >= 1.0 Then
            Do
                moRS232.Read(8)
                strRead = moRS232.InputStreamString
            Loop Until strRead = "#6112928"
        End If

        Try
            For i = 1 To 320
                moRS232.Read(256)
                byteTemp = moRS232.InputStream
                For j = 0 To 255
                    m_byteRead((i - 1) * 256 + j) = byteTemp(j)
                Next
            Next
        Catch e As System.Exception
            moRS232.ClearInputBuffer()
            m_sDSOMsg = e.Message & "Image Data : i = " & i.ToString & _
            ", j = " & j.ToString

        End Try

        t = Now.Millisecond
        tb = t.ToString - tl
        If tb < 0 Then tb = tb + 1000

        Try
            For i = 0 To 50
                moRS232.Read(304)
                byteCur1 = moRS232.InputStream
                For j = 0 To 303
                    byteCmd(i * 304 + j) = byteCur1(j)
                Next
            Next
            ' First overlay layer: 2-bit codes 1, 2 and 3 become pixel values 14, 8 and 4.
            SetCur(byteCmd, byteCur, 14, 8, 4)
        Catch e As System.Exception
            moRS232.ClearInputBuffer()
            m_sDSOMsg = e.Message & " Layer 1 : i = " & i.ToString & _
            ", j = " & j.ToString

        End Try

        For i = 0 To 319
            For j = 0 To 255
                ' The overlay is transposed onto the base. Overlay row j - 8 maps to base column
                ' j, and overlay column i - 10 maps to base row i. For example, overlay cell (0,
                ' 0) lands at base byte 10 * 256 + 8 = 2568. Only overlay columns 0 to 300 are
                ' used.
                If j < 212 And j >= 8 And i < 311 And i >= 10 Then
                    byteCur128 = byteCur((j - 8) * 304 + i - 10)

                    ' Zero overlay cells are transparent, so only codes 1 to 3 replace base
                    ' pixels.
                    If byteCur128 <> 0 Then
                        m_byteRead(i * 256 + j) = byteCur128
                    End If
                End If
            Next
        Next

        t = Now.Millisecond
        tb = t.ToString - tl
        If tb < 0 Then tb = tb + 1000

        ' A failed block read is swallowed, and the bytes then held in byteCur1 are copied anyway.
        For i = 0 To 50
            Try
                moRS232.Read(304)
                If (moRS232.InBufferCount < 304) Then m_sDSOMsg = "Layer 2 : i = " & i.ToString & _
                    " length = " & moRS232.InBufferCount.ToString

                byteCur1 = moRS232.InputStream
            Catch e As System.Exception

            End Try

            For j = 0 To 303
                byteCmd(i * 304 + j) = byteCur1(j)
            Next
        Next
        ' Second layer, with values 2, 12 and 6. It is painted after the first, so it wins
        ' wherever both are nonzero. SetCur rewrites every byteCur cell, so nothing from the first
        ' layer remains in the buffer.
        SetCur(byteCmd, byteCur, 2, 12, 6)

        For i = 0 To 319
            For j = 0 To 255
                If j < 212 And j >= 8 And i < 311 And i >= 10 Then
                    byteCur128 = byteCur((j - 8) * 304 + i - 10)

                    If byteCur128 <> 0 Then
                        m_byteRead(i * 256 + j) = byteCur128
                    End If
                End If
            Next
        Next

        t = Now.Millisecond
        tb = t.ToString - tl
        If tb < 0 Then tb = tb + 1000

        For i = 0 To 319
            ' Only the first 240 of each 256-byte row go into the bitmap data, so base columns 240
            ' to 255 never appear in the image.
            oStream.Write(m_byteRead, (i * 256), (255 - 15))
        Next

        Read2KImg = New Bitmap(CType(oStream, System.IO.Stream))
        Read2KImg.RotateFlip(RotateFlipType.Rotate90FlipX)
        oStream = Nothing

    End Function

    ''' <summary>
    ''' On the first call since the mode left image mode, this does the one-time setup. For 2K it
    ''' sends the output-enable command and sets a 200 ms timeout; for 1K it sets 500 ms. Both raise
    ''' the receive threshold. Because each query reply closes the port and resets the mode, this
    ''' setup repeats after any SendCmd.
    ''' </summary>
    Public Function ReadImg() As Bitmap
        If m_DSOMode <> DSOMode.DSOImage Then
            If m_dsoType = DSOType.DSO2K Then
                Dim strCmd As String
                strCmd = ":DISP:OUTP 1"
                strCmd = strCmd & vbCr
                moRS232.Write(strCmd)
                moRS232.Timeout = 200
            Else
                moRS232.Timeout = 500
            End If
            m_DSOMode = DSOMode.DSOImage

            moRS232.RxBufferThreshold = 128000
        End If

        Select Case m_dsoType
            Case DSOType.DSO1K
                ' In ink-save mode, the header's stored colour is kept rather than replaced by the
                ' scope's display colour.
                If Not m_bInkSave Then
                    Read1KColor()
                End If
                Return Read1KImg()
            Case DSOType.DSO2K
                Return Read2KImg()
        End Select

    End Function
    Public Function ReadImgToFile(ByVal sFileName As String)
        Dim bmpTemp As Bitmap
        bmpTemp = ReadImg()
        bmpTemp.Save(sFileName)
    End Function

    ''' <summary>
    ''' Expands 51 * 304 packed bytes into 204 rows of 304 values. Each byte holds four 2-bit codes,
    ''' and codes 1, 2 and 3 map to b1, b2 and b3 while 0 maps to 0. Every output cell is written on
    ''' each call.
    ''' </summary>
    Private Sub SetCur(ByRef byteRead() As Byte, ByRef byteCur() As Byte, ByVal b1 As Byte, ByVal b2 As Byte, ByVal b3 As Byte)

        Dim i, j, k, l, m, n0, n1, n2, n3, iRead As Integer
        Dim tByte As Byte

        For i = 0 To 50
            For j = 0 To 303
                k = i * 304 + j
                ' Blocks are placed bottom-up, so the first block received fills rows 200 to 203.
                l = 50 - i
                m = j
                tByte = byteRead(k)
                iRead = tByte

                ' Splits the byte into base-4 digits, highest first. For example, 228 gives n3 =
                ' 3, n2 = 2, n1 = 1, n0 = 0, so its four rows receive b3, b2, b1 and 0.
                n0 = iRead Mod 4
                iRead = (iRead - n0) / 4
                n1 = iRead Mod 4
                iRead = (iRead - n1) / 4
                n2 = iRead Mod 4
                n3 = (iRead - n2) / 4
                If n3 = 1 Then
                    byteCur((l * 4 + 0) * 304 + m) = b1
                End If
                If n3 = 2 Then
                    byteCur((l * 4 + 0) * 304 + m) = b2
                End If
                If n3 = 3 Then
                    byteCur((l * 4 + 0) * 304 + m) = b3
                End If
                If n3 = 0 Then
                    byteCur((l * 4 + 0) * 304 + m) = 0
                End If

                If n2 = 1 Then
                    byteCur((l * 4 + 1) * 304 + m) = b1
                End If
                If n2 = 2 Then
                    byteCur((l * 4 + 1) * 304 + m) = b2
                End If
                If n2 = 3 Then
                    byteCur((l * 4 + 1) * 304 + m) = b3
                End If
                If n2 = 0 Then
                    byteCur((l * 4 + 1) * 304 + m) = 0
                End If

                If n1 = 1 Then
                    byteCur((l * 4 + 2) * 304 + m) = b1
                End If
                If n1 = 2 Then
                    byteCur((l * 4 + 2) * 304 + m) = b2
                End If
                If n1 = 3 Then
                    byteCur((l * 4 + 2) * 304 + m) = b3
                End If
                If n1 = 0 Then
                    byteCur((l * 4 + 2) * 304 + m) = 0
                End If

                If n0 = 1 Then
                    byteCur((l * 4 + 3) * 304 + m) = b1
                End If
                If n0 = 2 Then
                    byteCur((l * 4 + 3) * 304 + m) = b2
                End If
                If n0 = 3 Then
                    byteCur((l * 4 + 3) * 304 + m) = b3
                End If
                If n0 = 0 Then
                    byteCur((l * 4 + 3) * 304 + m) = 0
                End If
            Next
        Next
    End Sub

End Class
End Namespace
