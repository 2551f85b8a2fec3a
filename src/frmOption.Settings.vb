' Manages the option form's member grid and display settings: commands to add, delete, copy, cut,
' paste, insert and move rows of dgvMember, linked panel column and row counts sized from the gift
' list, color and font pickers, and sound controls. Copy and cut fill the shared CopyMember array
' with grid rows in ascending index order. Paste, insert and the context menu's enable logic read
' that array, so paste and insert do nothing until a copy or cut has run. The up and down buttons
' swap neighbouring rows through a CopyMemberData snapshot. The sound controls feed
' WaitTimeChange, which measures the wait sound with MCI and rounds the wait time up to whole
' plays of it.
Imports System.Text
Partial Public Class frmOption
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Snapshot of one member row's three cell values and its style, held so a row can be
    ''' overwritten and then restored into its neighbour during an up or down swap.
    ''' </summary>
    Public Structure CopyMemberData
        Public Turn As Integer
        Public Name As String
        Public Color As String
        ''' <summary>
        ''' Holds the row's style object itself, not a clone, so a swap moves the style objects
        ''' between rows rather than creating new ones.
        ''' </summary>
        Public CellStyle As DataGridViewCellStyle

        Public Sub SetData(ByVal argTurn As Integer, ByVal argName As String, ByVal argColor As String, ByVal argCellStyle As DataGridViewCellStyle)
            Me.Turn = argTurn
            Me.Name = argName
            Me.Color = argColor
            Me.CellStyle = argCellStyle
        End Sub

        ''' <summary>
        ''' Reads the three member cells by their column indexes; the cell values are converted
        ''' implicitly to the field types.
        ''' </summary>
        Public Sub SetData(ByVal row As DataGridViewRow)
            Me.Turn = row.Cells(MemberTurn_INDEX).Value
            Me.Name = row.Cells(MemberName_INDEX).Value
            Me.Color = row.Cells(MemberColor_INDEX).Value
            Me.CellStyle = row.DefaultCellStyle

        End Sub
    End Structure

    ''' <summary>
    ''' When nothing is selected, the current row is selected first so the menu command has a row to
    ''' act on.
    ''' </summary>
    Private Sub btnMemberAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMemberAdd.Click
        If dgvMember.SelectedRows.Count <= 0 Then dgvMember.Rows(dgvMember.CurrentRow.Index).Selected = True
        cmnuMemberAdd.PerformClick()
    End Sub

    Private Sub cmnuMemberDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuMemberDelete.Click

        ' The new-row placeholder cannot be removed, so it is skipped even when it is part of the
        ' selection.
        For Each row As DataGridViewRow In dgvMember.SelectedRows
            If Not row.IsNewRow Then dgvMember.Rows.Remove(row)
        Next
    End Sub

    ''' <summary>
    ''' Selects the current row if needed, then reuses the context-menu delete handler.
    ''' </summary>
    Private Sub btnMemberDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMemberDelete.Click
        If dgvMember.SelectedRows.Count <= 0 Then dgvMember.Rows(dgvMember.CurrentRow.Index).Selected = True
        cmnuMemberDelete.PerformClick()
    End Sub

    Private Sub cmnuMemberCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuMemberCopy.Click

        ' cnt is the last array index, so -1 means an empty selection and nothing is copied.
        Dim cnt As Integer = dgvMember.SelectedRows.Count - 1
        If cnt < 0 Then Return

        ReDim CopyMember(cnt)
        Dim cpyIndex(cnt) As Integer
        Dim index As Integer = 0
        ' Gathers the indexes of the selected data rows; each selected new row shrinks both arrays
        ' by one slot, so only real rows are kept.
        For Each row As DataGridViewRow In dgvMember.SelectedRows
            If Not row.IsNewRow Then
                cpyIndex(index) = row.Index
                index += 1
            Else
                cnt -= 1
                ReDim CopyMember(cnt)
                ReDim Preserve cpyIndex(cnt)
            End If
        Next

        ' SelectedRows need not follow grid order, so sorting puts CopyMember in top-to-bottom
        ' order; for example, selecting rows 5 and then 2 gives 2, 5.
        Array.Sort(cpyIndex)

        For index = 0 To cnt
            ' CopyMember holds references to the grid rows, and their values are read only later,
            ' when pasting.
            CopyMember(index) = dgvMember.Rows(cpyIndex(index))
        Next

    End Sub

    ''' <summary>
    ''' Builds CopyMember exactly as the copy command does, then removes the collected rows from the
    ''' grid.
    ''' </summary>
    Private Sub cmnuMemberCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuMemberCut.Click

        Dim cnt As Integer = dgvMember.SelectedRows.Count - 1
        If cnt < 0 Then Return

        ReDim CopyMember(cnt)
        Dim cpyIndex(cnt) As Integer
        Dim index As Integer = 0
        For Each row As DataGridViewRow In dgvMember.SelectedRows
            If Not row.IsNewRow Then
                cpyIndex(index) = row.Index
                index += 1
            Else
                cnt -= 1
                ReDim CopyMember(cnt)
                ReDim Preserve cpyIndex(cnt)
            End If
        Next

        Array.Sort(cpyIndex)

        For index = 0 To cnt
            CopyMember(index) = dgvMember.Rows(cpyIndex(index))
        Next

        ' Removal runs from the highest index down so the lower indexes stay valid; with rows 2
        ' and 5, row 5 goes first and row 2 is still at index 2.
        For index = cnt To 0 Step -1
            dgvMember.Rows.Remove(dgvMember.Rows(cpyIndex(index)))
        Next

    End Sub

    Private Sub cmnuMemberPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuMemberPaste.Click

        ' Paste needs both a target selection and something already copied or cut.
        If dgvMember.SelectedRows.Count <= 0 Then Return
        If CopyMember Is Nothing Then Return

        ' Pasting starts at the topmost selected row and overwrites downward from there.
        Dim pastePoint As Integer = SelectedRowMinIndex(dgvMember.SelectedRows)
        ' Every copied row is read before the first is written over, so a copied row that is also
        ' a target still gives its own values and style.
        Dim copied As Object()() = CopyMember.Select(Function(r) New Object() {r.Cells(MemberTurn_INDEX).Value, r.Cells(MemberName_INDEX).Value, r.Cells(MemberColor_INDEX).Value, r.DefaultCellStyle.Clone()}).ToArray()

        For Each row As Object() In copied
            ' Rows.Count - 1 is the placeholder's index, so reaching it adds a row first; for
            ' example, with data rows 0 to 2, pasting two rows at 2 overwrites row 2 and then adds
            ' a row for the second.
            If pastePoint >= dgvMember.Rows.Count - 1 Then dgvMember.Rows.Add()

            dgvMember.Item(MemberTurn_INDEX, pastePoint).Value = row(MemberTurn_INDEX)
            dgvMember.Item(MemberName_INDEX, pastePoint).Value = row(MemberName_INDEX)
            dgvMember.Item(MemberColor_INDEX, pastePoint).Value = row(MemberColor_INDEX)

            ' Slot 3 of the copied array holds the cloned style, so each target row gets its own
            ' style object.
            dgvMember.Rows(pastePoint).DefaultCellStyle = row(3)

            pastePoint += 1
        Next
    End Sub

    ''' <summary>
    ''' Unlike paste, this pushes the existing rows down instead of overwriting them.
    ''' </summary>
    Private Sub cmnuMemberCopyInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuMemberCopyInsert.Click

        Dim selectCount As Integer = dgvMember.SelectedRows.Count
        If selectCount <= 0 Then Return
        If CopyMember Is Nothing Then Return

        Dim pastePoint As Integer = SelectedRowMinIndex(dgvMember.SelectedRows)

        ' Inserts one blank row per copied row at the topmost selected position; the copied rows
        ' are held by reference, so their values still read correctly after being shifted down.
        dgvMember.Rows.Insert(pastePoint, CopyMember.Length)

        For Each row As DataGridViewRow In CopyMember
            dgvMember.Item(MemberTurn_INDEX, pastePoint).Value = row.Cells(MemberTurn_INDEX).Value
            dgvMember.Item(MemberName_INDEX, pastePoint).Value = row.Cells(MemberName_INDEX).Value
            dgvMember.Item(MemberColor_INDEX, pastePoint).Value = row.Cells(MemberColor_INDEX).Value
            ' The style is cloned so the new row does not share a style object with its source
            ' row.
            dgvMember.Rows(pastePoint).DefaultCellStyle = row.DefaultCellStyle.Clone()
            pastePoint += 1
        Next

    End Sub

    ''' <summary>
    ''' Moves each selected row up one place by swapping it with the row above, and the selection
    ''' moves with it.
    ''' </summary>
    Private Sub btnMemberUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMemberUp.Click

        Dim cnt As Integer = dgvMember.SelectedRows.Count - 1
        Dim selInd() As Integer
        Dim index As Integer

        ' With no selection, the current row alone is moved.
        If cnt < 0 Then
            ReDim selInd(0)
            cnt = 0
            selInd(0) = dgvMember.CurrentRow.Index
        Else
            ReDim selInd(cnt)
            index = 0
            For Each row As DataGridViewRow In dgvMember.SelectedRows
                If Not row.IsNewRow Then
                    selInd(index) = row.Index
                    index += 1
                Else
                    cnt -= 1
                    ReDim Preserve selInd(cnt)
                End If
            Next

            ' Ascending order means the top rows move first, so each swap sees the rows above it
            ' already settled.
            Array.Sort(selInd)
        End If

        For index = 0 To cnt
            Dim member As CopyMemberData
            ' A row moves only if it is below position index, so a block already at the top stays
            ' put; with rows 0, 1 and 3 selected, only row 3 moves, to 2.
            If selInd(index) > index Then
                ' Saves the row before it is overwritten by the row above, then writes the saved
                ' values into that upper row.
                member.SetData(dgvMember.Rows(selInd(index)))

                dgvMember.Item(MemberTurn_INDEX, selInd(index)).Value = dgvMember.Item(MemberTurn_INDEX, selInd(index) - 1).Value
                dgvMember.Item(MemberName_INDEX, selInd(index)).Value = dgvMember.Item(MemberName_INDEX, selInd(index) - 1).Value
                dgvMember.Item(MemberColor_INDEX, selInd(index)).Value = dgvMember.Item(MemberColor_INDEX, selInd(index) - 1).Value
                dgvMember.Rows(selInd(index)).DefaultCellStyle = dgvMember.Rows(selInd(index) - 1).DefaultCellStyle

                dgvMember.Rows(selInd(index)).Selected = False

                dgvMember.Item(MemberTurn_INDEX, selInd(index) - 1).Value = member.Turn
                dgvMember.Item(MemberName_INDEX, selInd(index) - 1).Value = member.Name
                dgvMember.Item(MemberColor_INDEX, selInd(index) - 1).Value = member.Color
                dgvMember.Rows(selInd(index) - 1).DefaultCellStyle = member.CellStyle

                dgvMember.Rows(selInd(index) - 1).Selected = True

            End If

        Next

    End Sub

    ''' <summary>
    ''' Moves each selected row down one place by swapping it with the row below, and the selection
    ''' follows.
    ''' </summary>
    Private Sub btnMemberDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMemberDown.Click

        Dim cnt As Integer = dgvMember.SelectedRows.Count - 1
        Dim selInd() As Integer
        Dim index As Integer

        If cnt < 0 Then
            ReDim selInd(0)
            cnt = 0
            selInd(0) = dgvMember.CurrentRow.Index
        Else
            ReDim selInd(cnt)
            index = 0
            For Each row As DataGridViewRow In dgvMember.SelectedRows
                If Not row.IsNewRow Then
                    selInd(index) = row.Index
                    index += 1
                Else
                    cnt -= 1
                    ReDim Preserve selInd(cnt)
                End If
            Next

            Array.Sort(selInd)
            ' Descending order moves the lowest rows first so they make room for the rows above
            ' them.
            Array.Reverse(selInd)
        End If

        For index = 0 To cnt
            Dim member As CopyMemberData
            ' Rows.Count - 2 is the last data row when the placeholder row is present, and each
            ' row already handled lowers the limit by one. For example, with 5 rows and rows 3 and
            ' 1 selected, row 3 fails 3 < 3 and stays, while row 1 passes 1 < 2 and swaps with 2.
            If selInd(index) < dgvMember.Rows.Count - 2 - index Then
                member.SetData(dgvMember.Rows(selInd(index)))

                dgvMember.Item(MemberTurn_INDEX, selInd(index)).Value = dgvMember.Item(MemberTurn_INDEX, selInd(index) + 1).Value
                dgvMember.Item(MemberName_INDEX, selInd(index)).Value = dgvMember.Item(MemberName_INDEX, selInd(index) + 1).Value
                dgvMember.Item(MemberColor_INDEX, selInd(index)).Value = dgvMember.Item(MemberColor_INDEX, selInd(index) + 1).Value
                dgvMember.Rows(selInd(index)).DefaultCellStyle = dgvMember.Rows(selInd(index) + 1).DefaultCellStyle

                dgvMember.Rows(selInd(index)).Selected = False

                dgvMember.Item(MemberTurn_INDEX, selInd(index) + 1).Value = member.Turn
                dgvMember.Item(MemberName_INDEX, selInd(index) + 1).Value = member.Name
                dgvMember.Item(MemberColor_INDEX, selInd(index) + 1).Value = member.Color
                dgvMember.Rows(selInd(index) + 1).DefaultCellStyle = member.CellStyle

                dgvMember.Rows(selInd(index) + 1).Selected = True

            End If

        Next

    End Sub

    Private Sub cmnuMember_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmnuMember.Opening
        ' Editing commands need a selection and a current row that is not the placeholder.
        Dim flg As Boolean = (dgvMember.SelectedRows.Count > 0 AndAlso dgvMember.CurrentRow.IsNewRow = False)
        cmnuMemberAdd.Enabled = flg
        cmnuMemberDelete.Enabled = flg
        cmnuMemberCopy.Enabled = flg
        cmnuMemberCut.Enabled = flg

        ' Paste and insert also need CopyMember to have been filled by a copy or cut.
        flg = flg And (Not CopyMember Is Nothing)
        cmnuMemberPaste.Enabled = flg
        cmnuMemberCopyInsert.Enabled = flg
    End Sub

    Private Sub numColumnCount_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numColumnCount.ValueChanged
        ' cnt is the gift count in dgvList without the placeholder row, and each gift needs two
        ' panels.
        Dim cnt As Integer = dgvList.Rows.Count - 1
        If cnt = 0 Then Exit Sub

        ' The fewest rows that hold all panels; for example, 7 gifts at 4 columns needs ceiling(14
        ' / 4) = 4 rows. Setting numRowCount raises its own handler, which recomputes the columns,
        ' and the two stop once a recomputed value equals the current one.
        numRowCount.Value = Math.Ceiling((cnt * 2) / numColumnCount.Value)
        PanelCountCheck()
    End Sub

    Private Sub numRowCount_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numRowCount.ValueChanged
        Dim cnt As Integer = dgvList.Rows.Count - 1
        If cnt = 0 Then Exit Sub

        ' Mirror of the column handler: the column count follows from the chosen row count.
        numColumnCount.Value = Math.Ceiling((cnt * 2) / numRowCount.Value)
        PanelCountCheck()
    End Sub

    ''' <summary>
    ''' Shows the panel total (columns times rows) and returns False, with a warning added to the
    ''' label saying panels are short of the gift total, when there are fewer panels than twice the
    ''' number of gifts.
    ''' </summary>
    Private Function PanelCountCheck() As Boolean
        Dim cnt As Integer = (numColumnCount.Value * numRowCount.Value)
        lblTotal.Text = "パネル総数 ： " & cnt.ToString

        If cnt < (dgvList.Rows.Count - 1) * 2 Then

            lblTotal.Text &= " （景品総数に比べ、パネル数が足りません！）"
            Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' Shared by two buttons, and each keeps its chosen color in its own BackColor.
    ''' </summary>
    Private Sub btnPanelColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPanelColor.Click, btnPanelMouseHoverColor.Click

        Dim btn As Button = DirectCast(sender, Button)
        Using cDialog As New ColorDialog()
            cDialog.AllowFullOpen = True
            cDialog.Color = btn.BackColor
            If cDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                btn.BackColor = cDialog.Color
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Both buttons edit btnBackColor's color, and an OK applies it as the back color of every
    ''' member row.
    ''' </summary>
    Private Sub btnMemBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackColor.Click, btnMemBackColor.Click

        Using cDialog As New ColorDialog()
            cDialog.AllowFullOpen = True
            cDialog.Color = btnBackColor.BackColor
            If cDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                btnBackColor.BackColor = cDialog.Color

                For Each row As DataGridViewRow In dgvMember.Rows
                    row.DefaultCellStyle.BackColor = cDialog.Color
                Next
            End If
        End Using

    End Sub

    ''' <summary>
    ''' The font and its color are kept in GiftFontBuf and GiftFontColorBuf and change only when the
    ''' dialog returns OK.
    ''' </summary>
    Private Sub btnGiftFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGiftFont.Click
        Using fdialog As New FontDialog()
            fdialog.Font = GiftFontBuf
            fdialog.Color = GiftFontColorBuf
            fdialog.ShowColor = True
            If fdialog.ShowDialog() = DialogResult.OK Then
                GiftFontBuf = fdialog.Font
                GiftFontColorBuf = fdialog.Color
            End If
        End Using
    End Sub

    Private Sub chkSound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSound.CheckedChanged
        Dim chk As CheckBox = DirectCast(sender, CheckBox)
        ' The wait sound can be picked only when sound and waiting are both on.
        Dim flg As Boolean = (chk.Checked And chkWait.Checked)
        cmbWaitSound.Enabled = flg
        btnWaitSound.Enabled = flg

        ' The play sound can be picked only when sound is on and the style is not the first entry.
        flg = (chk.Checked And (Not (cmbSoundStyle.SelectedIndex = 0)))
        cmbSound.Enabled = flg
        btnSound.Enabled = flg

        ' Turning sound on or off changes whether the wait time is measured against a sound file.
        WaitTimeChange()
    End Sub


    Private Sub btnSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSound.Click
        '再生音を再生する
        PlaySound(My.Application.Info.DirectoryPath & "\sound\" & cmbSound.SelectedItem.ToString, False)
    End Sub

    Private Sub btnRightSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRightSound.Click
        '正解音を再生する
        PlaySound(My.Application.Info.DirectoryPath & "\sound\" & cmbRightSound.SelectedItem.ToString, False)
    End Sub

    Private Sub btnInccorectSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInccorectSound.Click
        '誤答音を再生する
        PlaySound(My.Application.Info.DirectoryPath & "\sound\" & cmbInccorectSound.SelectedItem.ToString, False)
    End Sub

    Private Sub btnWaitSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWaitSound.Click
        '待機中再生音を再生する
        PlaySound(My.Application.Info.DirectoryPath & "\sound\" & cmbWaitSound.SelectedItem.ToString, False)
    End Sub

    ''' <summary>
    ''' Also runs on wait view changes.
    ''' </summary>
    Private Sub cmbSoundStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSoundStyle.SelectedIndexChanged, cmbWaitView.SelectedIndexChanged
        Dim flg As Boolean = (Not (cmbSoundStyle.SelectedIndex = 0) And chkSound.Checked)
        cmbSound.Enabled = flg
        btnSound.Enabled = flg
    End Sub

    Private Sub cmbWaitSound_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbWaitSound.SelectedIndexChanged
        WaitTimeChange()
    End Sub

    Private Sub numWaitTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numWaitTime.ValueChanged
        WaitTimeChange()
    End Sub

    ''' <summary>
    ''' Computes the wait time shown in lblSoundTime; it is the plain numWaitTime value unless sound
    ''' is on and the chosen wait sound file exists.
    ''' </summary>
    Private Sub WaitTimeChange()
        Dim time As Integer = numWaitTime.Value

        If chkSound.Checked = True Then
            If cmbWaitSound.SelectedItem Is Nothing = False Then
                Dim path As String = My.Application.Info.DirectoryPath & "\sound"
                Dim file As String = path & "\" & cmbWaitSound.SelectedItem.ToString
                If System.IO.File.Exists(file) Then
                    Dim sb As New StringBuilder(20)
                    Try
                        ' Opens the file with MCI, asks for its length into sb, and closes it;
                        ' sb's capacity of 20 limits the length text that can come back.
                        mciSendString("open """ & file & """", Nothing, 0, Nothing)
                        mciSendString("status """ & file & """ length", sb, sb.Capacity, Nothing)
                        mciSendString("close """ & file & """", Nothing, 0, Nothing)

                        If sb.Length > 0 Then
                            ' A non-numeric reply throws here and goes to the Catch below, and the
                            ' time then stays at numWaitTime's value.
                            Dim loopTime As Integer = Convert.ToInt32(sb.ToString)

                            ' A zero or negative length is clamped to 1 so the loop below still
                            ' ends.
                            If loopTime <= 0 Then loopTime = 1

                            time = 0
                            ' Rounds the wait up to a whole number of plays; for example, a length
                            ' of 1500 and a wait of 4000 give 1500, 3000 and then 4500. A wait of
                            ' 0 still gives one play.
                            Do
                                time += loopTime
                            Loop While time < numWaitTime.Value

                        Else
                            time = numWaitTime.Value
                            MessageBox.Show(Me, "待機中の再生音設定の読み込みに失敗しました。" & vbNewLine & vbNewLine & _
                                            "音声ファイルに問題がある可能性があります。", "再生音設定エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If

                    Catch ex As Exception
                        MessageBox.Show(Me, ex.Message, "データ読み出しエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        End If

        lblSoundTime.Text = "待機時間：" & time & "[ms]"
    End Sub

    Private Sub chkWait_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWait.CheckedChanged
        ' The wait view, time and label controls follow only the wait checkbox.
        Dim flg As Boolean = chkWait.Checked
        lblWaitView.Enabled = flg
        lblWaitSound.Enabled = flg
        lblWaitMin.Enabled = flg
        lblSoundTime.Enabled = flg
        cmbWaitView.Enabled = flg
        numWaitTime.Enabled = flg

        ' The wait sound controls also need sound to be on, matching chkSound_CheckedChanged.
        flg = flg And chkSound.Checked
        cmbWaitSound.Enabled = flg
        btnWaitSound.Enabled = flg
    End Sub

End Class
