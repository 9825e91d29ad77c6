' Gives the cursor source, the two X and two Y cursor positions, their deltas and the X and Y
' display settings as string properties. Each read or write passes a fixed key to the shared
' CDSO's GetProperty or SetProperty, and no value is kept here.
Option Strict Off
Option Explicit On 
Public Class CCursor
    Dim m_dso As CDSO
    ''' <summary>
    ''' Holds the caller's CDSO, and this class keeps no other state.
    ''' </summary>
    Public Sub New(ByVal dso As CDSO)
        m_dso = dso
    End Sub

    Property source As String
        Get
            source = m_dso.GetProperty("CUR_SOUR")
        End Get
        Set(ByVal value As String)
            ' The parentheses make value an expression, so even a ByRef parameter in SetProperty
            ' would receive a copy; the other setters pass value directly.
            m_dso.SetProperty("CUR_SOUR", (value))
        End Set
    End Property
    Property x1position As String
        Get
            x1position = m_dso.GetProperty("X1P")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("X1P", (value))
        End Set
    End Property
    Property x2position As String
        Get
            x2position = m_dso.GetProperty("X2P")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("X2P", value)
        End Set
    End Property
    Property y1position As String
        Get
            y1position = m_dso.GetProperty("Y1P")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("Y1P", value)
        End Set
    End Property
    Property y2position As String
        Get
            y2position = m_dso.GetProperty("Y2P")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("Y2P", value)
        End Set
    End Property
    ''' <summary>
    ''' Deltas use their own keys and are both read and written here; nothing in this class computes
    ''' them from the positions.
    ''' </summary>
    Property xdelta As String
        Get
            xdelta = m_dso.GetProperty("XDEL")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("XDEL", value)
        End Set
    End Property
    Property ydelta As String
        Get
            ydelta = m_dso.GetProperty("YDEL")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("YDEL", value)
        End Set
    End Property
    Property xdisplay As String
        Get
            xdisplay = m_dso.GetProperty("XDIS")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("XDIS", value)
        End Set
    End Property
    Property ydisplay As String
        Get
            ydisplay = m_dso.GetProperty("YDIS")
        End Get
        Set(ByVal value As String)
            m_dso.SetProperty("YDIS", value)
        End Set
    End Property
End Class
