''' <summary>
''' Each test drives the board form as a user would, through the Driver module. It builds a colour
''' gift list, shows the board, then clicks, raises events on or presses keys on the numbered panel
''' buttons. It then checks the faces, images, sizes and the module-level game state. All tests
''' share the globals AppSet and GiftListMain and the default frmMain, so Dispose throws those forms
''' away after each test and fails it if a dialog was left open. Open and Settle stand for the two
''' moves of a turn: opening panels and reading the name each reveals, then clicking the shown
''' picture to end the turn.
''' </summary>
Public Class BoardTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates one instance per test and disposes it afterwards, so every test starts from a
    ''' new frmMain and fresh globals.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    ''' <summary>The gift each panel reveals when opened in turn.</summary>
    Private Function Open(main As frmMain, ParamArray numbers() As Integer) As String()
        ' Each click is followed at once by a read of the private GiftName field, so the array
        ' holds the names in click order; for example, Open(main, 1, 2) returns two names. Numbers
        ' are 1-based, as Panel expects.
        Return numbers.Select(Function(n)
                                  Panel(main, n).PerformClick()
                                  Return CStr(Field(main, "GiftName"))
                              End Function).ToArray()
    End Function

    ''' <summary>
    ''' Clicking the revealed picture is what closes an opened pair, so the tests call this after
    ''' the second panel of a turn.
    ''' </summary>
    Private Sub Settle(main As frmMain)
        Raise(main.pictGift, "OnClick", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub TheBoardNumbersThePlayablePanelsAndRefitsThemWhenResized()
        ' Two panels are playable for each gift, so three gifts enable the first six of the 20
        ' buttons that the default board shows.
        Dim list As GiftList = Prizes("Red", "Green", "Blue")
        ' A gift pinned to panel 2 with a default string puts that string on panel 2's face in
        ' place of its number.
        list.Item(1).PanelNumber1 = 2
        list.Item(1).DefaultString1 = "Lucky seven prize"
        Dim main As frmMain = ShowBoard(list)
        Dim p As Button() = Panels(main)

        Assert.Equal(20, p.Length)
        Assert.Equal({"1", "Lucky seven prize", "3", "4", "5", "6"}, p.Take(6).Select(Function(b) b.Text))
        Assert.All(p.Take(6), Sub(b) Assert.True(b.Enabled))
        ' Concatenating Enabled with an empty Text gives "False", so each unplayable panel must be
        ' both disabled and blank.
        Assert.All(p.Skip(6), Sub(b) Assert.Equal("False", b.Enabled & b.Text))
        ' Panel 6 sits below panel 1, so a row holds five panels; the longer face text is drawn
        ' smaller and left-aligned.
        Assert.True(p(1).Left > p(0).Right AndAlso p(5).Top > p(0).Bottom)
        Assert.True(p(1).Font.Size < p(0).Font.Size)
        Assert.Equal(ContentAlignment.MiddleLeft, p(1).TextAlign)

        Dim width As Integer = p(0).Width
        Dim size As Single = p(0).Font.Size
        ' Growing the form by 300 by 200 must scale the panels and their fonts up while panel 20
        ' still fits inside pnlMain.
        main.Size = New Size(main.Width + 300, main.Height + 200)
        Assert.True(p(0).Width > width AndAlso p(0).Font.Size > size)
        Assert.True(p(19).Right < main.pnlMain.Width AndAlso p(19).Bottom < main.pnlMain.Height)

        Raise(p(0), "OnMouseHover", EventArgs.Empty)
        Assert.Equal(AppSet.PanelMouseHoverColor, p(0).BackColor)
        Raise(p(0), "OnMouseLeave", EventArgs.Empty)
        Assert.Equal(AppSet.PanelColor, p(0).BackColor)
    End Sub

    <Fact>
    Public Sub OpeningAPanelRevealsItsPrizeWithItsNameAndTheFaceStays()
        ' Effect is on for the first open only; it is turned off before the second, so both paths
        ' are exercised.
        Dim main As frmMain = ShowBoard(Prizes("Red"), Sub(s) s.Effect = True)
        Panel(main, 1).PerformClick()

        Assert.True(main.pnlGift.Visible)
        Assert.Equal(main.pnlMain.Size, main.pnlGift.Size)
        ' The picture is rendered to a bitmap. Its centre must be the gift's red, and a band 30 to
        ' 80 pixels above the bottom, across the middle third, must hold a non-red pixel: the
        ' drawn name. For a picture 300 wide, x runs from 100 to 199.
        Using shot As New Bitmap(main.pictGift.Width, main.pictGift.Height)
            main.pictGift.DrawToBitmap(shot, New Rectangle(Point.Empty, shot.Size))
            Dim red As Integer = Color.Red.ToArgb
            Assert.Equal(red, shot.GetPixel(shot.Width \ 2, shot.Height \ 2).ToArgb)
            Dim nameDrawn As Boolean = Enumerable.Range(shot.Width \ 3, shot.Width \ 3).Any(
                Function(x) Enumerable.Range(shot.Height - 80, 50).Any(Function(y) shot.GetPixel(x, y).ToArgb <> red))
            Assert.True(nameDrawn)
        End Using
        Assert.Equal("", Panel(main, 1).Text)
        Assert.NotNull(Panel(main, 1).Image)

        ' The image held before the second open is kept, so the check below can show it was
        ' released.
        Dim first As Image = CType(Field(main, "GiftImage"), Image)
        AppSet.Effect = False
        ' The only gift is Red, so panel 2 also reveals Red.
        Assert.Equal({"Red"}, Open(main, 2))
        Assert.Equal(main.pnlMain.Size, main.pnlGift.Size)
        Assert.NotNull(Panel(main, 2).Image)
        ' The picture loaded before is released, not left holding its file.
        Assert.Throws(Of ArgumentException)(Function() first.Width)
    End Sub

    <Fact>
    Public Sub APairIsSettledByClickingThePictureAndTheResultNamesTheWinner()
        ' Red is pinned to panels 1 and 2 and Green to 3 and 4, so only those pairs match.
        Dim list As GiftList = Prizes("Red", "Green")
        list.Item(0).PanelNumber1 = 1
        list.Item(0).PanelNumber2 = 2
        list.Item(1).PanelNumber1 = 3
        list.Item(1).PanelNumber2 = 4
        Dim main As frmMain = ShowBoard(list)

        ' A single opened panel is settled and the picture hides, but the turn is not over.
        Open(main, 1)
        Settle(main)
        Assert.False(main.pnlGift.Visible)
        Open(main, 3)
        ' Hidden with Escape, the second panel is shown again to be settled; a third one stays shut.
        Key(Panel(main, 3), Keys.Escape)
        ' Panels 1 and 3 form a mismatched pair: settling turns every face back to its number,
        ' clears the images and passes the turn.
        Open(main, 3, 4)
        Settle(main)
        Assert.Equal({"1", "2", "3", "4"}, Panels(main).Take(4).Select(Function(b) b.Text))
        Assert.All({1, 3, 4}, Sub(n) Assert.Null(Panel(main, n).Image))
        Assert.Equal("Payer2", main.lblPlayer.Text)

        ' Payer2 opens the matching pair 1–2: both panels get a 5-pixel aqua border and Payer2
        ' keeps the turn.
        Open(main, 1, 2)
        Settle(main)
        Assert.All({Panel(main, 1), Panel(main, 2)}, Sub(b)
                                                         Assert.Equal(5, b.FlatAppearance.BorderSize)
                                                         Assert.Equal(Color.Aqua, b.FlatAppearance.BorderColor)
                                                     End Sub)
        Assert.Equal("Payer2", main.lblPlayer.Text)

        Open(main, 3, 4)
        ' The last pair ends the game with a modal result box, so its answer is armed before
        ' Settle; otherwise Settle would not return. Answering Yes starts a new game, which
        ' renumbers the faces and zeroes HittedCount.
        Dim result As List(Of String) = AnswerDialogs("Yes")
        Settle(main)
        Assert.Equal("勝者 ： Payer2" & vbCrLf & vbCrLf & "Payer1 --- 0こ" & vbCrLf & "Payer2 --- 2こ" & vbCrLf &
                     vbCrLf & "もう一度やりますか？", result.Single())
        Assert.Equal({"1", "2", "3", "4"}, Panels(main).Take(4).Select(Function(b) b.Text))
        Assert.Equal(0, GiftListMain.HittedCount)
    End Sub

    <Fact>
    Public Sub DigitsOpenThatPanelArrowsMoveAcrossEnabledPanelsAndEscapeHidesThePicture()
        ' Six gifts give twelve playable panels.
        Dim main As frmMain = ShowBoard(Prizes("Red", "Green", "Blue", "Yellow", "Orange", "Purple"))
        ' Digit 1 is pressed now and digit 2 by this timer 300 ms later; together they open panel
        ' 12, as the assertions show.
        Dim second As New Timer With {.Interval = 300}
        AddHandler second.Tick, Sub()
                                    second.Stop()
                                    Key(Panel(main, 1), Keys.D2)
                                End Sub
        second.Start()
        Key(Panel(main, 1), Keys.D1)
        Assert.True(main.pnlGift.Visible)
        Assert.NotNull(Panel(main, 12).Image)
        Key(Panel(main, 12), Keys.Escape)
        Assert.False(main.pnlGift.Visible)

        ' A lone digit 3 opens panel 3, and Enter hides its picture just as Escape does.
        Key(Panel(main, 3), Keys.D3)
        Assert.NotNull(Panel(main, 3).Image)
        Key(Panel(main, 3), Keys.Enter)
        Assert.False(main.pnlGift.Visible)

        ' With five columns, Down from panel 9 would land on 14, which is past the twelve playable
        ' panels, so the focus goes to 4 in the same column; Up from 4 comes back to 9.
        Panel(main, 9).Focus()
        Key(Panel(main, 9), Keys.Down)
        Assert.True(Panel(main, 4).Focused)
        Key(Panel(main, 4), Keys.Up)
        Assert.True(Panel(main, 9).Focused)
    End Sub

    <Fact>
    Public Sub TheContextMenuResetsGoesFullScreenOpensTheOptionsMutesAndCloses()
        Dim main As frmMain = ShowBoard(Prizes("Red", "Green"))
        Open(main, 1)
        ' Reset after one opened panel turns the faces back to numbers and zeroes both the list's
        ' and the gift's shown counts.
        main.cmnuMainReset.PerformClick()
        Assert.Equal({"1", "2", "3", "4"}, Panels(main).Take(4).Select(Function(b) b.Text))
        Assert.Equal(0, GiftListMain.ShowedCount)
        Assert.Equal(0, GiftListMain.Item(0).Showed)

        ' The full-screen item toggles: the first click removes the border and relabels the item,
        ' and the second restores Sizable and Normal.
        main.cmnuMainFull.PerformClick()
        Assert.Equal(FormBorderStyle.None, main.FormBorderStyle)
        Assert.Equal("フルスクリーン中止(&F)", main.cmnuMainFull.Text)
        main.cmnuMainFull.PerformClick()
        Assert.Equal(FormBorderStyle.Sizable, main.FormBorderStyle)
        Assert.Equal(FormWindowState.Normal, main.WindowState)

        main.cmnuMainMute.PerformClick()
        Assert.False(AppSet.Sound)
        main.cmnuMainMute.PerformClick()
        Assert.True(AppSet.Sound)

        ' While the options window is open the board is disabled; Cancel re-enables it.
        main.cmnuMainOption.PerformClick()
        Assert.True(main.frmOp.Visible)
        Assert.False(main.Enabled)
        main.frmOp.btnCancel.PerformClick()
        Assert.True(main.Enabled)

        ' Exit disposes the form and stores its last size in AppSet.MainSize.
        main.Size = New Size(500, 380)
        main.cmnuMainExit.PerformClick()
        Assert.True(main.IsDisposed)
        Assert.Equal(New Size(500, 380), AppSet.MainSize)
    End Sub

    <Fact>
    Public Sub PanelInitPlacesPinsAndPanelStringsOnPlayablePanelsAndDropsPinsOffTheBoard()
        ' Gift 0 is pinned to panel 5, gift 1 has two strings, and gift 2 is pinned to panel 40,
        ' beyond the 20 panels, which the board resets to 0 on start.
        Dim list As GiftList = Prizes("Red", "Green", "Blue")
        list.Item(0).PanelNumber1 = 5
        list.Item(1).DefaultString1 = "G1"
        list.Item(1).DefaultString2 = "G2"
        list.Item(2).PanelNumber2 = 40
        Dim main As frmMain = ShowBoard(list)

        Assert.Equal(0, GiftListMain.Item(2).PanelNumber2)
        ' Over ten resets the strings must always land on the six playable faces, while panel 5
        ' keeps its number.
        For round As Integer = 1 To 10
            Dim faces As String() = Panels(main).Select(Function(b) b.Text).ToArray()
            Assert.Contains("G1", faces.Take(6))
            Assert.Contains("G2", faces.Take(6))
            Assert.Equal("5", faces(4))
            main.cmnuMainReset.PerformClick()
        Next
        Assert.Equal({"Red"}, Open(main, 5))

        ' Every playable panel has a string waiting for it.
        CloseAll()
        ' Five gifts on two rows of five give ten playable panels and ten strings, so no face is
        ' left with a number.
        list = Prizes("Red", "Green", "Blue", "Lime", "Cyan")
        For Each item As GiftList.GiftItem In list.Items
            item.DefaultString1 = item.Name & "1"
            item.DefaultString2 = item.Name & "2"
        Next
        main = ShowBoard(list, Sub(s) s.RowCount = 2)
        For round As Integer = 1 To 10
            Assert.All(Panels(main), Sub(b) Assert.False(IsNumeric(b.Text)))
            main.cmnuMainReset.PerformClick()
        Next
    End Sub

    <Fact>
    Public Sub APanelGetsItsPinnedGiftOrADueGiftShownFewerThanTwice()
        ' Green is held back with Delay 2, and Blue is pinned to panels 5 and 6.
        Dim list As GiftList = Prizes("Red", "Green", "Blue")
        list.Item(1).Delay = 2
        list.Item(2).PanelNumber1 = 5
        list.Item(2).PanelNumber2 = 6
        Dim main As frmMain = ShowBoard(list)

        Dim shown As New List(Of String)
        ' Trace: panels 1 and 2 get Red because Green is not yet due. Panel 5 gets the pinned Blue
        ' and panel 3 the now-due Green. Panel 4 gets Green's second showing and panel 6 Blue.
        ' Reopening panel 1 gives Red again and leaves ShowedCount at six.
        For Each pair As Integer() In {({1, 2}), ({5, 3}), ({4, 6})}
            shown.AddRange(Open(main, pair))
            Settle(main)
        Next
        Assert.Equal({"Red", "Red", "Blue", "Green", "Green", "Blue"}, shown)
        Assert.Equal("Red", Open(main, 1).Single())
        Assert.Equal(6, GiftListMain.ShowedCount)
    End Sub

End Class
