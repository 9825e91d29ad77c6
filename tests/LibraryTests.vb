Imports DSOInterface

''' <summary>
''' Rules of the library that need no instrument.
''' </summary>
Public Class LibraryTests

    ''' <summary>
    ''' Only the first four comma-separated fields are checked; GDS3712 is the model name the test
    ''' expects to select NF3K2H, the 3K family and FWCMD-3K.xml.
    ''' </summary>
    <Fact>
    Public Sub DSOInfoSplitsTheIdentityAndPicksTheTypeByModelName()
        Dim dso As New CDSO
        dso.DSOInfo("NF,GDS3712,0000001,V1.08,extra")
        Assert.Equal("NF", dso.manufacture)
        Assert.Equal("GDS3712", dso.modelname)
        Assert.Equal("0000001", dso.serialnumber)
        Assert.Equal("V1.08", dso.firmware)
        Assert.Equal(CDSO.DSOType.NF3K2H, dso.getDSOType())
        Assert.True(dso.IsDSO3K())
        Assert.EndsWith("FWCMD-3K.xml", dso.getCmdFile())
    End Sub

End Class
