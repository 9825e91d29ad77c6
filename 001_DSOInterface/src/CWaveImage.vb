Imports System.Drawing

''' <summary>
''' The scope's screen image as CAcquire.image reads it, with the ink-save setting it was read with.
''' </summary>
Public Class CWaveImage
    Public readimage As Bitmap
    Public inksaved As Boolean
End Class
