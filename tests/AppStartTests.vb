''' <summary>
''' The program's start: the main window, built as the program builds it, against the stand-in.
''' </summary>
Public Class AppStartTests

    <Fact>
    Public Sub StartsWithTheInstrumentListedAndTheTitleFromFWUI()
        AppUnderTest.Run("2k",
            Sub(app)
                Dim list = CType(app.Item("listDSO"), Windows.Forms.ListBox)
                Assert.Equal(New Object() {"GW,GDS2000,20001,V1.11"}, list.Items.Cast(Of Object).ToArray())
                Dim title = Xml.Linq.XDocument.Load("FWUI.xml").Descendants("Item").First(Function(i) i.Element("Name").Value = "FVC").Element("Caption").Value
                Assert.Equal(title, app.Form.Text)
            End Sub)
    End Sub

End Class
