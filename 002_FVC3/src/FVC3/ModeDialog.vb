Namespace FVC3
''' <summary>
''' Asks for the CSV format: rbFast saves display values (SaveCSVFile), rbDetail time and volts
''' (SaveDetailCSVFile). The callers read rbFast.Checked after ShowDialog.
''' </summary>
Public Class ModeDialog
End Class
End Namespace
