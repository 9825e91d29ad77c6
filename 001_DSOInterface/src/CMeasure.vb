''' <summary>
''' Measurements of the scope; CDSO creates it, and no member is called yet.
''' </summary>
Public Class CMeasure
    Dim m_dso As CDSO
    Public Sub New(ByVal dso As CDSO)
        m_dso = dso
    End Sub
End Class
