' The README's example: opens port 3, reads CH1 and saves the screen image.
Module Example
    Sub Main()
        Dim dso As New DSOInterface.CDSO
        dso.Open(3)
        dso.DSOInfo(dso.ScanDSO(3))
        Dim data(25000) As Double
        Dim n As Integer = dso.ReadData("1", data)
        Console.WriteLine(dso.modelname & ": " & n & " samples of CH1, first " & data(0))
        dso.ReadImgToFile("screen.bmp")
    End Sub
End Module
