<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ :  以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.lblPlayer = New System.Windows.Forms.Label
        Me.txtNumber = New System.Windows.Forms.TextBox
        Me.pnlGift = New System.Windows.Forms.Panel
        Me.pictGift = New System.Windows.Forms.PictureBox
        Me.cmnuMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuMainReset = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuMainSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuMainFull = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuMainOption = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuMainMute = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuMainSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuMainExit = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlMain.SuspendLayout()
        Me.pnlGift.SuspendLayout()
        CType(Me.pictGift, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnuMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.lblPlayer)
        Me.pnlMain.Controls.Add(Me.txtNumber)
        Me.pnlMain.Controls.Add(Me.pnlGift)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(669, 459)
        Me.pnlMain.TabIndex = 0
        '
        'lblPlayer
        '
        Me.lblPlayer.AutoSize = True
        Me.lblPlayer.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPlayer.Location = New System.Drawing.Point(12, 9)
        Me.lblPlayer.Name = "lblPlayer"
        Me.lblPlayer.Size = New System.Drawing.Size(67, 19)
        Me.lblPlayer.TabIndex = 2
        Me.lblPlayer.Text = "Label1"
        '
        'txtNumber
        '
        Me.txtNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNumber.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtNumber.Enabled = False
        Me.txtNumber.Location = New System.Drawing.Point(569, 447)
        Me.txtNumber.Name = "txtNumber"
        Me.txtNumber.ReadOnly = True
        Me.txtNumber.Size = New System.Drawing.Size(100, 12)
        Me.txtNumber.TabIndex = 1
        Me.txtNumber.TabStop = False
        Me.txtNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtNumber.Visible = False
        '
        'pnlGift
        '
        Me.pnlGift.Controls.Add(Me.pictGift)
        Me.pnlGift.Location = New System.Drawing.Point(129, 95)
        Me.pnlGift.Name = "pnlGift"
        Me.pnlGift.Size = New System.Drawing.Size(425, 276)
        Me.pnlGift.TabIndex = 0
        Me.pnlGift.Visible = False
        '
        'pictGift
        '
        Me.pictGift.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pictGift.Location = New System.Drawing.Point(0, 0)
        Me.pictGift.Name = "pictGift"
        Me.pictGift.Size = New System.Drawing.Size(425, 276)
        Me.pictGift.TabIndex = 0
        Me.pictGift.TabStop = False
        '
        'cmnuMain
        '
        Me.cmnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuMainReset, Me.cmnuMainSep2, Me.cmnuMainFull, Me.cmnuMainOption, Me.cmnuMainMute, Me.cmnuMainSep1, Me.cmnuMainExit})
        Me.cmnuMain.Name = "cmnuMain"
        Me.cmnuMain.Size = New System.Drawing.Size(171, 126)
        '
        'cmnuMainReset
        '
        Me.cmnuMainReset.Image = CType(resources.GetObject("cmnuMainReset.Image"), System.Drawing.Image)
        Me.cmnuMainReset.Name = "cmnuMainReset"
        Me.cmnuMainReset.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.cmnuMainReset.Size = New System.Drawing.Size(170, 22)
        Me.cmnuMainReset.Text = "リセット(&R)"
        '
        'cmnuMainSep2
        '
        Me.cmnuMainSep2.Name = "cmnuMainSep2"
        Me.cmnuMainSep2.Size = New System.Drawing.Size(167, 6)
        '
        'cmnuMainFull
        '
        Me.cmnuMainFull.Image = CType(resources.GetObject("cmnuMainFull.Image"), System.Drawing.Image)
        Me.cmnuMainFull.Name = "cmnuMainFull"
        Me.cmnuMainFull.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.cmnuMainFull.Size = New System.Drawing.Size(170, 22)
        Me.cmnuMainFull.Text = "フルスクリーン(&F)"
        '
        'cmnuMainOption
        '
        Me.cmnuMainOption.Image = CType(resources.GetObject("cmnuMainOption.Image"), System.Drawing.Image)
        Me.cmnuMainOption.Name = "cmnuMainOption"
        Me.cmnuMainOption.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.cmnuMainOption.Size = New System.Drawing.Size(170, 22)
        Me.cmnuMainOption.Text = "オプション(&O)..."
        '
        'cmnuMainMute
        '
        Me.cmnuMainMute.Image = CType(resources.GetObject("cmnuMainMute.Image"), System.Drawing.Image)
        Me.cmnuMainMute.Name = "cmnuMainMute"
        Me.cmnuMainMute.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.cmnuMainMute.Size = New System.Drawing.Size(170, 22)
        Me.cmnuMainMute.Text = "ミュート(&M)"
        '
        'cmnuMainSep1
        '
        Me.cmnuMainSep1.Name = "cmnuMainSep1"
        Me.cmnuMainSep1.Size = New System.Drawing.Size(167, 6)
        '
        'cmnuMainExit
        '
        Me.cmnuMainExit.Image = CType(resources.GetObject("cmnuMainExit.Image"), System.Drawing.Image)
        Me.cmnuMainExit.Name = "cmnuMainExit"
        Me.cmnuMainExit.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.cmnuMainExit.Size = New System.Drawing.Size(170, 22)
        Me.cmnuMainExit.Text = "閉じる(&X)"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(669, 459)
        Me.ContextMenuStrip = Me.cmnuMain
        Me.Controls.Add(Me.pnlMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(320, 240)
        Me.Name = "frmMain"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.pnlGift.ResumeLayout(False)
        CType(Me.pictGift, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnuMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents cmnuMain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuMainOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuMainFull As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuMainSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuMainExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlGift As System.Windows.Forms.Panel
    Friend WithEvents pictGift As System.Windows.Forms.PictureBox
    Friend WithEvents txtNumber As System.Windows.Forms.TextBox
    Friend WithEvents cmnuMainSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuMainReset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuMainMute As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblPlayer As System.Windows.Forms.Label

End Class
