Option Strict Off
Option Explicit On 
''' <summary>
''' Display settings. Each get or set is one call through CDSO with the key shown, and the text
''' value is not checked here.
''' </summary>
Public Class CDisplay
    ''' <summary>
    ''' Set only in the constructor, so every property here reads and writes through this same CDSO.
    ''' </summary>
    Dim m_dso As CDSO
    ''' <summary>
    ''' The dso argument is stored as given, with no check for Nothing; a Nothing value only
    ''' surfaces when a property is first read or written.
    ''' </summary>
    Public Sub New(ByVal dso As CDSO)
        m_dso = dso
    End Sub

    Property contrast As String
        Get
            ' The value is returned by assigning to the property name rather than with Return, and
            ' whatever GetProperty gives back is passed on unchanged.
            contrast = m_dso.GetProperty("CONT")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("CONT", value)
        End Set
    End Property

    Property graticule As String
        Get
            graticule = m_dso.GetProperty("GRAT")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("GRAT", value)
        End Set
    End Property

    Property waveform As String
        Get
            waveform = m_dso.GetProperty("WAVE")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("WAVE", value)
        End Set
    End Property

    Property accumulate As String
        Get
            accumulate = m_dso.GetProperty("ACC")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("ACC", value)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same pattern as the other properties, so adding a setting means copying one
    ''' block with a new key.
    ''' </summary>
    Property output As String
        Get
            output = m_dso.GetProperty("OUT")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("OUT", value)
        End Set
    End Property

End Class
