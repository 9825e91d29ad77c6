''' <summary>
''' Trigger settings. Each get or set is one call through CDSO with the key shown.
''' </summary>
Public Class CTrigger
    Dim m_dso As CDSO
    Public Sub New(ByVal dso As CDSO)
        m_dso = dso
    End Sub

    Property level As String
        Get
            level = m_dso.GetProperty("TRIG_LEV")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("TRIG_LEV", value)
        End Set
    End Property

End Class
