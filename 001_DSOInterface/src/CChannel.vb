' Exposes one numbered scope channel. Each setting property turns the channel index into a key
' such as C2_COUP and passes it to the shared CDSO's GetProperty or SetProperty, so every access
' is a live query or command. memory bundles a sample read with the current trigger level, channel
' offset and scale, timebase settings, firmware and model into a CWaveform. datastring does the
' same sample read but returns the values as comma-joined text. Both choose Read1KData or
' Read2KData from the model that CDSO reports.
Option Strict Off
Option Explicit On 
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class CChannel
    Dim m_dso As CDSO
    ''' <summary>
    ''' Channel number, 1 to 4 for the keys below; it is also sent as text to the data read
    ''' routines.
    ''' </summary>
    Dim m_index As Integer
    Private s As String
    Dim sCmd As String
    Dim sRet As String
    ''' <summary>
    ''' Single waveform object owned by this channel and handed back by memory on each read.
    ''' </summary>
    Dim mWave As CWaveform

    ReadOnly Property memory() As CWaveform
        Get
            ' Indices 0 through 25000 give room for 25001 samples, and the read routine returns
            ' how many it filled.
            Dim DataArr(25000) As Double
            Dim p As Integer
            Dim iLen As Integer
            ' Each metadata line below is its own scope query, made before the samples are read;
            ' offset and scale come from this channel's own getters.
            mWave.channel = CStr(m_index)
            mWave.triglevel = m_dso.trigger.level
            mWave.verticalposition = Me.offset
            mWave.verticalscale = Me.scale
            mWave.horizontalscale = m_dso.timebase.scale
            mWave.horizontalposition = m_dso.timebase.delay
            mWave.horizontalmode = m_dso.timebase.sweep
            mWave.firmwarever = m_dso.firmware
            ' In a custom format the / is the culture's date separator and : is its time
            ' separator, so this text follows the current culture.
            mWave.gettimestamp = System.String.Format("{0:yyyy/MM/dd HH:mm:ss}", Now)

            ' Model picks the read routine; if neither check matches, iLen stays 0, no samples are
            ' copied and length becomes 0.
            If m_dso.IsDSO1K() Then
                mWave.dsotype = "DSO 1000"
                iLen = m_dso.Read1KData(CStr(m_index), DataArr)
            ElseIf m_dso.IsDSO2K() Then
                mWave.dsotype = "DSO 2000"
                iLen = m_dso.Read2KData(CStr(m_index), DataArr)
            End If

            ' Only the first iLen entries are written, so length, set below, tells callers how
            ' many entries belong to this read.
            For p = 0 To iLen - 1
                mWave.data(p) = DataArr(p)
            Next
            mWave.resolution = m_dso.resolution
            mWave.length = iLen
            ' Because mWave is shared, a CWaveform returned by an earlier read is the same object
            ' and now carries these new values, so a caller keeping an earlier result sees it
            ' overwritten.
            memory = mWave
        End Get
    End Property

    ''' <summary>
    ''' index selects the channel keys, and the waveform is allocated once and reused by memory.
    ''' </summary>
    Sub New(ByVal dso As CDSO, ByVal index As Integer)
        m_dso = dso
        m_index = index
        mWave = New CWaveform
    End Sub


    ''' <summary>
    ''' The key is C&lt;index&gt;_BWL, so channel 3 reads or writes C3_BWL; an index outside 1 to 4
    ''' matches no case, and the key passed on stays empty.
    ''' </summary>
    Property bw() As String
        Get
            Dim tmpCh As String
            tmpCh = ""
            Select Case m_index
                Case 1
                    tmpCh = "C1_BWL"
                Case 2
                    tmpCh = "C2_BWL"
                Case 3
                    tmpCh = "C3_BWL"
                Case 4
                    tmpCh = "C4_BWL"
            End Select
            bw = m_dso.GetProperty(tmpCh)
        End Get
        Set(ByVal Val As String)
            ' The setter repeats the getter's mapping, so a key change must be made in both
            ' halves.
            Dim tmpCh As String
            tmpCh = ""
            Select Case m_index
                Case 1
                    tmpCh = "C1_BWL"
                Case 2
                    tmpCh = "C2_BWL"
                Case 3
                    tmpCh = "C3_BWL"
                Case 4
                    tmpCh = "C4_BWL"
            End Select
            m_dso.SetProperty(tmpCh, Val)
        End Set
    End Property

    '耦合方式
    Property couple() As String
        Get
            Dim tmpCh As String
            tmpCh = ""
            Select Case m_index
                Case 1
                    tmpCh = "C1_COUP"
                Case 2
                    tmpCh = "C2_COUP"
                Case 3
                    tmpCh = "C3_COUP"
                Case 4
                    tmpCh = "C4_COUP"
            End Select
            couple = m_dso.GetProperty(tmpCh)
        End Get
        Set(ByVal Val As String)
            Dim tmpCh As String
            tmpCh = ""
            Select Case m_index
                Case 1
                    tmpCh = "C1_COUP"
                Case 2
                    tmpCh = "C2_COUP"
                Case 3
                    tmpCh = "C3_COUP"
                Case 4
                    tmpCh = "C4_COUP"
            End Select
            m_dso.SetProperty(tmpCh, Val)
        End Set
    End Property

    ''' <summary>
    ''' Channel display key C&lt;index&gt;_DISP, with the same mapping as bw.
    ''' </summary>
    Property display() As String
        Get
            Dim tmpCh As String
            tmpCh = ""
            Select Case m_index
                Case 1
                    tmpCh = "C1_DISP"
                Case 2
                    tmpCh = "C2_DISP"
                Case 3
                    tmpCh = "C3_DISP"
                Case 4
                    tmpCh = "C4_DISP"
            End Select
            display = m_dso.GetProperty(tmpCh)
        End Get
        Set(ByVal Val As String)
            Dim tmpCh As String
            tmpCh = ""
            Select Case m_index
                Case 1
                    tmpCh = "C1_DISP"
                Case 2
                    tmpCh = "C2_DISP"
                Case 3
                    tmpCh = "C3_DISP"
                Case 4
                    tmpCh = "C4_DISP"
            End Select
            m_dso.SetProperty(tmpCh, Val)
        End Set
    End Property

    ''' <summary>
    ''' Invert key C&lt;index&gt;_INV; reads return whatever text CDSO.GetProperty gives back.
    ''' </summary>
    Property invert() As String
        Get
            Dim tmpCh As String
            tmpCh = ""
            Select Case m_index
                Case 1
                    tmpCh = "C1_INV"
                Case 2
                    tmpCh = "C2_INV"
                Case 3
                    tmpCh = "C3_INV"
                Case 4
                    tmpCh = "C4_INV"
            End Select
            invert = m_dso.GetProperty(tmpCh)
        End Get
        Set(ByVal Val As String)
            Dim tmpCh As String
            tmpCh = ""
            Select Case m_index
                Case 1
                    tmpCh = "C1_INV"
                Case 2
                    tmpCh = "C2_INV"
                Case 3
                    tmpCh = "C3_INV"
                Case 4
                    tmpCh = "C4_INV"
            End Select
            m_dso.SetProperty(tmpCh, Val)
        End Set
    End Property

    ''' <summary>
    ''' Key C&lt;index&gt;_MATH, following the same per-index table.
    ''' </summary>
    Property math() As String
        Get
            Dim tmpCh As String
            tmpCh = ""
            Select Case m_index
                Case 1
                    tmpCh = "C1_MATH"
                Case 2
                    tmpCh = "C2_MATH"
                Case 3
                    tmpCh = "C3_MATH"
                Case 4
                    tmpCh = "C4_MATH"
            End Select
            math = m_dso.GetProperty(tmpCh)
        End Get
        Set(ByVal Val As String)
            Dim tmpCh As String
            tmpCh = ""
            Select Case m_index
                Case 1
                    tmpCh = "C1_MATH"
                Case 2
                    tmpCh = "C2_MATH"
                Case 3
                    tmpCh = "C3_MATH"
                Case 4
                    tmpCh = "C4_MATH"
            End Select
            m_dso.SetProperty(tmpCh, Val)
        End Set
    End Property

    ''' <summary>
    ''' Key C&lt;index&gt;_OFFS; memory reads this getter for the waveform's vertical position.
    ''' </summary>
    Property offset() As String
        Get
            Dim tmpCh As String
            tmpCh = ""
            Select Case m_index
                Case 1
                    tmpCh = "C1_OFFS"
                Case 2
                    tmpCh = "C2_OFFS"
                Case 3
                    tmpCh = "C3_OFFS"
                Case 4
                    tmpCh = "C4_OFFS"
            End Select
            offset = m_dso.GetProperty(tmpCh)
        End Get
        Set(ByVal Val As String)
            Dim tmpCh As String
            tmpCh = ""
            Select Case m_index
                Case 1
                    tmpCh = "C1_OFFS"
                Case 2
                    tmpCh = "C2_OFFS"
                Case 3
                    tmpCh = "C3_OFFS"
                Case 4
                    tmpCh = "C4_OFFS"
            End Select
            m_dso.SetProperty(tmpCh, Val)
        End Set
    End Property

    ''' <summary>
    ''' Probe key C&lt;index&gt;_PROB, so channel 4 uses C4_PROB.
    ''' </summary>
    Property probe() As String
        Get
            Dim tmpCh As String
            tmpCh = ""
            Select Case m_index
                Case 1
                    tmpCh = "C1_PROB"
                Case 2
                    tmpCh = "C2_PROB"
                Case 3
                    tmpCh = "C3_PROB"
                Case 4
                    tmpCh = "C4_PROB"
            End Select
            probe = m_dso.GetProperty(tmpCh)
        End Get
        Set(ByVal Val As String)
            Dim tmpCh As String
            tmpCh = ""
            Select Case m_index
                Case 1
                    tmpCh = "C1_PROB"
                Case 2
                    tmpCh = "C2_PROB"
                Case 3
                    tmpCh = "C3_PROB"
                Case 4
                    tmpCh = "C4_PROB"
            End Select
            m_dso.SetProperty(tmpCh, Val)
        End Set
    End Property

    ''' <summary>
    ''' Key C&lt;index&gt;_SCAL; memory uses this getter for the waveform's vertical scale.
    ''' </summary>
    Property scale() As String
        Get
            Dim tmpCh As String
            tmpCh = ""
            Select Case m_index
                Case 1
                    tmpCh = "C1_SCAL"
                Case 2
                    tmpCh = "C2_SCAL"
                Case 3
                    tmpCh = "C3_SCAL"
                Case 4
                    tmpCh = "C4_SCAL"
            End Select
            scale = m_dso.GetProperty(tmpCh)
        End Get
        Set(ByVal Val As String)
            Dim tmpCh As String
            tmpCh = ""
            Select Case m_index
                Case 1
                    tmpCh = "C1_SCAL"
                Case 2
                    tmpCh = "C2_SCAL"
                Case 3
                    tmpCh = "C3_SCAL"
                Case 4
                    tmpCh = "C4_SCAL"
            End Select
            m_dso.SetProperty(tmpCh, Val)
        End Set
    End Property


    '获取存储区Memory的数据
    ReadOnly Property datastring() As String
        Get
            ' Each access makes a fresh buffer and a fresh read, and mWave is not touched, so this
            ' does not alter what memory returned.
            Dim DataArr(25000) As Double
            Dim p As Integer
            Dim iLen As Integer
            If m_dso.IsDSO1K() Then
                iLen = m_dso.Read1KData(CStr(m_index), DataArr)
            ElseIf m_dso.IsDSO2K() Then
                iLen = m_dso.Read2KData(CStr(m_index), DataArr)
            End If
            ' A comma follows each sample, so two samples 0.5 and 1.5 give "0.5,1.5," with a
            ' trailing comma, and a read of zero samples leaves the result empty.
            datastring = ""
            For p = 0 To iLen - 1
                ' Double.ToString follows the current culture, so the decimal mark is the
                ' culture's own and may itself be a comma.
                datastring = datastring + DataArr(p).ToString + ","
            Next


        End Get
    End Property

End Class
