<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ログファイル(html)をドラッグ＆ドロップ。")
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ファイルToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileOpenMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.FileSaveMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileAnotherSaveMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.編集EToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.コピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HTML形式でコピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.引用コピーToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.引用貼り付けToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.選択行を削除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.改行ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.行を挿入ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.テキスト編集ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.全て選択ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.条件付き選択ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.選択行を上に移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.選択行を下に移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.選択行を上寄せToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.選択行を下寄せToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InvisibleHotKeyMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SearchMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SearchPrevMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SearchNextMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.表示VToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.色編集パネル展開折りたたみToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SearchLabel = New System.Windows.Forms.Label
        Me.SearchWordTextbox = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainSplitContainer = New System.Windows.Forms.SplitContainer
        Me.LogEditListView = New DOL_LogEditor.CC_ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ColorsPanel = New System.Windows.Forms.FlowLayoutPanel
        Me.BackColorLabel = New System.Windows.Forms.LinkLabel
        Me.AppendForeColorLabel = New System.Windows.Forms.LinkLabel
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.ColorPanelFoldLabel = New System.Windows.Forms.Label
        Me.MenuStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.MainSplitContainer.Panel1.SuspendLayout()
        Me.MainSplitContainer.Panel2.SuspendLayout()
        Me.MainSplitContainer.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ColorsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルToolStripMenuItem, Me.編集EToolStripMenuItem, Me.InvisibleHotKeyMenuItem, Me.表示VToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(632, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ファイルToolStripMenuItem
        '
        Me.ファイルToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileOpenMenuItem, Me.ToolStripMenuItem1, Me.FileSaveMenuItem, Me.FileAnotherSaveMenuItem, Me.ToolStripMenuItem2, Me.ExitMenuItem})
        Me.ファイルToolStripMenuItem.Name = "ファイルToolStripMenuItem"
        Me.ファイルToolStripMenuItem.Size = New System.Drawing.Size(66, 20)
        Me.ファイルToolStripMenuItem.Text = "ファイル(&F)"
        '
        'FileOpenMenuItem
        '
        Me.FileOpenMenuItem.Name = "FileOpenMenuItem"
        Me.FileOpenMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.FileOpenMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.FileOpenMenuItem.Text = "開く(&O)..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(177, 6)
        '
        'FileSaveMenuItem
        '
        Me.FileSaveMenuItem.Enabled = False
        Me.FileSaveMenuItem.Name = "FileSaveMenuItem"
        Me.FileSaveMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.FileSaveMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.FileSaveMenuItem.Text = "上書き保存(&S)"
        '
        'FileAnotherSaveMenuItem
        '
        Me.FileAnotherSaveMenuItem.Enabled = False
        Me.FileAnotherSaveMenuItem.Name = "FileAnotherSaveMenuItem"
        Me.FileAnotherSaveMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.FileAnotherSaveMenuItem.Text = "名前を付けて保存(&A)..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(177, 6)
        '
        'ExitMenuItem
        '
        Me.ExitMenuItem.Name = "ExitMenuItem"
        Me.ExitMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ExitMenuItem.Text = "終了(&X)"
        '
        '編集EToolStripMenuItem
        '
        Me.編集EToolStripMenuItem.DropDown = Me.ContextMenuStrip1
        Me.編集EToolStripMenuItem.Name = "編集EToolStripMenuItem"
        Me.編集EToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.編集EToolStripMenuItem.Text = "編集(&E)"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.コピーToolStripMenuItem, Me.HTML形式でコピーToolStripMenuItem, Me.貼り付けToolStripMenuItem, Me.ToolStripMenuItem3, Me.引用コピーToolStripMenuItem, Me.引用貼り付けToolStripMenuItem, Me.ToolStripMenuItem4, Me.選択行を削除ToolStripMenuItem, Me.改行ToolStripMenuItem, Me.行を挿入ToolStripMenuItem, Me.テキスト編集ToolStripMenuItem, Me.ToolStripMenuItem5, Me.全て選択ToolStripMenuItem, Me.条件付き選択ToolStripMenuItem, Me.ToolStripMenuItem6, Me.選択行を上に移動ToolStripMenuItem, Me.選択行を下に移動ToolStripMenuItem, Me.選択行を上寄せToolStripMenuItem, Me.選択行を下寄せToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.OwnerItem = Me.編集EToolStripMenuItem
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(261, 380)
        '
        'コピーToolStripMenuItem
        '
        Me.コピーToolStripMenuItem.Name = "コピーToolStripMenuItem"
        Me.コピーToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+C"
        Me.コピーToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.コピーToolStripMenuItem.Text = "コピー"
        '
        'HTML形式でコピーToolStripMenuItem
        '
        Me.HTML形式でコピーToolStripMenuItem.Name = "HTML形式でコピーToolStripMenuItem"
        Me.HTML形式でコピーToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.HTML形式でコピーToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.HTML形式でコピーToolStripMenuItem.Text = "HTML形式でコピー"
        '
        '貼り付けToolStripMenuItem
        '
        Me.貼り付けToolStripMenuItem.Name = "貼り付けToolStripMenuItem"
        Me.貼り付けToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+V"
        Me.貼り付けToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.貼り付けToolStripMenuItem.Text = "貼り付け"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(257, 6)
        '
        '引用コピーToolStripMenuItem
        '
        Me.引用コピーToolStripMenuItem.Name = "引用コピーToolStripMenuItem"
        Me.引用コピーToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.引用コピーToolStripMenuItem.Text = "引用コピー"
        '
        '引用貼り付けToolStripMenuItem
        '
        Me.引用貼り付けToolStripMenuItem.Name = "引用貼り付けToolStripMenuItem"
        Me.引用貼り付けToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.引用貼り付けToolStripMenuItem.Text = "引用貼り付け"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(257, 6)
        '
        '選択行を削除ToolStripMenuItem
        '
        Me.選択行を削除ToolStripMenuItem.Name = "選択行を削除ToolStripMenuItem"
        Me.選択行を削除ToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.選択行を削除ToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.選択行を削除ToolStripMenuItem.Text = "選択行を削除"
        '
        '改行ToolStripMenuItem
        '
        Me.改行ToolStripMenuItem.Name = "改行ToolStripMenuItem"
        Me.改行ToolStripMenuItem.ShortcutKeyDisplayString = "Enter"
        Me.改行ToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.改行ToolStripMenuItem.Text = "改行"
        '
        '行を挿入ToolStripMenuItem
        '
        Me.行を挿入ToolStripMenuItem.Name = "行を挿入ToolStripMenuItem"
        Me.行を挿入ToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+Enter"
        Me.行を挿入ToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.行を挿入ToolStripMenuItem.Text = "行を挿入"
        '
        'テキスト編集ToolStripMenuItem
        '
        Me.テキスト編集ToolStripMenuItem.Name = "テキスト編集ToolStripMenuItem"
        Me.テキスト編集ToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.テキスト編集ToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.テキスト編集ToolStripMenuItem.Text = "テキスト編集"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(257, 6)
        '
        '全て選択ToolStripMenuItem
        '
        Me.全て選択ToolStripMenuItem.Name = "全て選択ToolStripMenuItem"
        Me.全て選択ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.全て選択ToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.全て選択ToolStripMenuItem.Text = "全て選択"
        '
        '条件付き選択ToolStripMenuItem
        '
        Me.条件付き選択ToolStripMenuItem.Name = "条件付き選択ToolStripMenuItem"
        Me.条件付き選択ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.条件付き選択ToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.条件付き選択ToolStripMenuItem.Text = "条件付き選択..."
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(257, 6)
        '
        '選択行を上に移動ToolStripMenuItem
        '
        Me.選択行を上に移動ToolStripMenuItem.Name = "選択行を上に移動ToolStripMenuItem"
        Me.選択行を上に移動ToolStripMenuItem.ShortcutKeyDisplayString = "Alt+↑"
        Me.選択行を上に移動ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Up), System.Windows.Forms.Keys)
        Me.選択行を上に移動ToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.選択行を上に移動ToolStripMenuItem.Text = "選択行を上に移動"
        '
        '選択行を下に移動ToolStripMenuItem
        '
        Me.選択行を下に移動ToolStripMenuItem.Name = "選択行を下に移動ToolStripMenuItem"
        Me.選択行を下に移動ToolStripMenuItem.ShortcutKeyDisplayString = "Alt+↓"
        Me.選択行を下に移動ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Down), System.Windows.Forms.Keys)
        Me.選択行を下に移動ToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.選択行を下に移動ToolStripMenuItem.Text = "選択行を下に移動"
        '
        '選択行を上寄せToolStripMenuItem
        '
        Me.選択行を上寄せToolStripMenuItem.Name = "選択行を上寄せToolStripMenuItem"
        Me.選択行を上寄せToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+Alt+↑"
        Me.選択行を上寄せToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.Up), System.Windows.Forms.Keys)
        Me.選択行を上寄せToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.選択行を上寄せToolStripMenuItem.Text = "選択行をまとめる（上寄せ）"
        '
        '選択行を下寄せToolStripMenuItem
        '
        Me.選択行を下寄せToolStripMenuItem.Name = "選択行を下寄せToolStripMenuItem"
        Me.選択行を下寄せToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+Alt+↓"
        Me.選択行を下寄せToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.Down), System.Windows.Forms.Keys)
        Me.選択行を下寄せToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.選択行を下寄せToolStripMenuItem.Text = "選択行をまとめる（下寄せ）"
        '
        'InvisibleHotKeyMenuItem
        '
        Me.InvisibleHotKeyMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SearchMenuItem, Me.SearchPrevMenuItem, Me.SearchNextMenuItem})
        Me.InvisibleHotKeyMenuItem.Name = "InvisibleHotKeyMenuItem"
        Me.InvisibleHotKeyMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.InvisibleHotKeyMenuItem.Text = "検索(&S)"
        '
        'SearchMenuItem
        '
        Me.SearchMenuItem.Name = "SearchMenuItem"
        Me.SearchMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.SearchMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.SearchMenuItem.Text = "検索"
        '
        'SearchPrevMenuItem
        '
        Me.SearchPrevMenuItem.Name = "SearchPrevMenuItem"
        Me.SearchPrevMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
        Me.SearchPrevMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.SearchPrevMenuItem.Text = "前を検索"
        '
        'SearchNextMenuItem
        '
        Me.SearchNextMenuItem.Name = "SearchNextMenuItem"
        Me.SearchNextMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.SearchNextMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.SearchNextMenuItem.Text = "次を検索"
        '
        '表示VToolStripMenuItem
        '
        Me.表示VToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.色編集パネル展開折りたたみToolStripMenuItem})
        Me.表示VToolStripMenuItem.Name = "表示VToolStripMenuItem"
        Me.表示VToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.表示VToolStripMenuItem.Text = "表示(&V)"
        '
        '色編集パネル展開折りたたみToolStripMenuItem
        '
        Me.色編集パネル展開折りたたみToolStripMenuItem.Name = "色編集パネル展開折りたたみToolStripMenuItem"
        Me.色編集パネル展開折りたたみToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.色編集パネル展開折りたたみToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.色編集パネル展開折りたたみToolStripMenuItem.Text = "色編集パネル折りたたみ"
        '
        'SearchLabel
        '
        Me.SearchLabel.AutoSize = True
        Me.SearchLabel.Location = New System.Drawing.Point(3, 7)
        Me.SearchLabel.Name = "SearchLabel"
        Me.SearchLabel.Size = New System.Drawing.Size(35, 12)
        Me.SearchLabel.TabIndex = 4
        Me.SearchLabel.Text = "検索："
        '
        'SearchWordTextbox
        '
        Me.SearchWordTextbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SearchWordTextbox.Location = New System.Drawing.Point(44, 4)
        Me.SearchWordTextbox.Name = "SearchWordTextbox"
        Me.SearchWordTextbox.Size = New System.Drawing.Size(427, 19)
        Me.SearchWordTextbox.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.SearchWordTextbox, "F3：次を検索 | Shift+F3：前を検索")
        '
        'MainSplitContainer
        '
        Me.MainSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainSplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.MainSplitContainer.IsSplitterFixed = True
        Me.MainSplitContainer.Location = New System.Drawing.Point(0, 24)
        Me.MainSplitContainer.Name = "MainSplitContainer"
        '
        'MainSplitContainer.Panel1
        '
        Me.MainSplitContainer.Panel1.Controls.Add(Me.SearchLabel)
        Me.MainSplitContainer.Panel1.Controls.Add(Me.LogEditListView)
        Me.MainSplitContainer.Panel1.Controls.Add(Me.SearchWordTextbox)
        '
        'MainSplitContainer.Panel2
        '
        Me.MainSplitContainer.Panel2.Controls.Add(Me.GroupBox1)
        Me.MainSplitContainer.Size = New System.Drawing.Size(624, 356)
        Me.MainSplitContainer.SplitterDistance = 474
        Me.MainSplitContainer.TabIndex = 6
        '
        'LogEditListView
        '
        Me.LogEditListView.AllowDrop = True
        Me.LogEditListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LogEditListView.BackColor = System.Drawing.Color.Black
        Me.LogEditListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.LogEditListView.ContextMenuStrip = Me.ContextMenuStrip1
        Me.LogEditListView.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LogEditListView.ForeColor = System.Drawing.Color.Yellow
        Me.LogEditListView.FullRowSelect = True
        Me.LogEditListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LogEditListView.HideSelection = False
        Me.LogEditListView.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
        Me.LogEditListView.LabelEdit = True
        Me.LogEditListView.Location = New System.Drawing.Point(5, 29)
        Me.LogEditListView.Name = "LogEditListView"
        Me.LogEditListView.Size = New System.Drawing.Size(466, 324)
        Me.LogEditListView.TabIndex = 0
        Me.LogEditListView.UseCompatibleStateImageBehavior = False
        Me.LogEditListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 400
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ColorsPanel)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(140, 346)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "色編集"
        '
        'ColorsPanel
        '
        Me.ColorsPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ColorsPanel.AutoScroll = True
        Me.ColorsPanel.BackColor = System.Drawing.Color.Black
        Me.ColorsPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColorsPanel.Controls.Add(Me.BackColorLabel)
        Me.ColorsPanel.Controls.Add(Me.AppendForeColorLabel)
        Me.ColorsPanel.Location = New System.Drawing.Point(6, 18)
        Me.ColorsPanel.Name = "ColorsPanel"
        Me.ColorsPanel.Padding = New System.Windows.Forms.Padding(3)
        Me.ColorsPanel.Size = New System.Drawing.Size(128, 319)
        Me.ColorsPanel.TabIndex = 0
        '
        'BackColorLabel
        '
        Me.BackColorLabel.AutoSize = True
        Me.BackColorLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BackColorLabel.LinkColor = System.Drawing.Color.White
        Me.BackColorLabel.Location = New System.Drawing.Point(6, 6)
        Me.BackColorLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.BackColorLabel.Name = "BackColorLabel"
        Me.BackColorLabel.Size = New System.Drawing.Size(70, 13)
        Me.BackColorLabel.TabIndex = 0
        Me.BackColorLabel.TabStop = True
        Me.BackColorLabel.Text = "□ 背景色"
        '
        'AppendForeColorLabel
        '
        Me.AppendForeColorLabel.AutoSize = True
        Me.AppendForeColorLabel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AppendForeColorLabel.LinkColor = System.Drawing.Color.White
        Me.AppendForeColorLabel.Location = New System.Drawing.Point(6, 25)
        Me.AppendForeColorLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.AppendForeColorLabel.Name = "AppendForeColorLabel"
        Me.AppendForeColorLabel.Size = New System.Drawing.Size(98, 13)
        Me.AppendForeColorLabel.TabIndex = 1
        Me.AppendForeColorLabel.TabStop = True
        Me.AppendForeColorLabel.Text = "■ 追加文字色"
        '
        'ColorPanelFoldLabel
        '
        Me.ColorPanelFoldLabel.Dock = System.Windows.Forms.DockStyle.Right
        Me.ColorPanelFoldLabel.Font = New System.Drawing.Font("MS UI Gothic", 5.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ColorPanelFoldLabel.Location = New System.Drawing.Point(624, 24)
        Me.ColorPanelFoldLabel.Name = "ColorPanelFoldLabel"
        Me.ColorPanelFoldLabel.Size = New System.Drawing.Size(8, 356)
        Me.ColorPanelFoldLabel.TabIndex = 7
        Me.ColorPanelFoldLabel.Text = ">"
        Me.ColorPanelFoldLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(632, 380)
        Me.Controls.Add(Me.MainSplitContainer)
        Me.Controls.Add(Me.ColorPanelFoldLabel)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MainForm"
        Me.Text = "DOLログエディタ"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.MainSplitContainer.Panel1.ResumeLayout(False)
        Me.MainSplitContainer.Panel1.PerformLayout()
        Me.MainSplitContainer.Panel2.ResumeLayout(False)
        Me.MainSplitContainer.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ColorsPanel.ResumeLayout(False)
        Me.ColorsPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LogEditListView As DOL_LogEditor.CC_ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ファイルToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileOpenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileSaveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileAnotherSaveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchLabel As System.Windows.Forms.Label
    Friend WithEvents SearchWordTextbox As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents InvisibleHotKeyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchPrevMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchNextMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents ColorsPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents BackColorLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents AppendForeColorLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents 編集EToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents コピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HTML形式でコピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 引用コピーToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 引用貼り付けToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 選択行を削除ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 改行ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 行を挿入ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents テキスト編集ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 全て選択ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 条件付き選択ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 選択行を上に移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 選択行を下に移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 選択行を上寄せToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 選択行を下寄せToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 表示VToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 色編集パネル展開折りたたみToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColorPanelFoldLabel As System.Windows.Forms.Label

End Class
