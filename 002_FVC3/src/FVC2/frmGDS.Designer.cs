using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Drawing.Printing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace FVC2
{
    public partial class frmGDS : System.Windows.Forms.Form
    {
        internal virtual System.Windows.Forms.Button pbSave
        {
            get { return _pbSave; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbSave != null)
                    _pbSave.Click -= pbSave_Click;
                _pbSave = value;
                if (_pbSave != null)
                    _pbSave.Click += pbSave_Click;
            }
        }

        internal virtual System.Windows.Forms.Button pbScreen
        {
            get { return _pbScreen; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbScreen != null)
                    _pbScreen.Click -= pbScreen_Click;
                _pbScreen = value;
                if (_pbScreen != null)
                    _pbScreen.Click += pbScreen_Click;
            }
        }

        internal virtual System.Windows.Forms.Button pbClose
        {
            get { return _pbClose; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbClose != null)
                    _pbClose.Click -= pbClose_Click;
                _pbClose = value;
                if (_pbClose != null)
                    _pbClose.Click += pbClose_Click;
            }
        }

        internal virtual System.Windows.Forms.Label lblCmdDes
        {
            get { return _lblCmdDes; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblCmdDes = value;
            }
        }

        internal virtual System.Windows.Forms.Label Label1
        {
            get { return _Label1; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label1 = value;
            }
        }

        internal virtual System.Windows.Forms.Label lblCmdTip
        {
            get { return _lblCmdTip; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_lblCmdTip != null)
                    _lblCmdTip.DoubleClick -= lblCmdTip_DoubleClick;
                _lblCmdTip = value;
                if (_lblCmdTip != null)
                    _lblCmdTip.DoubleClick += lblCmdTip_DoubleClick;
            }
        }

        internal virtual System.Windows.Forms.Label Label3
        {
            get { return _Label3; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label3 = value;
            }
        }

        internal virtual System.Windows.Forms.Button cmdQuery
        {
            get { return _cmdQuery; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_cmdQuery != null)
                    _cmdQuery.Click -= cmdQuery_Click;
                _cmdQuery = value;
                if (_cmdQuery != null)
                    _cmdQuery.Click += cmdQuery_Click;
            }
        }

        internal virtual System.Windows.Forms.Label lblQuery
        {
            get { return _lblQuery; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblQuery = value;
            }
        }

        internal virtual System.Windows.Forms.Label lblCmd
        {
            get { return _lblCmd; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblCmd = value;
            }
        }

        internal virtual System.Windows.Forms.Button pbPut
        {
            get { return _pbPut; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbPut != null)
                    _pbPut.Click -= pbPut_Click;
                _pbPut = value;
                if (_pbPut != null)
                    _pbPut.Click += pbPut_Click;
            }
        }

        internal virtual System.Windows.Forms.Button pbRemove
        {
            get { return _pbRemove; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbRemove != null)
                    _pbRemove.Click -= pbRemove_Click;
                _pbRemove = value;
                if (_pbRemove != null)
                    _pbRemove.Click += pbRemove_Click;
            }
        }

        internal virtual System.Windows.Forms.Button pbRunCmd
        {
            get { return _pbRunCmd; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbRunCmd != null)
                    _pbRunCmd.Click -= pbRunCmd_Click;
                _pbRunCmd = value;
                if (_pbRunCmd != null)
                    _pbRunCmd.Click += pbRunCmd_Click;
            }
        }

        internal virtual System.Windows.Forms.Button pbClrCmd
        {
            get { return _pbClrCmd; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbClrCmd != null)
                    _pbClrCmd.Click -= pbClrCmd_Click;
                _pbClrCmd = value;
                if (_pbClrCmd != null)
                    _pbClrCmd.Click += pbClrCmd_Click;
            }
        }

        internal virtual System.Windows.Forms.Button pbSaveCmd
        {
            get { return _pbSaveCmd; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbSaveCmd != null)
                    _pbSaveCmd.Click -= pbSaveCmd_Click;
                _pbSaveCmd = value;
                if (_pbSaveCmd != null)
                    _pbSaveCmd.Click += pbSaveCmd_Click;
            }
        }

        internal virtual System.Windows.Forms.Button pbUp
        {
            get { return _pbUp; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbUp != null)
                    _pbUp.Click -= pbUp_Click;
                _pbUp = value;
                if (_pbUp != null)
                    _pbUp.Click += pbUp_Click;
            }
        }

        internal virtual System.Windows.Forms.Button pbDown
        {
            get { return _pbDown; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbDown != null)
                    _pbDown.Click -= pbDown_Click;
                _pbDown = value;
                if (_pbDown != null)
                    _pbDown.Click += pbDown_Click;
            }
        }

        internal virtual System.Windows.Forms.GroupBox GroupBox2
        {
            get { return _GroupBox2; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _GroupBox2 = value;
            }
        }
        internal virtual NationalInstruments.UI.WaveformPlot plot1
        {
            get { return _plot1; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _plot1 = value;
            }
        }

        internal virtual NationalInstruments.UI.WaveformPlot plot2
        {
            get { return _plot2; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _plot2 = value;
            }
        }

        internal virtual NationalInstruments.UI.WaveformPlot plot3
        {
            get { return _plot3; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _plot3 = value;
            }
        }

        internal virtual NationalInstruments.UI.WaveformPlot plot4
        {
            get { return _plot4; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _plot4 = value;
            }
        }

        internal virtual NationalInstruments.UI.WaveformPlot plot5
        {
            get { return _plot5; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _plot5 = value;
            }
        }

        internal virtual NationalInstruments.UI.WaveformPlot plot6
        {
            get { return _plot6; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _plot6 = value;
            }
        }

        internal virtual NationalInstruments.UI.WaveformPlot plot7
        {
            get { return _plot7; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _plot7 = value;
            }
        }

        internal virtual NationalInstruments.UI.WaveformPlot plot8
        {
            get { return _plot8; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _plot8 = value;
            }
        }

        internal virtual NationalInstruments.UI.WaveformPlot plot9
        {
            get { return _plot9; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _plot9 = value;
            }
        }

        internal virtual NationalInstruments.UI.WaveformPlot plot10
        {
            get { return _plot10; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _plot10 = value;
            }
        }

        internal virtual System.Windows.Forms.Timer tmData
        {
            get { return _tmData; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_tmData != null)
                    _tmData.Tick -= tmData_Tick;
                _tmData = value;
                if (_tmData != null)
                    _tmData.Tick += tmData_Tick;
            }
        }

        internal virtual System.Windows.Forms.LinkLabel lblGW
        {
            get { return _lblGW; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_lblGW != null)
                    _lblGW.LinkClicked -= lblGW_LinkClicked;
                _lblGW = value;
                if (_lblGW != null)
                    _lblGW.LinkClicked += lblGW_LinkClicked;
            }
        }

        internal virtual System.Windows.Forms.ListView lsvCmd
        {
            get { return _lsvCmd; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_lsvCmd != null)
                {
                    _lsvCmd.GotFocus -= lsvCmd_GotFocus;
                    _lsvCmd.LostFocus -= lsvCmd_LostFocus;
                    _lsvCmd.DoubleClick -= lsvCmd_DoubleClick;
                    _lsvCmd.SelectedIndexChanged -= lsvCmd_SelectedIndexChanged;
                }
                _lsvCmd = value;
                if (_lsvCmd != null)
                {
                    _lsvCmd.GotFocus += lsvCmd_GotFocus;
                    _lsvCmd.LostFocus += lsvCmd_LostFocus;
                    _lsvCmd.DoubleClick += lsvCmd_DoubleClick;
                    _lsvCmd.SelectedIndexChanged += lsvCmd_SelectedIndexChanged;
                }
            }
        }

        internal virtual System.Windows.Forms.Button pbRoomIn
        {
            get { return _pbRoomIn; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbRoomIn != null)
                    _pbRoomIn.Click -= pbRoomIn_Click;
                _pbRoomIn = value;
                if (_pbRoomIn != null)
                    _pbRoomIn.Click += pbRoomIn_Click;
            }
        }

        internal virtual System.Windows.Forms.PrintPreviewDialog dlgPreview
        {
            get { return _dlgPreview; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _dlgPreview = value;
            }
        }

        internal virtual System.Windows.Forms.PrintDialog dlgPrint
        {
            get { return _dlgPrint; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _dlgPrint = value;
            }
        }

        internal virtual System.Windows.Forms.ImageList imglistGDS
        {
            get { return _imglistGDS; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _imglistGDS = value;
            }
        }

        internal virtual System.Drawing.Printing.PrintDocument printDoc
        {
            get { return _printDoc; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_printDoc != null)
                    _printDoc.PrintPage -= printDoc_PrintPage;
                _printDoc = value;
                if (_printDoc != null)
                    _printDoc.PrintPage += printDoc_PrintPage;
            }
        }

        internal virtual System.Windows.Forms.Button pbClear
        {
            get { return _pbClear; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbClear != null)
                    _pbClear.Click -= pbClear_Click;
                _pbClear = value;
                if (_pbClear != null)
                    _pbClear.Click += pbClear_Click;
            }
        }

        internal virtual NationalInstruments.UI.WaveformPlot plotRoom
        {
            get { return _plotRoom; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _plotRoom = value;
            }
        }

        internal virtual System.Windows.Forms.RichTextBox txtSave
        {
            get { return _txtSave; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtSave = value;
            }
        }

        internal virtual System.Windows.Forms.GroupBox gbSource
        {
            get { return _gbSource; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _gbSource = value;
            }
        }

        internal virtual NationalInstruments.UI.XAxis X_500
        {
            get { return _X_500; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _X_500 = value;
            }
        }

        internal virtual NationalInstruments.UI.XAxis X_5000
        {
            get { return _X_5000; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _X_5000 = value;
            }
        }

        internal virtual NationalInstruments.UI.XAxis X_12500
        {
            get { return _X_12500; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _X_12500 = value;
            }
        }

        internal virtual NationalInstruments.UI.XAxis X_25000
        {
            get { return _X_25000; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _X_25000 = value;
            }
        }

        internal virtual NationalInstruments.UI.XAxis X_10000
        {
            get { return _X_10000; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _X_10000 = value;
            }
        }

        internal virtual NationalInstruments.UI.XAxis X_2500
        {
            get { return _X_2500; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _X_2500 = value;
            }
        }

        internal virtual NationalInstruments.UI.XAxis X_1000
        {
            get { return _X_1000; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _X_1000 = value;
            }
        }

        internal virtual System.Windows.Forms.Button pbSaveAsTxt
        {
            get { return _pbSaveAsTxt; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbSaveAsTxt != null)
                    _pbSaveAsTxt.Click -= pbSaveAsTxt_Click;
                _pbSaveAsTxt = value;
                if (_pbSaveAsTxt != null)
                    _pbSaveAsTxt.Click += pbSaveAsTxt_Click;
            }
        }

        internal virtual System.Windows.Forms.TrackBar trackPlot
        {
            get { return _trackPlot; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_trackPlot != null)
                {
                    _trackPlot.ValueChanged -= trackPlot_ValueChanged;
                    _trackPlot.MouseUp -= trackPlot_MouseUp;
                    _trackPlot.Scroll -= trackPlot_Scroll;
                }
                _trackPlot = value;
                if (_trackPlot != null)
                {
                    _trackPlot.ValueChanged += trackPlot_ValueChanged;
                    _trackPlot.MouseUp += trackPlot_MouseUp;
                    _trackPlot.Scroll += trackPlot_Scroll;
                }
            }
        }

        internal virtual System.Windows.Forms.Button pbCopyTxt
        {
            get { return _pbCopyTxt; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbCopyTxt != null)
                    _pbCopyTxt.Click -= pbCopyTxt_Click;
                _pbCopyTxt = value;
                if (_pbCopyTxt != null)
                    _pbCopyTxt.Click += pbCopyTxt_Click;
            }
        }

        internal virtual System.Windows.Forms.Button pbCopyImg
        {
            get { return _pbCopyImg; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbCopyImg != null)
                    _pbCopyImg.Click -= pbCopyImg_Click;
                _pbCopyImg = value;
                if (_pbCopyImg != null)
                    _pbCopyImg.Click += pbCopyImg_Click;
            }
        }

        internal virtual System.Windows.Forms.PictureBox picLogo
        {
            get { return _picLogo; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _picLogo = value;
            }
        }

        internal virtual System.Windows.Forms.Label lblSoftVer
        {
            get { return _lblSoftVer; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblSoftVer = value;
            }
        }

        internal virtual System.Windows.Forms.Label lblFirmVer
        {
            get { return _lblFirmVer; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblFirmVer = value;
            }
        }

        internal virtual System.Windows.Forms.Button pbDelete
        {
            get { return _pbDelete; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbDelete != null)
                    _pbDelete.Click -= pbDelete_Click;
                _pbDelete = value;
                if (_pbDelete != null)
                    _pbDelete.Click += pbDelete_Click;
            }
        }

        internal virtual NationalInstruments.UI.XYPointAnnotation XyPointAnnotation1
        {
            get { return _XyPointAnnotation1; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _XyPointAnnotation1 = value;
            }
        }

        internal virtual NationalInstruments.UI.XYPointAnnotation XyPointAnnotation2
        {
            get { return _XyPointAnnotation2; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _XyPointAnnotation2 = value;
            }
        }

        internal virtual NationalInstruments.UI.XYPointAnnotation XyPointAnnotation3
        {
            get { return _XyPointAnnotation3; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _XyPointAnnotation3 = value;
            }
        }

        internal virtual NationalInstruments.UI.XYPointAnnotation XyPointAnnotation4
        {
            get { return _XyPointAnnotation4; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _XyPointAnnotation4 = value;
            }
        }

        internal virtual NationalInstruments.UI.XYPointAnnotation XyPointAnnotation5
        {
            get { return _XyPointAnnotation5; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _XyPointAnnotation5 = value;
            }
        }

        internal virtual System.Windows.Forms.CheckBox cbCursor
        {
            get { return _cbCursor; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _cbCursor = value;
            }
        }

        internal virtual NationalInstruments.UI.XAxis X_Room
        {
            get { return _X_Room; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _X_Room = value;
            }
        }

        internal virtual System.Windows.Forms.Button pbPlotLeft
        {
            get { return _pbPlotLeft; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbPlotLeft != null)
                    _pbPlotLeft.Click -= pbPlotLeft_Click;
                _pbPlotLeft = value;
                if (_pbPlotLeft != null)
                    _pbPlotLeft.Click += pbPlotLeft_Click;
            }
        }

        internal virtual System.Windows.Forms.Button pbPlotRight
        {
            get { return _pbPlotRight; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbPlotRight != null)
                    _pbPlotRight.Click -= pbPlotRight_Click;
                _pbPlotRight = value;
                if (_pbPlotRight != null)
                    _pbPlotRight.Click += pbPlotRight_Click;
            }
        }

        internal virtual System.Windows.Forms.Label lblRight
        {
            get { return _lblRight; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblRight = value;
            }
        }

        internal virtual System.Windows.Forms.Label lblLeft
        {
            get { return _lblLeft; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblLeft = value;
            }
        }

        internal virtual System.Windows.Forms.Label lblModel
        {
            get { return _lblModel; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblModel = value;
            }
        }

        internal virtual System.Windows.Forms.Label lblSerial
        {
            get { return _lblSerial; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblSerial = value;
            }
        }

        internal virtual System.Windows.Forms.GroupBox gbRec
        {
            get { return _gbRec; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _gbRec = value;
            }
        }

        internal virtual System.Windows.Forms.RadioButton rbImage
        {
            get { return _rbImage; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_rbImage != null)
                    _rbImage.CheckedChanged -= rbImage_CheckedChanged;
                _rbImage = value;
                if (_rbImage != null)
                    _rbImage.CheckedChanged += rbImage_CheckedChanged;
            }
        }

        internal virtual System.Windows.Forms.RadioButton rbFull
        {
            get { return _rbFull; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_rbFull != null)
                    _rbFull.CheckedChanged -= rbFull_CheckedChanged;
                _rbFull = value;
                if (_rbFull != null)
                    _rbFull.CheckedChanged += rbFull_CheckedChanged;
            }
        }

        internal virtual System.Windows.Forms.GroupBox gbInkSaver
        {
            get { return _gbInkSaver; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _gbInkSaver = value;
            }
        }

        internal virtual System.Windows.Forms.RadioButton rbInkSaverYes
        {
            get { return _rbInkSaverYes; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_rbInkSaverYes != null)
                    _rbInkSaverYes.CheckedChanged -= rbInkSaverYes_CheckedChanged_1;
                _rbInkSaverYes = value;
                if (_rbInkSaverYes != null)
                    _rbInkSaverYes.CheckedChanged += rbInkSaverYes_CheckedChanged_1;
            }
        }

        internal virtual System.Windows.Forms.RadioButton rbInkSaverNo
        {
            get { return _rbInkSaverNo; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_rbInkSaverNo != null)
                    _rbInkSaverNo.CheckedChanged -= rbInkSaverNo_CheckedChanged_1;
                _rbInkSaverNo = value;
                if (_rbInkSaverNo != null)
                    _rbInkSaverNo.CheckedChanged += rbInkSaverNo_CheckedChanged_1;
            }
        }

        internal virtual System.Windows.Forms.Label lblClock
        {
            get { return _lblClock; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblClock = value;
            }
        }

        protected internal virtual System.Windows.Forms.TabPage pageData
        {
            get { return _pageData; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pageData != null)
                    _pageData.Click -= pageData_Click;
                _pageData = value;
                if (_pageData != null)
                    _pageData.Click += pageData_Click;
            }
        }

        protected internal virtual System.Windows.Forms.Button pbCH10
        {
            get { return _pbCH10; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_pbCH10 != null)
                    _pbCH10.Click -= pbCH10_Click;
                _pbCH10 = value;
                if (_pbCH10 != null)
                    _pbCH10.Click += pbCH10_Click;
            }
        }
    }
}
