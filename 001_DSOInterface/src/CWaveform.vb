''' <summary>
''' One channel's waveform as CChannel.memory reads it: the settings at the time of the read and
''' the samples. data grows as samples are written, so it holds 25001 samples and more.
''' </summary>
Public Class CWaveform
    Private m_data(25000) As Double

    Public channel As String
    Public triglevel As String
    Public verticalposition As String
    Public verticalscale As String
    Public horizontalscale As String
    Public horizontalposition As String
    Public horizontalmode As String
    Public firmwarever As String
    Public gettimestamp As String
    Public dsotype As String
    Public resolution As String
    ''' <summary>Number of valid entries in data.</summary>
    Public length As Integer

    Property data(ByVal index As Integer) As Double
        Get
            data = m_data(index)
        End Get
        Set(ByVal value As Double)
            If index >= m_data.Length Then ReDim Preserve m_data(2 * index)
            m_data(index) = value
        End Set
    End Property

End Class
