Namespace FVC3
Partial Class frmGDS
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblCmdTip As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdQuery As System.Windows.Forms.Button
    Friend WithEvents lblQuery As System.Windows.Forms.Label
    Friend WithEvents lblCmd As System.Windows.Forms.Label
    Friend WithEvents pbPut As System.Windows.Forms.Button
    Friend WithEvents pbRemove As System.Windows.Forms.Button
    Friend WithEvents pbRunCmd As System.Windows.Forms.Button
    Friend WithEvents pbClrCmd As System.Windows.Forms.Button
    Friend WithEvents pbSaveCmd As System.Windows.Forms.Button
    Friend WithEvents pbUp As System.Windows.Forms.Button
    Friend WithEvents pbDown As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents plot1 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot2 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot3 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot4 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot5 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot6 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot7 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot8 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot9 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot10 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents tmData As System.Windows.Forms.Timer
    Friend WithEvents lblGW As System.Windows.Forms.LinkLabel
    Friend WithEvents lsvCmd As System.Windows.Forms.ListView
    Friend WithEvents pbRoomIn As System.Windows.Forms.Button
    Friend WithEvents dlgPreview As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents dlgPrint As System.Windows.Forms.PrintDialog
    Friend WithEvents imglistGDS As System.Windows.Forms.ImageList
    Friend WithEvents printDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents pbClear As System.Windows.Forms.Button
    Friend WithEvents plotRoom As NationalInstruments.UI.WaveformPlot
    Friend WithEvents txtSave As System.Windows.Forms.RichTextBox
    Friend WithEvents gbSource As System.Windows.Forms.GroupBox

    Friend WithEvents X_500 As NationalInstruments.UI.XAxis
    Friend WithEvents X_5000 As NationalInstruments.UI.XAxis
    Friend WithEvents X_12500 As NationalInstruments.UI.XAxis
    Friend WithEvents X_25000 As NationalInstruments.UI.XAxis
    Friend WithEvents X_10000 As NationalInstruments.UI.XAxis
    Friend WithEvents X_2500 As NationalInstruments.UI.XAxis
    Friend WithEvents X_1000 As NationalInstruments.UI.XAxis
    Friend WithEvents pbSaveAsTxt As System.Windows.Forms.Button
    Friend WithEvents trackPlot As System.Windows.Forms.TrackBar
    Friend WithEvents pbCopyTxt As System.Windows.Forms.Button
    Friend WithEvents pbCopyImg As System.Windows.Forms.Button
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblSoftVer As System.Windows.Forms.Label
    Friend WithEvents lblFirmVer As System.Windows.Forms.Label
    Friend WithEvents pbDelete As System.Windows.Forms.Button
    Friend WithEvents XyPointAnnotation1 As NationalInstruments.UI.XYPointAnnotation
    Friend WithEvents XyPointAnnotation2 As NationalInstruments.UI.XYPointAnnotation
    Friend WithEvents XyPointAnnotation3 As NationalInstruments.UI.XYPointAnnotation
    Friend WithEvents XyPointAnnotation4 As NationalInstruments.UI.XYPointAnnotation
    Friend WithEvents XyPointAnnotation5 As NationalInstruments.UI.XYPointAnnotation
    Friend WithEvents cbCursor As System.Windows.Forms.CheckBox
    Friend WithEvents X_Room As NationalInstruments.UI.XAxis
    Friend WithEvents pbPlotLeft As System.Windows.Forms.Button
    Friend WithEvents pbPlotRight As System.Windows.Forms.Button
    Friend WithEvents lblRight As System.Windows.Forms.Label
    Friend WithEvents lblLeft As System.Windows.Forms.Label
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents lblSerial As System.Windows.Forms.Label
    Friend WithEvents gbRec As System.Windows.Forms.GroupBox
    Friend WithEvents rbImage As System.Windows.Forms.RadioButton
    Friend WithEvents rbFull As System.Windows.Forms.RadioButton
    Friend WithEvents gbInkSaver As System.Windows.Forms.GroupBox
    Friend WithEvents rbInkSaverYes As System.Windows.Forms.RadioButton
    Friend WithEvents rbInkSaverNo As System.Windows.Forms.RadioButton
    Friend WithEvents lblClock As System.Windows.Forms.Label
    Protected Friend WithEvents pageData As System.Windows.Forms.TabPage
    Protected Friend WithEvents pbCH10 As System.Windows.Forms.Button
    Protected Friend WithEvents pbCH9 As System.Windows.Forms.Button
    Protected Friend WithEvents pbCH8 As System.Windows.Forms.Button
    Protected Friend WithEvents pbCH7 As System.Windows.Forms.Button
    Protected Friend WithEvents pbCH6 As System.Windows.Forms.Button
End Class
End Namespace
