' Handles the option dialog's gift-list grid (dgvList) and player grid (dgvMember), and turns
' their contents into settings when the dialog closes. Rows are edited directly or through the
' context menu. Copy and cut store row objects in the shared CopyGift field, and paste and
' insert-paste read from it. GiftListReset reads every grid row into a GiftList and checks the
' panel numbers, using PanelNumber_Check for duplicates. Export and the OK button both depend on
' it, and OK closes only when it succeeds. OK writes all control values into AppSet first, then
' builds a fresh GiftListMain. CellFormatting draws image previews from the path column through
' the PreviewImages cache.
Partial Public Class frmOption
    Inherits System.Windows.Forms.Form

#Region "ギフトリスト操作"

    ''' <summary>全削除ボタンのクリックイベント処理</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub btnAllDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllDelete.Click

        'リストの全行を削除
        dgvList.Rows.Clear()

    End Sub

    ''' <summary>エクスポートボタンのクリックイベント処理</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

        'リスト入力に不備があれば、終了
        Dim resultList As New GiftList
        ' GiftListReset has already shown a warning for each bad row, so the export simply stops
        ' and no save dialog opens.
        If Not GiftListReset(resultList) Then Exit Sub

        'ギフトリストのクラス
        Using sf As New SaveFileDialog

            'ギフトリスト・セーブファイルダイアログの初期設定
            sf.Filter = "ギフトリスト(*.glf)|*.glf"

            'ファイル保存ダイアログを表示
            If sf.ShowDialog = DialogResult.OK Then
                'XMLファイルに書き込み
                resultList.WriteXml(sf.FileName)
            End If

        End Using

    End Sub

    ''' <summary>インポートボタンのクリックイベント</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

        'ギフトリストのクラス
        Using ofd As New OpenFileDialog

            'ギフトリスト・オープンファイルダイアログの初期設定
            ofd.Filter = "ギフトリスト(*.glf)|*.glf"

            'ファイル取り込みダイアログを表示
            If ofd.ShowDialog = DialogResult.OK Then
                '一時的にリストをコピー
                Dim ImportList As New GiftList
                ' The file is read into a new GiftList, not GiftListMain. A file that fails to load
                ' leaves the grid as it was.
                If ImportList.ReadXml(ofd.FileName, ImportList) = DialogResult.OK Then
                    'リストを開く
                    OpenList(ImportList)
                End If
            End If

        End Using

    End Sub

    ''' <summary>GiftListの入力内容を再設定する関数 ※DataGridView、パネル総数を正しく設定して呼び出すこと ※エラーが発生したら、警告ダイアログを表示する。</summary>
    ''' <param name="targetList">入力内容を送る為のGiftList</param>
    ''' <returns>正常に入力出来た場合は、true を返す。</returns>
    ''' <remarks>
    ''' 入力の検査内容：
    ''' １．パネル指定が、パネルの総数に不適切な値が入れられていないか
    ''' ２．アイテムのパネル指定が、重複していないか
    ''' </remarks>
    Private Function GiftListReset(ByRef targetList As GiftList) As Boolean

        '返り値
        Dim Result As Boolean = True
        '検査用の数値型と文字列型の変数
        Dim DefaultString2 As String, Delay As Integer
        'データグリッドビュー 行アイテムの文字列型、数値型変数、オブジェクト型
        Dim Name, ImageFile As String, PanelNumber1, PanelNumber2 As Integer, obj As Object
        'パネルの総数をあらかじめ求めておく
        Dim PanelCount As Integer = CInt(numColumnCount.Value * numRowCount.Value)
        ' These locals are reused for each row, and each one is reassigned on every pass, so no
        ' value carries over from an earlier row.
        Dim Sound, DefaultString1 As String

        'データグリッドビューの内容をクラスへ格納し直し
        For Each rw As DataGridViewRow In dgvList.Rows

            '空行出ない場合
            If Not (rw.IsNewRow) Then

                ' Every cell is read the same way: a Nothing value becomes an empty string or 0,
                ' so a half-filled row still becomes a complete item.
                obj = rw.Cells(NAME_INDEX).Value
                If Not obj Is Nothing Then
                    Name = obj.ToString
                Else
                    Name = ""
                End If

                obj = rw.Cells(IMAGEFILE_INDEX).Value
                If Not obj Is Nothing Then
                    ImageFile = obj.ToString
                Else
                    ImageFile = ""
                End If

                obj = rw.Cells(PANELNUMBER1_INDEX).Value
                ' An empty or non-numeric panel cell leaves the number at 0, which means "no
                ' panel". PanelNumber_Check always accepts 0, so such a row passes both checks.
                If Not obj Is Nothing AndAlso IsNumeric(obj.ToString) Then
                    PanelNumber1 = Convert.ToInt32(obj.ToString)

                    '不適切なパネル指定か、チェックし入力内容に不備がある場合は、警告をダイアログに表示する
                    If PanelNumber1 > PanelCount Then
                        ' PanelCount is columns × rows. With a 4 × 5 sheet it is 20: panel 20
                        ' passes and 21 is reported here. The loop does not stop, so every bad
                        ' cell gets its own message.
                        MessageBox.Show(Me, "名称：""" & Name & """の パネル指定：""" & PanelNumber1.ToString & """ が、パネルの総数よりも大きい値になっています。" & vbNewLine & _
                                        "パネル指定を、パネル総数""" & CStr(PanelCount) & """より小さい数に指定し直してください。", _
                                        "警告 - パネル指定 不適切", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        '失敗を記録する。
                        Result = False
                    ElseIf Not PanelNumber_Check(PanelNumber1) Then
                        ' The duplicate check runs only when the range check passed, so one cell
                        ' never produces both warnings.
                        MessageBox.Show(Me, "名称：""" & Name & """の パネル指定：""" & PanelNumber1.ToString & """ が、他のアイテムと重複しています。" & vbNewLine & _
                                        "パネル指定を、重複しないように指定し直してください。", _
                                        "警告 - パネル指定 重複", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        '失敗を記録する。
                        Result = False
                    End If

                Else
                    ' A failed row is still added to targetList below. Result alone tells the
                    ' caller whether the list can be used.
                    PanelNumber1 = 0
                End If

                ' The second panel number follows the same range and duplicate rules as the first.
                ' Both columns share one pool of numbers, so the same value in PanelNumber1 of one
                ' row and PanelNumber2 of another counts as a duplicate.
                obj = rw.Cells(PANELNUMBER2_INDEX).Value
                If Not obj Is Nothing AndAlso IsNumeric(obj.ToString) Then
                    PanelNumber2 = Convert.ToInt32(obj.ToString)

                    '不適切なパネル指定か、チェックし入力内容に不備がある場合は、警告をダイアログに表示する
                    If PanelNumber2 > PanelCount Then
                        MessageBox.Show(Me, "名称：""" & Name & """の パネル指定：""" & PanelNumber2.ToString & """ が、パネルの総数よりも大きい値になっています。" & vbNewLine & _
                                        "パネル指定を、パネル総数""" & CStr(PanelCount) & """より小さい数に指定し直してください。", _
                                        "警告 - パネル指定 不適切", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        '失敗を記録する。
                        Result = False
                    ElseIf Not PanelNumber_Check(PanelNumber2) Then
                        MessageBox.Show(Me, "名称：""" & Name & """の パネル指定：""" & PanelNumber2.ToString & """ が、他のアイテムと重複しています。" & vbNewLine & _
                                        "パネル指定を、重複しないように指定し直してください。", _
                                        "警告 - パネル指定 重複", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        '失敗を記録する。
                        Result = False
                    End If

                Else
                    PanelNumber2 = 0
                End If

                ' The delay has no range check. A non-numeric or empty cell simply becomes 0.
                obj = rw.Cells(DELAY_INDEX).Value
                If Not obj Is Nothing AndAlso IsNumeric(obj.ToString) Then
                    Delay = Convert.ToInt32(obj.ToString)
                Else
                    Delay = 0
                End If

                ' The sound cell holds the combo's display text, so the "なし" entry has to be
                ' mapped back to an empty string before storing.
                obj = rw.Cells(SOUND_INDEX).Value
                If Not obj Is Nothing Then
                    Sound = obj.ToString
                    ' The combo's "なし" entry means no sound and is stored as an empty string.
                    If Sound = "なし" Then Sound = ""
                Else
                    Sound = ""
                End If

                ' The default strings are stored exactly as typed; only Nothing is turned into an
                ' empty string.
                obj = rw.Cells(DEFAULTSTR1_INDEX).Value
                If Not obj Is Nothing Then
                    DefaultString1 = obj.ToString
                Else
                    DefaultString1 = ""
                End If

                obj = rw.Cells(DEFAULTSTR2_INDEX).Value
                If Not obj Is Nothing Then
                    DefaultString2 = obj.ToString
                Else
                    DefaultString2 = ""
                End If

                '値として格納する
                targetList.AddItem(Name, ImageFile, PanelNumber1, PanelNumber2, Delay, Sound, DefaultString1, DefaultString2)

            End If
        Next

        '表示回数・ヒット回数をリセットする
        targetList.ShowedCount = 0
        ' The counters are zeroed after all rows are added, so every list built here, whether
        ' exported or used as GiftListMain, starts with no shows and no hits.
        targetList.HittedCount = 0

        'もし入力内容に不備がある場合は、
        'メインのリストをGiftListFileから読み込み、復旧する。
        If Not Result Then GiftListMain.ReadXml(GiftListFile, GiftListMain)

        ' On failure, GiftListMain has just been reloaded from GiftListFile. btnOK passed
        ' GiftListMain in as targetList, so it gets the saved list back instead of the partly
        ' filled one, and the dialog stays open.
        Return Result

    End Function

    ''' <summary>ギフトリストのパネル指定に、重複がないかをチェックする関数＠num に重複の無いパネル指定を設定すること</summary>
    ''' <param name="num">パネル指定値</param>
    ''' <returns>指定されたパネル指定値が重複していなければ、true を返す。</returns>
    Private Function PanelNumber_Check(ByVal num As Integer) As Boolean

        '０なら、未設定なので、問答無用で true を返す
        If num = 0 Then Return True

        '指定された パネル指定値 の数をカウント
        Dim i As Integer = 0
        ' i counts how many panel cells in the whole grid hold num. The cell being checked is
        ' itself one of them, so one match is normal and a second one means a duplicate.
        Dim obj As Object

        'リストから、指定された パネル指定値 の数を数える
        For Each rw As DataGridViewRow In dgvList.Rows
            ' The new-entry row is skipped so that its empty or default cells are never counted.
            If Not rw.IsNewRow Then
                obj = rw.Cells(PANELNUMBER1_INDEX).Value
                If Not obj Is Nothing AndAlso IsNumeric(obj.ToString) Then
                    If Convert.ToInt32(obj.ToString) = num Then
                        i += 1
                        ' The method returns on the second match without scanning further.
                        ' Example: row A has PanelNumber1 = 5 and row B has PanelNumber2 = 5, so i
                        ' reaches 2 at row B and the result is False. PanelNumber1 = PanelNumber2
                        ' = 5 in the same row also fails.
                        If i > 1 Then Return False
                    End If
                End If
                obj = rw.Cells(PANELNUMBER2_INDEX).Value
                If Not obj Is Nothing AndAlso IsNumeric(obj.ToString) Then
                    If Convert.ToInt32(obj.ToString) = num Then
                        i += 1
                        ' Checking both columns in the same row means a row that names one panel
                        ' twice is also rejected.
                        If i > 1 Then Return False
                    End If
                End If

            End If
        Next

        ' num was found at most once, which is just the cell being checked.
        Return True

    End Function

#End Region

#Region "コントロールボタン用"

    ''' <summary>OKボタン クリックイベント処理</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        'コントロールの値をアプリケーション設定変数に書き込み
        With AppSet

            'シート
            .ColumnCount = CInt(numColumnCount.Value)
            ' The sheet size written here is the same pair of values GiftListReset later
            ' multiplies into PanelCount.
            .RowCount = CInt(numRowCount.Value)
            .MainBackColor = btnBackColor.BackColor
            .PanelColor = btnPanelColor.BackColor
            .PanelMouseHoverColor = btnPanelMouseHoverColor.BackColor
            ' The font and font colour come from buffer fields, not from controls, so they must
            ' already hold the user's choice when OK is pressed.
            .GiftNameFont = GiftFontBuf
            .GiftNameFontColor = GiftFontColorBuf
            '効果音
            .Effect = chkEffect.Checked
            .Wait = chkWait.Checked
            ' The combo selections are stored as indexes, so changing the order of the combo items
            ' changes what a saved index means.
            .WaitIndex = cmbWaitView.SelectedIndex
            .WaitTime = CInt(numWaitTime.Value)
            .Sound = chkSound.Checked
            .SoundStyle = cmbSoundStyle.SelectedIndex

            'ユーザー登録アイテムの設定は厳密に行う。
            Dim s As String = My.Application.Info.DirectoryPath & "\sound"

            ' Each sound setting is built as the application folder + "\sound\" + the item text. A
            ' file that no longer exists is saved as an empty path. When no item is selected, the
            ' earlier AppSet value is kept.
            If Not cmbSound.SelectedItem Is Nothing Then
                Dim ps As String = s & "\" & cmbSound.SelectedItem.ToString
                If System.IO.File.Exists(ps) Then .OpenSound = ps Else .OpenSound = ""
            End If
            If Not cmbRightSound.SelectedItem Is Nothing Then
                Dim ps As String = s & "\" & cmbRightSound.SelectedItem.ToString
                If System.IO.File.Exists(ps) Then .RightSound = ps Else .RightSound = ""
            End If
            If Not cmbInccorectSound.SelectedItem Is Nothing Then
                Dim ps As String = s & "\" & cmbInccorectSound.SelectedItem.ToString
                If System.IO.File.Exists(ps) Then .InccorectSound = ps Else .InccorectSound = ""
            End If
            If Not cmbWaitSound.SelectedItem Is Nothing Then
                Dim ps As String = s & "\" & cmbWaitSound.SelectedItem.ToString
                If System.IO.File.Exists(ps) Then .WaitSound = ps Else .WaitSound = ""
            End If

            '設定
            .OneLineLength = CInt(numLineLength.Value)

            '対戦者設定
            'ループ用回数をあらかじめ求めておく
            Dim playercount As Integer = dgvMember.Rows.Count - 2
            ' Rows.Count - 2 is used as the upper bound, so the arrays hold Rows.Count - 1 entries
            ' and leave out the last row. With 3 players plus the new-entry row, Count is 4,
            ' playercount is 2, and indexes 0 to 2 are read.
            Dim names(playercount) As String
            Dim colors(playercount) As Color
            'データグリッドビューを走査してコントロールの値を一時配列に格納
            Dim obj As Object
            For i As Integer = 0 To playercount
                'プレイヤー名
                obj = dgvMember(MemberName_INDEX, i).Value
                ' An empty name becomes "Player" + position and is written back into the grid, so
                ' the grid shows the name that was saved. Row 0 becomes "Player1".
                If obj Is Nothing Then
                    'プレイヤー名が、空の場合はデフォルトのエントリー名を付加する
                    names(i) = "Player" & CStr(i + 1)
                    dgvMember(MemberName_INDEX, i).Value = names(i)
                Else
                    names(i) = obj.ToString
                End If
                '色
                obj = dgvMember(MemberColor_INDEX, i).Value
                Try
                    ' Colours are stored as text: either a hex ARGB value such as "ffff0000"
                    ' (opaque red) or a known colour name such as "Red". Hex parsing is tried
                    ' first, and when it throws, the text is looked up as a colour name.
                    colors(i) = Color.FromArgb(Convert.ToInt32(CStr(obj), 16))
                Catch ex As Exception
                    colors(i) = Color.FromName(obj.ToString)
                End Try
            Next
            'アプリケーション設定変数に書き込み
            .Players = New PlayerClass(playercount + 1, names, colors)

        End With

        '結果をダイアログに返す。
        GiftListMain = New GiftList
        ' AppSet has already been updated above. If the gift list check fails, those settings stay
        ' changed but the dialog stays open, so the user can correct the grid and press OK again.
        If GiftListReset(GiftListMain) Then
            ' Setting DialogResult before Close lets the caller tell OK from Cancel.
            DialogResult = DialogResult.OK
            Close()
        End If

    End Sub

    ''' <summary>キャンセルボタン＠クリックイベント処理</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        '何もせずにリターン。
        DialogResult = DialogResult.Cancel
        ' Nothing is written to AppSet or GiftListMain here, so all edits made in the dialog are
        ' dropped.
        Close()

    End Sub

#End Region

#Region "ギフトリスト(dgvList)"

    ''' <summary>dgvList.CellContentClickＳ</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub dgvList_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvList.CellContentClick
        ' Only the image button column reacts. Header clicks (RowIndex −1) are ignored by the
        ' RowIndex check.
        Dim dgv As DataGridView = CType(sender, DataGridView)

        '画像アイテムのボタンをクリックすると、ファイル選択ダイアログを表示
        If ((e.ColumnIndex = IMAGEDIALOG_INDEX) And (e.RowIndex >= 0)) Then

            Using ofdImg As New OpenFileDialog
                ' An existing path preselects that file. Otherwise the dialog opens in the folder
                ' remembered in AppSet.ImageFolder, which is updated after each successful pick.
                If Not dgv(IMAGEFILE_INDEX, e.RowIndex).Value Is Nothing Then
                    'すでに登録されている場合、そのファイルを選択しておく
                    ofdImg.FileName = dgv(IMAGEFILE_INDEX, e.RowIndex).Value.ToString
                Else
                    'これから登録する場合、前回のフォルダを開く
                    ofdImg.InitialDirectory = AppSet.ImageFolder
                End If
                'ファイル選択オプションを設定
                ofdImg.Filter = "画像ファイル|" & ImageFiles
                'ダイアログを表示し、成功ならファイルPathとBitmapイメージを格納する
                If ofdImg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    'フォルダを記憶して置く
                    AppSet.ImageFolder = System.IO.Path.GetDirectoryName(ofdImg.FileName)
                    ' The path column is the value that matters: CellFormatting rebuilds the
                    ' preview from it, and GiftListReset saves it.
                    dgv(IMAGEFILE_INDEX, e.RowIndex).Value = ofdImg.FileName
                    ' The Bitmap placed in the preview cell is only shown until the next
                    ' formatting pass replaces it with the cached preview.
                    dgv(IMAGE_INDEX, e.RowIndex).Value = New System.Drawing.Bitmap(ofdImg.FileName)
                    ' The name is filled only when the cell is empty. Picking "C:\img\cake.png" on
                    ' an unnamed row sets the name to "cake", and an existing name is kept.
                    If dgv(NAME_INDEX, e.RowIndex).Value Is Nothing Then dgv(NAME_INDEX, e.RowIndex).Value = System.IO.Path.GetFileNameWithoutExtension(ofdImg.FileName)
                End If
            End Using

        End If

    End Sub

    ''' <summary>dgvList.CellContentDoubleClickを処理する</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub dgvList_CellContentDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvList.CellContentDoubleClick

        ' Any exception in this handler is caught and ignored. That includes an empty path cell,
        ' whose Value.ToString throws, and a file with no associated program.
        Try
            Dim dgv As DataGridView = CType(sender, DataGridView)

            ' Double-clicking the preview opens the image file with the program the shell
            ' associates with it.
            If (e.ColumnIndex = IMAGE_INDEX) And (e.RowIndex >= 0) Then
                'ファイルパス取得
                Dim fpath As String = dgv(IMAGEFILE_INDEX, e.RowIndex).Value.ToString
                If IO.File.Exists(fpath) Then
                    'ファイルの実行
                    Diagnostics.Process.Start(fpath)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>dgvList.CellFormattingを処理する</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    ''' <remarks>Index オーバーフロー しないこと。</remarks>
    Private Sub dgvList_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvList.CellFormatting

        ' Header cells (RowIndex −1) are skipped. Every other call also falls through to the gift
        ' count refresh at the bottom.
        Dim dgv As DataGridView = CType(sender, DataGridView)
        If e.RowIndex < 0 Then Exit Sub

        '画像セルの書式処理
        If e.ColumnIndex = IMAGE_INDEX Then
            ' The preview in column 1 is not stored. It is taken from the path in column 2 on
            ' each formatting pass, and a missing file shows the column's NullValue.
            Dim imageFileCell As DataGridViewCell = dgv(IMAGEFILE_INDEX, e.RowIndex)
            ' With no path, or a path to a missing file, the column's NullValue is shown instead
            ' of an image.
            If Not imageFileCell.Value Is Nothing Then
                Dim ps As String = imageFileCell.Value.ToString
                If IO.File.Exists(ps) Then
                    ' The cache is keyed by the path, so each file is loaded once. Copying the
                    ' image into a new Bitmap and disposing the loaded one means the file is not
                    ' held open while the preview is shown.
                    If Not PreviewImages.ContainsKey(ps) Then
                        Using img As New System.Drawing.Bitmap(ps)
                            PreviewImages(ps) = New System.Drawing.Bitmap(img)
                        End Using
                    End If
                    ' The cached Bitmap is shared by every row with the same path and is never
                    ' disposed here.
                    e.Value = PreviewImages(ps)
                Else
                    e.Value = clmImage.DefaultCellStyle.NullValue
                End If
            Else
                e.Value = clmImage.DefaultCellStyle.NullValue
            End If
            ' FormattingApplied tells the grid that e.Value is already the final image, so no
            ' further formatting is applied to it.
            e.FormattingApplied = True
        End If

        '警告ラベルの表示
        lblGiftCount.Text = "景品総数 ： " & (dgvList.Rows.Count - 1).ToString
        ' Rows.Count - 1 leaves out the new-entry row from the count. This runs for every cell
        ' formatted, so the label and PanelCountCheck follow each edit.
        PanelCountCheck()

    End Sub

    ''' <summary>dgvList のエラー表示を行う</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub dgvList_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvList.DataError

        '真ならエラー有り。警告を表示する
        If Not e.Exception Is Nothing Then
            ' The row and column indexes in the message are zero-based, as the grid reports them.
            MessageBox.Show(Me, String.Format("({0}, {1}) のセルでエラーが発生しました。" & vbNewLine + vbNewLine + _
                "説明: {2}", e.ColumnIndex, e.RowIndex, e.Exception.Message), "エラーが発生しました", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Errors with no exception attached show no message, and Cancel is not set for them.
            e.Cancel = True ' 編集状態をリセットしないでください。

        End If
    End Sub

    ''' <summary>dgvList のカーソル移動イベント処理</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub dgvList_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvList.CellEnter

        ' Entering a cell in the sound combo column sends F4, which opens the drop-down list at
        ' once instead of waiting for a second click.
        Dim dgv As DataGridView = CType(sender, DataGridView)

        '効果音カラムにフォーカスが当ったらリストを展開する
        If dgv.Columns(e.ColumnIndex).Name = "clmSound" AndAlso TypeOf dgv.Columns(e.ColumnIndex) Is DataGridViewComboBoxColumn Then
            ' The column is matched by both name and type, so a renamed or non-combo column does
            ' not get the keystroke.
            SendKeys.Send("{F4}")
        End If

    End Sub

    '-----dgvListへの追加／削除処理

#Region "dgvList 右クリック編集メニュー"

    ''' <summary>フィールドにデータ行を追加</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub cmnuListAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuListAdd.Click

        '未選択なら操作を破棄
        Dim nGiftCount As Integer = dgvList.SelectedRows.Count : If nGiftCount <= 0 Then Exit Sub

        '選択されている操作対象の先頭インデックスを求める。
        Dim index As Integer = SelectedRowMinIndex(dgvList.SelectedRows)

        'データグリッドビュー上に行を追加
        dgvList.Rows.Insert(index, nGiftCount)

    End Sub


    ''' <summary>[ギフトリスト] データ行を削除</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub cmnuListDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuListDelete.Click

        '選択された行を削除
        For Each rw As DataGridViewRow In dgvList.SelectedRows
            ' The new-entry row cannot be removed, so it is skipped even when it is selected.
            If Not rw.IsNewRow Then
                dgvList.Rows.Remove(rw)
            End If
        Next

    End Sub

    ''' <summary>[ギフトリスト] 行を複写</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub cmnuListCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuListCopy.Click

        '保存領域を確保
        Dim count As Integer = dgvList.SelectedRows.Count - 1
        '行が一つも選択されていない場合、中止
        If count < 0 Then Exit Sub
        ' ReDim without Preserve clears any earlier copy, so CopyGift holds only this selection
        ' once the loop below fills it.
        ReDim Me.CopyGift(count)

        'まず全ての行インデックスを取得する
        Dim selectedRowIndex(count) As Integer
        ' i is the next free slot in selectedRowIndex. It advances only for real rows, while count
        ' shrinks by one when the new-entry row is selected.
        Dim i As Integer = 0
        '新規入力行の場合は、配列のサイズを縮小する必要あり
        For Each rw As DataGridViewRow In dgvList.SelectedRows
            If Not rw.IsNewRow Then
                selectedRowIndex(i) = rw.Index
                i += 1
            Else
                count -= 1
                ReDim Me.CopyGift(count)
                ' Example: three rows selected, one of them the new-entry row. count starts at 2,
                ' drops to 1, and both arrays are cut to two slots.
                ReDim Preserve selectedRowIndex(count)
            End If
        Next

        'Sort ... 多分なくてもいい
        Array.Sort(selectedRowIndex)

        'データのコピー
        For i = 0 To count
            ' selectedRowIndex was sorted ascending, so CopyGift keeps the rows in grid order
            ' whatever order they were selected in.
            CopyGift(i) = dgvList.Rows(selectedRowIndex(i))
        Next

    End Sub

    ''' <summary>[ギフトリスト] 行を切り取り</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub cmnuListCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuListCut.Click

        '保存領域を確保
        Dim count As Integer = dgvList.SelectedRows.Count - 1
        '行が一つも選択されていない場合、中止
        If count < 0 Then Exit Sub
        ' Cut builds CopyGift the same way Copy does, then removes the rows from the grid.
        ReDim Me.CopyGift(count)

        'まず全ての行インデックスを取得する
        Dim selectedRowIndex(count) As Integer
        Dim i As Integer = 0
        '新規入力行の場合は、配列のサイズを縮小する必要あり
        For Each rw As DataGridViewRow In dgvList.SelectedRows
            ' The new-entry row is left out of both arrays, so it is neither stored nor removed.
            If Not rw.IsNewRow Then
                selectedRowIndex(i) = rw.Index
                i += 1
            Else
                count -= 1
                ReDim Me.CopyGift(count)
                ReDim Preserve selectedRowIndex(count)
            End If
        Next

        'Sort ... 多分なくてもいい
        Array.Sort(selectedRowIndex)

        'データのコピー
        For i = 0 To count
            ' CopyGift holds the row objects themselves. After they are removed below, they keep
            ' their cell values for Paste and Insert-Paste to read.
            CopyGift(i) = dgvList.Rows(selectedRowIndex(i))
        Next
        ' Rows are removed from the highest index down, so the indexes still to be used stay
        ' valid. With indexes 2 and 5, removing 2 first would shift the row at 5 to 4.
        For i = count To 0 Step -1
            dgvList.Rows.Remove(dgvList.Rows(selectedRowIndex(i)))
        Next

    End Sub

    ''' <summary>[ギフトリスト] 行を貼付</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub cmnuListPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuListPaste.Click

        '未選択なら操作を破棄
        If dgvList.SelectedRows.Count <= 0 Then Exit Sub

        'データの保存がなければ放棄
        If Me.CopyGift Is Nothing Then Exit Sub

        '選択されている操作対象の先頭インデックスを求める。
        Dim index As Integer = SelectedRowMinIndex(dgvList.SelectedRows)

        'データの貼付
        ' Every copied row is read before the first is written over, so a copied row that is also
        ' a target still gives its own values.
        Dim copied As Object()() = CopyGift.Select(Function(r) New Object() {r.Cells(NAME_INDEX).Value, Nothing, r.Cells(IMAGEFILE_INDEX).Value, Nothing, _
            r.Cells(PANELNUMBER1_INDEX).Value, r.Cells(PANELNUMBER2_INDEX).Value, r.Cells(DELAY_INDEX).Value, r.Cells(SOUND_INDEX).Value, r.Cells(DEFAULTSTR1_INDEX).Value, r.Cells(DEFAULTSTR2_INDEX).Value}).ToArray()
        ' Rows.Count - 1 is the new-entry row's position, so reaching it means appending. Example:
        ' 4 data rows (Count 5) and 3 rows pasted at index 3: row 3 is overwritten, then two rows
        ' are added at 4 and 5.
        For Each row As Object() In copied
            '行を上書きするか新規追加か
            If index >= dgvList.Rows.Count - 1 Then dgvList.Rows.Add()
            ' Pasting overwrites rows from the topmost selected one downward and appends a row
            ' once it reaches the new-row position. Column 1 (preview) and column 3 (button) are
            ' not copied, because the preview comes from the path in column 2.
            dgvList(NAME_INDEX, index).Value = row(NAME_INDEX)
            ' row(X_INDEX) reads the array built above by position, so this works only while each
            ' column constant equals that value's slot in the array (name 0, path 2, through 9).
            dgvList(IMAGEFILE_INDEX, index).Value = row(IMAGEFILE_INDEX)
            dgvList(PANELNUMBER1_INDEX, index).Value = row(PANELNUMBER1_INDEX)
            dgvList(PANELNUMBER2_INDEX, index).Value = row(PANELNUMBER2_INDEX)
            dgvList(DELAY_INDEX, index).Value = row(DELAY_INDEX)
            dgvList(SOUND_INDEX, index).Value = row(SOUND_INDEX)
            dgvList(DEFAULTSTR1_INDEX, index).Value = row(DEFAULTSTR1_INDEX)
            dgvList(DEFAULTSTR2_INDEX, index).Value = row(DEFAULTSTR2_INDEX)
            ' index moves down one row per pasted row, so the rows land in the same order they had
            ' in CopyGift.
            index += 1
        Next

    End Sub


    ''' <summary>[ギフトリスト] 新規行に切り取り行を貼付</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub cmnuListCopyInsert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuListCopyInsert.Click

        '未選択なら操作を破棄
        Dim nGiftCount As Integer = dgvList.SelectedRows.Count : If nGiftCount <= 0 Then Exit Sub

        'データの保存がなければ放棄
        If Me.CopyGift Is Nothing Then Exit Sub

        '選択されている操作対象の先頭インデックスを求める。
        Dim index As Integer = SelectedRowMinIndex(dgvList.SelectedRows)

        '新規行を追加
        dgvList.Rows.Insert(index, Me.CopyGift.Length)

        'データの複写
        For Each row As System.Windows.Forms.DataGridViewRow In CopyGift
            ' Insert already added Length empty rows at index, so every copied row fills a new row
            ' and no existing row is overwritten. Rows below index, including copied ones, are
            ' pushed down by the insert.
            dgvList(NAME_INDEX, index).Value = row.Cells(NAME_INDEX).Value
            dgvList(IMAGEFILE_INDEX, index).Value = row.Cells(IMAGEFILE_INDEX).Value
            dgvList(PANELNUMBER1_INDEX, index).Value = row.Cells(PANELNUMBER1_INDEX).Value
            dgvList(PANELNUMBER2_INDEX, index).Value = row.Cells(PANELNUMBER2_INDEX).Value
            dgvList(DELAY_INDEX, index).Value = row.Cells(DELAY_INDEX).Value
            dgvList(SOUND_INDEX, index).Value = row.Cells(SOUND_INDEX).Value
            dgvList(DEFAULTSTR1_INDEX, index).Value = row.Cells(DEFAULTSTR1_INDEX).Value
            dgvList(DEFAULTSTR2_INDEX, index).Value = row.Cells(DEFAULTSTR2_INDEX).Value
            ' Only value columns are copied. The preview is drawn again from the path when the new
            ' rows are formatted.
            index += 1
        Next
    End Sub

    ''' <summary>選択行の中で一番小さいIndex を得る</summary>
    ''' <param name="selectedRows">選択されているDataGridView の行コレクション</param>
    ''' <returns>selectedRows の中で一番小さいIndex</returns>
    Private Function SelectedRowMinIndex(ByVal selectedRows As DataGridViewSelectedRowCollection) As Integer

        '選択されている行インデックスの内、最小のインデックスを記録する
        Dim index As Integer = selectedRows(0).Index
        ' The caller must pass a collection with at least one row, because the first element is
        ' read before the loop. Every caller checks SelectedRows.Count first.
        For Each rw As DataGridViewRow In selectedRows
            If index > rw.Index Then index = rw.Index
        Next
        ' The result is the topmost selected row, whatever order the rows were selected in.
        Return index

    End Function

#End Region

#End Region

#Region "対戦者設定(dgvMember)"

    ''' <summary>対戦者リストの表示動作。書式設定イベント</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub dgvMember_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvMember.CellFormatting

        ' This handler only sets the displayed turn number. The stored cell value is not changed.
        Dim dgv As DataGridView = CType(sender, DataGridView)

        '行インデックスが負でなく、行が空でなければ
        If (e.RowIndex >= 0) AndAlso (Not dgv(MemberTurn_INDEX, e.RowIndex).Value Is Nothing) Then
            'D&D 対応。第０列目 順序番号
            If e.ColumnIndex = MemberTurn_INDEX Then e.Value = e.RowIndex + 1
        End If

    End Sub

    ''' <summary>カラーボタン列のクリックイベント</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub dgvMember_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMember.CellContentClick
        Dim dgv As DataGridView = CType(sender, DataGridView)

        'カラーボタンをクリックすると、カラーダイアログを表示
        If ((e.ColumnIndex = MemberColor_INDEX) And (e.RowIndex >= 0)) Then
            ' The current colour text is read before the dialog opens, so the dialog starts on the
            ' player's existing colour.
            Dim objColor As Object = dgv(MemberColor_INDEX, e.RowIndex).Value

            Using cdColor As New ColorDialog
                'カラーダイアログを表示し、成功ならカラーを格納する
                If Not objColor Is Nothing Then
                    Try
                        ' Hex ARGB text is tried first, and a colour name is used when hex parsing
                        ' throws. This is the same rule btnOK uses to read the column.
                        cdColor.Color = Color.FromArgb(Convert.ToInt32(CStr(objColor), 16))
                    Catch ex As Exception
                        cdColor.Color = Color.FromName(CStr(objColor))
                    End Try
                End If
                If cdColor.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' Color.Name returns a known name such as "Red" or else the hex ARGB text, and
                    ' btnOK can read both forms.
                    dgvMember(MemberColor_INDEX, e.RowIndex).Value = cdColor.Color.Name
                    ' Each player row is shown in its own colour as text over the sheet background
                    ' colour.
                    dgvMember.Rows(e.RowIndex).DefaultCellStyle.BackColor = btnBackColor.BackColor
                    dgvMember.Rows(e.RowIndex).DefaultCellStyle.ForeColor = cdColor.Color
                End If
            End Using
        End If

    End Sub


    '-----dgvMemberへの追加／削除処理

#Region "dgvMember 右クリック編集メニュー"

    ''' <summary>コンテクスト・メニュー・ストリップ開く前のイベント</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub cmnuList_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmnuList.Opening

        ' AndAlso means CurrentRow is read only when something is selected. The row commands stay
        ' disabled while the caret is on the new-entry row.
        Dim flg As Boolean = ((dgvList.SelectedRows.Count > 0) AndAlso (Not dgvList.CurrentRow.IsNewRow))

        cmnuListAdd.Enabled = flg
        cmnuListDelete.Enabled = flg
        cmnuListCopy.Enabled = flg
        cmnuListCut.Enabled = flg
        ' Paste and Insert-Paste also need CopyGift, so they stay disabled until a Copy or Cut has
        ' run.
        flg = (flg And (Not Me.CopyGift Is Nothing))
        cmnuListPaste.Enabled = flg
        cmnuListCopyInsert.Enabled = flg

    End Sub

    ''' <summary>メンバー行への新規行追加イベント</summary>
    ''' <param name="sender">イベントを発生させたコントロール</param>
    ''' <param name="e">イベントのデータ</param>
    Private Sub cmnuMemberAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuMemberAdd.Click

        '未選択なら操作を破棄
        Dim nPlayerCount As Integer = dgvMember.SelectedRows.Count : If nPlayerCount <= 0 Then Exit Sub

        '選択されている操作対象の先頭インデックスを求める。
        Dim index As Integer = SelectedRowMinIndex(dgvMember.SelectedRows)

        '一番下に行が挿入されるので、一行分インデックスをずらす
        Dim RangeMin As Integer = dgvMember.Rows.Count

        'データグリッドビュー上に行を追加し、デフォルト値を設定
        dgvMember.Rows.Insert(index, nPlayerCount)

        ' New player rows use the sheet background colour, and GetForeColor gives the text colour
        ' for that background.
        Dim bc As Color = btnBackColor.BackColor
        ' The text colour's name is also stored in the colour cell, so btnOK reads the same colour
        ' that the row is displayed in.
        Dim fc As Color = GetForeColor(btnBackColor.BackColor)
        For i As Integer = index To index + nPlayerCount - 1
            ' The turn value written here is what lets dgvMember_CellFormatting show a number for
            ' these rows.
            dgvMember(MemberTurn_INDEX, i).Value = i + 1
            ' RangeMin starts at the row count before the insert, so the new names continue from
            ' the existing players. With 2 players plus the new-entry row, Count is 3 and
            ' inserting two rows gives "Player3" and "Player4".
            dgvMember(MemberName_INDEX, i).Value = "Player" & CStr(RangeMin)
            dgvMember(MemberColor_INDEX, i).Value = fc.Name
            dgvMember.Rows(i).DefaultCellStyle.BackColor = bc
            dgvMember.Rows(i).DefaultCellStyle.ForeColor = fc
            ' The name counter moves by one per inserted row, so each new row gets a different
            ' default name.
            RangeMin += 1
        Next

    End Sub


#End Region

#End Region


End Class
