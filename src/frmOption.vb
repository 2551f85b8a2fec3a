' Declares the options form's designer controls, the column-index constants of its grids, and the
' state it keeps between edits, and it builds and disposes the form. The member grid sits beside
' up, down, add and delete buttons and a context menu with add, delete, copy, cut, paste and
' copy-insert items. Two combo boxes and their buttons sit beside the sound labels. The
' constructor must run InitializeComponent before any control field is touched, and Dispose
' releases the component container before the base form.
Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOption
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageEffect As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The member grid's three columns are addressed by the MemberTurn_INDEX, MemberName_INDEX and
    ''' MemberColor_INDEX positions below.
    ''' </summary>
    Friend WithEvents dgvMember As System.Windows.Forms.DataGridView
    Friend WithEvents btnMemberDown As System.Windows.Forms.Button
    Friend WithEvents btnMemberUp As System.Windows.Forms.Button
    Friend WithEvents btnMemberDelete As System.Windows.Forms.Button
    Friend WithEvents btnMemberAdd As System.Windows.Forms.Button
    Friend WithEvents clmMemberTurn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmMemberName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmMenberColor As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents cmnuMember As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuMemberAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuMemberDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuMemberSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuMemberCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuMemberCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuMemberPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuMemberCopyInsert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnMemBackColor As System.Windows.Forms.Button
    Friend WithEvents lblIncorrectSound As System.Windows.Forms.Label
    Friend WithEvents lblRightSound As System.Windows.Forms.Label
    Friend WithEvents lblPanelOpenSound As System.Windows.Forms.Label
    Friend WithEvents cmbInccorectSound As System.Windows.Forms.ComboBox
    Friend WithEvents cmbRightSound As System.Windows.Forms.ComboBox
    Friend WithEvents btnInccorectSound As System.Windows.Forms.Button
    Friend WithEvents btnRightSound As System.Windows.Forms.Button

#Region "定数"
    '定数
    Private Const ImageFiles As String = "*.jpg;*.jpeg;*.png;*.gif;*.bmp;*.tif;*.tiff"

    '各データグリットのインデックス
    Private Const NAME_INDEX As Integer = 0                 'コマの名前
    ''' <summary>
    ''' Indices 0 to 9 address the cells of one grid, so a column that is inserted or moved in the
    ''' designer must be matched here.
    ''' </summary>
    Private Const IMAGE_INDEX As Integer = 1                'プレビュー
    Private Const IMAGEFILE_INDEX As Integer = 2            'コマのファイル名
    Private Const IMAGEDIALOG_INDEX As Integer = 3          '開くボタン
    Private Const PANELNUMBER1_INDEX As Integer = 4         '通常のコマ数
    Private Const PANELNUMBER2_INDEX As Integer = 5         '1手更に進める残数
    Private Const DELAY_INDEX As Integer = 6                '手間
    Private Const SOUND_INDEX As Integer = 7                'サウンドファイル
    Private Const DEFAULTSTR1_INDEX As Integer = 8          '初めから
    Private Const DEFAULTSTR2_INDEX As Integer = 9          '一括追加
    ''' <summary>
    ''' Numbering restarts at 0 because these address the member grid's own three columns, not the
    ''' ten above.
    ''' </summary>
    Private Const MemberTurn_INDEX As Integer = 0           '番号
    Private Const MemberName_INDEX As Integer = 1           'メンバー名
    Private Const MemberColor_INDEX As Integer = 2          'メンバー色
#End Region

#Region "変数"
    ''' <summary>
    ''' Starts False, so the button states count as not yet initialized until something sets it.
    ''' </summary>
    Public InitData As Boolean = False                      'ボタンの状態の初期化済み
    ''' <summary>
    ''' Both arrays start as Nothing. Keeping one per grid means a copy in one grid cannot overwrite
    ''' rows held for the other.
    ''' </summary>
    Private CopyGift() As DataGridViewRow                   'コピーの覚書用
    Private CopyMember() As DataGridViewRow                 'コピーの覚書用
    Private GiftFontBuf As Font                             'フォントの覚書
    Private GiftFontColorBuf As Color                       'フォントカラーの覚書
    ''' <summary>
    ''' The prize grid's previews, one per picture file, made once and reused by every formatting
    ''' pass. Each is a copy, so the file itself is not held open.
    ''' </summary>
    Private PreviewImages As New Dictionary(Of String, Bitmap)
#End Region

#Region "コンストラクタ、デストラクタ"
    ''' <summary>
    ''' InitializeComponent must come first. Every WithEvents field above is declared without New,
    ''' so it stays Nothing until that call assigns it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False, managed components are left alone. The Nothing check covers
            ' a form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This call sits in Finally so the base form is disposed even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region

End Class
