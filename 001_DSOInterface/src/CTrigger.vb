''' <summary>
''' Trigger settings. Each get is one call through CDSO with the key shown.
''' </summary>
Public Class CTrigger
    Dim m_dso As CDSO
    Public Sub New(ByVal dso As CDSO)
        m_dso = dso
    End Sub

    ReadOnly Property level As String
        Get
            level = m_dso.GetProperty("TRIG_LEV")
        End Get
    End Property

End Class
