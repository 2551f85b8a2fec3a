Imports System.IO

Public Class OptionTests
    Implements IDisposable

    ''' <summary>
    ''' Picture files chosen through the file dialogs are written here. It lies under the shared
    ''' program folder, so the constructor makes sure it exists before any test.
    ''' </summary>
    Private ReadOnly Pictures As String = Path.Combine(AppDir, "pictures")

    Public Sub New()
        Directory.CreateDirectory(Pictures)
    End Sub

    ''' <summary>
    ''' Also fails the test when a dialog was left unanswered, because CloseAll throws with its
    ''' text.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    ''' <summary>Opens the options window from the board's context menu.</summary>
    Private Function Options(main As frmMain) As frmOption
        ' main.frmOp is the window the menu item shows; the tests reach it through the menu, as a
        ' user does.
        main.cmnuMainOption.PerformClick()
        Return main.frmOp
    End Function

    Private Sub SelectRows(grid As DataGridView, ParamArray rows() As Integer)
        ' The selection is cleared first because the grid commands act on every selected row.
        grid.ClearSelection()
        For Each row As Integer In rows
            grid.Rows(row).Selected = True
        Next
    End Sub

    ''' <summary>The values of a column, new row left out.</summary>
    Private Function Column(grid As DataGridView, index As Integer) As String()
        ' Convert.ToString turns a Nothing cell into "", which the assertions rely on for empty
        ' rows.
        Return grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(
            Function(r) Convert.ToString(r.Cells(index).Value)).ToArray()
    End Function

    ''' <summary>Answers a colour dialog with one of its base colours.</summary>
    Private Sub PickColour(swatch As Integer)
        OnNextDialog(Sub(dialog)
                         ' The swatches are found by type name in the order AllControls yields
                         ' them, depth first; swatch indexes that order. Clicking one and pressing
                         ' OK returns its colour.
                         Dim swatches As Control() = AllControls(dialog).Where(
                             Function(c) c.GetType().Name = "SmallColorControl").ToArray()
                         Raise(swatches(swatch), "OnClick", EventArgs.Empty)
                         Press(dialog, "OK")
                     End Sub)
    End Sub

    <Fact>
    Public Sub OkAppliesTheOptionsAndRebuildsTheBoardWhileCancelLeavesThemAsTheyWere()
        Dim main As frmMain = ShowBoard(Prizes("Red", "Green", "Blue"))
        Dim settings As AppSettings = AppSet
        Dim list As GiftList = GiftListMain
        ' Column 1 formats each row's picture as a Bitmap and gives back the same instance on a
        ' second read; the new row at index 3 has none.
        Dim op As frmOption = Options(main)
        op.Refresh()
        Assert.Equal({"Red", "Green", "Blue"}, Column(op.dgvList, 0))
        Assert.All(Enumerable.Range(0, 3), Sub(row) Assert.IsType(Of Bitmap)(op.dgvList(1, row).FormattedValue))
        Assert.Same(op.dgvList(1, 0).FormattedValue, op.dgvList(1, 0).FormattedValue)
        Assert.Null(op.dgvList(1, 3).FormattedValue)

        ' These edits are made and then cancelled. AppSet and GiftListMain must stay the same
        ' objects with their old values, including the default five columns.
        op.dgvList(0, 0).Value = "Rose"
        op.numColumnCount.Value = 3
        op.btnCancel.PerformClick()
        Assert.True(main.Enabled)
        Assert.Same(settings, AppSet)
        Assert.Same(list, GiftListMain)
        Assert.Equal("Red", GiftListMain.Item(0).Name)
        Assert.Equal(5, AppSet.ColumnCount)

        ' Reopening shows the original names again, so the grid is reloaded from the list each
        ' time.
        op = Options(main)
        Assert.Equal({"Red", "Green", "Blue"}, Column(op.dgvList, 0))
        op.dgvList(0, 0).Value = "Rose"
        op.numColumnCount.Value = 3
        ' OK rebuilds the board with the edits. Three gifts need six panels, so three columns
        ' bring two rows, and all six panels are enabled.
        op.btnOK.PerformClick()
        Assert.False(op.Visible)
        Assert.True(main.Enabled)
        Assert.Equal("Rose", GiftListMain.Item(0).Name)
        Assert.Equal({3, 2}, {AppSet.ColumnCount, AppSet.RowCount})
        Assert.Equal(6, Panels(main).Length)
        Assert.Equal(6, Panels(main).Count(Function(b) b.Enabled))
    End Sub

    <Fact>
    Public Sub ThePrizeGridEditsEveryFieldAndPicksAPictureWithItsButton()
        ' Creates ding.wav in the program's sound folder so the sound cell can name it.
        Wave("ding.wav", 100)
        Dim lime As String = Picture("Lime", Pictures)
        Dim main As frmMain = ShowBoard(Prizes("Red"))
        Dim op As frmOption = Options(main)
        Dim g As DataGridView = op.dgvList

        g.Rows.Add()
        ' The file dialog is modal, so its answer is armed before the click on row 1's button
        ' column (3). The chosen file fills both the name, without extension, and the path.
        OnNextDialog(Sub(dialog) ChooseFile(dialog, lime))
        Raise(g, "OnCellContentClick", New DataGridViewCellEventArgs(3, 1))
        Assert.Equal({"Lime", lime}, {g(0, 1).Value, g(2, 1).Value})
        Assert.IsType(Of Bitmap)(g(1, 1).FormattedValue)
        ' Columns 4 to 9 hold the two panel pins, the delay, the sound and the two default
        ' strings; OK must parse the numbers from text.
        g(4, 1).Value = "3"
        g(5, 1).Value = "4"
        g(6, 1).Value = "2"
        g(7, 1).Value = "ding.wav"
        g(8, 1).Value = "A"
        g(9, 1).Value = "B"
        op.btnOK.PerformClick()

        With GiftListMain.Item(1)
            Assert.Equal({"Lime", lime, "ding.wav", "A", "B"}, { .Name, .ImageFile, .Sound, .DefaultString1, .DefaultString2})
            Assert.Equal({3, 4, 2}, { .PanelNumber1, .PanelNumber2, .Delay})
        End With
        ' The folder a picture was picked from becomes the image folder for later dialogs.
        Assert.Equal(Pictures, AppSet.ImageFolder)
    End Sub

    <Fact>
    Public Sub ThePrizeGridsMenuAddsDeletesCopiesCutsPastesAndInserts()
        Dim main As frmMain = ShowBoard(Prizes("Red", "Green", "Blue"))
        Dim op As frmOption = Options(main)
        Dim g As DataGridView = op.dgvList

        SelectRows(g, 0)
        ' Copy then Paste over row 2 copies the whole row, including the picture path in column 2.
        op.cmnuListCopy.PerformClick()
        SelectRows(g, 2)
        op.cmnuListPaste.PerformClick()
        Assert.Equal({"Red", "Green", "Red"}, Column(g, 0))
        Assert.Equal(g(2, 0).Value, g(2, 2).Value)

        SelectRows(g, 1)
        ' Cut removes the row and holds it; CopyInsert on row 0 then inserts the held row above
        ' it.
        op.cmnuListCut.PerformClick()
        Assert.Equal({"Red", "Red"}, Column(g, 0))
        SelectRows(g, 0)
        op.cmnuListCopyInsert.PerformClick()
        Assert.Equal({"Green", "Red", "Red"}, Column(g, 0))

        SelectRows(g, 1)
        ' Add inserts an empty row at the selected position, not at the end.
        op.cmnuListAdd.PerformClick()
        Assert.Equal({"Green", "", "Red", "Red"}, Column(g, 0))
        SelectRows(g, 2, 3)
        op.cmnuListDelete.PerformClick()
        Assert.Equal({"Green", ""}, Column(g, 0))

        ' Pasted over the rows it was copied from, each row still gives its own values.
        SelectRows(g, 0, 1)
        ' Two copied rows pasted from row 1 overwrite row 1 and fill the row after it, adding one.
        op.cmnuListCopy.PerformClick()
        SelectRows(g, 1)
        op.cmnuListPaste.PerformClick()
        Assert.Equal({"Green", "Green", ""}, Column(g, 0))
    End Sub

    <Fact>
    Public Sub BulkAddAsksAboutTheBoardSizeAndDeleteAllEmptiesTheList()
        ' Quoted names joined by spaces are how a multi-select file name box lists several files.
        Dim files As String = String.Join(" ", {"Blue", "Yellow", "Orange", "Purple"}.Select(
                                              Function(c) """" & Path.GetFileName(Picture(c, Pictures)) & """"))
        ' A 2 by 2 board, with the image folder pointing at the pictures, so the file dialog
        ' resolves bare names.
        Dim main As frmMain = ShowBoard(Prizes("Red"), Sub(s)
                                                            s.ColumnCount = 2
                                                            s.RowCount = 2
                                                            s.ImageFolder = Pictures
                                                        End Sub)
        Dim op As frmOption = Options(main)
        Dim g As DataGridView = op.dgvList
        ' The confirmation box opens only after Open is pressed in the file dialog's nested loop.
        ' So AnswerDialogs is armed inside the file-dialog callback, before ChooseFile. prompts is
        ' filled there and read once the button click returns.
        Dim bulkAdd = Function(names As String, answer As String) As List(Of String)
                          Dim prompts As List(Of String) = Nothing
                          OnNextDialog(Sub(dialog)
                                           prompts = AnswerDialogs(answer)
                                           ChooseFile(dialog, names)
                                       End Sub)
                          op.btnLumpAdd.PerformClick()
                          Return prompts
                      End Function

        ' Answering No to the board-size question still adds pictures; new rows get 0 for delay
        ' and a placeholder text for sound.
        Dim asked As List(Of String) = bulkAdd(files, "No")
        Assert.StartsWith("パネル数がリスト総数よりも少なくなります。", asked.Single())
        Assert.Equal({"Red", "Blue", "Yellow", "Orange"}, Column(g, 0))
        Assert.Equal({"0", "0", "0"}, Column(g, 6).Skip(1))
        Assert.Equal({"なし", "なし", "なし"}, Column(g, 7).Skip(1))

        ' Answering Yes to adding a fifth gift grows the board to 3 by 3.
        bulkAdd("""Purple.png""", "Yes")
        Assert.Equal(5, Column(g, 0).Length)
        Assert.Equal({3D, 3D}, {op.numColumnCount.Value, op.numRowCount.Value})

        op.btnAllDelete.PerformClick()
        Assert.Empty(Column(g, 0))
        ' With the list empty, Copy in the grid's menu is disabled.
        op.cmnuList.Show(g, Point.Empty)
        Assert.False(op.cmnuListCopy.Enabled)
        op.cmnuList.Close()

        ' One gift against a 3 by 3 board brings the opposite warning, and Yes shrinks it to 2 by
        ' 2.
        asked = bulkAdd("""Blue.png""", "Yes")
        Assert.StartsWith("パネル数がリスト総数に比べてだいぶ多いです。", asked.Single())
        Assert.Equal({"Blue"}, Column(g, 0))
        Assert.Equal({2D, 2D}, {op.numColumnCount.Value, op.numRowCount.Value})
    End Sub

    <Fact>
    Public Sub ColoursFontAndLineLengthGoToTheSettings()
        Dim main As frmMain = ShowBoard(Prizes("Red"))
        Dim op As frmOption = Options(main)
        Dim buttons As Button() = {op.btnBackColor, op.btnPanelColor, op.btnPanelMouseHoverColor}
        Dim before As Color() = buttons.Select(Function(b) b.BackColor).ToArray()
        For i As Integer = 0 To 2
            ' Swatches 5, 14 and 23 are armed one per button, each before its click opens the
            ' modal colour dialog.
            PickColour(5 + i * 9)
            buttons(i).PerformClick()
        Next
        Dim chosen As Color() = buttons.Select(Function(b) b.BackColor).ToArray()
        Assert.All(Enumerable.Range(0, 3), Sub(i) Assert.NotEqual(before(i), chosen(i)))

        OnNextDialog(Sub(dialog)
                         ' The first list box in the font dialog is the one that takes the size,
                         ' as the GiftNameFont check shows.
                         Dim lists As ListBox() = AllControls(dialog).OfType(Of ListBox).ToArray()
                         lists(0).SelectedItem = "20"
                         Press(dialog, "OK")
                     End Sub)
        op.btnGiftFont.PerformClick()
        op.numLineLength.Value = 5
        op.btnOK.PerformClick()

        ' OK writes the three colours to AppSet and repaints the board's background and panels
        ' with them.
        Assert.Equal(chosen, {AppSet.MainBackColor, AppSet.PanelColor, AppSet.PanelMouseHoverColor})
        Assert.Equal(chosen(0), main.BackColor)
        Assert.Equal(chosen(1), Panel(main, 1).BackColor)
        Assert.Equal(20, AppSet.GiftNameFont.Size)
        Assert.Equal(5, AppSet.OneLineLength)
    End Sub

    <Fact>
    Public Sub ExportChecksThePinnedPanelsAndImportFillsTheGrid()
        Dim exported As String = Path.Combine(AppDir, "exported.glf")
        File.Delete(exported)
        Dim list As GiftList = Prizes("Red", "Green", "Blue")
        list.Item(1).PanelNumber1 = 3
        Dim main As frmMain = ShowBoard(list)
        Dim op As frmOption = Options(main)
        ' Column 4 is the first panel pin; 25 exceeds the 20 panels.
        op.dgvList(4, 0).Value = 25
        Dim warnings As List(Of String) = AnswerDialogs("OK")
        ' Export warns with the gift's name and the bad number and stops before any file dialog,
        ' so nothing is written.
        op.btnExport.PerformClick()
        Assert.StartsWith("名称：""Red""の パネル指定：""25"" が、パネルの総数よりも大きい値", warnings.Single())
        Assert.False(File.Exists(exported))

        op.dgvList(4, 0).Value = 1
        ' With the pin fixed, the save dialog is answered with the path, and the file read back
        ' holds pins 1, 3 and 0.
        OnNextDialog(Sub(dialog) ChooseFile(dialog, exported))
        op.btnExport.PerformClick()
        Dim written As New GiftList
        written.ReadXml(exported, written)
        Assert.Equal({1, 3, 0}, {written.Item(0).PanelNumber1, written.Item(1).PanelNumber1, written.Item(2).PanelNumber1})

        ' A file that fails to load leaves the grid as it was.
        Dim broken As String = Path.Combine(AppDir, "broken.glf")
        File.WriteAllText(broken, "<GiftList><Items>")
        ' The load-failure box is armed inside the file dialog's callback, so it is answered in
        ' the nested loop that Open starts.
        OnNextDialog(Sub(dialog)
                         AnswerDialogs("OK")
                         ChooseFile(dialog, broken)
                     End Sub)
        op.btnImport.PerformClick()
        Assert.Equal({"Red", "Green", "Blue"}, Column(op.dgvList, 0))

        ' After Delete All, importing the exported file refills names and pins, which come back as
        ' text.
        op.btnAllDelete.PerformClick()
        OnNextDialog(Sub(dialog) ChooseFile(dialog, exported))
        op.btnImport.PerformClick()
        Assert.Equal({"Red", "Green", "Blue"}, Column(op.dgvList, 0))
        Assert.Equal({"1", "3", "0"}, Column(op.dgvList, 4))
    End Sub

    <Fact>
    Public Sub ThePlayersTabEditsTheOrderNamesAndColours()
        Dim main As frmMain = ShowBoard(Prizes("Red"), Sub(s) s.Players = New PlayerClass(
                                                                3, {"Ann", "Bob", "Cy"}, {Color.Red, Color.Lime, Color.Blue}))
        Dim op As frmOption = Options(main)
        Dim g As DataGridView = op.dgvMember
        ' The member tab is selected so that its grid is laid out before rows are moved; column 1
        ' holds the names.
        op.TabControl1.SelectedTab = op.TabPageMember

        SelectRows(g, 1)
        ' The selection follows the moved row, so Up right after Down undoes it.
        op.btnMemberDown.PerformClick()
        Assert.Equal({"Ann", "Cy", "Bob"}, Column(g, 1))
        op.btnMemberUp.PerformClick()
        Assert.Equal({"Ann", "Bob", "Cy"}, Column(g, 1))

        SelectRows(g, 0)
        op.cmnuMemberCopy.PerformClick()
        SelectRows(g, 2)
        op.cmnuMemberPaste.PerformClick()
        Assert.Equal({"Ann", "Bob", "Ann"}, Column(g, 1))
        SelectRows(g, 1)
        ' Cutting Bob and inserting the held row twice gives two Bobs.
        op.cmnuMemberCut.PerformClick()
        SelectRows(g, 0)
        op.cmnuMemberCopyInsert.PerformClick()
        SelectRows(g, 1)
        op.cmnuMemberCopyInsert.PerformClick()
        Assert.Equal({"Bob", "Bob", "Ann", "Ann"}, Column(g, 1))
        ' A colour chosen for an inserted or a pasted row leaves the row it was copied with as it was.
        PickColour(5)
        ' Column 2 is the colour cell; the inserted Bob (row 1) and the pasted Ann (row 3) are
        ' recoloured. The rows they came from keep Lime and Red, so copies do not share a style.
        Raise(g, "OnCellContentClick", New DataGridViewCellEventArgs(2, 1))
        PickColour(5)
        Raise(g, "OnCellContentClick", New DataGridViewCellEventArgs(2, 3))
        Assert.Equal({Color.Lime.ToArgb, Color.Red.ToArgb}, {g.Rows(0).DefaultCellStyle.ForeColor.ToArgb, g.Rows(2).DefaultCellStyle.ForeColor.ToArgb})
        SelectRows(g, 1, 3)
        ' Deleting rows 1 and 3 and adding at row 1 gives a default member "Player3" in white.
        op.btnMemberDelete.PerformClick()
        SelectRows(g, 1)
        op.btnMemberAdd.PerformClick()
        Assert.Equal({"Bob", "Player3", "Ann"}, Column(g, 1))

        PickColour(5)
        Raise(g, "OnCellContentClick", New DataGridViewCellEventArgs(2, 0))
        Dim bobColour As Color = g.Rows(0).DefaultCellStyle.ForeColor
        Assert.NotEqual(Color.Lime, bobColour)
        PickColour(14)
        ' The member back colour goes to every row and to the board's back colour button, and OK
        ' then stores it as MainBackColor.
        op.btnMemBackColor.PerformClick()
        Dim back As Color = op.btnBackColor.BackColor
        Assert.All(g.Rows.Cast(Of DataGridViewRow), Sub(r) Assert.Equal(back, r.DefaultCellStyle.BackColor))
        op.btnOK.PerformClick()

        Assert.Equal({"Bob", "Player3", "Ann"}, AppSet.Players.Member.Select(Function(m) m.Name))
        Assert.Equal({bobColour.ToArgb, Color.White.ToArgb, Color.Red.ToArgb}, AppSet.Players.Member.Select(Function(m) m.Color.ToArgb))
        Assert.Equal(back, AppSet.MainBackColor)
        ' The first member becomes the player shown on the board.
        Assert.Equal("Bob", main.lblPlayer.Text)

        op = Options(main)
        ' g still points at the grid of the first opening, so the same window is shown again,
        ' reloaded with the saved members. Pasting two rows at row 1 copies Player3 into row 2
        ' with its white colour.
        SelectRows(g, 0, 1)
        op.cmnuMemberCopy.PerformClick()
        SelectRows(g, 1)
        op.cmnuMemberPaste.PerformClick()
        Assert.Equal({"Bob", "Bob", "Player3"}, Column(g, 1))
        Assert.Equal(Color.White.ToArgb, g.Rows(2).DefaultCellStyle.ForeColor.ToArgb)
    End Sub

    <Fact>
    Public Sub TheSoundTabChoosesAndPlaysTheSoundsAndSetsTheWait()
        For Each name As String In {"open.wav", "right.wav", "wrong.wav", "wait.wav"}
            ' Each wave gets its own level, so Heard can tell which file reached the sound device.
            Wave(name, 600)
        Next
        Dim main As frmMain = ShowBoard(Prizes("Red"), Sub(s)
                                                            s.Sound = True
                                                            s.Wait = True
                                                        End Sub)
        Dim op As frmOption = Options(main)
        op.TabControl1.SelectedTab = op.TabPageEffect

        ' The sound choice is enabled only for style 1. Turning sound or wait off disables the
        ' controls that depend on it.
        Assert.False(op.cmbSound.Enabled)
        op.cmbSoundStyle.SelectedIndex = 1
        Assert.True(op.cmbSound.Enabled AndAlso op.cmbWaitSound.Enabled)
        op.chkSound.Checked = False
        Assert.False(op.cmbSound.Enabled OrElse op.cmbWaitSound.Enabled)
        op.chkSound.Checked = True
        op.chkWait.Checked = False
        Assert.False(op.cmbWaitView.Enabled OrElse op.numWaitTime.Enabled OrElse op.cmbWaitSound.Enabled)
        op.chkWait.Checked = True

        Dim choices = {op.cmbSound, op.cmbRightSound, op.cmbInccorectSound, op.cmbWaitSound}
        Dim plays = {op.btnSound, op.btnRightSound, op.btnInccorectSound, op.btnWaitSound}
        Dim names = {"open.wav", "right.wav", "wrong.wav", "wait.wav"}
        For i As Integer = 0 To 3
            choices(i).SelectedItem = names(i)
            ' Each play button must send exactly its chosen file to the device, with nothing else
            ' in between.
            Assert.Equal({names(i)}, Heard(AddressOf plays(i).PerformClick))
        Next
        op.cmbWaitView.SelectedIndex = 2
        op.numWaitTime.Value = 1000
        op.btnOK.PerformClick()

        Dim folder As String = AppDir & "\sound\"
        ' Sounds are stored as full paths in the program's sound folder. The style, the wait view
        ' index and the time go to AppSet as chosen.
        Assert.Equal({folder & "open.wav", folder & "right.wav", folder & "wrong.wav", folder & "wait.wav"},
                     {AppSet.OpenSound, AppSet.RightSound, AppSet.InccorectSound, AppSet.WaitSound})
        Assert.Equal({1, 2, 1000}, {AppSet.SoundStyle, AppSet.WaitIndex, AppSet.WaitTime})
        Assert.True(AppSet.Sound AndAlso AppSet.Wait)
    End Sub

    <Fact>
    Public Sub OkChecksThePinnedPanelsAndStoresEmptyCellsAsNothing()
        ' Green's first pin and Blue's second are both 7; Red's pin 21 exceeds the 20 panels. Row
        ' 3's empty, non-numeric and Nothing cells, and its placeholder sound, test the empty
        ' handling.
        Dim list As GiftList = Prizes("Red", "Green", "Blue", "Lime")
        list.Item(1).PanelNumber1 = 7
        list.Item(2).PanelNumber2 = 7
        Dim main As frmMain = ShowBoard(list)
        Dim op As frmOption = Options(main)
        Dim g As DataGridView = op.dgvList
        g(4, 0).Value = "21"
        g(4, 3).Value = ""
        g(5, 3).Value = "x"
        g(6, 3).Value = Nothing
        g(7, 3).Value = "なし"

        ' Three warnings come in order: the range first, then each duplicate. The window stays
        ' open and nothing is stored.
        Dim warnings As List(Of String) = AnswerDialogs("OK", "OK", "OK")
        op.btnOK.PerformClick()
        Assert.Equal(3, warnings.Count)
        Assert.Contains("""21"" が、パネルの総数よりも大きい値", warnings(0))
        Assert.Contains("""Green""の パネル指定：""7"" が、他のアイテムと重複", warnings(1))
        Assert.Contains("""Blue""の パネル指定：""7"" が、他のアイテムと重複", warnings(2))
        Assert.True(op.Visible)
        Assert.Equal(0, GiftListMain.Item(0).PanelNumber1)

        ' 20 is the last panel and is allowed; moving Blue's second pin to 8 ends the duplicate.
        g(4, 0).Value = "20"
        g(5, 2).Value = "8"
        op.btnOK.PerformClick()
        Assert.False(op.Visible)
        Assert.Equal({20, 7, 8}, {GiftListMain.Item(0).PanelNumber1, GiftListMain.Item(1).PanelNumber1, GiftListMain.Item(2).PanelNumber2})
        With GiftListMain.Item(3)
            ' Empty, non-numeric and Nothing cells become 0, and the placeholder sound becomes "".
            Assert.Equal({0, 0, 0}, { .PanelNumber1, .PanelNumber2, .Delay})
            Assert.Equal("", .Sound)
        End With
    End Sub

    <Fact>
    Public Sub ColumnsAndRowsKeepInStepWithThePrizesAndMembersMoveAsABlock()
        Dim main As frmMain = ShowBoard(Prizes("Red", "Green", "Blue", "Lime", "Cyan", "Magenta", "Yellow"),
                                        Sub(s) s.Players = New PlayerClass(5, {"A", "B", "C", "D", "E"}, Enumerable.Repeat(Color.Red, 5).ToArray()))
        Dim op As frmOption = Options(main)
        ' Seven gifts need 14 panels: four columns bring four rows (16), and two rows bring seven
        ' columns (14).
        op.numColumnCount.Value = 4
        Assert.Equal(4D, op.numRowCount.Value)
        Assert.Equal("パネル総数 ： 16", op.lblTotal.Text)
        op.numRowCount.Value = 2
        Assert.Equal(7D, op.numColumnCount.Value)
        ' An eighth gift needs 16 panels, more than the 14, so the total label adds a warning.
        op.dgvList.Rows.Add("Extra")
        op.dgvList.Refresh()
        Assert.Equal("パネル総数 ： 14 （景品総数に比べ、パネル数が足りません！）", op.lblTotal.Text)

        Dim g As DataGridView = op.dgvMember
        op.TabControl1.SelectedTab = op.TabPageMember
        SelectRows(g, 0, 1, 3)
        ' Rows at the edge stay put, and so do selected rows pressed against them: A and B stay
        ' while D moves up. Moving down, E and C stay while A moves.
        op.btnMemberUp.PerformClick()
        Assert.Equal({"A", "B", "D", "C", "E"}, Column(g, 1))
        SelectRows(g, 4, 3, 0)
        op.btnMemberDown.PerformClick()
        Assert.Equal({"B", "A", "D", "C", "E"}, Column(g, 1))
    End Sub

End Class
