Imports System.IO

Public Class StartTests
    Implements IDisposable

    ''' <summary>
    ''' Both files sit in the application folder; the test deletes them to force a first start and
    ''' overwrites them to force a failed load.
    ''' </summary>
    Private ReadOnly SettingsFile As String = Path.Combine(AppDir, "IxdaNexSetting.xml")
    Private ReadOnly ListFile As String = Path.Combine(AppDir, "~giftlistTemp.glf")

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    ''' <summary>Runs the program as its Sub Main does; whenShown acts on the board once it is up.</summary>
    Private Sub Start(whenShown As Action(Of frmMain))
        Dim app As New IxdaNex.My.MyApplication
        Dim shown As EventHandler = Nothing
        ' The Idle handler runs on each idle pass until frmMain is open, then unhooks itself, so
        ' whenShown runs once per Start; whenShown ends the run by clicking Exit.
        shown = Sub(sender, e)
                    If Not Application.OpenForms.OfType(Of frmMain).Any() Then Return
                    RemoveHandler Application.Idle, shown
                    whenShown(IxdaNex.My.MyProject.Forms.frmMain)
                End Sub
        AddHandler Application.Idle, shown
        StartGuard()
        ' Run blocks until the program exits, so each Start call is one whole program run.
        app.Run(New String() {})
    End Sub

    <Fact>
    Public Sub AFirstStartRunsOnDefaultsAndTheNextStartComesBackAsItWasLeft()
        File.Delete(SettingsFile)
        File.Delete(ListFile)
        ' The program must keep this very instance when no settings file exists, which Assert.Same
        ' checks below.
        Dim fresh As New AppSettings
        AppSet = fresh
        GiftListMain = New GiftList

        Dim inUse As AppSettings = Nothing
        Dim player As String = Nothing
        Dim faces As String() = Nothing
        Start(Sub(main)
                  inUse = AppSet
                  player = main.lblPlayer.Text
                  ' Each face is Enabled followed by Text, so a result of twenty "False" strings
                  ' means twenty disabled panels with blank text.
                  faces = Panels(main).Select(Function(b) b.Enabled & b.Text).ToArray()
                  main.Size = New Size(600, 420)
                  main.Location = New Point(40, 30)
                  AppSet.PanelColor = Color.Salmon
                  AppSet.Players.Member(0).Name = "Alice"
                  GiftListMain = Prizes("Red", "Green")
                  ' Exiting is what writes the two files whose existence is checked below.
                  main.cmnuMainExit.PerformClick()
              End Sub)

        Assert.Same(fresh, inUse)
        Assert.Equal("Payer1", player)
        Assert.Equal(Enumerable.Repeat("False", 20), faces)
        Assert.True(File.Exists(SettingsFile))
        Assert.True(File.Exists(ListFile))

        ' Fresh objects make sure the values seen next come from the saved files alone.
        AppSet = New AppSettings
        GiftListMain = New GiftList
        Dim bounds As Rectangle
        Dim panelColour As Color
        Start(Sub(main)
                  bounds = main.Bounds
                  player = main.lblPlayer.Text
                  panelColour = Panel(main, 1).BackColor
                  faces = Panels(main).Where(Function(b) b.Enabled).Select(Function(b) b.Text).ToArray()
                  main.cmnuMainExit.PerformClick()
              End Sub)

        Assert.Equal(New Rectangle(40, 30, 600, 420), bounds)
        Assert.Equal("Alice", player)
        Assert.Equal(Color.Salmon.ToArgb, panelColour.ToArgb)
        ' Only panels 1 to 4 are enabled, numbered in order, for the two saved gifts.
        Assert.Equal({"1", "2", "3", "4"}, faces)
        Assert.Equal("Green", GiftListMain.Item(1).Name)

        ' A file that fails to load is told of and left as it was.
        File.WriteAllText(SettingsFile, "<AppSettings><RowCount>2</Row")
        File.WriteAllText(ListFile, "<GiftList><Items>")
        ' One dialog is expected for each broken file; each is answered OK, and its text is
        ' collected into errors.
        Dim errors As List(Of String) = AnswerDialogs("OK", "OK")
        Start(Sub(main) main.cmnuMainExit.PerformClick())
        Assert.Equal(2, errors.Count)
        ' The exit after a failed load must leave both broken files exactly as they were written.
        Assert.Equal("<AppSettings><RowCount>2</Row", File.ReadAllText(SettingsFile))
        Assert.Equal("<GiftList><Items>", File.ReadAllText(ListFile))
    End Sub

End Class
