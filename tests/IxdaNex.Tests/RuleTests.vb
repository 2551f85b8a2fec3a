Imports System.IO

Public Class RuleTests

    <Fact>
    Public Sub PlayersTakeTurnsInARingAndTiesAllWin()
        Dim players As New PlayerClass(3, {"A", "B", "C"}, {Color.Red, Color.Lime, Color.Blue})
        ' Three players take turns A, B, C, and SetItemIndex credits an item to whoever is
        ' current, so A gets item 0 and B gets item 1; the two NextPlayer calls then wrap from C
        ' back round to A.
        players.SetItemIndex(0)
        players.NextPlayer()
        players.SetItemIndex(1)
        players.NextPlayer()
        players.NextPlayer()
        Assert.Equal("A", players.NowPlayer.Name)
        ' A and B hold one item each and C holds none, so A and B tie and both are returned, in
        ' player order.
        Assert.Equal({"A", "B"}, players.GetWinner())
        players.SetItemIndex(2)
        ' A's second item breaks the tie.
        Assert.Equal({"A"}, players.GetWinner())
        players.ResetGetItem()
        ' ResetGetItem clears every count, which leaves all three players tied at zero.
        Assert.Equal({"A", "B", "C"}, players.GetWinner())
    End Sub

    <Fact>
    Public Sub SettingsKeepColoursFontAndPlayerColoursThroughTheirFile()
        Dim file As String = Path.GetTempFileName()
        Dim settings As New AppSettings
        settings.MainBackColor = Color.FromArgb(1, 2, 3)
        settings.PanelColor = Color.FromArgb(200, 4, 5, 6)
        settings.PanelMouseHoverColor = Color.Gold
        settings.GiftNameFontColor = Color.FromArgb(7, 8, 9)
        settings.GiftNameFont = New Font(FontFamily.GenericSerif, 20, FontStyle.Bold)
        settings.Players = New PlayerClass(1, {"A"}, {Color.FromArgb(&H12, &H34, &H56)})
        Assert.Equal(DialogResult.OK, settings.WriteXml(file))
        ' A player colour is written as six hex digits of red, green and blue, so 0x12, 0x34, 0x56
        ' appears as 0x123456.
        Assert.Contains("<Color>0x123456</Color>", IO.File.ReadAllText(file))

        Dim back As New AppSettings
        ' ReadXml fills the instance passed as its second argument, and the PanelColor alpha of
        ' 200 must survive the round trip along with the other colours.
        Assert.Equal(DialogResult.OK, back.ReadXml(file, back))
        Assert.Equal({Color.FromArgb(1, 2, 3).ToArgb, Color.FromArgb(200, 4, 5, 6).ToArgb, Color.Gold.ToArgb, Color.FromArgb(7, 8, 9).ToArgb},
                     {back.MainBackColor.ToArgb, back.PanelColor.ToArgb, back.PanelMouseHoverColor.ToArgb, back.GiftNameFontColor.ToArgb})
        Assert.Equal(settings.GiftNameFont.Name, back.GiftNameFont.Name)
        Assert.Equal(20, back.GiftNameFont.Size)
        Assert.Equal(FontStyle.Bold, back.GiftNameFont.Style)
        Assert.Equal(Color.FromArgb(&H12, &H34, &H56).ToArgb, back.Players.Member(0).Color.ToArgb)
    End Sub

    <Fact>
    Public Sub ColorCheckInvertsATextColourThatWouldNotStandOut()
        ' The second argument is the text colour that comes back either unchanged or inverted per
        ' channel; white on white becomes black, and 200,200,0 on blue becomes 255-200, 255-200,
        ' 255-0 = 55,55,255.
        Assert.Equal(Color.Black.ToArgb, Color_check(Color.White, Color.White).ToArgb)
        Assert.Equal(Color.FromArgb(55, 55, 255).ToArgb, Color_check(Color.Blue, Color.FromArgb(200, 200, 0)).ToArgb)
        ' This compares Color values rather than ARGB, so the very Color.Black that was passed in
        ' must come back when it already stands out against white.
        Assert.Equal(Color.Black, Color_check(Color.White, Color.Black))
    End Sub

    <Fact>
    Public Sub MyRandomReturnsEachValueOnceACycle()
        Dim r As New MyRandom(5)
        ' Each cycle of five draws must be a permutation of 0 to 4, and three cycles show that the
        ' pool refills after it runs out.
        For cycle As Integer = 1 To 3
            Dim drawn As Integer() = Enumerable.Range(0, 5).Select(Function(i) r.NextRand).ToArray()
            Assert.Equal({0, 1, 2, 3, 4}, drawn.OrderBy(Function(v) v))
        Next
    End Sub

End Class
