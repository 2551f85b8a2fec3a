Imports System.IO

Public Class WaitTests
    Implements IDisposable

    ''' <summary>
    ''' Dispose deletes this folder, so pictures placed there by one test cannot feed another test's
    ''' wait.
    ''' </summary>
    Private ReadOnly WaitFolder As String = Path.Combine(AppDir, "WaitPicture")

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
        If Directory.Exists(WaitFolder) Then Directory.Delete(WaitFolder, True)
    End Sub

    ''' <summary>
    ''' Opens panel 1, pinned to the first gift, with waiting on, and returns what the suspense view showed before the prize:
    ''' the centre colour of each picture, each text drawn, and the colour on the screen over the last panel.
    ''' </summary>
    Private Function Suspense(list As GiftList, display As Integer, Optional afterOptionsOk As Boolean = False) As HashSet(Of String)
        ' Pinning panel 1 to the first gift makes the prize predictable for the closing GiftName
        ' check.
        list.Item(0).PanelNumber1 = 1
        Dim main As frmMain = ShowBoard(list, Sub(s)
                                                  s.Wait = True
                                                  s.WaitIndex = display
                                                  s.WaitTime = 2000
                                              End Sub)
        If afterOptionsOk Then
            ' Opening options and pressing OK first lets a test cover the first wait drawn after
            ' that dialog.
            main.cmnuMainOption.PerformClick()
            main.frmOp.btnOK.PerformClick()
        End If
        Dim last As Button = Panels(main).Last()
        Dim seen As New HashSet(Of String)
        ' A WinForms timer ticks only while messages are pumped, so the samples are taken while
        ' PerformClick is still running the wait; ticks are skipped while pnlGift is hidden.
        Dim watch As New Timer With {.Interval = 50}
        AddHandler watch.Tick, Sub()
                                   If Not main.pnlGift.Visible Then Return
                                   Using shot As New Bitmap(main.pictGift.Width, main.pictGift.Height)
                                       main.pictGift.DrawToBitmap(shot, New Rectangle(Point.Empty, shot.Size))
                                       ' Color.Name of a colour that is not a named one is its
                                       ' ARGB in hex, such as ffff0000 for pure red.
                                       seen.Add(shot.GetPixel(shot.Width \ 2, shot.Height \ 2).Name)
                                   End Using
                                   seen.Add("text " & CStr(Field(main, "GiftName")))
                                   Using shot As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(shot)
                                       ' One pixel is copied from the real screen at the centre of
                                       ' the last panel, to show whether anything is drawn over
                                       ' the panels.
                                       g.CopyFromScreen(last.PointToScreen(New Point(last.Width \ 2, last.Height \ 2)), Point.Empty, shot.Size)
                                       seen.Add("screen " & shot.GetPixel(0, 0).Name)
                                   End Using
                               End Sub
        watch.Start()
        Panel(main, 1).PerformClick()
        ' The timer is disposed once the click returns, so nothing shown after the wait is
        ' sampled.
        watch.Dispose()
        Assert.Equal("Red", Field(main, "GiftName"))
        Return seen
    End Function

    <Fact>
    Public Sub TheWaitShowsTheGiftListsPicturesOrACountdownBeforeThePrize()
        Dim seen As HashSet(Of String) = Suspense(Prizes("Red", "Lime"), 0)
        ' Display 0 shows a picture from the gift list itself, so at least one of the gift colours
        ' must appear at the centre.
        Assert.True(seen.Contains("ffff0000") OrElse seen.Contains("ff00ff00"))

        CloseAll()
        seen = Suspense(Prizes("Red"), 2)
        ' Display 2 is a countdown whose texts include 2 and 1.
        Assert.Contains("text 2", seen)
        Assert.Contains("text 1", seen)
    End Sub

    <Fact>
    Public Sub TheWaitShowsThePicturesOfTheWaitPictureFolder()
        ' With no picture there yet, the wait shows none and the prize follows.
        Suspense(Prizes("Red"), 1)
        CloseAll()
        Directory.CreateDirectory(WaitFolder)
        Picture("Magenta", WaitFolder)
        Picture("Cyan", WaitFolder)
        Dim seen As HashSet(Of String) = Suspense(Prizes("Red"), 1)
        ' Display 1 shows a picture from the folder, and the Red prize picture must not appear in
        ' any sample taken during the wait.
        Assert.True(seen.Contains("ffff00ff") OrElse seen.Contains("ff00ffff"))
        Assert.DoesNotContain("ffff0000", seen)
    End Sub

    <Fact>
    Public Sub TheFirstWaitAfterOptionsOkIsDrawnOverThePanels()
        Dim seen As HashSet(Of String) = Suspense(Prizes("Red", "Lime"), 0, True)
        ' At least one screen sample must differ from ff000080, which shows that the first wait
        ' after OK is drawn over the panel area.
        Assert.Contains(seen, Function(s) s.StartsWith("screen ") AndAlso s <> "screen ff000080")
    End Sub

End Class
