' Loads the saved settings into the option form's controls, fills the sound pickers from the wav
' files in the application's sound folder, and builds the member and gift grids. Load restores the
' form size and calls Init, which shows the form before OpenList fills the gift grid, so its
' progress bar can paint. Closing with OK applies the changes through the main form, then cancels
' the close and only hides the form; any other result lets the close go ahead. The bulk-add
' handler appends chosen images to the grid and can resize the panel layout to fit the new list
' length.
Option Strict On
Imports System.IO

Partial Public Class frmOption
    Inherits System.Windows.Forms.Form

    Private Sub frmOption_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Text = My.Application.Info.Title & " - オプション"
        ' The closing handler saves this size, and it is restored before Init fills the controls.
        Size = AppSet.OptionSize
        Init()
    End Sub

    ''' <summary>
    ''' Copies each setting into its control, then rebuilds both grids; the wait cursor stays on
    ''' until the gift grid is loaded.
    ''' </summary>
    Public Sub Init()
        Cursor = Cursors.WaitCursor
        Dim settings As AppSettings = IxdaNex.AppSet

        numColumnCount.Value = settings.ColumnCount
        numRowCount.Value = settings.RowCount
        btnBackColor.BackColor = settings.MainBackColor
        btnPanelColor.BackColor = settings.PanelColor
        btnPanelMouseHoverColor.BackColor = settings.PanelMouseHoverColor
        GiftFontBuf = settings.GiftNameFont
        GiftFontColorBuf = settings.GiftNameFontColor
        chkEffect.Checked = settings.Effect
        chkWait.Checked = settings.Wait
        cmbWaitView.SelectedIndex = settings.WaitIndex
        numWaitTime.Value = settings.WaitTime
        chkSound.Checked = settings.Sound
        cmbSoundStyle.SelectedIndex = settings.SoundStyle
        ' 音関係
        Dim soundFolder As String = My.Application.Info.DirectoryPath & "\sound"
        ' Creating a missing folder lets GetFiles below run without a missing-directory error, so
        ' on first start it just returns no files.
        If Directory.Exists(soundFolder) = False Then
            Directory.CreateDirectory(soundFolder)
        End If
        Dim files As String() = Directory.GetFiles(soundFolder, "*.wav")
        ' cmbSound and cmbWaitSound are cleared and get "なし" as their first entry, which stands
        ' for no sound.
        cmbSound.Items.Clear()
        cmbSound.Items.Add("なし")
        cmbWaitSound.Items.Clear()
        cmbWaitSound.Items.Add("なし")
        For Each file As String In files
            file = Path.GetFileName(file)
            cmbSound.Items.Add(file)
            cmbWaitSound.Items.Add(file)
            cmbRightSound.Items.Add(file)
            cmbInccorectSound.Items.Add(file)
        Next

        ' A saved sound may hold a full path, but the pickers hold bare file names, so only the
        ' name part is matched; an empty setting or a failed selection falls back to "なし".
        Try
            If settings.OpenSound <> "" Then
                cmbSound.SelectedItem = Path.GetFileName(settings.OpenSound)
            Else
                cmbSound.SelectedItem = "なし"
            End If
        Catch ex As Exception
            cmbSound.SelectedItem = "なし"
        End Try
        Try
            If settings.RightSound <> "" Then
                cmbRightSound.SelectedItem = Path.GetFileName(settings.RightSound)
            Else
                cmbRightSound.SelectedItem = "なし"
            End If
        Catch ex As Exception
            cmbRightSound.SelectedItem = "なし"
        End Try
        Try
            If settings.InccorectSound <> "" Then
                cmbInccorectSound.SelectedItem = Path.GetFileName(settings.InccorectSound)
            Else
                cmbInccorectSound.SelectedItem = "なし"
            End If
        Catch ex As Exception
            cmbInccorectSound.SelectedItem = "なし"
        End Try
        Try
            If settings.WaitSound <> "" Then
                cmbWaitSound.SelectedItem = Path.GetFileName(settings.WaitSound)
            Else
                cmbWaitSound.SelectedItem = "なし"
            End If
        Catch ex As Exception
            cmbWaitSound.SelectedItem = "なし"
        End Try

        ' The grid's per-row sound column offers the same files with "なし" first, so OpenList can
        ' match each gift's sound by file name.
        Dim soundColumn As New DataGridViewComboBoxColumn()
        soundColumn.Items.Add("なし")
        For Each file As String In files
            soundColumn.Items.Add(Path.GetFileName(file))
        Next
        ' The column goes in at SOUND_INDEX, where OpenList writes each sound. The rows added
        ' there leave Nothing in that slot.
        dgvList.Columns.Insert(SOUND_INDEX, soundColumn)
        soundColumn.Name = "clmSound"
        Dim soundStyle As New DataGridViewCellStyle
        soundStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        soundColumn.DefaultCellStyle = soundStyle
        ' DisplayStyle Nothing hides the drop-down button while the cell is not being edited,
        ' leaving only the centred text.
        soundColumn.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
        soundColumn.HeaderText = "再生音"
        soundColumn.ToolTipText = "パネルを展開した時の再生音を個別で設定します"

        numLineLength.Value = settings.OneLineLength

        SetMember(settings.Players)
        Cursor = Cursors.WaitCursor
        ' DoEvents lets pending paint messages run, so the form shows its settings before the
        ' slower grid load starts.
        Application.DoEvents()

        Me.Show()

        'グリッドの構築
        OpenList(GiftListMain)

        Cursor = Cursors.Default
    End Sub

    Private Sub frmOption_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Returning to Normal first makes the saved Size the restored size rather than the
        ' maximised or minimised bounds.
        If WindowState <> FormWindowState.Normal Then
            WindowState = FormWindowState.Normal
        End If
        AppSet.OptionSize = Size
        Visible = False

        ' On OK the main form applies the new options, InitData is cleared and the close is
        ' cancelled, so the form stays alive but hidden; any other result sets InitData and lets
        ' the form close.
        If DialogResult = System.Windows.Forms.DialogResult.OK Then
            frmMain.OptionChange()
            InitData = False
            e.Cancel = True
        Else
            InitData = True
        End If

        frmMain.Enabled = True
        frmMain.ShowInTaskbar = True
        frmMain.Focus()
        ' After the reset to Ignore, a later close counts as OK only if OK is set again.
        DialogResult = System.Windows.Forms.DialogResult.Ignore
    End Sub

    ''' <summary>
    ''' Rebuilds the member grid with a 1-based number, the name and the colour name per player; the
    ''' rows are cleared first, so count - 1 is the index of the row just added, which shows the
    ''' player's colour as text on the chosen background.
    ''' </summary>
    Private Sub SetMember(players As PlayerClass)
        dgvMember.Rows.Clear()
        Dim count As Integer = 1
        For Each player In players.Member
            dgvMember.Rows.Add({count, player.Name, player.Color.Name})
            dgvMember.Rows(count - 1).DefaultCellStyle.BackColor = btnBackColor.BackColor
            dgvMember.Rows(count - 1).DefaultCellStyle.ForeColor = player.Color
            count = count + 1
        Next
    End Sub

    ''' <summary>
    ''' Picks white or black text from the background's weighted brightness Y, using luma weights
    ''' 0.299, 0.587 and 0.114; below 128 the background counts as dark. Pure blue (0,0,255) gives Y
    ''' = 29, so white; yellow (255,255,0) gives 76.2 + 149.7 = 226, so black.
    ''' </summary>
    Private Function GetForeColor(BackColor As Color) As Color
        Dim R As Integer = BackColor.R
        Dim G As Integer = BackColor.G
        Dim B As Integer = BackColor.B
        Dim Y As Integer = CInt(0.299 * R + 0.587 * G + 0.114 * B)

        If Y < 128 Then
            Return Color.White
        Else
            Return Color.Black
        End If
    End Function
    ''' <summary>
    ''' Replaces every grid row with the list's gifts in order, so row i matches gift i; the row
    ''' array leaves Nothing in slots that are filled later, including the sound slot.
    ''' </summary>
    Private Sub OpenList(giftList As GiftList)
        dgvList.Rows.Clear()
        prgBar.Maximum = giftList.GiftCount
        prgBar.Value = 0
        prgBar.Visible = True
        Application.DoEvents()
        For i As Integer = 0 To giftList.GiftCount - 1
            Dim giftItem As GiftList.GiftItem = giftList.Item(i)
            dgvList.Rows.Add({giftItem.Name, Nothing, giftItem.ImageFile, Nothing, _
                                       giftItem.PanelNumber1, _
                                       giftItem.PanelNumber2, _
                                       giftItem.Delay, Nothing, _
                                       giftItem.DefaultString1, giftItem.DefaultString2})

            ' A sound that is not in the column's list, or cannot be set, falls back to なし.
            Try
                ' The value is checked against the column's own items because a combo cell holding
                ' a value outside its items raises a DataError when it is shown; this way a sound
                ' file missing from the folder cannot break the grid.
                If giftItem.Sound <> "" AndAlso CType(dgvList.Columns(SOUND_INDEX), DataGridViewComboBoxColumn).Items.Contains(giftItem.Sound) Then
                    dgvList.Rows(i).Cells(SOUND_INDEX).Value = giftItem.Sound
                Else
                    dgvList.Rows(i).Cells(SOUND_INDEX).Value = "なし"
                End If
            Catch ex As Exception
                dgvList.Rows(i).Cells(SOUND_INDEX).Value = "なし"
            End Try

            ' Value is the zero-based index, so it never passes GiftCount - 1 and stays within
            ' Maximum.
            prgBar.Value = i
        Next
        prgBar.Visible = False
    End Sub

    ''' <summary>
    ''' Adds one row per chosen image, named after the file, and may first resize the panel layout.
    ''' Rows.Count includes the grid's trailing blank new row, hence the minus one in the counts and
    ''' Rows.Count - 2 for the row just added.
    ''' </summary>
    Private Sub btnLumpAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnLumpAdd.Click
        Using ofd As New OpenFileDialog()
            Dim column As Integer
            Dim listCount As Integer

            ofd.Filter = "画像ファイル|" & ImageFiles
            ofd.Multiselect = True
            ofd.Title = "景品リストに追加する画像ファイルを選択してください。"
            ofd.InitialDirectory = AppSet.ImageFolder
            If ofd.ShowDialog() = DialogResult.OK Then
                ' The first chosen file's folder becomes the start folder the next time.
                AppSet.ImageFolder = Path.GetDirectoryName(ofd.FileName)
                column = CInt(numColumnCount.Value * numRowCount.Value)

                ' listCount is the total number of gifts after adding: 5 existing gifts give
                ' Rows.Count 6, so 3 chosen files make 3 + 6 - 1 = 8.
                listCount = (ofd.FileNames.Length + dgvList.Rows.Count) - 1

                '// パネル数とリスト数を比べて、少ないなら
                Dim maxList As Integer = CInt((numColumnCount.Maximum * numRowCount.Maximum))
                ' The list is capped at the largest layout the two spinners allow; files past that
                ' cap are dropped by the add loop.
                If listCount > maxList Then
                    MessageBox.Show(Me, "リストの数が、最大数（" & maxList & "）を超えています。" & vbCrLf &
                                    "超えた分はリストに追加されません", "リスト最大オーバー",
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    listCount = maxList
                End If
                If listCount > column Then
                    If MessageBox.Show(Me, "パネル数がリスト総数よりも少なくなります。" & vbCrLf &
                                       "　パネル数 ： " & column & vbCrLf &
                                        "　リスト総数 ： " & listCount & vbCrLf & vbCrLf &
                                       "パネル数を超えた分はリストに追加されません。" & vbCrLf &
                                       "パネル数を増やしてもよろしいですか？", "パネル不足",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        Dim X As Integer = CInt(numColumnCount.Value)
                        Dim Y As Integer = CInt(numRowCount.Value)

                        ' Each pass grows both dimensions by one, each stopping at its maximum,
                        ' until the layout holds the list: 3 x 3 with 14 items becomes 4 x 4 = 16.
                        ' listCount is already capped at the product of the maxima, so the loop
                        ' ends once both dimensions reach their maxima.
                        Do
                            If X < numColumnCount.Maximum Then
                                X = X + 1
                            End If
                            If Y < numRowCount.Maximum Then
                                Y = Y + 1
                            End If

                        Loop While X * Y < listCount
                        numColumnCount.Value = X
                        numRowCount.Value = Y
                    Else
                        ' Declining keeps the layout and trims the list to the panel count.
                        listCount = column
                    End If

                ElseIf listCount < column / 2 Then
                    ' The shrink offer appears when fewer than half the panels would be used;
                    ' column / 2 is a floating-point division, so 25 panels give 12.5.
                    If MessageBox.Show(Me, "パネル数がリスト総数に比べてだいぶ多いです。" & vbCrLf &
                                       "　パネル数 ： " & column & vbCrLf &
                                        "　リスト総数 ： " & listCount & vbCrLf & vbCrLf &
                                       "パネル数を調整してもよろしいですか？", "パネル過多",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        Dim X As Integer = CInt(numColumnCount.Value)
                        Dim Y As Integer = CInt(numRowCount.Value)

                        ' Shrinks both dimensions until the layout is no larger than the list,
                        ' then adds one back to each: 5 x 5 with 6 items goes through 4 x 4 and 3
                        ' x 3 to 2 x 2 = 4, and 3 x 3 = 9 is kept.
                        Do
                            If X > numColumnCount.Minimum Then
                                X = X - 1
                            End If
                            If Y > numRowCount.Minimum Then
                                Y = Y - 1
                            End If
                        Loop While X * Y > listCount
                        numColumnCount.Value = X + 1
                        numRowCount.Value = Y + 1
                    End If
                End If

                Cursor = Cursors.WaitCursor
                ' From here on, listCount is the number of rows still to add: the target total
                ' minus the existing gifts.
                listCount = listCount - (dgvList.Rows.Count - 1)

                If listCount > 0 Then
                    prgBar.Maximum = listCount
                    prgBar.Value = 0
                    prgBar.Visible = True
                    Application.DoEvents()


                    For Each file As String In ofd.FileNames
                        ' Each new row holds the file name without extension, the full path, zero
                        ' panel numbers and delay, and "なし" in the eighth slot, which OpenList
                        ' leaves as Nothing before setting the sound.
                        dgvList.Rows.Add(New Object() {Path.GetFileNameWithoutExtension(file),
                                                      Nothing,
                                                      file, Nothing,
                                                      0, 0, 0, "なし"})
                        ' The bitmap goes into the image column of the row just added.
                        dgvList(IMAGE_INDEX, dgvList.Rows.Count - 2).Value = New Bitmap(file)

                        listCount = listCount - 1
                        prgBar.Value = prgBar.Maximum - listCount
                        ' Stops once the room worked out above is used up, so files beyond a
                        ' capped or trimmed count are not added.
                        If listCount = 0 Then
                            Exit For
                        End If
                    Next
                    prgBar.Visible = False
                End If
                Cursor = Cursors.Default
            End If
        End Using
    End Sub
End Class
