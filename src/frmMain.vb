''' <summary>
''' Runs a pair-matching prize game on a grid of buttons created at run time. Panel_Init builds the
''' board from AppSet and GiftListMain, fixing some gifts to panels and leaving the rest to be drawn
''' when a panel is opened, and Panel_Move lays the board out on every resize. A click on a panel,
''' whether by mouse or by a typed number through PanelNumberEnter, goes to btnPanels_Click, which
''' picks the gift, plays sounds, zooms the pnlGift overlay and records the panel in OpenButton. A
''' click on the overlay settles the pair in pictGift_Click, which turns both panels back or marks
''' them, passes the turn, and calls ShowResult once HittedCount reaches GiftCount. PanelInfo,
''' OpenButton, GiftImage, ImageRect and GiftName are shared across these handlers, and PanelOpening
''' keeps a new open or settle from starting while an open is still running.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Option window instance, disposed when this form closes and replaced by a new one in
    ''' cmnuMainOption_Click whenever its InitData is True.
    ''' </summary>
    Public frmOp As New frmOption

    ''' <summary>
    ''' Button i is named "btnPanel" &amp; i, and the handlers get the index back with Substring(8),
    ''' so the prefix length and that 8 must change together.
    ''' </summary>
    Private btnPanels() As Button
    'パネル情報
    Private PanelInfo() As PanelInfoType
    ''' <summary>
    ''' Per-panel state, indexed like btnPanels. Showed stays True after the first open and fixes
    ''' GiftIndex. Showing marks a face that is currently displayed, which Panel_Move uses to
    ''' rebuild the thumbnail. Hitted marks a matched panel, which is never recorded in OpenButton
    ''' again.
    ''' </summary>
    Private Structure PanelInfoType
        Dim GiftIndex As Integer    '景品インデックス？-1：未設定
        Dim Showed As Boolean       '表示した
        Dim Showing As Boolean      '表示中
        Dim Hitted As Boolean       '当たった
    End Structure
    '初期化完了していればTrue
    Private PanelInit As Boolean = False

    'パネルを開けている最中ならTrue
    Private PanelOpening As Boolean

    'パネルを2枚開ける仕様なので...
    Private OpenButton(1) As OpenPanel
    ''' <summary>
    ''' One of the two open-panel slots. Index -1 means the slot is empty. Text and Image keep the
    ''' button face from before the panel opened, so a mismatch can put it back, and GiftIndex is
    ''' compared between the two slots to decide a match.
    ''' </summary>
    Private Structure OpenPanel
        Dim GiftIndex As Integer    '景品インデックス？-1：未設定
        Dim Index As Integer
        Dim Text As String
        Dim Image As Drawing.Image
    End Structure

    '現在表示されている画像
    Private GiftImage As Drawing.Image
    'ImageBox上の表示位置
    Private ImageRect As Rectangle
    '現在表示されているテキスト
    Private GiftName As String

    ''' <summary>
    ''' TickCount deadline for typed panel numbers. It is 0 when no entry is in progress, and
    ''' PanelNumberEnter sets it back to 0.
    ''' </summary>
    Private KeyWaitTime As Integer
    ''' <summary>
    ''' One second in TickCount milliseconds, used as the digit-entry window, the pause after a
    ''' mismatch and before the result, and the unit of the countdown wait.
    ''' </summary>
    Private Const KeyDelayTime As Integer = 1000

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Mono raises Load again when ShowInTaskbar recreates the window; the board is built once.
        If PanelInit Then Exit Sub
        ' Version parts are written in hexadecimal, so Major 1, Minor 10, Build 3 shows as 1.A.3.
        With My.Application.Info
            Me.Text = .Title & "  v" & _
                .Version.Major.ToString("X") & "." & _
                .Version.Minor.ToString("X") & "." & _
                .Version.Build.ToString("X")
        End With
        Me.Text &= "β"

        ' Restores the window bounds that FormClosed saved.
        Me.Size = AppSet.MainSize
        Me.Location = AppSet.MainLocation

        Call Panel_Init()
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Panel_Move needs the buttons that Panel_Init creates, so resizes before initialization
        ' are ignored, and layout is skipped while the window is minimized.
        If PanelInit AndAlso _
            Me.WindowState <> FormWindowState.Minimized Then
            Call Panel_Move()
        End If

        ' With the overlay up, it is stretched to pnlMain and the picture is refitted to the new
        ' box.
        If pnlGift.Visible = True Then
            pnlGift.Size = pnlMain.Size
            Scaling(GiftImage)
            pictGift.Refresh()
        End If
    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Returning to Normal first makes Size and Location report the normal window bounds rather
        ' than the maximized or minimized ones, so those are what AppSet keeps.
        If Me.WindowState <> FormWindowState.Normal Then Me.WindowState = FormWindowState.Normal

        AppSet.MainSize = Me.Size
        AppSet.MainLocation = Me.Location

        frmOp.Dispose()
    End Sub

    ''' <summary>
    ''' Builds the board from scratch: grid size from AppSet, playable panels from the gift count,
    ''' then fixed and random placement of gifts into PanelInfo. Callers that rebuild must remove
    ''' and dispose the old buttons first, as the reset and option handlers do.
    ''' </summary>
    Private Sub Panel_Init()
        With AppSet
            Me.BackColor = .MainBackColor
            lblPlayer.BackColor = .MainBackColor
            lblPlayer.ForeColor = .Players.NowPlayer.Color
            lblPlayer.Text = .Players.NowPlayer.Name
            ' One button per grid cell, so RowCount 3 and ColumnCount 4 give indices 0 to 11.
            ReDim btnPanels(.RowCount * .ColumnCount - 1)
        End With

        With txtNumber
            .BackColor = Me.BackColor
            .ForeColor = Color_check(.BackColor, .ForeColor)
        End With

        Me.SuspendLayout()
        Dim c As Color = Color_check(AppSet.PanelColor, Color.Black)
        ReDim PanelInfo(btnPanels.Length - 1)

        ' Two panels per gift, so only the first GiftCount*2 buttons are playable. For example, 5
        ' gifts on a 3x4 grid leave buttons 10 and 11 disabled and blank.
        Dim ct As Integer = GiftListMain.GiftCount * 2

        'ボタン作成
        For i As Integer = 0 To btnPanels.Length - 1
            btnPanels(i) = New Button
            With btnPanels(i)
                .Name = "btnPanel" & i.ToString
                .FlatStyle = FlatStyle.Flat

                ' Playable buttons show their 1-based number, which is also the number that typed
                ' digits select in PanelNumberEnter.
                If i < ct Then
                    .BackColor = AppSet.PanelColor
                    .ForeColor = c
                    .Text = (i + 1).ToString
                    .Enabled = True

                Else
                    .BackColor = Me.BackColor
                    .Text = ""
                    .Enabled = False
                End If

                ' Handlers are attached here because these buttons exist only at run time.
                AddHandler .Click, AddressOf btnPanels_Click
                AddHandler .PreviewKeyDown, AddressOf btnPanels_PreviewKeyDown
                AddHandler .MouseHover, AddressOf btnPanels_MouseHover
                AddHandler .MouseLeave, AddressOf btnPanels_MouseLeave

            End With

            ' Every panel starts unassigned and closed; a GiftIndex of -1 is what makes
            ' btnPanels_Click draw a gift at random.
            PanelInfo(i).GiftIndex = -1
            PanelInfo(i).Showed = False
            PanelInfo(i).Showing = False
            PanelInfo(i).Hitted = False
        Next

        'パネルに景品インデックスを割り振る
        With GiftListMain
            For i As Integer = 0 To .GiftCount - 1
                ' Panel numbers are 1-based. A number outside the board makes the array access
                ' throw, and the catch writes 0 into that gift's panel number, so later code
                ' treats the gift as unplaced.
                Try
                    If .Item(i).PanelNumber1 <> 0 Then
                        PanelInfo(.Item(i).PanelNumber1 - 1).GiftIndex = i
                    End If
                Catch ex As Exception
                    .Item(i).PanelNumber1 = 0
                End Try

                Try
                    If .Item(i).PanelNumber2 <> 0 Then
                        PanelInfo(.Item(i).PanelNumber2 - 1).GiftIndex = i
                    End If
                Catch ex As Exception
                    .Item(i).PanelNumber2 = 0
                End Try
            Next

            ' Gifts with a default string are placed now rather than on click, so their text shows
            ' before the panel is opened. The random draw in btnPanels_Click leaves these gifts
            ' out.
            Dim rand As New Random()
            Dim panelmax As Integer = PanelInfo.Length - 1
            ' Panel strings go only to the playable panels that the board holds.
            Dim playable As Integer = Math.Min(ct, PanelInfo.Length)
            Dim rnum As Integer
            Dim cnt As Integer

            'エラー（セット数オーバーのパネル指定）は排除済みのハズ。
            For i As Integer = 0 To .GiftCount - 1
                Dim str As String = .Item(i).DefaultString1
                ' VB compares a string with Nothing as if it were an empty string, so both Nothing
                ' and "" mean no default text here.
                If str <> Nothing Then
                    'パネル指定がある場合
                    If .Item(i).PanelNumber1 <> 0 Then
                        ' A fixed panel already got its GiftIndex in the loop above, so only its
                        ' caption is set.
                        btnPanels(.Item(i).PanelNumber1 - 1).Text = str
                    Else
                        'パネル指定がない場合、ランダム配置
                        For cnt = 0 To panelmax
                            ' The first try is random and the next ones step on through the
                            ' playable panels, so a free one is found whenever there is one.
                            rnum = If(cnt = 0, rand.Next(playable), (rnum + 1) Mod playable)
                            'すでに別の景品が入れられていないか確認
                            If PanelInfo(rnum).GiftIndex = -1 Then
                                Exit For
                            End If
                        Next

                        ' cnt passes panelmax only when every try found an occupied panel, and
                        ' then the string is not placed. Example: with playable 12, a first draw
                        ' of 10, and panels 10 and 11 taken, the tries go 10, 11, 0, and panel 0
                        ' gets the gift if it is free.
                        If cnt <= panelmax Then
                            '景品インデックスの入れられていないパネルが見つかった
                            PanelInfo(rnum).GiftIndex = i
                            btnPanels(rnum).Text = str
                        End If
                    End If 'パネル指定あり
                End If 'デフォルト景品文字列

                ' The gift's second default string is placed the same way, against PanelNumber2.
                str = .Item(i).DefaultString2
                If str <> Nothing Then
                    'パネル指定がある場合
                    If .Item(i).PanelNumber2 <> 0 Then
                        btnPanels(.Item(i).PanelNumber2 - 1).Text = str
                    Else
                        'パネル指定がない場合、ランダム配置
                        For cnt = 0 To panelmax
                            rnum = If(cnt = 0, rand.Next(playable), (rnum + 1) Mod playable)
                            'すでに別の景品が入れられていないか確認
                            If PanelInfo(rnum).GiftIndex = -1 Then
                                Exit For
                            End If
                        Next

                        If cnt <= panelmax Then
                            '景品インデックスの入れられていないパネルが見つかった
                            PanelInfo(rnum).GiftIndex = i
                            btnPanels(rnum).Text = str
                        End If
                    End If 'パネル指定あり
                End If 'デフォルト景品文字列
            Next
        End With

        Me.pnlMain.Controls.AddRange(btnPanels)

        ' Set before Panel_Move runs, so Resize lays the board out from now on.
        PanelInit = True

        ' Both open slots start empty.
        OpenButton(0).Index = -1
        OpenButton(1).Index = -1

        Call Panel_Move()

        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Sizes and places every button in a grid over pnlMain and fits each caption. Panels that show
    ''' a face get their thumbnail rebuilt for the new size.
    ''' </summary>
    Private Sub Panel_Move()
        With AppSet

            'パネルサイズの計算と設定
            Dim w As Integer = CInt((pnlMain.Width - 20) / .ColumnCount - 10)
            If w < 1 Then
                w = 1
            End If

            Dim h As Integer = CInt((pnlMain.Height - 40) / .RowCount - 10)
            If h < 1 Then
                h = 1
            End If

            Dim top As Integer = 35

            Dim num As Integer = btnPanels.Length
            ' The starting font size is half the width divided by the digit count of the panel
            ' count, capped at half the height. For example, 24 panels (2 digits) at 90x90 give
            ' 90*0.5/2 = 22.5.
            Dim cnt As Integer = num.ToString.Length
            Dim fnt As Single = CSng(w * 0.5 / cnt)
            If h * 0.5 < fnt Then
                fnt = CSng(h * 0.5)
            End If
            If fnt < 0 Then fnt = 0.1

            Dim n As Integer = 0

            Me.SuspendLayout()

            ' Buttons are filled row by row from index 0, starting 15 pixels in from the left and
            ' 35 down, and stepping by size plus 10.
            For t As Integer = 0 To .RowCount - 1
                Dim left As Integer = 15
                For l As Integer = 0 To .ColumnCount - 1
                    With btnPanels(n)
                        .Size = New Drawing.Size(w, h)
                        .Location = New Point(left, top)

                        ' Every button starts from the full computed size, and FontSizeMente may
                        ' then shrink it.
                        .Font = New Font("MS Gothic", fnt)

                        If PanelInfo(n).Showing Then
                            ' GiftIndex is always set for a showing panel, because btnPanels_Click
                            ' fixes it before it sets Showing.
                            Dim f As String = GiftListMain.Item(PanelInfo(n).GiftIndex).ImageFile
                            If System.IO.File.Exists(f) Then
                                ' The picture is copied into a new Bitmap at the button's fitted
                                ' size, and the Using releases the loaded file.
                                Using i As Image = Image.FromFile(f)
                                    .Image = New Bitmap(i, Scaling(i, New Size(.Width, .Height)))
                                End Using
                            End If
                        End If

                        FontSizeMente(.Text, .Font, btnPanels(n))
                    End With

                    n += 1
                    left += (w + 10)
                Next l

                top += (h + 10)
            Next t

            Me.ResumeLayout(False)
        End With
    End Sub

    ''' <summary>
    ''' Shrinks the font in 0.5-point steps until the longest caption line fits inside the button
    ''' with 20 pixels to spare each way, stopping at 0.5 points. VB copies a ByRef argument back
    ''' into a property when the call returns, so a caller passing btn.Font gets the shrunk font set
    ''' on the button. Multi-line or cut captions are aligned left, others centred.
    ''' </summary>
    Private Sub FontSizeMente(ByVal text As String, ByRef font As Font, ByRef btn As Button)
        Dim str() As String = text.Split(vbLf)
        Dim bCrMax As Boolean = str.Length > 1
        Dim tmpMax As Integer = 0
        Dim tmpInd As Integer = 0

        For i As Integer = 0 To str.Length - 1
            If tmpMax < str(i).Length Then
                tmpMax = str(i).Length
                tmpInd = i
            End If
        Next

        ' Only the longest line, by character count, is measured.
        text = str(tmpInd)

        ' Lines longer than OneLineLength+1 characters are measured cut to that length; for
        ' example, OneLineLength 8 measures the first 9 characters.
        Dim max As Integer = AppSet.OneLineLength + 1
        If tmpMax > max Then
            text = text.Substring(0, max)
            bCrMax = True
        End If

        Dim s As SizeF
        Dim g As Graphics = btn.CreateGraphics
        Do
            s = g.MeasureString(text, font)

            If s.Width < (btn.Width - 20) AndAlso s.Height < (btn.Height - 20) Then Exit Do
            If font.Size <= 0.5 Then Exit Do

            font = New Font(font.Name, font.Size - 0.5)
        Loop
        g.Dispose()

        If bCrMax Then
            btn.TextAlign = Drawing.ContentAlignment.MiddleLeft
        Else
            btn.TextAlign = Drawing.ContentAlignment.MiddleCenter
        End If
    End Sub

    ''' <summary>
    ''' Opens one panel: decides its gift on the first open, plays sounds, zooms the overlay,
    ''' records the panel in a free OpenButton slot, and replaces the button face with the gift's
    ''' picture or name.
    ''' </summary>
    Private Sub btnPanels_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' WaitPanel, the zoom and the sound wait all pump messages, so another click or a
        ' digit-entry PerformClick can arrive before this one ends. The flag turns those away, and
        ' every exit path must clear it.
        If PanelOpening Then Exit Sub

        PanelOpening = True

        Dim btn As Button = CType(sender, Button)
        ' The index is the text after the "btnPanel" prefix, so "btnPanel11" gives index 11, which
        ' is shown as number 12.
        Dim num As Integer = CInt(btn.Name.Substring(8)) '8文字目から
        ' While two panels are open, only they and matched panels open until the pair is settled.
        If OpenButton(1).Index >= 0 AndAlso OpenButton(0).Index <> num AndAlso OpenButton(1).Index <> num AndAlso Not PanelInfo(num).Hitted Then
            PanelOpening = False
            Exit Sub
        End If
        Dim gf As GiftList = GiftListMain

        Dim Reshown As Boolean
        Dim idxGift As Integer
        Dim giftitem As GiftList.GiftItem  '景品項目

        ' The first open decides the gift for good. Later opens reuse PanelInfo(num).GiftIndex and
        ' do not count Showed or ShowedCount again.
        If PanelInfo(num).Showed = False Then
            Reshown = False

            ' The wait display runs before the gift is chosen.
            If AppSet.Wait Then WaitPanel(btn)

            If PanelInfo(num).GiftIndex >= 0 Then
                '指定があればそれで
                idxGift = PanelInfo(num).GiftIndex
                giftitem = gf.Item(idxGift)
                gf.Item(PanelInfo(num).GiftIndex).Showed += 1

            Else
                '無ければランダムで
                Dim r As New MyRandom(gf.GiftCount)
                Dim MaxRandomCount As Integer = gf.GiftCount * 3
                Dim random As Integer
                Dim cnt As Integer = 0
                Do
                    random = r.NextRand

                    cnt += 1
                    If cnt > MaxRandomCount Then
                        MessageBox.Show(Me, "景品の選出にエラーが発生しました。" & vbCrLf & _
                                        vbCrLf & _
                                        "景品総数に対するパネル数の設定や、パネル指定、" & vbCrLf & _
                                        "遅れ設定などに不都合がある可能性があります。" & vbCrLf & _
                                        vbCrLf & _
                                        "再度、設定を確認してください。", _
                                        "選出エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        PanelOpening = False
                        Exit Sub
                    End If

                    ' A gift qualifies when the panels opened so far have reached its Delay, it
                    ' has been shown at most once, any fixed panel numbers point at this panel,
                    ' and it has no default strings, since Panel_Init already placed those.
                    ' Example: a gift with Delay 5 is skipped while ShowedCount is 3.
                    If gf.Item(random).Delay <= gf.ShowedCount AndAlso _
                        gf.Item(random).Showed <= 1 AndAlso _
                        (gf.Item(random).PanelNumber1 = 0 OrElse gf.Item(random).PanelNumber1 = num + 1) AndAlso _
                        (gf.Item(random).PanelNumber2 = 0 OrElse gf.Item(random).PanelNumber2 = num + 1) AndAlso _
                        (gf.Item(random).DefaultString1 = Nothing AndAlso gf.Item(random).DefaultString2 = Nothing) Then
                        Exit Do
                    End If
                Loop

                giftitem = gf.Item(random)
                idxGift = random
                gf.Item(random).Showed += 1
                ' Storing the pick fixes this panel's gift, so reopening it shows the same one.
                PanelInfo(num).GiftIndex = random
            End If

            PanelInfo(num).Showed = True

            ' ShowedCount counts first opens only, and it is the value that Delay is compared
            ' against.
            gf.ShowedCount += 1
        Else
            Reshown = True
            idxGift = PanelInfo(num).GiftIndex
            giftitem = gf.Item(idxGift)
        End If

        ' Style 0 plays only the gift's own sound file. Otherwise the common open sound plays
        ' first, and the gift sound follows at the end of this method.
        If AppSet.Sound Then
            If AppSet.SoundStyle = 0 Then
                PlaySound(My.Application.Info.DirectoryPath & "\sound\" & giftitem.Sound, False)
            Else
                PlaySound(AppSet.OpenSound, giftitem.Sound <> "")
            End If
        End If

        ' The picture box is cleared before the overlay shrinks onto the button, so the previous
        ' gift is not drawn in the small frame.
        Dim g As Graphics = pictGift.CreateGraphics
        g.Clear(pictGift.BackColor)
        g.Dispose()

        pnlGift.Size = btn.Size
        pnlGift.Location = btn.Location
        pnlGift.BringToFront()
        Image_Set(giftitem.ImageFile)
        ' The name stays empty during the zoom, so only the picture is drawn. It is set once the
        ' overlay reaches full size.
        GiftName = ""

        ' Eleven frames grow the overlay linearly from the button's rectangle (i=0) to all of
        ' pnlMain (i=10). For a button at Left 200, 90 wide, in a 620-wide pnlMain, frame 5 has
        ' Left 100 and width (530/10)*5+90 = 355. Each frame refits and draws the picture, and
        ' Image_Clear paints the area around it.
        If AppSet.Effect Then
            pnlGift.Visible = True
            For i As Integer = 0 To 10
                pnlGift.Top = CInt(btn.Top * (1 - i / 10))
                pnlGift.Left = CInt(btn.Left * (1 - i / 10))
                pnlGift.Width = CInt((pnlMain.Width - btn.Width) / 10 * i + btn.Width)
                pnlGift.Height = CInt((pnlMain.Height - btn.Height) / 10 * i + btn.Height)

                Scaling(GiftImage)
                Image_Paint()
                Image_Clear()
                Threading.Thread.Sleep(10)
            Next i
        Else
            pnlGift.Top = 0
            pnlGift.Left = 0
            pnlGift.Width = pnlMain.Width
            pnlGift.Height = pnlMain.Height

            Scaling(GiftImage)

            Image_Paint()

            pnlGift.Visible = True
        End If

        GiftName = giftitem.Name

        ' The face (text and image) is recorded before it is overwritten below, so a mismatch can
        ' restore it. Matched panels are not recorded. Slot 0 fills first, and a panel shown again
        ' keeps the face recorded when it was first opened.
        If PanelInfo(num).Hitted = False Then
            If OpenButton(0).Index = -1 Then
                With OpenButton(0)
                    .GiftIndex = idxGift
                    .Index = num
                    .Text = btn.Text
                    .Image = btn.Image
                End With
            ElseIf OpenButton(0).Index <> num AndAlso OpenButton(1).Index = -1 Then
                With OpenButton(1)
                    .GiftIndex = idxGift
                    .Index = num
                    .Text = btn.Text
                    .Image = btn.Image
                End With
            End If
        End If
        ' With a picture, the button shows a thumbnail fitted by the Scaling function and no text.
        ' Otherwise it shows the gift name with the font fitted to the button.
        If Not (GiftImage Is Nothing) Then
            btn.BackColor = Me.BackColor
            btn.Text = ""
            btn.Image = New Bitmap(GiftImage, Scaling(GiftImage, New Size(btn.Width, btn.Height)))
        Else
            btn.Text = GiftName
            FontSizeMente(btn.Text, btn.Font, btn)
        End If

        ' Showing lets Panel_Move rebuild this thumbnail on resize. It is cleared when a mismatch
        ' restores the face.
        PanelInfo(num).Showing = True

        ' Only on a first open under style 1. DoEvents lets pending paints run, and WaitSound is
        ' called before the gift sound starts.
        If AppSet.Sound AndAlso AppSet.SoundStyle = 1 AndAlso _
            giftitem.Sound <> "" AndAlso Reshown = False Then
            'オープン音の後に景品の音を鳴らす
            'ただし開いているパネルを再表示する時には音無し
            System.Windows.Forms.Application.DoEvents()
            WaitSound()
            PlaySound(My.Application.Info.DirectoryPath & "\sound\" & giftitem.Sound, False)
        End If

        PanelOpening = False
    End Sub

    ''' <summary>
    ''' Runs the suspense phase before a first open. It works out a deadline, zooms the empty
    ''' overlay, loops one of three displays chosen by AppSet.WaitIndex until the deadline, and then
    ''' hides the overlay again.
    ''' </summary>
    Private Sub WaitPanel(ByRef btn As Button)
        '回転まち時間中絵柄変更
        Dim cnt As Integer
        Dim cntTime As Integer = 0
        Dim soundLoop As Boolean

        ' With a wait sound file present, the wait is stretched to whole plays of it. The MCI
        ' length is added up until it reaches WaitTime: length 3000 and WaitTime 7000 give 3000,
        ' 6000, 9000, so the deadline becomes TickCount + 9000 - 100.
        If AppSet.Sound AndAlso IO.File.Exists(AppSet.WaitSound) Then
            soundLoop = True

            '音楽ファイル長さ調査
            Dim waitsnd As String = AppSet.WaitSound
            Dim buf As New System.Text.StringBuilder(20)
            mciSendString("open """ & waitsnd & """", Nothing, 0, IntPtr.Zero)
            mciSendString("status """ & waitsnd & """ length", buf, buf.Capacity, IntPtr.Zero)
            mciSendString("close """ & waitsnd & """", Nothing, 0, IntPtr.Zero)

            ' An empty status reply means the length could not be read, so the wait falls back to
            ' a plain WaitTime with no sound.
            If buf.Length > 0 Then
                cnt = CInt(buf.ToString)
                ' A length of 0 or less is raised to 1 so that the summing loop ends.
                If cnt <= 0 Then cnt = 1

                Do
                    cntTime += cnt
                Loop While cntTime < AppSet.WaitTime

                cntTime += (Environment.TickCount - 100)

                PlaySound(AppSet.WaitSound, True)
            Else
                MessageBox.Show(Me, "再生音の設定に失敗しました。" & vbCrLf & _
                vbCrLf & _
                "音声ファイルに問題がある可能性があります。", _
                "再生音設定エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                cntTime = Environment.TickCount + AppSet.WaitTime
                soundLoop = False
            End If

        Else
            cntTime = Environment.TickCount + AppSet.WaitTime
            soundLoop = False
        End If

        Dim g As Graphics = pictGift.CreateGraphics
        g.Clear(pictGift.BackColor)
        g.Dispose()

        pnlGift.Size = btn.Size
        pnlGift.Location = btn.Location
        pnlGift.BringToFront()
        GiftName = ""
        ' The previous picture is released before the wait pictures replace it.
        If GiftImage IsNot Nothing Then GiftImage.Dispose()
        GiftImage = Nothing

        If AppSet.Effect Then
            pnlGift.Visible = True
            For i As Integer = 0 To 10
                pnlGift.Top = CInt(btn.Top * (1 - i / 10))
                pnlGift.Left = CInt(btn.Left * (1 - i / 10))
                pnlGift.Width = CInt((pnlMain.Width - btn.Width) / 10 * i + btn.Width)
                pnlGift.Height = CInt((pnlMain.Height - btn.Height) / 10 * i + btn.Height)

                System.Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(10)
            Next i
        Else
            pnlGift.Top = 0
            pnlGift.Left = 0
            pnlGift.Width = pnlMain.Width
            pnlGift.Height = pnlMain.Height

            pnlGift.Visible = True
        End If

        ' Shows random gift pictures at 90% size, placed at random spots when WaitRandomList is
        ' set, about every 100 ms. The loop ends only when the deadline has passed and
        ' playerStatus is 0. While playerStatus is 0 before the deadline, the wait sound is
        ' started again.
        If AppSet.WaitIndex = 0 Then
            '景品一覧の中から
            Dim rand As New MyRandom(GiftListMain.GiftCount)
            Dim giftnum As Integer
            Dim giftitem As GiftList.GiftItem

            Do
                giftnum = rand.NextRand
                giftitem = GiftListMain.Item(giftnum)

                GiftName = ""
                Image_Set(giftitem.ImageFile)
                If Not (GiftImage Is Nothing) Then
                    Scaling(GiftImage, 0.9, AppSet.WaitRandomList)
                    Image_Paint()

                    System.Windows.Forms.Application.DoEvents()
                    Threading.Thread.Sleep(100)
                End If

                If playerStatus = 0 AndAlso Environment.TickCount <= cntTime Then
                    If soundLoop Then
                        PlaySound(AppSet.WaitSound, True)
                    End If
                End If

            Loop Until playerStatus = 0 AndAlso Environment.TickCount > cntTime

        ElseIf AppSet.WaitIndex = 1 Then
            'フォルダ内
            Dim path(0) As String   '画像フルパス
            Dim pathcnt As Integer = 0
            Dim dirnam As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "WaitPicture")
            ' Created when missing, so that GetFiles below has a folder to read.
            If IO.Directory.Exists(dirnam) = False Then
                IO.Directory.CreateDirectory(dirnam)
            End If

            Dim opts() As String = _
            {"*.jpg", "*.jpeg", "*.png", "*.gif", "*.bmp", "*.tif", "*.tiff"}

            ' Files of each listed extension are appended, and path grows one entry per file, so
            ' two pictures leave pathcnt at 2 and path(0) to path(1) filled.
            For Each opt As String In opts
                Dim files() As String = System.IO.Directory.GetFiles(dirnam, opt)
                For Each f As String In files
                    ReDim Preserve path(pathcnt)
                    path(pathcnt) = f
                    pathcnt += 1
                Next f
            Next opt

            ' With no picture in the folder, path(0) stays Nothing and the wait draws none.
            Dim rand As New MyRandom(Math.Max(pathcnt, 1))
            Dim pathnum As Integer
            Do
                pathnum = rand.NextRand
                Image_Set(path(pathnum))

                If Not (GiftImage Is Nothing) Then
                    Scaling(GiftImage, 0.9, AppSet.WaitRandomFolder)
                    Image_Paint()

                    System.Windows.Forms.Application.DoEvents()
                    Threading.Thread.Sleep(100)
                End If

                If playerStatus = 0 AndAlso Environment.TickCount <= cntTime Then
                    If soundLoop Then
                        PlaySound(AppSet.WaitSound, True)
                    End If
                End If

            Loop Until playerStatus = 0 AndAlso Environment.TickCount > cntTime

        ElseIf AppSet.WaitIndex = 2 Then
            'てろっぷすたいる
            GiftImage = Nothing

            ' Counts down whole seconds as text: with 2500 ms left it shows 2500\1000+1 = 3, and
            ' with 400 ms it shows 1. With no picture set, Invalidate makes pictGift_Paint draw
            ' the number centred at double size. Unlike the other modes, this loop stops at the
            ' deadline whatever playerStatus is.
            Do
                '精度はあんまり要らないので勢い任せ
                GiftName = ((cntTime - Environment.TickCount) \ KeyDelayTime + 1).ToString

                pictGift.Invalidate()

                System.Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(100)

                If soundLoop Then
                    If playerStatus = 0 AndAlso Environment.TickCount <= cntTime Then
                        PlaySound(AppSet.WaitSound, True)
                    End If
                End If

            Loop While Environment.TickCount <= cntTime
        End If

        ' The overlay is hidden and given time to repaint away before btnPanels_Click starts its
        ' own zoom from the button.
        pnlGift.Visible = False
        System.Windows.Forms.Application.DoEvents()
        Threading.Thread.Sleep(100)
    End Sub

    ''' <summary>
    ''' Draws the current picture and GiftName as a filled, outlined text path inside a 30-pixel
    ''' inset. With a picture, the name sits at the bottom; without one, the font is doubled and the
    ''' name is centred. The font drops in 0.1-point steps until the longest line, cut to
    ''' OneLineLength+1 characters, fits the inset.
    ''' </summary>
    Private Sub pictGift_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pictGift.Paint
        Dim fnt As Font = AppSet.GiftNameFont

        Dim sformat As New StringFormat()
        If Not (GiftImage Is Nothing) Then
            e.Graphics.DrawImage(GiftImage, ImageRect)
            sformat.LineAlignment = StringAlignment.Far
        Else
            fnt = New Font(fnt.Name, fnt.Size * 2)
            sformat.LineAlignment = StringAlignment.Center
        End If

        Dim baserect As New Rectangle(30, 30, pictGift.Width - 60, pictGift.Height - 60)

        '改行含んでた場合
        Dim str() As String = Me.GiftName.Split(vbLf)
        Dim bCrMax As Boolean = str.Length > 1
        Dim tmpMax As Integer = 0
        Dim tmpInd As Integer = 0

        For i As Integer = 0 To str.Length - 1
            If tmpMax < str(i).Length Then
                tmpMax = str(i).Length
                tmpInd = i
            End If
        Next

        Dim s As String = str(tmpInd)
        Dim max As Integer = AppSet.OneLineLength + 1
        If s.Length > max Then
            s = s.Substring(0, max)
            bCrMax = True
        End If

        Dim layout As SizeF
        Do
            layout = e.Graphics.MeasureString(s, fnt)

            If layout.Width < baserect.Width AndAlso _
                layout.Height < baserect.Height Then Exit Do

            If fnt.Size <= 0.1 Then Exit Do

            fnt = New Font(fnt.Name, fnt.Size - 0.1)
        Loop

        If bCrMax Then
            sformat.Alignment = StringAlignment.Near
        Else
            sformat.Alignment = StringAlignment.Center
        End If

        sformat.Trimming = StringTrimming.EllipsisCharacter

        '文字の外接矩形でパスを作って描画する
        Dim gp As New System.Drawing.Drawing2D.GraphicsPath
        ' The path holds the full GiftName with all its lines, although only the longest line was
        ' measured.
        gp.AddString(Me.GiftName, fnt.FontFamily, fnt.Style, fnt.Size, baserect, sformat)
        ' The name is filled in GiftNameFontColor, and its outline uses a pen colour that
        ' Color_check derives from that colour.
        Using brush As New SolidBrush(AppSet.GiftNameFontColor), pen As New Pen(Color_check(AppSet.GiftNameFontColor, Color.Black))
            e.Graphics.FillPath(brush, gp)
            e.Graphics.DrawPath(pen, gp)
        End Using
        gp.Dispose()
    End Sub

    ''' <summary>
    ''' Closes the overlay and, when both slots are filled, settles the pair. With only one panel
    ''' open, its face stays on the button and the turn goes on.
    ''' </summary>
    Private Sub pictGift_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pictGift.Click
        If PanelOpening Then Exit Sub

        Dim t As Integer

        pnlGift.Visible = False

        If OpenButton(1).Index >= 0 Then
            '二枚開いている場合
            If OpenButton(0).GiftIndex <> OpenButton(1).GiftIndex Then
                '異なるならば

                If AppSet.Sound Then
                    PlaySound(AppSet.InccorectSound, False)
                End If
                System.Windows.Forms.Application.DoEvents()
                ' Both faces stay on the buttons for KeyDelayTime before they are turned back.
                t = Environment.TickCount + KeyDelayTime
                Do
                    Threading.Thread.Sleep(100)
                Loop While t > Environment.TickCount

                Dim txtcolor As Color = Color_check(AppSet.PanelColor, Color.Black)

                ' Each slot restores the face saved when its panel was recorded and frees the
                ' slot. Showing is cleared so that Panel_Move does not reload a thumbnail.
                With OpenButton(0)
                    btnPanels(.Index).BackColor = AppSet.PanelColor
                    btnPanels(.Index).ForeColor = txtcolor
                    btnPanels(.Index).Text = .Text
                    btnPanels(.Index).Image = .Image

                    PanelInfo(.Index).Showing = False
                    .Index = -1
                End With

                With OpenButton(1)
                    btnPanels(.Index).BackColor = AppSet.PanelColor
                    btnPanels(.Index).ForeColor = txtcolor
                    btnPanels(.Index).Text = .Text
                    btnPanels(.Index).Image = .Image

                    PanelInfo(.Index).Showing = False
                    .Index = -1

                End With

                ' A mismatch passes the turn to the next player.
                With AppSet.Players
                    .NextPlayer()
                    lblPlayer.Text = .NowPlayer.Name
                    lblPlayer.ForeColor = .NowPlayer.Color
                End With
            Else
                '同じなら
                '揃った場合

                If AppSet.Sound Then
                    PlaySound(AppSet.RightSound, False)
                End If

                ' Both panels get a 5-pixel border in the current player's colour and are marked
                ' Hitted, which lets them be reopened freely and keeps them out of the slots.
                Dim srccolor As Color = AppSet.Players.NowPlayer.Color
                Dim i0 As Integer = OpenButton(0).Index
                Dim i1 As Integer = OpenButton(1).Index

                PanelInfo(i0).Hitted = True
                btnPanels(i0).FlatAppearance.BorderSize = 5
                btnPanels(i0).FlatAppearance.BorderColor = srccolor
                btnPanels(i0).FlatStyle = FlatStyle.Flat
                OpenButton(0).Index = -1

                PanelInfo(i1).Hitted = True
                btnPanels(i1).FlatAppearance.BorderSize = 5
                btnPanels(i1).FlatAppearance.BorderColor = srccolor
                btnPanels(i1).FlatStyle = FlatStyle.Flat
                OpenButton(1).Index = -1

                ' OpenButton(1).GiftIndex still holds the matched gift after its Index was
                ' cleared, and that gift is credited to the current player. There is no NextPlayer
                ' call here, so the player keeps the turn.
                AppSet.Players.SetItemIndex(OpenButton(1).GiftIndex)

                With GiftListMain
                    .HittedCount += 1
                End With

                Dim basecolor As Color = srccolor
                Dim destcolor As Color = pnlMain.BackColor

                ' Nine 200 ms steps switch the border between the player's colour and the board
                ' colour. i runs from 0 to 8, so the last step is even and leaves the player's
                ' colour.
                For i As Integer = 0 To 8
                    If i Mod 2 = 0 Then
                        srccolor = basecolor
                    Else
                        srccolor = destcolor
                    End If
                    btnPanels(i0).FlatAppearance.BorderColor = srccolor
                    btnPanels(i1).FlatAppearance.BorderColor = srccolor
                    System.Windows.Forms.Application.DoEvents()
                    Threading.Thread.Sleep(200)
                Next

            End If

            ' The end of the game is checked only after a pair has been settled.
            If GiftListMain.GiftCount = GiftListMain.HittedCount Then
                Threading.Thread.Sleep(KeyDelayTime)
                ShowResult()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reports the winner or winners and each player's count, then offers a new game through the
    ''' reset menu item. When there are several winners, ", " is added after each name, so the list
    ''' also ends with it.
    ''' </summary>
    Private Sub ShowResult()
        '得点の表示

        Dim msg As String

        Dim ret() As String = AppSet.Players.GetWinner()

        msg = ""

        If ret.Length = 1 Then
            msg = ret(0)
        Else
            For Each s As String In ret
                msg &= s & ", "
            Next
        End If

        msg = "勝者 ： " & msg & vbCrLf & vbCrLf

        For Each plr As PlayerClass.MemberClass In AppSet.Players.Member
            msg &= plr.Name & " --- " & plr.GetIndex.Length - 1 & "こ" & vbCrLf
        Next

        msg &= vbCrLf & "もう一度やりますか？"
        If MessageBox.Show(Me, msg, "結果発表", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
            ' PerformClick runs cmnuMainReset_Click, which starts a new game.
            cmnuMainReset.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Draws GiftImage at ImageRect straight onto pictGift, or blanks the box when there is no
    ''' picture. The zoom and wait loops use it outside the Paint event.
    ''' </summary>
    Private Sub Image_Paint()
        Using g As Graphics = Me.pictGift.CreateGraphics
            If Not (GiftImage Is Nothing) Then
                g.DrawImage(GiftImage, ImageRect)
            Else
                Using b As New SolidBrush(pictGift.BackColor)
                    g.FillRectangle(b, 0, 0, pictGift.Width, pictGift.Height)
                End Using
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Paints the background over the strips to the left of, above, right of and below ImageRect,
    ''' so only the current picture remains visible between frames.
    ''' </summary>
    Private Sub Image_Clear()
        Using g As Graphics = Me.pictGift.CreateGraphics
            Using b As New SolidBrush(pictGift.BackColor)
                If ImageRect.Left > 0 Then
                    g.FillRectangle(b, 0, 0, ImageRect.Left, Me.pictGift.Height)
                End If
                If ImageRect.Top > 0 Then
                    g.FillRectangle(b, 0, 0, pictGift.Width, ImageRect.Top)
                End If
                If ImageRect.Right < Me.pictGift.Right Then
                    g.FillRectangle(b, ImageRect.Right, 0, Me.pictGift.Right - ImageRect.Right, Me.pictGift.Height)
                End If
                If ImageRect.Bottom < Me.pictGift.Bottom Then
                    g.FillRectangle(b, 0, ImageRect.Bottom, Me.pictGift.Width, Me.pictGift.Bottom - ImageRect.Bottom)
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Loads a picture file into GiftImage and fits ImageRect to it. A missing or unreadable file
    ''' leaves GiftImage as Nothing, which the painters treat as no picture.
    ''' </summary>
    Private Sub Image_Set(ByVal File As String)
        ' The picture loaded before is released, so its file is not held open.
        If GiftImage IsNot Nothing Then GiftImage.Dispose()
        Try
            If IO.File.Exists(File) Then
                GiftImage = Image.FromFile(File)
                Scaling(GiftImage)
            Else
                GiftImage = Nothing
            End If
        Catch ex As Exception
            GiftImage = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Fits img inside pictGift, keeping its aspect ratio, by dividing by the larger of the two
    ''' size ratios and multiplying by scale. The result goes into ImageRect, either centred or at a
    ''' random spot. Example: 800x600 in a 400x400 box gives ratios 2 and 1.5, so 400x300 centred at
    ''' (0, 50), or 360x270 with scale 0.9.
    ''' </summary>
    Private Sub Scaling(ByVal img As Image, Optional ByVal scale As Single = 1, Optional rand As Boolean = False)
        If img Is Nothing Then Exit Sub

        Dim w As Double = img.Width / pictGift.Width
        Dim h As Double = img.Height / pictGift.Height

        If w < h Then
            ImageRect.Width = CInt(img.Width / h * scale)
            ImageRect.Height = CInt(img.Height / h * scale)
        Else
            ImageRect.Width = CInt(img.Width / w * scale)
            ImageRect.Height = CInt(img.Height / w * scale)
        End If

        If rand = True Then
            '絵柄位置をランダムで生成
            Dim random As New Random
            ' Random.Next excludes its upper bound, so the picture stays inside the box, and equal
            ' sizes give 0.
            ImageRect.X = random.Next(0, pictGift.Width - ImageRect.Width)
            ImageRect.Y = random.Next(0, pictGift.Height - ImageRect.Height)
        Else
            ImageRect.X = CInt((pictGift.Width - ImageRect.Width) / 2)
            ImageRect.Y = CInt((pictGift.Height - ImageRect.Height) / 2)
        End If
    End Sub

    ''' <summary>
    ''' Performs the same fit into baseSize without scale or position and returns only the size,
    ''' which is used for button thumbnails; Nothing returns baseSize unchanged. Example: 800x600
    ''' into 90x90 gives ratios 8.9 and 6.7, so 90x68.
    ''' </summary>
    Private Function Scaling(ByVal img As Image, ByVal baseSize As Size) As Size
        If img Is Nothing Then Return baseSize

        Dim w As Double = img.Width / baseSize.Width
        Dim h As Double = img.Height / baseSize.Height

        If w < h Then
            Return New Size(CInt(img.Width / h), _
                            CInt(img.Height / h))
        Else
            Return New Size(CInt(img.Width / w), _
                            CInt(img.Height / w))
        End If
    End Function

    ''' <summary>
    ''' Handles keyboard play on the panels. Up and Down move focus by one row, wrapping around the
    ''' grid and skipping disabled panels. Escape and Enter close the overlay, and digits collect a
    ''' panel number. Setting IsInputKey makes the button receive these keys as input instead of
    ''' dialog keys.
    ''' </summary>
    Private Sub btnPanels_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        With AppSet
            Dim index As Integer = CInt(CType(sender, Button).Name.Substring(8))
            Dim cnt As Integer = .ColumnCount * .RowCount

            If e.KeyCode = Keys.Up Then
                '上矢印
                Do
                    ' Example: with 4 columns and 12 panels, index 1 moves to 1-4 = -3, which
                    ' wraps to 9.
                    index -= .ColumnCount
                    If index < 0 Then index += cnt
                Loop While btnPanels(index).Enabled = False
                btnPanels(index).Focus()
                e.IsInputKey = True

            ElseIf e.KeyCode = Keys.Down Then
                Do
                    index += .ColumnCount
                    If index >= cnt Then index -= cnt
                Loop While btnPanels(index).Enabled = False
                btnPanels(index).Focus()
                e.IsInputKey = True

            ElseIf e.KeyCode = Keys.Escape Then
                '絵柄表示中ならばエスケープで消す
                pnlGift.Visible = False

            ElseIf e.KeyCode = Keys.Enter Then
                If pnlGift.Visible Then
                    pnlGift.Visible = False
                    e.IsInputKey = True
                ElseIf txtNumber.Enabled Then
                    Call PanelNumberEnter()
                    e.IsInputKey = True
                End If

            ElseIf Keys.D0 <= e.KeyCode AndAlso e.KeyCode <= Keys.D9 Then
                '数字キー
                If pnlGift.Visible = False Then
                    ' Keys.D0 to Keys.D9 equal the character codes of '0' to '9', so Chr gives the
                    ' typed digit.
                    txtNumber.Text &= Chr(CInt(e.KeyCode))

                    ' The first digit runs a message loop until KeyWaitTime passes. Further digits
                    ' arrive as nested key events through DoEvents and only push the deadline
                    ' back, so typing 1 and then 2 within a second opens panel 12 one second after
                    ' the 2.
                    If KeyWaitTime = 0 Then
                        '初回のみタイマー開始
                        KeyWaitTime = Environment.TickCount + KeyDelayTime
                        txtNumber.Visible = True
                        txtNumber.Enabled = True

                        Do
                            System.Windows.Forms.Application.DoEvents()
                            System.Threading.Thread.Sleep(10)
                        Loop While KeyWaitTime >= Environment.TickCount

                        Call PanelNumberEnter()
                    Else
                        '２回目からは時間更新
                        KeyWaitTime = Environment.TickCount + KeyDelayTime
                    End If
                End If
                e.IsInputKey = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the panel whose 1-based number is in txtNumber by clicking its button, ignoring text
    ''' that is not numeric or is outside 1 to btnPanels.Length, such as "0". It then hides the box
    ''' and resets KeyWaitTime so the next digit starts a new entry.
    ''' </summary>
    Private Sub PanelNumberEnter()
        With txtNumber
            If IsNumeric(.Text) Then
                Dim panelnumber As Integer = CInt(.Text)
                If panelnumber > 0 AndAlso _
                    panelnumber <= btnPanels.Length Then
                    btnPanels(panelnumber - 1).PerformClick()
                End If
            End If

            .Text = ""
            .Enabled = False
            .Visible = False

            KeyWaitTime = 0
        End With
    End Sub

    ''' <summary>
    ''' Highlights the panel under the mouse and sets its ForeColor from the highlight colour
    ''' through Color_check.
    ''' </summary>
    Private Sub btnPanels_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, Button)
            .BackColor = AppSet.PanelMouseHoverColor
            .ForeColor = Color_check(.BackColor, Color.Black)
        End With
    End Sub

    Private Sub btnPanels_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, Button)
            ' A button showing a picture face gets the board colour back, and any other button
            ' gets the panel colour.
            If .Image Is Nothing Then
                .BackColor = AppSet.PanelColor
            Else
                .BackColor = Me.BackColor
            End If
            .ForeColor = Color_check(.BackColor, Color.Black)
        End With
    End Sub

    ''' <summary>
    ''' Syncs the mute item with AppSet.Sound each time the menu opens.
    ''' </summary>
    Private Sub cmnuMain_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmnuMain.Opening
        With cmnuMainMute
            .Checked = Not AppSet.Sound
            If .Checked Then
                .Text = "ミュート解除(&M)"
            Else
                .Text = "ミュート(&M)"
            End If
        End With
    End Sub

    ''' <summary>
    ''' Starts a new game with the same settings. It clears the show and match counts and the
    ''' players' items, disposes the old buttons and rebuilds the board, which also draws new random
    ''' placements.
    ''' </summary>
    Private Sub cmnuMainReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuMainReset.Click
        For Each g As GiftList.GiftItem In GiftListMain.Items
            g.Showed = 0
        Next
        GiftListMain.ShowedCount = 0
        GiftListMain.HittedCount = 0

        AppSet.Players.ResetGetItem()

        For Each btn As Button In btnPanels
            pnlMain.Controls.Remove(btn)
            btn.Dispose()
        Next

        Call Panel_Init()

        btnPanels(0).Focus()
    End Sub

    Private Sub cmnuMainOption_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuMainOption.Click
        ' The gift list is written to GiftListFile before the option window opens, and this form
        ' is disabled while that window is up.
        GiftListMain.WriteXml(GiftListFile)
        Me.ShowInTaskbar = False
        Me.Enabled = False

        If frmOp.InitData Then
            frmOp = New frmOption
            frmOp.TopLevel = True
            frmOp.Show()
        Else
            frmOp.TopLevel = True
            frmOp.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the board from the current AppSet and GiftListMain. Unlike the reset menu item, it
    ''' leaves Showed, ShowedCount, HittedCount and the players' items as they are.
    ''' </summary>
    Public Sub OptionChange()
        For Each btn As Button In btnPanels
            pnlMain.Controls.Remove(btn)
            btn.Dispose()
        Next

        Call Panel_Init()

        btnPanels(0).Focus()
    End Sub

    ''' <summary>
    ''' Toggles between a borderless maximized window and a normal sizable one, and relabels the
    ''' menu item to match.
    ''' </summary>
    Private Sub cmnuMainFull_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuMainFull.Click
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            Me.WindowState = FormWindowState.Normal
            cmnuMainFull.Text = "フルスクリーン(&F)"
        Else
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.WindowState = FormWindowState.Maximized
            cmnuMainFull.Text = "フルスクリーン中止(&F)"
        End If
    End Sub

    ''' <summary>
    ''' Checked means muted, so the old Checked value becomes Sound: a checked item turns Sound on,
    ''' and the check is then flipped.
    ''' </summary>
    Private Sub cmnuMainMute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuMainMute.Click
        With cmnuMainMute
            AppSet.Sound = .Checked
            .Checked = Not .Checked
            If .Checked Then
                .Text = "ミュート解除(&M)"
            Else
                .Text = "ミュート(&M)"
            End If
        End With
    End Sub

    Private Sub cmnuMainExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuMainExit.Click
        Me.Close()
    End Sub
End Class
