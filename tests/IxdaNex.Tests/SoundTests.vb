Imports System.IO

Public Class SoundTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit disposes the per-test instance, so CloseAll runs after each test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    <Fact>
    Public Sub OpeningPlaysTheOpenSoundThenThePrizeSoundSettlingPlaysItsSoundAndMuteSilencesThem()
        Dim list As GiftList = Prizes("Red", "Green")
        list.Item(0).Sound = Path.GetFileName(Wave("red.wav", 700))
        ' Panels 1 and 2 are pinned to Red and panels 3 and 4 to Green, so the prize sound each
        ' click makes is known in advance.
        list.Item(0).PanelNumber1 = 1
        list.Item(0).PanelNumber2 = 2
        list.Item(1).Sound = Path.GetFileName(Wave("green.wav", 700))
        list.Item(1).PanelNumber1 = 3
        list.Item(1).PanelNumber2 = 4
        Dim main As frmMain = ShowBoard(list, Sub(s)
                                                  s.Sound = True
                                                  s.SoundStyle = 1
                                                  s.OpenSound = Wave("open.wav", 700)
                                                  s.RightSound = Wave("right.wav", 700)
                                                  s.InccorectSound = Wave("wrong.wav", 700)
                                              End Sub)
        ' settle pumps for 300 ms and then raises OnClick on the prize picture as a user's click
        ' would; this is where the right or wrong sound follows the opening.
        Dim settle As Action = Sub()
                                   Pump(300)
                                   Raise(main.pictGift, "OnClick", EventArgs.Empty)
                               End Sub

        ' With SoundStyle 1, opening a panel plays open.wav and then the prize's own sound, in
        ' that order.
        Assert.Equal({"open.wav", "red.wav"}, Heard(Sub() Panel(main, 1).PerformClick()))
        ' Settling Green is heard as wrong.wav, while settling Red further down is heard as
        ' right.wav.
        Assert.Equal({"open.wav", "green.wav", "wrong.wav"}, Heard(Sub()
                                                                      Panel(main, 3).PerformClick()
                                                                      settle()
                                                                  End Sub))
        ' The style is changed on the live settings without rebuilding the board, and from then on
        ' open.wav is no longer heard.
        AppSet.SoundStyle = 0
        Assert.Equal({"red.wav", "right.wav"}, Heard(Sub()
                                                        Panel(main, 2).PerformClick()
                                                        Panel(main, 1).PerformClick()
                                                        settle()
                                                    End Sub))
        ' After mute, opening panel 4 (Green) adds nothing to what is heard.
        main.cmnuMainMute.PerformClick()
        Assert.Empty(Heard(Sub() Panel(main, 4).PerformClick()))
    End Sub

    <Fact>
    Public Sub TheWaitLabelStretchesTheMinimumWaitToWholePlaysOfTheWaitSound()
        ' The WaitSound path below is built by hand instead of taken from Wave's result, so it
        ' must name the same file that Wave writes.
        Wave("wait.wav", 400)
        Dim main As frmMain = ShowBoard(Prizes("Red"), Sub(s)
                                                            s.WaitSound = Path.Combine(AppDir, "sound", "wait.wav")
                                                            s.WaitTime = 6000
                                                            s.Sound = True
                                                        End Sub)
        ' Opening the options dialog fills lblSoundTime, and a 6000 ms minimum wait must be shown
        ' there as 7200 ms.
        main.cmnuMainOption.PerformClick()
        Assert.Equal("待機時間：7200[ms]", main.frmOp.lblSoundTime.Text)
    End Sub

    <Fact>
    Public Sub TheWaitLastsWholePlaysOfTheWaitSoundWhichReachesTheDevice()
        Dim main As frmMain = ShowBoard(Prizes("Red"), Sub(s)
                                                            s.Sound = True
                                                            s.Wait = True
                                                            s.WaitIndex = 2
                                                            s.WaitSound = Wave("wait.wav", 500)
                                                            s.WaitTime = 400
                                                        End Sub)
        ' The stopwatch spans only the click, so the whole wait, including the wait sound, runs
        ' before PerformClick returns; with a 400 ms minimum and this wave it must last from 2400
        ' to 4000 ms.
        Dim clock As New Diagnostics.Stopwatch
        Assert.Equal({"wait.wav"}, Heard(Sub()
                                             clock.Start()
                                             Panel(main, 1).PerformClick()
                                             clock.Stop()
                                         End Sub))
        Assert.InRange(clock.ElapsedMilliseconds, 2400, 4000)
        ' Once the wait ends, the prize is Red and its panel is showing.
        Assert.Equal("Red", Field(main, "GiftName"))
        Assert.True(main.pnlGift.Visible)
    End Sub

End Class
