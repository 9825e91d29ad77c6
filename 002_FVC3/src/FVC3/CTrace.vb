' Holds one scope channel's waveform in three buffers. The full capture sits in m_dSource. The
' display record in m_dData is the capture itself up to 25000 points, or 4000 evenly stepped
' samples above that. The scope window in m_dScopeData is a slice of the display record. A trace
' is built from arrays, or from a text file whose header becomes m_strStatus: files containing
' "VALUE" go through CreateTrace, and the others through CreateTrace2, which reports progress to
' the parent. ReadStatusInfo looks up header fields in m_strStatus, so the status must be set
' first. The save methods write m_dSource back out, as raw values or as time/voltage pairs.
Imports System.IO

Namespace FVC3

Public Class CTrace
    Dim m_dData As Double() = New Double(25000) {} 'waveform stored in the file
    Dim m_dScopeData As Double() = New Double(25000) {} 'scope data, the actual data to show on the screen
    ''' <summary>
    ''' GetSourceData hands out this same array, so only the first SourceDataLen entries are
    ''' meaningful.
    ''' </summary>
    Public m_dSource As Double() = New Double(2000000) {} 'original data that capture from scope
    Dim m_iSourceDataLen As Integer
    Dim m_strStatus As String
    Dim m_iDataLen As Integer ' number of total points
    Dim m_iScopeDataLen As Integer 'number of points in stored
    Dim m_iScopeDataShift As Integer 'shift of data counting from the uppermost
    Dim m_iPos As Integer
    Dim m_iSourcePos As Integer
    Dim m_iVShift As Integer = 0

    Dim m_iLeft As Integer
    Dim m_iRight As Integer

    Dim m_strData As String

    Public Enum TraceMode
        g_General = 0
        g_SameAsScope = 1
    End Enum
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The scope slice reads m_dData(i + shift), so shift + lenScope must stay within the 25001
    ''' display slots.
    ''' </summary>
    Public Sub New(ByVal lenData As Integer, ByVal lenScope As Integer, ByVal shift As Integer, ByVal pos As Integer, ByVal sStatus As String, ByVal dData As Double())
        Dim i As Integer
        Dim shift_data As Double
        Dim index As Integer

        m_iPos = pos
        m_iSourcePos = pos
        m_iScopeDataLen = lenScope
        m_iScopeDataShift = shift
        m_iSourceDataLen = lenData
        Array.Copy(dData, m_dSource, m_iSourceDataLen)
        ' Records over 25000 points are thinned to 4000 samples, one at each multiple of the step
        ' shift_data: 100000 gives a step of 25, and 30000 a step of 7.5 (samples 0, 8, 15, ...).
        If lenData > 25000 Then
            m_iDataLen = 4000
            shift_data = m_iSourceDataLen / m_iDataLen
            index = 0
            For i = 0 To m_iSourceDataLen - 1

                ' Comparing i with index * shift_data, rather than stepping by a whole number,
                ' handles fractional steps. Because index * shift_data can't pass m_iSourceDataLen
                ' - 1, index stays below 4000.
                If i >= index * shift_data Then
                    m_dData(index) = dData(i)
                    index = index + 1
                End If
            Next
        Else
            m_iDataLen = lenData
            Array.Copy(dData, m_dData, m_iDataLen)
        End If
        m_strStatus = sStatus
        For i = 0 To m_iScopeDataLen - 1
            m_dScopeData(i) = m_dData(i + m_iScopeDataShift)
        Next
        m_iLeft = 0
        m_iRight = m_iDataLen
    End Sub

    ''' <summary>
    ''' An empty path returns before anything is read, leaving every field at its default. The
    ''' parent is called late-bound for refresh and the progress callbacks.
    ''' </summary>
    Public Sub New(ByVal strFile As String, ByVal parent As Object)
        Dim reader As StreamReader 'read
        Dim sRead As String

        If strFile.Length <= 0 Then Exit Sub
        reader = New StreamReader(strFile, System.Text.Encoding.ASCII)
        sRead = reader.ReadToEnd
        reader.Close()
        If sRead.Contains("VALUE") Then
            CreateTrace(sRead)
        Else
            CreateTrace2(sRead, parent)
        End If
    End Sub

    Private Sub CreateTrace2(ByVal sRead As String, ByVal parent As Object)
        Dim indexWaveBegin As Integer
        Dim strSource As String
        Dim dVP As Double
        Dim dVS As Double
        Dim indexData As Integer

        indexWaveBegin = sRead.IndexOf("Waveform Data")
        ' "Waveform Data" is 13 characters, so the +14 keeps its trailing comma in the header.
        m_strStatus = sRead.Substring(0, indexWaveBegin + 14)

        m_iSourceDataLen = ReadStatusInfo("Memory Length")
        ' Memory Length is clamped to the 2000001 slots of m_dSource.
        If m_iSourceDataLen > m_dSource.Length Then m_iSourceDataLen = m_dSource.Length
        dVP = ReadStatusInfo("Vertical Position")
        dVS = ReadStatusInfo("Vertical Scale")
        ' Vertical position is turned into display units at 25 per division, offset by 4
        ' divisions. For example, dVP/dVS = -2 gives (4 - 2) * 25 - 100 = -50.
        m_iPos = (4 + dVP / dVS) * 25 - 100
        m_iSourcePos = m_iPos
        Dim i As Integer
        Dim j As Integer
        Dim shift_data As Double
        Dim str As String
        Dim arr As String()

        ' "Waveform Data," ends its line with CR LF, so the LF left over is skipped.
        Dim strWave As String = sRead.Substring(indexWaveBegin + 15, sRead.Length - indexWaveBegin - 15).TrimStart(ChrW(10))

        Dim sr As StringReader = New StringReader(strWave)
        indexData = 0

        Dim bFast As Boolean
        parent.refresh()
        ' The third character of the Source field is passed to the progress callbacks to say which
        ' channel is loading.
        Dim ch As String = ReadStatusInfo("Source").Substring(2, 1)

        ' "Fast" files, as written by SaveCSVFile, hold one display-unit value per line with a
        ' trailing comma. Other files hold time,voltage lines, and the voltage is scaled by 25 /
        ' dVS: 0.5 V at 0.2 V/div gives 62.5.
        If sRead.Contains("Fast") Then
            bFast = True
        Else
            bFast = False
        End If
        While 1
            If bFast Then
                str = sr.ReadLine.Trim(",")
                ' A blank line still advances indexData, so its slot keeps whatever value it held
                ' before.
                If str.Length > 0 Then
                    m_dSource(indexData) = CDbl(str)
                End If
            Else
                strSource = sr.ReadLine
                arr = strSource.Split(",")
                If arr.Length > 1 Then
                    str = arr(1)
                    If str.Length > 0 Then
                        m_dSource(indexData) = 25 * CDbl(str) / dVS
                    End If
                End If
            End If
            indexData = indexData + 1
            ' The loop ends once Memory Length lines are consumed, so progress is never reported
            ' for the last point.
            If indexData = m_iSourceDataLen Then Exit While
            If m_iSourceDataLen > 25000 Then
                parent.SetLMProgress(ch, indexData * 100 / m_iSourceDataLen)
            Else

                parent.SetProgress(ch, indexData * 100 / m_iSourceDataLen)
            End If
        End While
        ' This path doesn't set ScopeDataLen or fill m_dScopeData, so GetData(g_SameAsScope)
        ' copies nothing unless the length was set elsewhere.
        If m_iSourceDataLen > 25000 Then
            m_iDataLen = 4000
            shift_data = m_iSourceDataLen / m_iDataLen
            j = 0
            For i = 0 To m_iSourceDataLen - 1
                If i >= j * shift_data Then
                    m_dData(j) = m_dSource(i)
                    j = j + 1
                End If
            Next
        Else
            m_iDataLen = m_iSourceDataLen
            Array.Copy(m_dSource, m_dData, m_iDataLen)
        End If

        m_iLeft = 0
        m_iRight = m_iDataLen
    End Sub
    Private Sub CreateTrace(ByVal sRead As String)
        Dim dVP As Double
        Dim dVS As Double
        Dim i As Integer
        Dim j As Integer
        Dim index As Integer
        Dim n As Integer
        Dim str As String
        Dim indexValue As Integer
        Dim strWave As String
        indexValue = sRead.IndexOf("VALUE")
        ' "VALUE" is 5 characters, so the +6 keeps the comma after it in the header.
        m_strStatus = sRead.Substring(0, indexValue + 6)

        m_iScopeDataLen = ReadStatusInfo("SCOPE DATA LENGTH")
        m_iScopeDataShift = ReadStatusInfo("SCOPE DATA SHIFT")
        m_iDataLen = ReadStatusInfo("RECORD LENGTH")
        ' The record is capped at 25000 points. The same count is used for m_dSource, so the
        ' source mirrors the display record in this format.
        If m_iDataLen > m_dData.Length - 1 Then m_iDataLen = m_dData.Length - 1
        m_iSourceDataLen = m_iDataLen
        ' The clamps keep scope length and shift non-negative, and keep shift + length within
        ' m_dData, so the slice copy below stays in bounds.
        If m_iScopeDataLen < 0 Then m_iScopeDataLen = 0
        If m_iScopeDataLen > m_dScopeData.Length - 1 Then m_iScopeDataLen = m_dScopeData.Length - 1
        If m_iScopeDataShift < 0 Then m_iScopeDataShift = 0
        If m_iScopeDataShift + m_iScopeDataLen > m_dData.Length Then m_iScopeDataShift = m_dData.Length - m_iScopeDataLen
        dVP = ReadStatusInfo("VERTICAL POSITION")
        dVS = ReadStatusInfo("VERTICAL SCALE")
        m_iPos = (4 + dVP / dVS) * 25 - 100
        m_iSourcePos = m_iPos
        strWave = sRead.Substring(indexValue + 7, sRead.Length - indexValue - 7)
        j = 0
        n = 0
        For i = 0 To m_iDataLen - 1
            ' j = n + 1 lands on the LF of each CR LF pair. That LF starts the next line's text
            ' but comes before its comma, so it never reaches CDbl.
            n = strWave.IndexOf(vbNewLine, j)
            str = strWave.Substring(j, n - j)
            ' Only the text after the first comma is parsed. A line without a comma gives index
            ' -1, and then the whole line is parsed.
            index = str.IndexOf(",")
            m_dData(i) = CDbl(str.Substring(index + 1, str.Length - index - 1))
            m_dSource(i) = m_dData(i)
            j = n + 1
        Next
        For i = 0 To m_iScopeDataLen - 1
            m_dScopeData(i) = m_dData(i + m_iScopeDataShift)
        Next
        m_iLeft = 0
        m_iRight = m_iDataLen
    End Sub

    ''' <summary>
    ''' Left and Right are set to 0 and DataLen by each parsing constructor. Nothing else in the
    ''' class reads or changes them.
    ''' </summary>
    Public Property Left() As Integer
        Get
            Return m_iLeft
        End Get
        Set(ByVal NewValue As Integer)
            m_iLeft = NewValue
        End Set
    End Property

    Public Property Right() As Integer
        Get
            Return m_iRight
        End Get
        Set(ByVal NewValue As Integer)
            m_iRight = NewValue
        End Set
    End Property
    Public Property VShift() As Integer
        Get
            Return m_iVShift
        End Get
        Set(ByVal NewValue As Integer)
            m_iVShift = NewValue
        End Set
    End Property

    ''' <summary>
    ''' SourcePos and Pos receive the same value on load, and after that each setter changes only
    ''' its own field.
    ''' </summary>
    Public Property SourcePos() As Integer
        Get
            Return m_iSourcePos
        End Get
        Set(ByVal NewValue As Integer)
            m_iSourcePos = NewValue
        End Set
    End Property

    Public Property Pos() As Integer
        Get
            Return m_iPos
        End Get
        Set(ByVal NewValue As Integer)
            m_iPos = NewValue
        End Set
    End Property


    Public Property ScopeDataLen() As Integer
        Get
            Return m_iScopeDataLen
        End Get
        Set(ByVal Value As Integer)
            m_iScopeDataLen = Value
        End Set
    End Property


    ''' <summary>
    ''' Setting DataLen changes how many points GetData, SetData and ShiftData touch. The new value
    ''' isn't checked against the 25001-slot buffer.
    ''' </summary>
    Public Property DataLen() As Integer
        Get
            Return m_iDataLen
        End Get
        Set(ByVal Value As Integer)
            m_iDataLen = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the stored shift changes. m_dScopeData is not rebuilt, and nothing in the class reads
    ''' the shift after construction.
    ''' </summary>
    Public Sub SetScopeDataShift(ByVal shift As Integer)
        m_iScopeDataShift = shift
    End Sub


    Public Property Status() As String
        Get
            Return m_strStatus
        End Get
        Set(ByVal NewValue As String)
            m_strStatus = NewValue
        End Set
    End Property

    ''' <summary>
    ''' Only the display record is replaced. m_dSource and m_dScopeData keep their values.
    ''' </summary>
    Public Sub SetData(ByVal dData As Double())

        Array.Copy(dData, m_dData, m_iDataLen)

    End Sub


    ''' <summary>
    ''' Takes the first occurrence of the name, then the text between the next comma and the next
    ''' LF, with whitespace and commas trimmed. For example, "Vertical Scale,2.000E-01,CR LF" yields
    ''' "2.000E-01". Callers rely on implicit conversion of this string to Integer or Double.
    ''' </summary>
    Public Function ReadStatusInfo(ByVal strName As String) As String
        Dim index As Integer, ii As Integer, j As Integer
        Dim str As String

        index = m_strStatus.IndexOf(strName)
        ii = m_strStatus.IndexOf(",", index)
        j = m_strStatus.IndexOf(ChrW(10), ii)
        str = m_strStatus.Substring(ii + 1, j - ii - 1)
        str = str.Trim()
        str = str.Trim(",")
        Return str
    End Function

    Public Function GetSourceData() As Double()
        Return m_dSource

    End Function
    ''' <summary>
    ''' Each call returns a fresh 25001-element copy. Slots past the copied length are zero.
    ''' </summary>
    Public Function GetData(ByVal mode As TraceMode) As Double()
        Dim data As Double()
        data = New Double(25000) {}
        If mode = TraceMode.g_General Then   '0: stored data
            Array.Copy(m_dData, data, m_iDataLen)
        Else
            Array.Copy(m_dScopeData, data, m_iScopeDataLen)
        End If
        Return data
    End Function
    ''' <summary>
    ''' The offset is added to the display and scope buffers but not to m_dSource, so the saved
    ''' files don't include it. The result is True in every case.
    ''' </summary>
    Public Function ShiftData(ByVal shift As Double) As Boolean
        Dim n As Integer
        For n = 0 To m_iDataLen - 1
            m_dData(n) = m_dData(n) + shift
        Next

        For n = 0 To m_iScopeDataLen - 1
            m_dScopeData(n) = m_dScopeData(n) + shift
        Next
        Return True

    End Function

    ''' <summary>
    ''' Returns False without writing when the name is empty. Every value ends in a trailing comma,
    ''' which the "Fast" read path trims; "Detail" in the header is written as "Fast" so the file
    ''' reads back through that path.
    ''' </summary>
    Public Function SaveCSVFile(ByVal strFileName As String) As Boolean
        Dim rValue As Boolean
        Dim i As Integer
        rValue = False
        Dim strData As String

        If strFileName.Length = 0 Then
            Exit Function
        End If

        Dim sw As StreamWriter = New StreamWriter(strFileName, False, System.Text.Encoding.ASCII)

        sw.Write(m_strStatus.Replace("Detail", "Fast").Trim)
        sw.Write(ChrW(13) + ChrW(10))

        ' The loop writes points 0 to m_iSourceDataLen - 2, and the last point follows in the same
        ' format, giving one line per source point.
        For i = 1 To m_iSourceDataLen - 1

            strData = m_dSource(i - 1).ToString() + "," + ChrW(13) + ChrW(10)
            sw.Write(strData)
        Next
        sw.Write(m_dSource(m_iSourceDataLen - 1).ToString() + "," + ChrW(13) + ChrW(10))

        sw.Close()
        rValue = True


        Return rValue
    End Function

    ''' <summary>
    ''' Writes "time,voltage," lines with "Fast" renamed to "Detail" in the header. The header
    ''' fields are read before the empty-name check, so those fields must be present in m_strStatus.
    ''' </summary>
    Public Function SaveDetailCSVFile(ByVal strFileName As String) As Boolean
        Dim rValue As Boolean
        Dim i As Integer
        Dim dPeriod As Double
        Dim dT As Double
        Dim dV As Double
        Dim dVS As Double
        Dim dVP As Double
        Dim dHP As Double
        Dim n As Integer
        Dim str As String
        Dim strData As String
        Dim strHeader As String

        rValue = False


        strHeader = m_strStatus
        strHeader = strHeader.Replace("Fast", "Detail")

        n = ReadStatusInfo("Memory Length")
        dPeriod = ReadStatusInfo("Sampling Period")
        dVS = ReadStatusInfo("Vertical Scale")
        dVP = ReadStatusInfo("Vertical Position")
        dHP = ReadStatusInfo("Horizontal Position")

        If strFileName.Length = 0 Then
            Exit Function
        End If

        Dim sw As StreamWriter = New StreamWriter(strFileName, False, System.Text.Encoding.ASCII)

        sw.Write(strHeader.Trim)
        sw.Write(ChrW(13) + ChrW(10))

        For i = 1 To m_iSourceDataLen
            ' Times are centred on the horizontal position. With n = 10000, a period of 1E-6 and
            ' dHP = 0, the first point (i = 1) is -5000 × 1E-6 = -5.000000E-003.
            dT = (-1 * n / 2 + i - 1) * dPeriod + dHP
            str = String.Format("{0:E}", dT)
            ' This undoes the 25 / dVS load scaling: 62.5 at a scale of 0.2 gives 0.5, written as
            ' "5E-1".
            dV = m_dSource(i - 1) * dVS / 25

            strData = dV.ToString("0.##E+0")
            sw.Write(str + "," + strData + "," + ChrW(13) + ChrW(10))

        Next

        sw.Close()
        rValue = True


        Return rValue
    End Function

    Public Property StrData() As String
        Get
            Return m_strData
        End Get
        Set(ByVal NewValue As String)
            m_strData = NewValue
        End Set
    End Property

    ''' <summary>
    ''' The count of valid entries at the start of the array returned by GetSourceData.
    ''' </summary>
    Public ReadOnly Property SourceDataLen() As Integer
        Get
            Return m_iSourceDataLen
        End Get
    End Property

End Class
End Namespace
