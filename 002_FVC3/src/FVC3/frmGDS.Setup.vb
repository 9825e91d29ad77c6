' Declares the shared state of frmGDS (enums, buffers and flags used across its partial files) and
' its constructor. The constructor may start a hidden helper process, builds the designer
' controls, then runs InitialFVC and ScanDSO in that order. Dispose releases the designer's
' component container before the base form.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Math
Imports Microsoft.VisualBasic
Imports BytescoutScreenCapturingLib


Namespace FVC3
Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Field initializers run inside New, right after MyBase.New and before the Win7 check.
    ''' </summary>
    Dim capturer As CapturerClass = New CapturerClass
#Region " 变量 "
#Region " DSO "
    ' XRange values are indexes into waveDSO.XAxes, in the designer's order.
    Enum XRange
        X_250 = 0
        X_500 = 1
        X_1000 = 2
        X_1250 = 3
        X_2500 = 4
        X_4000 = 5
        X_5000 = 6
        X_6250 = 7
        X_10000 = 8
        X_12500 = 9
        X_25000 = 10
    End Enum
    ' WorkItem values are the tabDSO page indexes; each must stay a single digit (see GetMsg).
    Enum WorkItem
        g_Connect = 0
        g_ReadImg = 1
        g_ReadData = 2
        g_Command = 3
        g_LongMemory = 4
    End Enum
    Enum Mode
        IdleMode = 0
        HideMode = 1
    End Enum
    Enum Direction
        g_Left = 0
        g_Right = 1
    End Enum
    Enum UnitType
        g_Freq = 0
        g_Sec = 1
        g_Vol = 2
    End Enum

    ' String/Message
    Dim g_strMsg(100) As String
    Dim iDSOPort(10) As Integer
    Dim g_PlotXRange(11) As XRange
    ''' <summary>
    ''' VB bounds are inclusive, so this holds 2,000,001 Doubles, about 16 MB allocated with every
    ''' form.
    ''' </summary>
    Dim g_dData(2000000) As Double          ' 用于存放示波器采集过来的数据
    Public g_DSO_sampleInterval As Double
    Public g_bScreenshot As Integer
    Dim g_dYPlotPos(10) As Double
    Public g_iPannel As Integer

    '示波器子菜单
    Dim msgList As New ArrayList
    '示波器长存储标识
    Dim g_bplotFlag As Boolean
    '示波器长存储内存数据标识
    Dim g_bReplayFlag As Boolean
    '示波器长存储读取长度
    Dim g_iReplayLen As Long
    '示波器帮助菜单标识
    Dim g_bHelpFormOpened As Boolean
#End Region
#End Region

#Region " Windows 窗体设计器生成的代码 "

    Public Sub New()

        MyBase.New()

        ' The helper starts only when IsWin7 returns True and the file sits beside the executable.
        ' Shell launches it hidden and returns without waiting.
        If IsWin7() Then
            Dim ProcfilePath As String = Application.StartupPath & "\Encoder_en.exe"
            If FileIO.FileSystem.FileExists(ProcfilePath) Then
                Shell(ProcfilePath, AppWinStyle.Hide)
            End If
        End If
        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        '在 InitializeComponent() 调用之后添加任何初始化
        InitialFVC()
        ' ScanDSO runs last, after InitialFVC has finished.
        ScanDSO()
    End Sub

    '窗体重写 dispose 以清理组件列表。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True, but the base Dispose always
        ' runs.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Windows 窗体设计器所必需的

#End Region
End Class
End Namespace
