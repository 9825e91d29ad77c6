''' <summary>
''' Time base settings. Each get is one call through CDSO with the key shown.
''' </summary>
Public Class CTimeBase
    Dim m_dso As CDSO
    Public Sub New(ByVal dso As CDSO)
        m_dso = dso
    End Sub

    ReadOnly Property scale As String
        Get
            scale = m_dso.GetProperty("TIM_SCAL")
        End Get
    End Property

    ReadOnly Property delay As String
        Get
            delay = m_dso.GetProperty("TIM_DEL")
        End Get
    End Property

    ReadOnly Property sweep As String
        Get
            sweep = m_dso.GetProperty("TIM_SWE")
        End Get
    End Property

End Class
