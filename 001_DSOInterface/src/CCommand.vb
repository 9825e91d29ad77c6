Option Strict Off
Public Class CCommand
    Dim m_dso As CDSO
    Public m_name As String
    Public m_cmd As String
    Public m_tip As String
    Public m_description As String
    Public m_max As Integer
    Public m_min As Integer
    Public m_valueset As ArrayList
    Sub New(ByVal dso As CDSO)
        m_dso = dso
        Me.m_valueset = New ArrayList
    End Sub

    ''' <summary>
    ''' With a value set, the reply is an integer offset by m_min into the list: m_min 1 and reply
    ''' "3" give m_valueset(2). A reply outside that range throws.
    ''' </summary>
    Public Function GetProperty() As String
        Dim tmpVal As String
        Dim n As Integer
        tmpVal = m_dso.SendCmd(m_cmd, True)
        If (m_valueset.Count > 0) Then
            n = CInt(tmpVal) - m_min
            tmpVal = CStr(m_valueset(n))
            tmpVal = tmpVal.Trim()
        End If
        Return tmpVal
    End Function

    ''' <summary>
    ''' Numeric text goes out unchanged; other text is sent as its list position plus m_min, so the
    ''' third entry with m_min 1 sends 3. Text not in the list, or any exception, returns False.
    ''' </summary>
    Public Function SetProperty(ByVal value As String) As Boolean
        Dim n As Integer
        Dim m As Integer
        Dim cmd As String

        Try
            If IsNumeric(value) Then
                cmd = Me.m_cmd + " " + value
            Else
                For n = 0 To m_valueset.Count - 1
                    If (value = m_valueset(n)) Then
                        Exit For
                    End If
                Next
                If n = m_valueset.Count Then Return False
                m = n + m_min
                cmd = Me.m_cmd + " " + m.ToString
            End If
            m_dso.SendCmd(cmd, False)
            SetProperty = True
        Catch ex As Exception
            SetProperty = False
        End Try

    End Function

End Class
