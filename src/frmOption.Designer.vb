Partial Class frmOption
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOption))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.cmnuList = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuListAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuListDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.clmListSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuListCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuListCut = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuListPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuListCopyInsert = New System.Windows.Forms.ToolStripMenuItem
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.tipOption = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnExport = New System.Windows.Forms.Button
        Me.btnImport = New System.Windows.Forms.Button
        Me.numColumnCount = New System.Windows.Forms.NumericUpDown
        Me.numRowCount = New System.Windows.Forms.NumericUpDown
        Me.btnBackColor = New System.Windows.Forms.Button
        Me.btnPanelColor = New System.Windows.Forms.Button
        Me.btnGiftFont = New System.Windows.Forms.Button
        Me.btnPanelMouseHoverColor = New System.Windows.Forms.Button
        Me.btnLumpAdd = New System.Windows.Forms.Button
        Me.btnAllDelete = New System.Windows.Forms.Button
        Me.chkSound = New System.Windows.Forms.CheckBox
        Me.cmbSound = New System.Windows.Forms.ComboBox
        Me.btnSound = New System.Windows.Forms.Button
        Me.chkEffect = New System.Windows.Forms.CheckBox
        Me.numLineLength = New System.Windows.Forms.NumericUpDown
        Me.chkWait = New System.Windows.Forms.CheckBox
        Me.lblWaitView = New System.Windows.Forms.Label
        Me.cmbWaitView = New System.Windows.Forms.ComboBox
        Me.lblWaitSound = New System.Windows.Forms.Label
        Me.cmbWaitSound = New System.Windows.Forms.ComboBox
        Me.lblWaitMin = New System.Windows.Forms.Label
        Me.numWaitTime = New System.Windows.Forms.NumericUpDown
        Me.lblColumnCount = New System.Windows.Forms.Label
        Me.lblRowCount = New System.Windows.Forms.Label
        Me.lblX = New System.Windows.Forms.Label
        Me.lblGiftCount = New System.Windows.Forms.Label
        Me.lblTotal = New System.Windows.Forms.Label
        Me.lblBackColor = New System.Windows.Forms.Label
        Me.lblPanelColor = New System.Windows.Forms.Label
        Me.lblGiftFont = New System.Windows.Forms.Label
        Me.cmbSoundStyle = New System.Windows.Forms.ComboBox
        Me.prgBar = New System.Windows.Forms.ProgressBar
        Me.lblLineLength = New System.Windows.Forms.Label
        Me.btnWaitSound = New System.Windows.Forms.Button
        Me.lblSoundTime = New System.Windows.Forms.Label
        Me.clmDefaultString2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmDefaultString1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmDelay = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmNumber2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmNumber1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmImageDiag = New System.Windows.Forms.DataGridViewButtonColumn
        Me.clmImageFile = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmImage = New System.Windows.Forms.DataGridViewImageColumn
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvList = New System.Windows.Forms.DataGridView
        Me.tabPagePanel = New System.Windows.Forms.TabPage
        Me.TabPageMember = New System.Windows.Forms.TabPage
        Me.btnMemBackColor = New System.Windows.Forms.Button
        Me.btnMemberDown = New System.Windows.Forms.Button
        Me.btnMemberUp = New System.Windows.Forms.Button
        Me.btnMemberDelete = New System.Windows.Forms.Button
        Me.btnMemberAdd = New System.Windows.Forms.Button
        Me.dgvMember = New System.Windows.Forms.DataGridView
        Me.clmMemberTurn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmMemberName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmMenberColor = New System.Windows.Forms.DataGridViewButtonColumn
        Me.cmnuMember = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuMemberAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuMemberDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuMemberSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuMemberCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuMemberCut = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuMemberPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuMemberCopyInsert = New System.Windows.Forms.ToolStripMenuItem
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPageEffect = New System.Windows.Forms.TabPage
        Me.lblIncorrectSound = New System.Windows.Forms.Label
        Me.lblRightSound = New System.Windows.Forms.Label
        Me.lblPanelOpenSound = New System.Windows.Forms.Label
        Me.cmbInccorectSound = New System.Windows.Forms.ComboBox
        Me.cmbRightSound = New System.Windows.Forms.ComboBox
        Me.btnInccorectSound = New System.Windows.Forms.Button
        Me.btnRightSound = New System.Windows.Forms.Button
        Me.cmnuList.SuspendLayout()
        CType(Me.numColumnCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRowCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLineLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWaitTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPagePanel.SuspendLayout()
        Me.TabPageMember.SuspendLayout()
        CType(Me.dgvMember, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnuMember.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageEffect.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmnuList
        '
        Me.cmnuList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuListAdd, Me.cmnuListDelete, Me.clmListSep1, Me.cmnuListCopy, Me.cmnuListCut, Me.cmnuListPaste, Me.cmnuListCopyInsert})
        Me.cmnuList.Name = "cmnuList"
        Me.cmnuList.Size = New System.Drawing.Size(172, 142)
        '
        'cmnuListAdd
        '
        Me.cmnuListAdd.Image = CType(resources.GetObject("cmnuListAdd.Image"), System.Drawing.Image)
        Me.cmnuListAdd.Name = "cmnuListAdd"
        Me.cmnuListAdd.Size = New System.Drawing.Size(171, 22)
        Me.cmnuListAdd.Text = "追加(&A)"
        '
        'cmnuListDelete
        '
        Me.cmnuListDelete.Image = CType(resources.GetObject("cmnuListDelete.Image"), System.Drawing.Image)
        Me.cmnuListDelete.Name = "cmnuListDelete"
        Me.cmnuListDelete.Size = New System.Drawing.Size(171, 22)
        Me.cmnuListDelete.Text = "削除(&D)"
        '
        'clmListSep1
        '
        Me.clmListSep1.Name = "clmListSep1"
        Me.clmListSep1.Size = New System.Drawing.Size(168, 6)
        '
        'cmnuListCopy
        '
        Me.cmnuListCopy.Image = CType(resources.GetObject("cmnuListCopy.Image"), System.Drawing.Image)
        Me.cmnuListCopy.Name = "cmnuListCopy"
        Me.cmnuListCopy.Size = New System.Drawing.Size(171, 22)
        Me.cmnuListCopy.Text = "コピー(&C)"
        '
        'cmnuListCut
        '
        Me.cmnuListCut.Image = CType(resources.GetObject("cmnuListCut.Image"), System.Drawing.Image)
        Me.cmnuListCut.Name = "cmnuListCut"
        Me.cmnuListCut.Size = New System.Drawing.Size(171, 22)
        Me.cmnuListCut.Text = "切り取り(&X)"
        '
        'cmnuListPaste
        '
        Me.cmnuListPaste.Image = CType(resources.GetObject("cmnuListPaste.Image"), System.Drawing.Image)
        Me.cmnuListPaste.Name = "cmnuListPaste"
        Me.cmnuListPaste.Size = New System.Drawing.Size(171, 22)
        Me.cmnuListPaste.Text = "貼り付け(&V)"
        '
        'cmnuListCopyInsert
        '
        Me.cmnuListCopyInsert.Image = CType(resources.GetObject("cmnuListCopyInsert.Image"), System.Drawing.Image)
        Me.cmnuListCopyInsert.Name = "cmnuListCopyInsert"
        Me.cmnuListCopyInsert.Size = New System.Drawing.Size(171, 22)
        Me.cmnuListCopyInsert.Text = "コピーした行を挿入(&I)"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(674, 431)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 28
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(755, 431)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 29
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnExport.Location = New System.Drawing.Point(622, 359)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(91, 23)
        Me.btnExport.TabIndex = 5
        Me.btnExport.Text = "エクスポート(&E)..."
        Me.tipOption.SetToolTip(Me.btnExport, "景品リストを書き出します")
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnImport.Location = New System.Drawing.Point(720, 359)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(87, 23)
        Me.btnImport.TabIndex = 6
        Me.btnImport.Text = "インポート(&I)..."
        Me.tipOption.SetToolTip(Me.btnImport, "景品リストを読み込みます")
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'numColumnCount
        '
        Me.numColumnCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.numColumnCount.Location = New System.Drawing.Point(58, 298)
        Me.numColumnCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numColumnCount.Name = "numColumnCount"
        Me.numColumnCount.Size = New System.Drawing.Size(80, 19)
        Me.numColumnCount.TabIndex = 8
        Me.numColumnCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tipOption.SetToolTip(Me.numColumnCount, "パネルの列数を指定してください")
        Me.numColumnCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numRowCount
        '
        Me.numRowCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.numRowCount.Location = New System.Drawing.Point(218, 298)
        Me.numRowCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRowCount.Name = "numRowCount"
        Me.numRowCount.Size = New System.Drawing.Size(80, 19)
        Me.numRowCount.TabIndex = 11
        Me.numRowCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tipOption.SetToolTip(Me.numRowCount, "パネルの行数を指定してください")
        Me.numRowCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnBackColor
        '
        Me.btnBackColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnBackColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBackColor.Location = New System.Drawing.Point(6, 345)
        Me.btnBackColor.Name = "btnBackColor"
        Me.btnBackColor.Size = New System.Drawing.Size(57, 37)
        Me.btnBackColor.TabIndex = 14
        Me.tipOption.SetToolTip(Me.btnBackColor, "背景色を指定してください")
        Me.btnBackColor.UseVisualStyleBackColor = True
        '
        'btnPanelColor
        '
        Me.btnPanelColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPanelColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPanelColor.Location = New System.Drawing.Point(69, 345)
        Me.btnPanelColor.Name = "btnPanelColor"
        Me.btnPanelColor.Size = New System.Drawing.Size(28, 37)
        Me.btnPanelColor.TabIndex = 16
        Me.tipOption.SetToolTip(Me.btnPanelColor, "パネルの色を指定してください")
        Me.btnPanelColor.UseVisualStyleBackColor = True
        '
        'btnGiftFont
        '
        Me.btnGiftFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnGiftFont.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnGiftFont.Location = New System.Drawing.Point(147, 345)
        Me.btnGiftFont.Name = "btnGiftFont"
        Me.btnGiftFont.Size = New System.Drawing.Size(91, 37)
        Me.btnGiftFont.TabIndex = 19
        Me.btnGiftFont.Text = "ﾌｫﾝﾄ設定(&F)..."
        Me.tipOption.SetToolTip(Me.btnGiftFont, "景品を表示した時に表示する景品名のフォントを設定します")
        Me.btnGiftFont.UseVisualStyleBackColor = True
        '
        'btnPanelMouseHoverColor
        '
        Me.btnPanelMouseHoverColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPanelMouseHoverColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPanelMouseHoverColor.Location = New System.Drawing.Point(96, 345)
        Me.btnPanelMouseHoverColor.Name = "btnPanelMouseHoverColor"
        Me.btnPanelMouseHoverColor.Size = New System.Drawing.Size(28, 37)
        Me.btnPanelMouseHoverColor.TabIndex = 17
        Me.tipOption.SetToolTip(Me.btnPanelMouseHoverColor, "パネルにマウスを合わせた時の色を指定して下さい")
        Me.btnPanelMouseHoverColor.UseVisualStyleBackColor = True
        '
        'btnLumpAdd
        '
        Me.btnLumpAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLumpAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnLumpAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnLumpAdd.Location = New System.Drawing.Point(410, 359)
        Me.btnLumpAdd.Name = "btnLumpAdd"
        Me.btnLumpAdd.Size = New System.Drawing.Size(109, 23)
        Me.btnLumpAdd.TabIndex = 3
        Me.btnLumpAdd.Text = "一括画像追加(&A)..."
        Me.tipOption.SetToolTip(Me.btnLumpAdd, "画像ファイルを複数選択して景品リストに追加します")
        Me.btnLumpAdd.UseVisualStyleBackColor = True
        '
        'btnAllDelete
        '
        Me.btnAllDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAllDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAllDelete.Location = New System.Drawing.Point(525, 359)
        Me.btnAllDelete.Name = "btnAllDelete"
        Me.btnAllDelete.Size = New System.Drawing.Size(91, 23)
        Me.btnAllDelete.TabIndex = 4
        Me.btnAllDelete.Text = "一括削除(&D)..."
        Me.tipOption.SetToolTip(Me.btnAllDelete, "全ての景品をリストから削除します")
        Me.btnAllDelete.UseVisualStyleBackColor = True
        '
        'chkSound
        '
        Me.chkSound.AutoSize = True
        Me.chkSound.Checked = True
        Me.chkSound.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSound.Location = New System.Drawing.Point(19, 25)
        Me.chkSound.Name = "chkSound"
        Me.chkSound.Size = New System.Drawing.Size(82, 16)
        Me.chkSound.TabIndex = 21
        Me.chkSound.Text = "音を出す(&S)"
        Me.tipOption.SetToolTip(Me.chkSound, "パネルを開く再に音を再生する場合はチェックを入れてください")
        Me.chkSound.UseVisualStyleBackColor = True
        '
        'cmbSound
        '
        Me.cmbSound.FormattingEnabled = True
        Me.cmbSound.Location = New System.Drawing.Point(222, 49)
        Me.cmbSound.Name = "cmbSound"
        Me.cmbSound.Size = New System.Drawing.Size(160, 20)
        Me.cmbSound.TabIndex = 23
        Me.tipOption.SetToolTip(Me.cmbSound, "パネルを開く時の再生音を選択してください")
        '
        'btnSound
        '
        Me.btnSound.Image = CType(resources.GetObject("btnSound.Image"), System.Drawing.Image)
        Me.btnSound.Location = New System.Drawing.Point(388, 49)
        Me.btnSound.Name = "btnSound"
        Me.btnSound.Size = New System.Drawing.Size(23, 20)
        Me.btnSound.TabIndex = 24
        Me.tipOption.SetToolTip(Me.btnSound, "パネルを開く時の音を再生します")
        Me.btnSound.UseVisualStyleBackColor = True
        '
        'chkEffect
        '
        Me.chkEffect.AutoSize = True
        Me.chkEffect.Checked = True
        Me.chkEffect.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEffect.Location = New System.Drawing.Point(19, 294)
        Me.chkEffect.Name = "chkEffect"
        Me.chkEffect.Size = New System.Drawing.Size(191, 16)
        Me.chkEffect.TabIndex = 20
        Me.chkEffect.Text = "パネルを開く時にズームアップする(&Z)"
        Me.tipOption.SetToolTip(Me.chkEffect, "パネルを開く時にズームアップする場合はチェックを入れてください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "この際に処理が重くなる場合は、無効にすると少し" & _
                "はマシになります。")
        Me.chkEffect.UseVisualStyleBackColor = True
        '
        'numLineLength
        '
        Me.numLineLength.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.numLineLength.Location = New System.Drawing.Point(254, 345)
        Me.numLineLength.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numLineLength.Name = "numLineLength"
        Me.numLineLength.Size = New System.Drawing.Size(62, 19)
        Me.numLineLength.TabIndex = 26
        Me.numLineLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tipOption.SetToolTip(Me.numLineLength, "パネルに表示する文字数の目安を設定してください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "この設定を目安に、フォントのサイズを調整します。")
        Me.numLineLength.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkWait
        '
        Me.chkWait.AutoSize = True
        Me.chkWait.Checked = True
        Me.chkWait.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWait.Location = New System.Drawing.Point(19, 153)
        Me.chkWait.Name = "chkWait"
        Me.chkWait.Size = New System.Drawing.Size(246, 16)
        Me.chkWait.TabIndex = 20
        Me.chkWait.Text = "パネルをクリックしてから開くまでにしばらく待つ(&W)"
        Me.tipOption.SetToolTip(Me.chkWait, "パネルを選択してから、表示するまでに待ち時間を設ける場合は、チェックを入れてください。")
        Me.chkWait.UseVisualStyleBackColor = True
        '
        'lblWaitView
        '
        Me.lblWaitView.AutoSize = True
        Me.lblWaitView.Location = New System.Drawing.Point(42, 178)
        Me.lblWaitView.Name = "lblWaitView"
        Me.lblWaitView.Size = New System.Drawing.Size(100, 12)
        Me.lblWaitView.TabIndex = 30
        Me.lblWaitView.Text = "待ち時間の表示(&V)"
        Me.tipOption.SetToolTip(Me.lblWaitView, "パネルを開くまでの表示を選択してください。")
        '
        'cmbWaitView
        '
        Me.cmbWaitView.FormattingEnabled = True
        Me.cmbWaitView.Items.AddRange(New Object() {"景品リストの画像をランダムで表示する", "「WaitPicture」フォルダ内の画像をランダムで表示する", "カウントダウンの表示をする"})
        Me.cmbWaitView.Location = New System.Drawing.Point(148, 175)
        Me.cmbWaitView.Name = "cmbWaitView"
        Me.cmbWaitView.Size = New System.Drawing.Size(263, 20)
        Me.cmbWaitView.TabIndex = 22
        Me.tipOption.SetToolTip(Me.cmbWaitView, resources.GetString("cmbWaitView.ToolTip"))
        '
        'lblWaitSound
        '
        Me.lblWaitSound.AutoSize = True
        Me.lblWaitSound.Location = New System.Drawing.Point(42, 210)
        Me.lblWaitSound.Name = "lblWaitSound"
        Me.lblWaitSound.Size = New System.Drawing.Size(111, 12)
        Me.lblWaitSound.TabIndex = 30
        Me.lblWaitSound.Text = "待ち時間の再生音(&J)"
        Me.tipOption.SetToolTip(Me.lblWaitSound, "待ち時間中に再生する音声を選択してください。")
        '
        'cmbWaitSound
        '
        Me.cmbWaitSound.FormattingEnabled = True
        Me.cmbWaitSound.Location = New System.Drawing.Point(222, 207)
        Me.cmbWaitSound.Name = "cmbWaitSound"
        Me.cmbWaitSound.Size = New System.Drawing.Size(160, 20)
        Me.cmbWaitSound.TabIndex = 23
        Me.tipOption.SetToolTip(Me.cmbWaitSound, "待ち時間中再生する音声を選択してください。")
        '
        'lblWaitMin
        '
        Me.lblWaitMin.AutoSize = True
        Me.lblWaitMin.Location = New System.Drawing.Point(42, 242)
        Me.lblWaitMin.Name = "lblWaitMin"
        Me.lblWaitMin.Size = New System.Drawing.Size(127, 12)
        Me.lblWaitMin.TabIndex = 30
        Me.lblWaitMin.Text = "最低待ち時間（ミリ秒）(&T)"
        Me.tipOption.SetToolTip(Me.lblWaitMin, "待ち時間の最低時間をミリ秒単位で入力してください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "なお、選択した再生音が長い場合は、その再生音が終了す" & _
                "るまでは待ち続けます。")
        '
        'numWaitTime
        '
        Me.numWaitTime.Location = New System.Drawing.Point(175, 240)
        Me.numWaitTime.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numWaitTime.Name = "numWaitTime"
        Me.numWaitTime.Size = New System.Drawing.Size(88, 19)
        Me.numWaitTime.TabIndex = 31
        Me.tipOption.SetToolTip(Me.numWaitTime, "待ち時間の最低時間をミリ秒単位で入力してください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "なお、選択した再生音が長い場合は、その再生音が終了する" & _
                "までは待ち続けます。")
        '
        'lblColumnCount
        '
        Me.lblColumnCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblColumnCount.AutoSize = True
        Me.lblColumnCount.Location = New System.Drawing.Point(6, 298)
        Me.lblColumnCount.Name = "lblColumnCount"
        Me.lblColumnCount.Size = New System.Drawing.Size(46, 12)
        Me.lblColumnCount.TabIndex = 7
        Me.lblColumnCount.Text = "列数(&M)"
        '
        'lblRowCount
        '
        Me.lblRowCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRowCount.AutoSize = True
        Me.lblRowCount.Location = New System.Drawing.Point(167, 298)
        Me.lblRowCount.Name = "lblRowCount"
        Me.lblRowCount.Size = New System.Drawing.Size(45, 12)
        Me.lblRowCount.TabIndex = 10
        Me.lblRowCount.Text = "行数(&R)"
        '
        'lblX
        '
        Me.lblX.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblX.AutoSize = True
        Me.lblX.Location = New System.Drawing.Point(144, 300)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(17, 12)
        Me.lblX.TabIndex = 9
        Me.lblX.Text = "×"
        '
        'lblGiftCount
        '
        Me.lblGiftCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGiftCount.AutoSize = True
        Me.lblGiftCount.Location = New System.Drawing.Point(718, 300)
        Me.lblGiftCount.Name = "lblGiftCount"
        Me.lblGiftCount.Size = New System.Drawing.Size(53, 12)
        Me.lblGiftCount.TabIndex = 2
        Me.lblGiftCount.Text = "景品総数"
        Me.lblGiftCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Location = New System.Drawing.Point(304, 300)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(59, 12)
        Me.lblTotal.TabIndex = 12
        Me.lblTotal.Text = "パネル総数"
        '
        'lblBackColor
        '
        Me.lblBackColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblBackColor.AutoSize = True
        Me.lblBackColor.Location = New System.Drawing.Point(9, 330)
        Me.lblBackColor.Name = "lblBackColor"
        Me.lblBackColor.Size = New System.Drawing.Size(57, 12)
        Me.lblBackColor.TabIndex = 13
        Me.lblBackColor.Text = "背景色(&B)"
        '
        'lblPanelColor
        '
        Me.lblPanelColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPanelColor.AutoSize = True
        Me.lblPanelColor.Location = New System.Drawing.Point(69, 330)
        Me.lblPanelColor.Name = "lblPanelColor"
        Me.lblPanelColor.Size = New System.Drawing.Size(59, 12)
        Me.lblPanelColor.TabIndex = 15
        Me.lblPanelColor.Text = "ﾊﾟﾈﾙ色(&P)"
        '
        'lblGiftFont
        '
        Me.lblGiftFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblGiftFont.AutoSize = True
        Me.lblGiftFont.Location = New System.Drawing.Point(145, 330)
        Me.lblGiftFont.Name = "lblGiftFont"
        Me.lblGiftFont.Size = New System.Drawing.Size(74, 12)
        Me.lblGiftFont.TabIndex = 18
        Me.lblGiftFont.Text = "景品名フォント"
        '
        'cmbSoundStyle
        '
        Me.cmbSoundStyle.FormattingEnabled = True
        Me.cmbSoundStyle.Items.AddRange(New Object() {"パネルを開く時に個別の音を出す", "パネルを開く時に共通の音を出し、その後で個別の音を出す"})
        Me.cmbSoundStyle.Location = New System.Drawing.Point(107, 23)
        Me.cmbSoundStyle.Name = "cmbSoundStyle"
        Me.cmbSoundStyle.Size = New System.Drawing.Size(304, 20)
        Me.cmbSoundStyle.TabIndex = 22
        '
        'prgBar
        '
        Me.prgBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prgBar.Location = New System.Drawing.Point(12, 431)
        Me.prgBar.Name = "prgBar"
        Me.prgBar.Size = New System.Drawing.Size(656, 23)
        Me.prgBar.TabIndex = 27
        Me.prgBar.Visible = False
        '
        'lblLineLength
        '
        Me.lblLineLength.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblLineLength.AutoSize = True
        Me.lblLineLength.Location = New System.Drawing.Point(252, 330)
        Me.lblLineLength.Name = "lblLineLength"
        Me.lblLineLength.Size = New System.Drawing.Size(170, 12)
        Me.lblLineLength.TabIndex = 25
        Me.lblLineLength.Text = "1行あたりの表示文字数の目安(&G)"
        '
        'btnWaitSound
        '
        Me.btnWaitSound.Image = CType(resources.GetObject("btnWaitSound.Image"), System.Drawing.Image)
        Me.btnWaitSound.Location = New System.Drawing.Point(388, 207)
        Me.btnWaitSound.Name = "btnWaitSound"
        Me.btnWaitSound.Size = New System.Drawing.Size(23, 20)
        Me.btnWaitSound.TabIndex = 24
        Me.btnWaitSound.UseVisualStyleBackColor = True
        '
        'lblSoundTime
        '
        Me.lblSoundTime.AutoSize = True
        Me.lblSoundTime.Location = New System.Drawing.Point(269, 242)
        Me.lblSoundTime.Name = "lblSoundTime"
        Me.lblSoundTime.Size = New System.Drawing.Size(59, 12)
        Me.lblSoundTime.TabIndex = 32
        Me.lblSoundTime.Text = "再生時間："
        '
        'clmDefaultString2
        '
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clmDefaultString2.DefaultCellStyle = DataGridViewCellStyle1
        Me.clmDefaultString2.HeaderText = "パネル表示（2）"
        Me.clmDefaultString2.Name = "clmDefaultString2"
        Me.clmDefaultString2.ToolTipText = "パネル表示を数字ではなく好きな文字を設定できます。Shift+Enterで改行できます。"
        Me.clmDefaultString2.Width = 85
        '
        'clmDefaultString1
        '
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clmDefaultString1.DefaultCellStyle = DataGridViewCellStyle4
        Me.clmDefaultString1.HeaderText = "パネル表示（1）"
        Me.clmDefaultString1.Name = "clmDefaultString1"
        Me.clmDefaultString1.ToolTipText = "パネル表示を数字ではなく好きな文字を設定できます。Shift+Enterで改行できます。"
        Me.clmDefaultString1.Width = 85
        '
        'clmDelay
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.Format = "N0"
        DataGridViewCellStyle5.NullValue = "0"
        Me.clmDelay.DefaultCellStyle = DataGridViewCellStyle5
        Me.clmDelay.HeaderText = "表示遅れ"
        Me.clmDelay.Name = "clmDelay"
        Me.clmDelay.ToolTipText = "ここで指定した枚数が表示された後に表示します"
        Me.clmDelay.Width = 80
        '
        'clmNumber2
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.Format = "N0"
        DataGridViewCellStyle6.NullValue = "0"
        Me.clmNumber2.DefaultCellStyle = DataGridViewCellStyle6
        Me.clmNumber2.HeaderText = "パネル指定（2）"
        Me.clmNumber2.Name = "clmNumber2"
        Me.clmNumber2.ToolTipText = "パネルを指定する場合は、ここに番号を入力してください"
        Me.clmNumber2.Width = 85
        '
        'clmNumber1
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.Format = "N0"
        DataGridViewCellStyle7.NullValue = "0"
        Me.clmNumber1.DefaultCellStyle = DataGridViewCellStyle7
        Me.clmNumber1.HeaderText = "パネル指定（1）"
        Me.clmNumber1.Name = "clmNumber1"
        Me.clmNumber1.ToolTipText = "パネルを指定する場合は、ここに番号を入力してください"
        Me.clmNumber1.Width = 85
        '
        'clmImageDiag
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.ButtonFace
        DataGridViewCellStyle8.NullValue = Nothing
        DataGridViewCellStyle8.Padding = New System.Windows.Forms.Padding(1)
        Me.clmImageDiag.DefaultCellStyle = DataGridViewCellStyle8
        Me.clmImageDiag.HeaderText = "選択"
        Me.clmImageDiag.Name = "clmImageDiag"
        Me.clmImageDiag.Text = "..."
        Me.clmImageDiag.ToolTipText = "画像ファイルの選択ダイアログを開きます"
        Me.clmImageDiag.UseColumnTextForButtonValue = True
        Me.clmImageDiag.Width = 35
        '
        'clmImageFile
        '
        Me.clmImageFile.HeaderText = "画像ファイル"
        Me.clmImageFile.Name = "clmImageFile"
        Me.clmImageFile.Width = 120
        '
        'clmImage
        '
        Me.clmImage.HeaderText = "画像"
        Me.clmImage.DefaultCellStyle.NullValue = Nothing
        Me.clmImage.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.clmImage.Name = "clmImage"
        Me.clmImage.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clmImage.Width = 80
        '
        'clmName
        '
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clmName.DefaultCellStyle = DataGridViewCellStyle9
        Me.clmName.HeaderText = "名称"
        Me.clmName.Name = "clmName"
        Me.clmName.ToolTipText = "画像と一緒に表示する名称を入力してください。Shitf＋Enterで改行できます。"
        '
        'dgvList
        '
        Me.dgvList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvList.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
        Me.dgvList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmName, Me.clmImage, Me.clmImageFile, Me.clmImageDiag, Me.clmNumber1, Me.clmNumber2, Me.clmDelay, Me.clmDefaultString1, Me.clmDefaultString2})
        Me.dgvList.ContextMenuStrip = Me.cmnuList
        Me.dgvList.Location = New System.Drawing.Point(6, 6)
        Me.dgvList.Name = "dgvList"
        Me.dgvList.RowTemplate.Height = 21
        Me.dgvList.Size = New System.Drawing.Size(801, 286)
        Me.dgvList.TabIndex = 1
        '
        'tabPagePanel
        '
        Me.tabPagePanel.Controls.Add(Me.btnLumpAdd)
        Me.tabPagePanel.Controls.Add(Me.dgvList)
        Me.tabPagePanel.Controls.Add(Me.btnAllDelete)
        Me.tabPagePanel.Controls.Add(Me.btnExport)
        Me.tabPagePanel.Controls.Add(Me.btnImport)
        Me.tabPagePanel.Controls.Add(Me.lblGiftCount)
        Me.tabPagePanel.Controls.Add(Me.lblColumnCount)
        Me.tabPagePanel.Controls.Add(Me.numColumnCount)
        Me.tabPagePanel.Controls.Add(Me.lblX)
        Me.tabPagePanel.Controls.Add(Me.numLineLength)
        Me.tabPagePanel.Controls.Add(Me.numRowCount)
        Me.tabPagePanel.Controls.Add(Me.lblLineLength)
        Me.tabPagePanel.Controls.Add(Me.lblRowCount)
        Me.tabPagePanel.Controls.Add(Me.btnPanelColor)
        Me.tabPagePanel.Controls.Add(Me.lblTotal)
        Me.tabPagePanel.Controls.Add(Me.lblBackColor)
        Me.tabPagePanel.Controls.Add(Me.btnBackColor)
        Me.tabPagePanel.Controls.Add(Me.btnPanelMouseHoverColor)
        Me.tabPagePanel.Controls.Add(Me.lblPanelColor)
        Me.tabPagePanel.Controls.Add(Me.lblGiftFont)
        Me.tabPagePanel.Controls.Add(Me.btnGiftFont)
        Me.tabPagePanel.Location = New System.Drawing.Point(4, 21)
        Me.tabPagePanel.Name = "tabPagePanel"
        Me.tabPagePanel.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPagePanel.Size = New System.Drawing.Size(813, 391)
        Me.tabPagePanel.TabIndex = 0
        Me.tabPagePanel.Text = "パネル設定"
        Me.tabPagePanel.UseVisualStyleBackColor = True
        '
        'TabPageMember
        '
        Me.TabPageMember.Controls.Add(Me.btnMemBackColor)
        Me.TabPageMember.Controls.Add(Me.btnMemberDown)
        Me.TabPageMember.Controls.Add(Me.btnMemberUp)
        Me.TabPageMember.Controls.Add(Me.btnMemberDelete)
        Me.TabPageMember.Controls.Add(Me.btnMemberAdd)
        Me.TabPageMember.Controls.Add(Me.dgvMember)
        Me.TabPageMember.Location = New System.Drawing.Point(4, 21)
        Me.TabPageMember.Name = "TabPageMember"
        Me.TabPageMember.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageMember.Size = New System.Drawing.Size(813, 391)
        Me.TabPageMember.TabIndex = 1
        Me.TabPageMember.Text = "メンバー設定"
        Me.TabPageMember.UseVisualStyleBackColor = True
        '
        'btnMemBackColor
        '
        Me.btnMemBackColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMemBackColor.Location = New System.Drawing.Point(713, 169)
        Me.btnMemBackColor.Name = "btnMemBackColor"
        Me.btnMemBackColor.Size = New System.Drawing.Size(93, 23)
        Me.btnMemBackColor.TabIndex = 4
        Me.btnMemBackColor.Text = "背景色(&B)"
        Me.btnMemBackColor.UseVisualStyleBackColor = True
        '
        'btnMemberDown
        '
        Me.btnMemberDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMemberDown.Location = New System.Drawing.Point(713, 120)
        Me.btnMemberDown.Name = "btnMemberDown"
        Me.btnMemberDown.Size = New System.Drawing.Size(93, 23)
        Me.btnMemberDown.TabIndex = 4
        Me.btnMemberDown.Text = "下へ(&D)"
        Me.btnMemberDown.UseVisualStyleBackColor = True
        '
        'btnMemberUp
        '
        Me.btnMemberUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMemberUp.Location = New System.Drawing.Point(714, 91)
        Me.btnMemberUp.Name = "btnMemberUp"
        Me.btnMemberUp.Size = New System.Drawing.Size(93, 23)
        Me.btnMemberUp.TabIndex = 3
        Me.btnMemberUp.Text = "上へ(&U)"
        Me.btnMemberUp.UseVisualStyleBackColor = True
        '
        'btnMemberDelete
        '
        Me.btnMemberDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMemberDelete.Location = New System.Drawing.Point(713, 42)
        Me.btnMemberDelete.Name = "btnMemberDelete"
        Me.btnMemberDelete.Size = New System.Drawing.Size(94, 23)
        Me.btnMemberDelete.TabIndex = 2
        Me.btnMemberDelete.Text = "削除(&E)"
        Me.btnMemberDelete.UseVisualStyleBackColor = True
        '
        'btnMemberAdd
        '
        Me.btnMemberAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMemberAdd.Location = New System.Drawing.Point(713, 16)
        Me.btnMemberAdd.Name = "btnMemberAdd"
        Me.btnMemberAdd.Size = New System.Drawing.Size(94, 20)
        Me.btnMemberAdd.TabIndex = 1
        Me.btnMemberAdd.Text = "追加(&A)"
        Me.btnMemberAdd.UseVisualStyleBackColor = True
        '
        'dgvMember
        '
        Me.dgvMember.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMember.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvMember.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMember.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmMemberTurn, Me.clmMemberName, Me.clmMenberColor})
        Me.dgvMember.ContextMenuStrip = Me.cmnuMember
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvMember.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvMember.Location = New System.Drawing.Point(6, 6)
        Me.dgvMember.Name = "dgvMember"
        Me.dgvMember.RowTemplate.Height = 21
        Me.dgvMember.Size = New System.Drawing.Size(701, 379)
        Me.dgvMember.TabIndex = 0
        '
        'clmMemberTurn
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.clmMemberTurn.DefaultCellStyle = DataGridViewCellStyle11
        Me.clmMemberTurn.HeaderText = "順番"
        Me.clmMemberTurn.Name = "clmMemberTurn"
        Me.clmMemberTurn.ReadOnly = True
        Me.clmMemberTurn.Width = 80
        '
        'clmMemberName
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.clmMemberName.DefaultCellStyle = DataGridViewCellStyle2
        Me.clmMemberName.HeaderText = "名前"
        Me.clmMemberName.Name = "clmMemberName"
        Me.clmMemberName.Width = 200
        '
        'clmMenberColor
        '
        Me.clmMenberColor.HeaderText = "色"
        Me.clmMenberColor.Name = "clmMenberColor"
        '
        'cmnuMember
        '
        Me.cmnuMember.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuMemberAdd, Me.cmnuMemberDelete, Me.cmnuMemberSeparator, Me.cmnuMemberCopy, Me.cmnuMemberCut, Me.cmnuMemberPaste, Me.cmnuMemberCopyInsert})
        Me.cmnuMember.Name = "cmnuList"
        Me.cmnuMember.Size = New System.Drawing.Size(172, 142)
        '
        'cmnuMemberAdd
        '
        Me.cmnuMemberAdd.Image = CType(resources.GetObject("cmnuMemberAdd.Image"), System.Drawing.Image)
        Me.cmnuMemberAdd.Name = "cmnuMemberAdd"
        Me.cmnuMemberAdd.Size = New System.Drawing.Size(171, 22)
        Me.cmnuMemberAdd.Text = "追加(&A)"
        '
        'cmnuMemberDelete
        '
        Me.cmnuMemberDelete.Image = CType(resources.GetObject("cmnuMemberDelete.Image"), System.Drawing.Image)
        Me.cmnuMemberDelete.Name = "cmnuMemberDelete"
        Me.cmnuMemberDelete.Size = New System.Drawing.Size(171, 22)
        Me.cmnuMemberDelete.Text = "削除(&D)"
        '
        'cmnuMemberSeparator
        '
        Me.cmnuMemberSeparator.Name = "cmnuMemberSeparator"
        Me.cmnuMemberSeparator.Size = New System.Drawing.Size(168, 6)
        '
        'cmnuMemberCopy
        '
        Me.cmnuMemberCopy.Image = CType(resources.GetObject("cmnuMemberCopy.Image"), System.Drawing.Image)
        Me.cmnuMemberCopy.Name = "cmnuMemberCopy"
        Me.cmnuMemberCopy.Size = New System.Drawing.Size(171, 22)
        Me.cmnuMemberCopy.Text = "コピー(&C)"
        '
        'cmnuMemberCut
        '
        Me.cmnuMemberCut.Image = CType(resources.GetObject("cmnuMemberCut.Image"), System.Drawing.Image)
        Me.cmnuMemberCut.Name = "cmnuMemberCut"
        Me.cmnuMemberCut.Size = New System.Drawing.Size(171, 22)
        Me.cmnuMemberCut.Text = "切り取り(&X)"
        '
        'cmnuMemberPaste
        '
        Me.cmnuMemberPaste.Image = CType(resources.GetObject("cmnuMemberPaste.Image"), System.Drawing.Image)
        Me.cmnuMemberPaste.Name = "cmnuMemberPaste"
        Me.cmnuMemberPaste.Size = New System.Drawing.Size(171, 22)
        Me.cmnuMemberPaste.Text = "貼り付け(&V)"
        '
        'cmnuMemberCopyInsert
        '
        Me.cmnuMemberCopyInsert.Image = CType(resources.GetObject("cmnuMemberCopyInsert.Image"), System.Drawing.Image)
        Me.cmnuMemberCopyInsert.Name = "cmnuMemberCopyInsert"
        Me.cmnuMemberCopyInsert.Size = New System.Drawing.Size(171, 22)
        Me.cmnuMemberCopyInsert.Text = "コピーした行を挿入(&I)"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tabPagePanel)
        Me.TabControl1.Controls.Add(Me.TabPageMember)
        Me.TabControl1.Controls.Add(Me.TabPageEffect)
        Me.TabControl1.Location = New System.Drawing.Point(10, 9)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(821, 416)
        Me.TabControl1.TabIndex = 33
        '
        'TabPageEffect
        '
        Me.TabPageEffect.Controls.Add(Me.lblIncorrectSound)
        Me.TabPageEffect.Controls.Add(Me.lblRightSound)
        Me.TabPageEffect.Controls.Add(Me.lblPanelOpenSound)
        Me.TabPageEffect.Controls.Add(Me.chkEffect)
        Me.TabPageEffect.Controls.Add(Me.lblSoundTime)
        Me.TabPageEffect.Controls.Add(Me.chkSound)
        Me.TabPageEffect.Controls.Add(Me.numWaitTime)
        Me.TabPageEffect.Controls.Add(Me.lblWaitView)
        Me.TabPageEffect.Controls.Add(Me.cmbInccorectSound)
        Me.TabPageEffect.Controls.Add(Me.cmbSoundStyle)
        Me.TabPageEffect.Controls.Add(Me.cmbRightSound)
        Me.TabPageEffect.Controls.Add(Me.lblWaitMin)
        Me.TabPageEffect.Controls.Add(Me.cmbSound)
        Me.TabPageEffect.Controls.Add(Me.btnInccorectSound)
        Me.TabPageEffect.Controls.Add(Me.lblWaitSound)
        Me.TabPageEffect.Controls.Add(Me.btnRightSound)
        Me.TabPageEffect.Controls.Add(Me.btnWaitSound)
        Me.TabPageEffect.Controls.Add(Me.btnSound)
        Me.TabPageEffect.Controls.Add(Me.cmbWaitSound)
        Me.TabPageEffect.Controls.Add(Me.chkWait)
        Me.TabPageEffect.Controls.Add(Me.cmbWaitView)
        Me.TabPageEffect.Location = New System.Drawing.Point(4, 21)
        Me.TabPageEffect.Name = "TabPageEffect"
        Me.TabPageEffect.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageEffect.Size = New System.Drawing.Size(813, 391)
        Me.TabPageEffect.TabIndex = 2
        Me.TabPageEffect.Text = "音・効果設定"
        Me.TabPageEffect.UseVisualStyleBackColor = True
        '
        'lblIncorrectSound
        '
        Me.lblIncorrectSound.AutoSize = True
        Me.lblIncorrectSound.Location = New System.Drawing.Point(44, 116)
        Me.lblIncorrectSound.Name = "lblIncorrectSound"
        Me.lblIncorrectSound.Size = New System.Drawing.Size(137, 12)
        Me.lblIncorrectSound.TabIndex = 33
        Me.lblIncorrectSound.Text = "絵がそろわなかった時の音(&I)"
        '
        'lblRightSound
        '
        Me.lblRightSound.AutoSize = True
        Me.lblRightSound.Location = New System.Drawing.Point(44, 86)
        Me.lblRightSound.Name = "lblRightSound"
        Me.lblRightSound.Size = New System.Drawing.Size(112, 12)
        Me.lblRightSound.TabIndex = 33
        Me.lblRightSound.Text = "絵がそろった時の音(&R)"
        '
        'lblPanelOpenSound
        '
        Me.lblPanelOpenSound.AutoSize = True
        Me.lblPanelOpenSound.Location = New System.Drawing.Point(44, 56)
        Me.lblPanelOpenSound.Name = "lblPanelOpenSound"
        Me.lblPanelOpenSound.Size = New System.Drawing.Size(111, 12)
        Me.lblPanelOpenSound.TabIndex = 33
        Me.lblPanelOpenSound.Text = "パネルを開く時の音(&P)"
        '
        'cmbInccorectSound
        '
        Me.cmbInccorectSound.FormattingEnabled = True
        Me.cmbInccorectSound.Location = New System.Drawing.Point(222, 109)
        Me.cmbInccorectSound.Name = "cmbInccorectSound"
        Me.cmbInccorectSound.Size = New System.Drawing.Size(160, 20)
        Me.cmbInccorectSound.TabIndex = 23
        '
        'cmbRightSound
        '
        Me.cmbRightSound.FormattingEnabled = True
        Me.cmbRightSound.Location = New System.Drawing.Point(222, 79)
        Me.cmbRightSound.Name = "cmbRightSound"
        Me.cmbRightSound.Size = New System.Drawing.Size(160, 20)
        Me.cmbRightSound.TabIndex = 23
        '
        'btnInccorectSound
        '
        Me.btnInccorectSound.Image = CType(resources.GetObject("btnInccorectSound.Image"), System.Drawing.Image)
        Me.btnInccorectSound.Location = New System.Drawing.Point(388, 109)
        Me.btnInccorectSound.Name = "btnInccorectSound"
        Me.btnInccorectSound.Size = New System.Drawing.Size(23, 20)
        Me.btnInccorectSound.TabIndex = 24
        Me.btnInccorectSound.UseVisualStyleBackColor = True
        '
        'btnRightSound
        '
        Me.btnRightSound.Image = CType(resources.GetObject("btnRightSound.Image"), System.Drawing.Image)
        Me.btnRightSound.Location = New System.Drawing.Point(388, 79)
        Me.btnRightSound.Name = "btnRightSound"
        Me.btnRightSound.Size = New System.Drawing.Size(23, 20)
        Me.btnRightSound.TabIndex = 24
        Me.btnRightSound.UseVisualStyleBackColor = True
        '
        'frmOption
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(842, 466)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.prgBar)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmOption"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.cmnuList.ResumeLayout(False)
        CType(Me.numColumnCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRowCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLineLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWaitTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPagePanel.ResumeLayout(False)
        Me.tabPagePanel.PerformLayout()
        Me.TabPageMember.ResumeLayout(False)
        CType(Me.dgvMember, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnuMember.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageEffect.ResumeLayout(False)
        Me.TabPageEffect.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
