' Holds the state shared across the partial frmGDS form: flags for the connection, read and record
' states, two worker Thread references, the DSO interface object and its selection index, the
' capture-area sizes, the XML navigation objects, the collections of checkboxes and progress bars,
' and the references to every control and graph axis. Option Strict On forbids implicit narrowing
' conversions and late binding, so any conversion between these Integer, Double, Date and String
' fields must be written out with an explicit cast.
Option Strict On
Option Explicit On 

Imports Microsoft.VisualBasic.DateAndTime
Imports System.Drawing.Printing
Imports System.Threading
Imports System.Text
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.Win32
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Net.Dns
Imports System.Net.Sockets
Imports System.Net.Mail

Namespace FVC3
Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form

#Region "GraphData"
    ''' <summary>
    ''' Visual Basic starts Boolean fields as False, Integer and Double fields as 0, and Date as its
    ''' minimum value, so every flag and counter below begins cleared until some method sets it.
    ''' </summary>
    Private bConnect As Boolean
    Private bRead As Boolean
    Private bRec As Boolean
    Private bWorking As Boolean
    ''' <summary>
    ''' A Thread field stays Nothing until a thread object is assigned to it, so any code that
    ''' joins, aborts or checks a thread here must handle the Nothing case first.
    ''' </summary>
    Private ReadThread As Thread            'Condition Read Thread
    Private WaitThread As Thread            'for DSO Read thread

    ''' <summary>
    ''' Because this field is WithEvents, assigning a different CDSO instance detaches the
    ''' Handles-bound methods from the old object and attaches them to the new one, and setting it
    ''' to Nothing stops event delivery. Being Public, code outside the form can also replace it.
    ''' </summary>
    Public WithEvents g_DSO As DSOInterface.CDSO   'Event to Get DSO's Data
    Public g_iSelectDSO As Integer                  'Current Selecated DSO Index
    Private g_iWorkItem As WorkItem   'Working Status
    Private g_DSOMode As Mode                   'Working Mode
    Public g_iTrig As Integer                       'external trigger status for trace form
    Private iPortCnt As Integer             'connected DSO count
    Private strTmpFile As String            'DSO Video Config file
    ''' <summary>
    ''' These four integers and the four preview integers after them start at zero, so a capture
    ''' area that is never set has zero width and height.
    ''' </summary>
    Private iX As Integer   'Area for show Capture
    Private iY As Integer
    Private iWidth As Integer
    Private iHeight As Integer
    Private ipX As Integer   'Area for show Capture of Preview window
    Private ipY As Integer
    Private ipWidth As Integer
    Private ipHeight As Integer
    Private g_bFull As Boolean          'Area Capture mode
    Public g_bmpDSO As Bitmap           'Bitmap in DSO wave screen
    Private g_InkSaver As Boolean       'Store Ink Saver Status
    Private g_RecTime As Date           'for Record status updata
    Private g_iRecImg As Integer        'Capture image Count
    ''' <summary>
    ''' XPathDocument is a read-only store, and a navigator created from it can only read, so these
    ''' two fields cannot hold edits to the XML data.
    ''' </summary>
    Private xpathDoc As XPath.XPathDocument    'Save Glassware Data in xml file
    Private xmlNav As XPath.XPathNavigator     'Save Glassware Data in xml file
    Private g_iDataCnt As Integer
    Private g_iSelectPlot As Integer                  'Current Selecated Plot Index
    Private g_bRoom As Boolean          'Use in Plot Room
    ''' <summary>
    ''' Microsoft.VisualBasic.Collection indexes from 1, not 0, so loops over this collection and
    ''' the three below must count from 1 to Count.
    ''' </summary>
    Private g_TraceCollection As Collection   'Collection of Checkbox
    Private g_LMTraceCollection As Collection   'Collection of Long Memory Check
    ''' <summary>
    ''' Both values are Double, so any conversion to an Integer pixel or sample index must be
    ''' explicit under Option Strict.
    ''' </summary>
    Private g_dXPlotPos As Double       'Save current X position
    Private g_dPlotLen As Double        'Save Current X length
    Private g_strReadCH As String       'Current Read Channel
    Private g_CBCollection As Collection   'Collecion of Checkbox connected with ShowData
    Private g_PBCollection As Collection   'Collecion of Progressbar connected with ShowData
    Private g_TrackDisable As Boolean                  'Track Plot Lock
    Private g_bKnobWave As Boolean
    Private g_bReadOK As Boolean
    Private g_iCmdCnt As Integer
    Public g_iSelectItem As Integer
#End Region
#Region "windows designer"

    ''' <summary>
    ''' Friend WithEvents control fields let methods in this class bind to control events through
    ''' Handles clauses, and these fields stay Nothing until they are assigned.
    ''' </summary>
    Friend WithEvents pbWaveUp As System.Windows.Forms.Button
    Friend WithEvents pbWaveDown As System.Windows.Forms.Button
    Friend WithEvents lblWavePos As System.Windows.Forms.Label
    ''' <summary>
    ''' The form keeps several XAxis fields with different name suffixes next to the graphs, and
    ''' each stays a separate axis object.
    ''' </summary>
    Friend WithEvents X_250 As NationalInstruments.UI.XAxis
    Friend WithEvents gbSameAsScope As System.Windows.Forms.GroupBox
    Friend WithEvents cbPosition As System.Windows.Forms.CheckBox
    Friend WithEvents cbTimeBase As System.Windows.Forms.CheckBox
    Friend WithEvents pbLoadCmd As System.Windows.Forms.Button
    Friend WithEvents imgVirtual As System.Windows.Forms.PictureBox
    Friend WithEvents lblPos As System.Windows.Forms.Label
    Friend WithEvents X_1M As NationalInstruments.UI.XAxis
    Friend WithEvents X_2M As NationalInstruments.UI.XAxis
    Friend WithEvents pbTraceForm As System.Windows.Forms.Button
    Friend WithEvents cbLM As System.Windows.Forms.CheckBox
    Friend WithEvents pbScan2 As System.Windows.Forms.Button
    Friend WithEvents pageLM As System.Windows.Forms.TabPage
    Friend WithEvents lblDelta As System.Windows.Forms.Label
    Friend WithEvents pbLMLoad As System.Windows.Forms.Button
    Friend WithEvents pBarLMCH2 As System.Windows.Forms.ProgressBar
    Friend WithEvents pBarLMCH1 As System.Windows.Forms.ProgressBar
    Friend WithEvents cbLMCH1 As System.Windows.Forms.CheckBox
    Friend WithEvents cbLMCH2 As System.Windows.Forms.CheckBox
    Friend WithEvents pbRange As System.Windows.Forms.Button
    Friend WithEvents pbZoom As System.Windows.Forms.Button
    Friend WithEvents pbOriginal As System.Windows.Forms.Button
    Friend WithEvents pbCursor As System.Windows.Forms.Button
    Friend WithEvents pbPan As System.Windows.Forms.Button
    ''' <summary>
    ''' Two graph plots, two Y axes and two XYCursor objects sit beside the long-memory graph, and
    ''' each is declared WithEvents so its events can be handled here as well.
    ''' </summary>
    Friend WithEvents waveLongMemory As NationalInstruments.UI.WindowsForms.WaveformGraph
    Friend WithEvents XyCursor1 As NationalInstruments.UI.XYCursor
    Friend WithEvents LMPlot1 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents X As NationalInstruments.UI.XAxis
    Friend WithEvents Y1 As NationalInstruments.UI.YAxis
    Friend WithEvents XyCursor2 As NationalInstruments.UI.XYCursor
    Friend WithEvents LMPlot2 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents Y2 As NationalInstruments.UI.YAxis

    ''' <summary>
    ''' This Public Boolean can be read and written from outside the form and sits apart from the
    ''' cbRepeat checkbox state, so the two values can differ unless code copies one into the other.
    ''' </summary>
    Public g_bRepeat As Boolean

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents pageDisplay As System.Windows.Forms.TabPage
    Friend WithEvents pageConnect As System.Windows.Forms.TabPage
    Friend WithEvents pbScan As System.Windows.Forms.Button
    Friend WithEvents listDSO As System.Windows.Forms.ListBox
    Friend WithEvents pictureDSO As System.Windows.Forms.PictureBox
    Friend WithEvents tabDSO As System.Windows.Forms.TabControl
    Friend WithEvents imglistDSO As System.Windows.Forms.ImageList
    Friend WithEvents listMsg As System.Windows.Forms.ListBox
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents barRec As System.Windows.Forms.ProgressBar
    Friend WithEvents lblRec As System.Windows.Forms.Label
    Friend WithEvents ttFVC As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' ContextMenu and MenuItem are the older Windows Forms menu classes, and menu item clicks
    ''' arrive as MenuItem.Click events.
    ''' </summary>
    Friend WithEvents cmDSO As System.Windows.Forms.ContextMenu
    Friend WithEvents miRead As System.Windows.Forms.MenuItem
    Friend WithEvents miStop As System.Windows.Forms.MenuItem
    Friend WithEvents miRec As System.Windows.Forms.MenuItem
    Friend WithEvents miRecStop As System.Windows.Forms.MenuItem
    Friend WithEvents miSave As System.Windows.Forms.MenuItem
    Friend WithEvents miPrint As System.Windows.Forms.MenuItem
    Friend WithEvents axisY As NationalInstruments.UI.YAxis
    Friend WithEvents waveDSO As NationalInstruments.UI.WindowsForms.WaveformGraph
    Friend WithEvents pbVirtualPanel As System.Windows.Forms.Button
    Friend WithEvents treeCmd As System.Windows.Forms.TreeView
    Friend WithEvents lblCmdHead As System.Windows.Forms.Label
    Friend WithEvents cmdSend As System.Windows.Forms.Button
    Friend WithEvents pageCommand As System.Windows.Forms.TabPage
    Friend WithEvents txtCmd As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pbRead As System.Windows.Forms.Button
    Friend WithEvents pbStopRead As System.Windows.Forms.Button
    Friend WithEvents pbRec As System.Windows.Forms.Button
    Friend WithEvents pbRecStop As System.Windows.Forms.Button
    Friend WithEvents pbPrint As System.Windows.Forms.Button
    Friend WithEvents pbSave As System.Windows.Forms.Button
    Friend WithEvents pbScreen As System.Windows.Forms.Button
    Friend WithEvents pbClose As System.Windows.Forms.Button
    Friend WithEvents lblCmdDes As System.Windows.Forms.Label
    Friend WithEvents X_4000 As NationalInstruments.UI.XAxis
    Friend WithEvents pbSendMail As System.Windows.Forms.Button
    Friend WithEvents cbRepeat As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The four channel checkboxes and the four channel progress bars form matching sets, and the
    ''' two collection fields above exist to hold such controls.
    ''' </summary>
    Friend WithEvents cbCH1 As System.Windows.Forms.CheckBox
    Friend WithEvents cbCH2 As System.Windows.Forms.CheckBox
    Friend WithEvents cbCH3 As System.Windows.Forms.CheckBox
    Friend WithEvents cbCH4 As System.Windows.Forms.CheckBox
    Friend WithEvents pBarCH1 As System.Windows.Forms.ProgressBar
    Friend WithEvents pBarCH2 As System.Windows.Forms.ProgressBar
    Friend WithEvents pBarCH3 As System.Windows.Forms.ProgressBar
    Friend WithEvents pBarCH4 As System.Windows.Forms.ProgressBar
    Friend WithEvents pbLoadData As System.Windows.Forms.Button
    Friend WithEvents cbSameAsScope As System.Windows.Forms.CheckBox
    Friend WithEvents X_6250 As NationalInstruments.UI.XAxis
    Friend WithEvents X_1250 As NationalInstruments.UI.XAxis
    Friend WithEvents cmCH As System.Windows.Forms.ContextMenu
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' A ListView shows its rows only after items are added to its Items collection, and the
    ''' columns of a details view need to be defined before that.
    ''' </summary>
    Friend WithEvents lsvStatus As System.Windows.Forms.ListView
    Friend WithEvents gbH As System.Windows.Forms.GroupBox
    Friend WithEvents cmCH2 As System.Windows.Forms.ContextMenu
#End Region

End Class
End Namespace
