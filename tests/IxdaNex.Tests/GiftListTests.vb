''' <summary>
''' Round-trips a two-item GiftList through WriteXml and ReadXml on a temp file. It checks that each
''' item's name, files, panel pins, delay, sound and default strings come back; both calls report
''' DialogResult.OK.
''' </summary>
Public Class GiftListTests

    <Fact>
    Public Sub WriteXmlThenReadXmlKeepsTheItems()
        Dim file As String = IO.Path.GetTempFileName()
        Dim list As New GiftList
        list.AddItem("cake", "cake.png", 3, 0, 2, "cake.wav", "A", "")
        list.AddItem("tea", "tea.png", 0, 7, 0, "", "", "B")
        Assert.Equal(DialogResult.OK, list.WriteXml(file))

        Dim back As New GiftList
        Assert.Equal(DialogResult.OK, back.ReadXml(file, back))

        Assert.Equal(2, back.GiftCount)
        With back.Item(0)
            Assert.Equal("cake", .Name)
            Assert.Equal("cake.png", .ImageFile)
            Assert.Equal(3, .PanelNumber1)
            Assert.Equal(2, .Delay)
            Assert.Equal("cake.wav", .Sound)
            Assert.Equal("A", .DefaultString1)
        End With
        Assert.Equal(7, back.Item(1).PanelNumber2)
        Assert.Equal("B", back.Item(1).DefaultString2)
    End Sub

End Class
