' Wraps the scope's acquisition settings and screen capture around a shared CDSO. Mode, average
' and length are read and written by key through m_dso.GetProperty and SetProperty. The ink flag
' goes straight to m_dso.InkSave, and capture calls m_dso.ReadImg. Nothing is cached, so each
' property read is a fresh query.
Option Strict Off
Option Explicit On 
Imports System.Drawing
Imports System.Drawing.Imaging
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class CAcquire
    Dim m_dso As CDSO
    Private s As String
    Dim m_channel As Integer
    Dim m_image As CWaveImage

    ''' <summary>
    ''' Channel starts at 1, and m_image is created once here and reused by every image read.
    ''' </summary>
    Sub New(ByVal dso As CDSO)
        m_dso = dso
        m_channel = 1
        m_image = New CWaveImage
    End Sub

    '通道
    Property channel() As Integer
        Get
            channel = m_channel
        End Get
        Set(ByVal Val As Integer)
            ' This value is only stored in this object; setting it sends nothing to the scope.
            m_channel = Val

        End Set
    End Property
    '采样模式
    Property mode() As String
        Get
            mode = m_dso.GetProperty("MOD")
        End Get
        Set(ByVal Val As String)
            m_dso.SetProperty("MOD", Val)
        End Set
    End Property
    '平均次数
    Property average() As String
        Get
            average = m_dso.GetProperty("AVER")
        End Get
        Set(ByVal Val As String)
            m_dso.SetProperty("AVER", Val)
        End Set
    End Property

    '采样长度
    Property length() As String
        Get
            length = m_dso.GetProperty("LENG")
        End Get
        Set(ByVal Val As String)
            m_dso.SetProperty("LENG", Val)
        End Set
    End Property

    '采样波图的墨水属性
    Property imageinksaved() As Boolean
        Get
            imageinksaved = m_dso.InkSave
        End Get
        Set(ByVal Val As Boolean)
            m_dso.InkSave = Val
        End Set
    End Property

    '获取波形图片
    ReadOnly Property image() As CWaveImage
        Get
            ' Each read overwrites the one shared CWaveImage and returns it, so a reference kept
            ' from an earlier read shows the newest capture.
            m_image.readimage = m_dso.ReadImg()
            m_image.inksaved = imageinksaved
            image = m_image
        End Get
    End Property

    ''' <summary>
    ''' Reads a fresh bitmap from the scope, writes it to sName and releases it; True is returned
    ''' once Save completes.
    ''' </summary>
    Public Function SaveImage(ByVal sName As String) As Boolean
        Dim bm As Bitmap
        bm = m_dso.ReadImg()
        bm.Save(sName)
        bm.Dispose()
        Return True
    End Function


End Class
