' Stand-in for the screen recorder (a COM video capturer) that the app drives while recording the scope
' screen. It keeps only the members the app uses. Run grabs the capture rectangle of the screen five
' times a second; Stop writes the frames to OutputFileName as PNG images one after another (no video).

Public Enum CaptureAreaType
    catEntireScreen = 0
    catSelectedArea = 1
End Enum

Public Class CapturerClass
    Public CapturingType As CaptureAreaType
    Public OutputFileName As String
    Public OutputWidth As Integer
    Public OutputHeight As Integer
    Public CaptureMouseCursor As Boolean
    Public RegistrationName As String
    Public RegistrationKey As String
    Public CaptureRectLeft As Integer
    Public CaptureRectTop As Integer
    Public CaptureRectWidth As Integer
    Public CaptureRectHeight As Integer

    Private m_Frames As New List(Of Byte())
    Private m_Timer As Threading.Timer

    Public Sub Run()
        m_Frames.Clear()
        m_Timer = New Threading.Timer(AddressOf Grab, Nothing, 0, 200)
    End Sub

    Public Sub [Stop]()
        SyncLock m_Frames
            If m_Timer IsNot Nothing Then m_Timer.Dispose()
            m_Timer = Nothing
            Using fs As New FileStream(OutputFileName, FileMode.Create)
                For Each f As Byte() In m_Frames
                    fs.Write(f, 0, f.Length)
                Next
            End Using
            m_Frames.Clear()
        End SyncLock
    End Sub

    Private Sub Grab(ByVal state As Object)
        SyncLock m_Frames
            If m_Timer Is Nothing Then Exit Sub
            Dim r As Rectangle = New Rectangle(CaptureRectLeft, CaptureRectTop, CaptureRectWidth, CaptureRectHeight)
            If CapturingType = CaptureAreaType.catEntireScreen Then r = Windows.Forms.Screen.PrimaryScreen.Bounds
            Using bmp As New Bitmap(r.Width, r.Height)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.CopyFromScreen(r.Location, Point.Empty, r.Size)
                End Using
                Dim w As Integer = If(OutputWidth > 0, OutputWidth, r.Width)
                Dim h As Integer = If(OutputHeight > 0, OutputHeight, r.Height)
                Using frame As New Bitmap(bmp, w, h), ms As New MemoryStream
                    frame.Save(ms, Imaging.ImageFormat.Png)
                    m_Frames.Add(ms.ToArray)
                End Using
            End Using
        End SyncLock
    End Sub
End Class
