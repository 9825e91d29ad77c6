Imports System.IO

Namespace FVC3
''' <summary>
''' Polls every second for "~tmp" in the working directory. Shown on the read thread with the main
''' form as its Owner. Cancel, while the owner's g_iTrig is 0, sets it to 2, which ends WaitInput.
''' </summary>
Public Class dlgMsg
    Private Sub pbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCancel.Click
        Dim main As frmGDS = Owner
        If main.g_iTrig = 0 Then main.g_iTrig = 2 : Me.Close()
    End Sub

    Private Sub tmCheck_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmCheck.Tick

        If File.Exists("~tmp") Then
            Me.Close()
        End If


    End Sub
End Class
End Namespace
