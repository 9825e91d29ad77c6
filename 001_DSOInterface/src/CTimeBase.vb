''' <summary>
''' Time base settings. Each get or set is one call through CDSO with the key shown.
''' </summary>
Public Class CTimeBase
    Dim m_dso As CDSO
    Public Sub New(ByVal dso As CDSO)
        m_dso = dso
    End Sub

    Property scale As String
        Get
            scale = m_dso.GetProperty("TIM_SCAL")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("TIM_SCAL", value)
        End Set
    End Property

    Property delay As String
        Get
            delay = m_dso.GetProperty("TIM_DEL")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("TIM_DEL", value)
        End Set
    End Property

    Property sweep As String
        Get
            sweep = m_dso.GetProperty("TIM_SWE")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("TIM_SWE", value)
        End Set
    End Property

End Class
