' Holds the program's shared settings and gift list objects, a helper that picks a readable text
' color for a background, WAV playback, and a generator of non-repeating random indexes. PlaySound
' stops and disposes any earlier player before starting a new one. For synchronous play it sets
' playerStatus to 1 and plays on a background thread, while WaitSound pumps messages until that
' status returns to 0. MyRandom hands out a shuffled order of 0 to count-1 and reshuffles after
' each full pass.
Imports System
Imports System.Text
Imports System.IO
Imports System.Media


Module mdlMain

    ''' <summary>
    ''' These public fields share one settings object and one gift list across the whole program.
    ''' </summary>
    Public AppSet As IxdaNex.AppSettings = New IxdaNex.AppSettings
    Public GiftListMain As New IxdaNex.GiftList
    Public AppSetFile As String
    Public GiftListFile As String

    ''' <summary>
    ''' WinMMを使用する関数
    ''' </summary>
    ''' <param name="command">動作するコマンド</param>
    ''' <param name="ReturnString">返り値の文字列</param>
    ''' <param name="ReturnLength">返り値の文字列の長さ</param>
    ''' <param name="hwndCallback">上記の値を返すウィンドウのハンドル</param>
    Public Declare Auto Function mciSendString Lib "winmm.dll" Alias "mciSendString" (ByVal command As String, ByVal ReturnString As System.Text.StringBuilder, ByVal ReturnLength As Integer, ByVal hwndCallback As IntPtr) As Integer

    ''' <summary>
    ''' 背景色に応じた文字色を返す
    ''' </summary>
    ''' <param name="oBack">背景色</param>
    ''' <param name="oFore">文字色</param>
    ''' <returns>判定されたの文字色</returns>
    Public Function Color_check(ByVal oBack As System.Drawing.Color, ByVal oFore As System.Drawing.Color) As System.Drawing.Color

        '輝度を求める
        Dim BLevel As Single = (oBack.R * 299 + oBack.G * 587 + oBack.B * 114) / 1000.0F
        ' Weighted brightness uses weights 299/587/114 over 1000, giving a range of 0 to 255. For
        ' example, a white background (255) and a light gray text color (200 on every channel)
        ' differ by 55.
        Dim FLevel As Single = (oFore.R * 299 + oFore.G * 587 + oFore.B * 114) / 1000.0F
        '輝度差があまりない場合は、反転色に変える
        If Math.Abs(BLevel - FLevel) < 125 Then
            ' Xor with &HFFFFFF flips only the RGB bits and keeps alpha. In the gray example, 200
            ' becomes 55 on every channel.
            Color_check = System.Drawing.Color.FromArgb(oFore.ToArgb() Xor &HFFFFFF)
            Exit Function
        End If

        '相対輝度を求める
        Dim BY As Single = CType(Math.Pow(oBack.R / 255, 2.2) * 0.2126 + Math.Pow(oBack.G / 255, 2.2) * 0.7152 + Math.Pow(oBack.B / 255, 2.2) * 0.0722, Single)
        ' Relative luminance uses a 2.2 gamma curve with the 0.2126/0.7152/0.0722 weights, giving
        ' a range of 0 to 1.
        Dim FY As Single = CType(Math.Pow(oFore.R / 255, 2.2) * 0.2126 + Math.Pow(oFore.G / 255, 2.2) * 0.7152 + Math.Pow(oFore.B / 255, 2.2) * 0.0722, Single)

        If BY < FY Then
            ' The swap puts the lighter value in BY, so the ratio is never below 1.
            Dim t As Single = BY : BY = FY : FY = t
        End If

        'コントラスト比を求める
        If (BY + 0.05) / (FY + 0.05) < 5 Then
            ' Black text on white passes the brightness test with a difference of 255. Its ratio
            ' is (1+0.05)/(0+0.05) = 21, so the text color is kept.
            Color_check = System.Drawing.Color.FromArgb(oFore.ToArgb() Xor &HFFFFFF)
            Exit Function
        Else
            Color_check = oFore
        End If

    End Function

    Private player As SoundPlayer = Nothing
    Public aliasName As String = "LanraviaPanelSound"

    ''' <summary>
    ''' SoundPlayerオブジェクトを使用した再生
    ''' </summary>
    ''' <param name="waveFile">ファイル名</param>
    ''' <param name="Sync">同期か否か</param>
    Public Sub PlaySound(ByVal waveFile As String, Optional ByVal Sync As Boolean = False)

        ' A missing file returns at once and leaves any sound already playing untouched.
        If Not System.IO.File.Exists(waveFile) Then
            Exit Sub
        End If

        'ファイル再生
        Try

            'すでに再生されている場合は停止
            If player IsNot Nothing Then
                ' Disposing the old player also makes a synchronous PlaySync on an older thread
                ' return.
                StopSound()
            End If

            '新しく再生
            player = New SoundPlayer(waveFile)

            If Sync Then
                ' The status is set before the thread starts, so a WaitSound call made right after
                ' this method cannot see 0 too early.
                playerStatus = 1
                Dim _thread As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf PlaySoundSync))
                _thread.IsBackground = True
                _thread.Start()
            Else
                player.Play()
                ' Asynchronous play clears the status at once, so WaitSound does not block for it.
                playerStatus = 0
            End If

        Catch ex As Exception
            ' Errors from opening or starting the file are only reported in a dialog and are not
            ' rethrown.
            MessageBox.Show(ex.Message, _
                "再生エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub PlaySoundSync()
        ' A player replaced by a newer call returns here when it is stopped; only the current
        ' player's thread clears the status, which the newer sound may have set.
        Dim current As SoundPlayer = player

        Try
            playerStatus = 1
            current.PlaySync()
            If current Is player Then playerStatus = 0
        Catch ex As Exception
            If current Is player Then playerStatus = 0
            MessageBox.Show(ex.Message, _
                "再生エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub StopSound()

        If player IsNot Nothing Then
            player.Stop()
            player.Dispose()
            player = Nothing
        End If
    End Sub

    Public playerStatus As Integer
    ''' <summary>
    ''' This method returns only after playerStatus is 0. It pumps the UI message loop every 10 ms
    ''' so the window stays responsive while it waits.
    ''' </summary>
    Public Sub WaitSound()
        Cursor.Current = Cursors.WaitCursor
        Do Until playerStatus = 0
            Application.DoEvents()
            System.Threading.Thread.Sleep(10)
        Loop
        Cursor.Current = Cursors.Default
    End Sub

    Public Class MyRandom

        ''' <summary>
        ''' Val holds the current shuffled cycle, and Index is the next position to hand out.
        ''' </summary>
        Private Val() As Integer
        Private mCount As Integer
        Private Index As Integer
        ' One generator for every instance and cycle: a new time-seeded one in the same tick would
        ' repeat the same order.
        Private Shared rand As New Random

        ''' <summary>
        ''' With a count of 1, every call to NextRand returns 0.
        ''' </summary>
        Public Sub New()
            Me.New(1)
        End Sub

        ''' <summary>
        ''' The count should be at least 1, because Val gets count slots.
        ''' </summary>
        Public Sub New(ByVal count As Integer)
            Me.mCount = count
            ReDim Val(count - 1)
            Call Init()
        End Sub

        ''' <summary>
        ''' This method draws without replacement: it picks slot p among the k remaining values,
        ''' then shifts the tail left to remove it. For example, with n=3, the draws p=1, 1, 0 give
        ''' the order 1, 2, 0.
        ''' </summary>
        Private Sub Init()

            Dim i As Integer
            Dim n As Integer = mCount
            Dim w(n - 1) As Integer

            For i = 0 To n - 1
                w(i) = i
            Next

            Dim k As Integer = n
            Dim p As Integer
            Dim j As Integer

            For i = 0 To n - 1
                p = rand.Next(k)
                Val(i) = w(p)
                For j = p To k - 2
                    w(j) = w(j + 1)
                Next
                k -= 1
            Next

            Index = 0

        End Sub

        ''' <summary>
        ''' After the last value of a cycle, a new order is drawn at once, so the next value may
        ''' repeat the one just returned.
        ''' </summary>
        Public ReadOnly Property NextRand() As Integer

            Get
                NextRand = Val(Index)
                Index += 1
                If Index = mCount Then
                    Call Init()
                End If
            End Get

        End Property

    End Class
End Module
