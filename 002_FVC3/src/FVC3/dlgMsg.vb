Imports System.IO

Namespace FVC3
''' <summary>
''' Polls every second for "~tmp" in the working directory. Cancel closes only while frmGDS.g_iTrig
''' is 0.
''' </summary>
Public Class dlgMsg
    Private Sub pbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCancel.Click
        If frmGDS.g_iTrig = 0 Then Me.Close()
    End Sub

    Private Sub tmCheck_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmCheck.Tick

        If File.Exists("~tmp") Then
            Me.Close()
        End If


    End Sub
End Class
End Namespace
