' Implements the main window of a chat-log editor. It reads an HTML log file into LogEditListView,
' one row per logged line, and each row keeps its text and its font color. The file is written
' back in the same line-based HTML layout. OpenLogFile reads the lines with ReadFile and passes
' them to LoadLogFileLines, which splits them into header lines, the BODY colors and FONT rows,
' and adds one color link per distinct row color to ColorsPanel; SaveLogFile reverses this through
' GenerateHTML. The clipboard, insert, move, search, conditional-select and recolor handlers all
' work directly on the list, so the list itself holds the document, while _headerLines, _filePath
' and _isNewEdit carry file state between loading and saving.
Imports System.Text
Imports System.IO
Imports DOL_LogEditor.L3

Public Class MainForm

    ''' <summary>
    ''' Created in MainForm_Load from this form, an ini file beside the executable and the key
    ''' "MainForm", and held for the form's lifetime; no other member of this class uses it.
    ''' </summary>
    Private _formInfoKeeper As L3.FormInfoKeeper

    ''' <summary>
    ''' Every line that comes before the &lt;BODY line of the loaded file, stored verbatim by
    ''' LoadLogFileLines and written back unchanged by SaveLogFile. It stays Nothing until a file
    ''' has been loaded, so saving relies on an earlier load.
    ''' </summary>
    Private _headerLines As List(Of String)

    ''' <summary>
    ''' Path of the last opened or saved file. It sets the starting folder of both file dialogs and
    ''' is the target of a plain Save.
    ''' </summary>
    Private _filePath As String = Nothing
    ''' <summary>
    ''' While True, Save is sent to the Save As dialog instead. OpenLogFile sets it to True and only
    ''' a completed SaveLogFile clears it, so the first save after opening always asks for a target.
    ''' </summary>
    Private _isNewEdit As Boolean = True

    ''' <summary>
    ''' Created on first use and then reused, so the same dialog instance serves every conditional
    ''' selection.
    ''' </summary>
    Private _ExtractSelectForm As ExtractSelectForm

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The settings file is looked up in the executable's folder rather than the working
        ' directory, so it is found no matter how the program is started.
        Dim exePath As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath)
        Dim iniPath As String = System.IO.Path.Combine(exePath, "DOL_LogEditor.ini")

        _formInfoKeeper = New L3.FormInfoKeeper(Me, iniPath, "MainForm")

        ' Each "|" becomes a line break, which turns the string into a vertical strip of dots with
        ' an arrow in the middle. ColorPanelFoldLabel_Click later swaps ">" and "<" in this text
        ' to show whether the panel is open.
        Me.ColorPanelFoldLabel.Text = "･|･|･||>||･|･|･".Replace("|", vbCrLf)

    End Sub

    Private Sub LogEditListView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogEditListView.Resize
        '末尾（境界線）をリストビューの枠の端まで移すことによって、スクロールバーを消しとく

        Dim column As ColumnHeader
        For Each column In LogEditListView.Columns
            ' A width of -2 makes the ListView size the column to fill the remaining client width;
            ' the following decrement keeps it one pixel inside the border.
            column.Width = -2
            column.Width -= 1
        Next

    End Sub

    Private Sub LogEditListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogEditListView.DoubleClick

        ' Opens in-place label editing on the first selected row.
        LogEditListView.SelectedItems(0).BeginEdit()

    End Sub


    Private Sub LogEditListView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LogEditListView.KeyDown

        'LogEditListView_ProcessCmdKey よりこっちでやってしまう

        If ((e.Control) And (e.KeyCode = Keys.Enter)) Then
            ' Ctrl+Enter is tested before plain Enter because the plain Enter test would also
            ' match it. Ctrl+Enter inserts an empty row above the first selected row, and plain
            ' Enter adds one below the last selected row.
            Call 行を挿入ToolStripMenuItem_Click(Nothing, Nothing)
            Exit Sub
        ElseIf (e.KeyCode = Keys.Enter) Then
            Call 改行ToolStripMenuItem_Click(Nothing, Nothing)
            Exit Sub
        End If

        'なぜか勝手に処理されはじめたので
        If ((e.Control) And (e.KeyCode = Keys.C)) Then
            ' Ctrl+C and Ctrl+V are routed to the menu handlers, so copy and paste use their
            ' line-per-row clipboard format.
            Call コピーToolStripMenuItem_Click(Nothing, Nothing)
        End If
        If ((e.Control) And (e.KeyCode = Keys.V)) Then
            Call 貼り付けToolStripMenuItem_Click(Nothing, Nothing)
        End If


    End Sub

    Private Sub LogEditListView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LogEditListView.DragEnter

        'ファイルがドラッグされている場合
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then

            'ドラッグされているファイル名を取得する
            Dim fileNames() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())

            ' Only a single file is accepted; dragging several files shows the no-drop cursor.
            If (1 < fileNames.Length) Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            ' The extension is lowercased before the comparison, so "LOG.HTML" is accepted as well
            ' as "log.html".
            If (IO.Path.GetExtension(fileNames(0)).ToLower() <> ".html") Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            e.Effect = DragDropEffects.Copy
        End If

    End Sub

    Private Sub LogEditListView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LogEditListView.DragDrop

        'ファイルがドラッグアンドドロップされた場合
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then

            'ドラッグアンドドロップされたファイル名を取得する
            Dim fileNames() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())

            ' The checks from DragEnter are repeated here before the file is opened.
            If (1 < fileNames.Length) Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            If (IO.Path.GetExtension(fileNames(0)).ToLower() <> ".html") Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            Call OpenLogFile(fileNames(0))

        End If
    End Sub


    Private Sub FileOpenMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileOpenMenuItem.Click

        Dim openFileDialog As New OpenFileDialog

        openFileDialog.FileName = ""

        ' Before any file has been opened, the dialog starts in a chat log folder under the user's
        ' Documents; after that it starts in the folder of the current file.
        If (_filePath Is Nothing OrElse _filePath = "") Then
            openFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\KOEI\GV Online\Log\Chat"
        Else
            openFileDialog.InitialDirectory = Path.GetDirectoryName(_filePath)
        End If
        openFileDialog.Filter = "HTMLファイル(*.html)|*.html"
        ' RestoreDirectory puts the process's current directory back when the dialog closes, so
        ' browsing here does not change how relative paths resolve elsewhere.
        openFileDialog.RestoreDirectory = True
        openFileDialog.CheckFileExists = True
        openFileDialog.CheckPathExists = True

        If (openFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then Exit Sub

        Call OpenLogFile(openFileDialog.FileName)

    End Sub

    Private Sub FileSaveMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSaveMenuItem.Click

        ' A file that has been opened but not yet saved by this program goes through the Save As
        ' dialog instead of being overwritten directly.
        If (_isNewEdit) Then
            Call FileAnotherSaveMenuItem_Click(Nothing, Nothing)
            Exit Sub
        End If

        Call SaveLogFile(_filePath)

    End Sub

    Private Sub FileAnotherSaveMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileAnotherSaveMenuItem.Click

        Dim saveFileDialog As New SaveFileDialog

        ' The dialog is pre-filled with the current file's name and folder.
        saveFileDialog.FileName = Path.GetFileName(_filePath)
        saveFileDialog.InitialDirectory = Path.GetDirectoryName(_filePath)
        saveFileDialog.Filter = "HTMLファイル(*.html)|*.html"
        saveFileDialog.RestoreDirectory = True
        saveFileDialog.OverwritePrompt = True
        saveFileDialog.CheckPathExists = True

        If (saveFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then Exit Sub

        Call SaveLogFile(saveFileDialog.FileName)

    End Sub

    Private Sub ExitMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitMenuItem.Click

        Me.Close()

    End Sub

    Private Sub コピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コピーToolStripMenuItem.Click

        ' Like most editing handlers, this one exits unless the list has focus, so the menu
        ' shortcut does nothing while the search box or another control is active.
        If (LogEditListView.Focused = False) Then Exit Sub

        Dim data As New StringBuilder

        ' Selected rows are joined with CRLF in selection order, with the separator only between
        ' rows: rows "a" and "b" give "a", CRLF, "b" and no trailing break.
        For i As Integer = 0 To LogEditListView.SelectedItems.Count - 1
            Dim oneLineStr As String = LogEditListView.SelectedItems(i).Text
            If (i = LogEditListView.SelectedItems.Count - 1) Then
                data.Append(oneLineStr) '最終行は改行しない
            Else
                data.Append(oneLineStr & vbCrLf)
            End If
        Next

        Try
            System.Windows.Forms.Clipboard.SetText(data.ToString())
        Catch ex As Exception
            'おそらくオープン中のクリップボードビューワがある
            MsgBox("クリップボードへのコピーに失敗しました。", MsgBoxStyle.Exclamation)
            Exit Sub
        End Try

    End Sub

    Private Sub HTML形式でコピーToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HTML形式でコピーToolStripMenuItem.Click

        If (LogEditListView.Focused = False) Then Exit Sub

        ' GenerateHTML(True) encodes only the selected rows as FONT lines. Unlike a saved file,
        ' there is no header, no BODY tag and no "<BR>" suffix.
        Dim data As List(Of String) = GenerateHTML(True)

        Dim clipData As New StringBuilder

        ' AppendLine adds a line break after every line, including the last, unlike the plain-text
        ' copy.
        For Each aLine As String In data
            clipData.AppendLine(aLine)
        Next

        Try
            System.Windows.Forms.Clipboard.SetText(clipData.ToString())
        Catch ex As Exception
            'おそらくオープン中のクリップボードビューワがある
            MsgBox("クリップボードへのコピーに失敗しました。", MsgBoxStyle.Exclamation)
            Exit Sub
        End Try

    End Sub

    Private Sub 貼り付けToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 貼り付けToolStripMenuItem.Click

        If (LogEditListView.Focused = False) Then Exit Sub

        Dim data As String = System.Windows.Forms.Clipboard.GetText()

        If (data Is Nothing) Then Exit Sub
        If (data.Length = 0) Then Exit Sub

        ' The clipboard text is split on CRLF only. Text that uses bare LF stays in one row, and
        ' text that ends with CRLF produces a trailing empty row.
        Dim lines() As String = Split(data, vbCrLf)

        Dim insertIndex As Integer

        ' With nothing selected, the pasted rows are added at the end; otherwise they go in front
        ' of the first selected row and push it down.
        If (LogEditListView.SelectedIndices.Count = 0) Then
            insertIndex = LogEditListView.Items.Count
        Else
            insertIndex = LogEditListView.SelectedIndices(0)    '最も先頭の選択行に挿入
        End If

        LogEditListView.SuspendLayout()

        ' The old selection is cleared so that afterwards only the pasted rows are selected.
        LogEditListView.SelectAll(False)

        Dim offset As Integer = 0
        Dim addedItem As ListViewItem
        For Each l As String In lines
            addedItem = New ListViewItem(l)
            addedItem.Selected = True
            ' offset keeps the clipboard order. Pasting "a" and "b" with row 3 selected inserts
            ' "a" at 3 and "b" at 4, and the former row 3 ends up at 5.
            LogEditListView.Items.Insert(insertIndex + offset, addedItem)
            offset += 1
        Next

        ' insertIndex + offset - 1 is the last pasted row (4 in the example), which takes the
        ' focus and is scrolled into view. Splitting a non-empty string always yields at least one
        ' element, so this index exists.
        LogEditListView.Items(insertIndex + offset - 1).Focused = True
        LogEditListView.Items(insertIndex + offset - 1).EnsureVisible()

        LogEditListView.ResumeLayout()

    End Sub

    Private Sub 引用コピーToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 引用コピーToolStripMenuItem.Click

        If (LogEditListView.Focused = False) Then Exit Sub

        Dim data As New StringBuilder

        For i As Integer = 0 To LogEditListView.SelectedItems.Count - 1
            Dim oneLineStr As String = LogEditListView.SelectedItems(i).Text
            ' Each selected row gets the "> " prefix before joining, the same marker the
            ' quote-paste handler adds to every pasted line.
            oneLineStr = "> " & oneLineStr
            If (i = LogEditListView.SelectedItems.Count - 1) Then
                data.Append(oneLineStr) '最終行は改行しない
            Else
                data.Append(oneLineStr & vbCrLf)
            End If
        Next

        Try
            System.Windows.Forms.Clipboard.SetText(data.ToString())
        Catch ex As Exception
            'おそらくオープン中のクリップボードビューワがある
            MsgBox("クリップボードへのコピーに失敗しました。", MsgBoxStyle.Exclamation)
            Exit Sub
        End Try

    End Sub

    Private Sub 引用貼り付けToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 引用貼り付けToolStripMenuItem.Click

        If (LogEditListView.Focused = False) Then Exit Sub

        Dim data As String = System.Windows.Forms.Clipboard.GetText()

        If (data Is Nothing) Then Exit Sub
        If (data.Length = 0) Then Exit Sub

        Dim lines() As String = Split(data, vbCrLf)

        Dim insertIndex As Integer

        If (LogEditListView.SelectedIndices.Count = 0) Then
            insertIndex = LogEditListView.Items.Count
        Else
            insertIndex = LogEditListView.SelectedIndices(0)    '最も先頭の選択行に挿入
        End If

        LogEditListView.SuspendLayout()

        LogEditListView.SelectAll(False)

        Dim offset As Integer = 0
        Dim addedItem As ListViewItem
        For Each l As String In lines
            ' Works exactly like the paste handler, except that every inserted row is prefixed
            ' with "> ", including an empty trailing line.
            addedItem = New ListViewItem("> " & l)
            addedItem.Selected = True
            LogEditListView.Items.Insert(insertIndex + offset, addedItem)
            offset += 1
        Next

        LogEditListView.Items(insertIndex + offset - 1).Focused = True
        LogEditListView.Items(insertIndex + offset - 1).EnsureVisible()

        LogEditListView.ResumeLayout()

    End Sub

    Private Sub 選択行を削除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 選択行を削除ToolStripMenuItem.Click

        If (LogEditListView.Focused = False) Then Exit Sub

        LogEditListView.SelectedItem_Remove()

    End Sub

    Private Sub 改行ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 改行ToolStripMenuItem.Click

        If (LogEditListView.Focused = False) Then Exit Sub

        If (LogEditListView.SelectedIndices.Count = 0) Then Exit Sub

        ' The new empty row goes directly below the highest selected index; with rows 2 and 5
        ' selected, it is inserted at 6.
        Dim insertIndex As Integer = LogEditListView.SelectedIndices(LogEditListView.SelectedIndices.Count - 1)
        insertIndex += 1

        LogEditListView.SelectedItems.Clear()   '既存の選択を外す

        Dim addedItem As New ListViewItem

        LogEditListView.Items.Insert(insertIndex, addedItem)
        ' The new row becomes the only selection and takes the focus, so a following Enter adds
        ' another row beneath it.
        addedItem.Selected = True
        addedItem.Focused = True

        addedItem.EnsureVisible()

    End Sub

    Private Sub 行を挿入ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 行を挿入ToolStripMenuItem.Click

        If (LogEditListView.Focused = False) Then Exit Sub

        If (LogEditListView.SelectedIndices.Count = 0) Then Exit Sub

        ' Unlike the line-break handler, this inserts at the first selected index, so the empty
        ' row lands above the first selected row.
        Dim insertIndex As Integer = LogEditListView.SelectedIndices(0)

        LogEditListView.SelectedItems.Clear()   '既存の選択を外す

        Dim addedItem As New ListViewItem

        LogEditListView.Items.Insert(insertIndex, addedItem)
        addedItem.Selected = True
        addedItem.Focused = True

        addedItem.EnsureVisible()

    End Sub

    Private Sub テキスト編集ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles テキスト編集ToolStripMenuItem.Click

        If (LogEditListView.Focused = False) Then Exit Sub

        If (LogEditListView.SelectedIndices.Count = 0) Then Exit Sub

        ' Editing targets the last selected row, which is scrolled into view first so the edit box
        ' appears on screen.
        Dim editIndex As Integer = LogEditListView.SelectedIndices(LogEditListView.SelectedIndices.Count - 1)

        LogEditListView.Items(editIndex).EnsureVisible()
        LogEditListView.Items(editIndex).BeginEdit()

    End Sub

    Private Sub 全て選択ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 全て選択ToolStripMenuItem.Click

        If (LogEditListView.Focused = False) Then Exit Sub

        LogEditListView.SelectAll(True)

    End Sub

    Private Sub 条件付き選択ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 条件付き選択ToolStripMenuItem.Click

        If (LogEditListView.Focused = False) Then Exit Sub

        If (_ExtractSelectForm Is Nothing) Then
            _ExtractSelectForm = New ExtractSelectForm
        End If
        ' The dialog is given the list each time before it is shown modally; its Result,
        ' SearchWord, SearchColor and SearchFromSelected are read once it closes.
        _ExtractSelectForm.TargetListView = LogEditListView
        _ExtractSelectForm.ShowDialog()

        'キャンセルならもう保存情報は消し飛んでいる
        If (_ExtractSelectForm.Result <> System.Windows.Forms.DialogResult.OK) Then Exit Sub

        ' When SearchFromSelected is set, only the rows that are currently selected are examined;
        ' otherwise every row is. In both branches, each examined row is deselected first and
        ' selected again only if it passes every non-empty criterion.
        If (_ExtractSelectForm.SearchFromSelected) Then

            Dim needFocus As Boolean = True

            LogEditListView.SuspendLayout()
            For Each item As ListViewItem In LogEditListView.SelectedItems

                item.Selected = False

                ' An empty SearchWord turns off the text test; otherwise the row must contain the
                ' word as a case-sensitive substring.
                If (_ExtractSelectForm.SearchWord.Length > 0) Then
                    If (item.Text.IndexOf(_ExtractSelectForm.SearchWord) < 0) Then
                        Continue For
                    End If
                End If

                If (_ExtractSelectForm.SearchColor.Length > 0) Then
                    ' Colors are compared as RGB text, so a row matches when ColorToRGB of its
                    ' ForeColor equals SearchColor exactly; an empty SearchColor turns off this
                    ' test.
                    If (L3.Util.Colors.ColorToRGB(item.ForeColor) <> _ExtractSelectForm.SearchColor) Then
                        Continue For
                    End If
                End If

                item.Selected = True

                ' needFocus ensures that only the first matching row takes the focus and is
                ' scrolled into view.
                If (needFocus) Then
                    item.Focused = True
                    item.EnsureVisible()
                    needFocus = False
                End If

            Next
            LogEditListView.ResumeLayout()

        Else

            Dim needFocus As Boolean = True

            LogEditListView.SuspendLayout()
            For Each item In LogEditListView.Items

                ' Every row starts deselected, so a row that fails a criterion ends up unselected
                ' even if it was selected before.
                item.Selected = False

                If (_ExtractSelectForm.SearchWord.Length > 0) Then
                    If (item.Text.IndexOf(_ExtractSelectForm.SearchWord) < 0) Then
                        Continue For
                    End If
                End If

                If (_ExtractSelectForm.SearchColor.Length > 0) Then
                    If (L3.Util.Colors.ColorToRGB(item.ForeColor) <> _ExtractSelectForm.SearchColor) Then
                        Continue For
                    End If
                End If

                item.Selected = True

                If (needFocus) Then
                    item.Focused = True
                    item.EnsureVisible()
                    needFocus = False
                End If

            Next
            LogEditListView.ResumeLayout()

        End If

    End Sub

    Private Sub 選択行を上に移動ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 選択行を上に移動ToolStripMenuItem.Click

        If (LogEditListView.Focused = False) Then Exit Sub

        LogEditListView.SelectedItem_MoveUp()

    End Sub

    Private Sub 選択行を下に移動ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 選択行を下に移動ToolStripMenuItem.Click

        If (LogEditListView.Focused = False) Then Exit Sub

        LogEditListView.SelectedItem_MoveDown()

    End Sub

    Private Sub 選択行を上寄せToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 選択行を上寄せToolStripMenuItem.Click

        If (LogEditListView.Focused = False) Then Exit Sub

        If (LogEditListView.SelectedItems.Count = 0) Then Exit Sub

        LogEditListView.SuspendLayout()

        ' The gathered block starts at the first selected index. The rows are copied into itemList
        ' first so they can be reinserted after SelectedItem_Remove has run.
        Dim insertIndex As Integer = LogEditListView.SelectedIndices(0)

        Dim itemList As New List(Of ListViewItem)
        For Each item As ListViewItem In LogEditListView.SelectedItems
            itemList.Add(item)
        Next

        LogEditListView.SelectedItem_Remove()
        LogEditListView.SelectAll(False)

        Dim i As Integer = insertIndex
        For Each item As ListViewItem In itemList
            item.Selected = True
            ' The reinserted rows keep their relative order in one contiguous run: rows selected
            ' at 2, 5 and 7 end up at 2, 3 and 4, and the focus goes to the last of them (4).
            LogEditListView.Items.Insert(i, item)
            i += 1
        Next

        LogEditListView.Items(i - 1).Focused = True
        LogEditListView.Items(i - 1).EnsureVisible()

        LogEditListView.ResumeLayout()

    End Sub

    Private Sub 選択行を下寄せToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 選択行を下寄せToolStripMenuItem.Click

        If (LogEditListView.Focused = False) Then Exit Sub

        If (LogEditListView.SelectedItems.Count = 0) Then Exit Sub

        LogEditListView.SuspendLayout()

        ' Here the block is anchored at the last selected index, so its final row stays at that
        ' position.
        Dim insertIndex As Integer = LogEditListView.SelectedIndices(LogEditListView.SelectedIndices.Count - 1)

        Dim itemList As New List(Of ListViewItem)
        For Each item As ListViewItem In LogEditListView.SelectedItems
            itemList.Add(item)
        Next

        LogEditListView.SelectedItem_Remove()
        LogEditListView.SelectAll(False)

        ' The start is the last index minus the count plus one. With rows 2, 5 and 7 selected, 7 -
        ' 3 + 1 = 5, so after removal the three rows are reinserted at 5, 6 and 7, right after the
        ' unselected row that was at 6.
        Dim i As Integer = insertIndex - itemList.Count + 1
        For Each item As ListViewItem In itemList
            item.Selected = True
            LogEditListView.Items.Insert(i, item)
            i += 1
        Next

        ' The focus goes to the first row of the moved block, index 5 in the example.
        LogEditListView.Items(insertIndex - itemList.Count + 1).Focused = True
        LogEditListView.Items(insertIndex - itemList.Count + 1).EnsureVisible()

        LogEditListView.ResumeLayout()

    End Sub

    Private Sub SearchMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchMenuItem.Click

        ' This only moves the focus to the search box; the search itself runs on Enter there or
        ' from the next and previous commands.
        SearchWordTextbox.Focus()

    End Sub

    Private Sub SearchWordTextbox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SearchWordTextbox.KeyDown

        If (e.KeyCode = Keys.Enter) Then
            Call SearchNextMenuItem_Click(Nothing, Nothing)
            Exit Sub
        End If

    End Sub

    Private Sub SearchPrevMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchPrevMenuItem.Click

        Dim SearchWord As String = SearchWordTextbox.Text

        If (SearchWord.Length = 0) Then Exit Sub

        If (LogEditListView.Items.Count = 0) Then Exit Sub

        If (LogEditListView.SelectedIndices.Count = 0) Then Exit Sub

        ' A backward search starts just above the first selected row and stops at row 0 without
        ' wrapping around. If nothing is selected, or the top row is selected, there is nothing to
        ' search.
        If (LogEditListView.SelectedIndices(0) = 0) Then Exit Sub

        Dim BasePos As Integer = LogEditListView.SelectedIndices(0)

        For i As Integer = BasePos - 1 To 0 Step -1

            ' The match is a case-sensitive substring test on the row text; the first hit replaces
            ' the whole selection and ends the loop.
            If (LogEditListView.Items(i).Text.IndexOf(SearchWord) >= 0) Then

                LogEditListView.SelectAll(False)
                LogEditListView.Items(i).Selected = True
                LogEditListView.Items(i).Focused = True
                LogEditListView.Items(i).EnsureVisible()
                Exit For

            End If

        Next

    End Sub

    Private Sub SearchNextMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchNextMenuItem.Click

        Dim SearchWord As String = SearchWordTextbox.Text

        If (SearchWord.Length = 0) Then Exit Sub

        If (LogEditListView.Items.Count = 0) Then Exit Sub

        Dim BasePos As Integer

        ' With no selection, the search starts at row 0 (BasePos -1 plus one); otherwise it starts
        ' at the row after the first selected one. It stops at the last row without wrapping
        ' around.
        If (LogEditListView.SelectedIndices.Count = 0) Then
            BasePos = -1
        Else
            BasePos = LogEditListView.SelectedIndices(0)
        End If

        For i As Integer = BasePos + 1 To LogEditListView.Items.Count - 1

            If (LogEditListView.Items(i).Text.IndexOf(SearchWord) >= 0) Then

                LogEditListView.SelectAll(False)
                LogEditListView.Items(i).Selected = True
                LogEditListView.Items(i).Focused = True
                LogEditListView.Items(i).EnsureVisible()
                Exit For

            End If

        Next

    End Sub


    Private Sub 色編集パネル展開折りたたみToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 色編集パネル展開折りたたみToolStripMenuItem.Click

        'メニュー用
        Call ColorPanelFoldLabel_Click(Nothing, Nothing)

    End Sub

    Private Sub BackColorLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BackColorLabel.LinkClicked

        If (ColorDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then Exit Sub

        Dim newColor As Color = ColorDialog1.Color

        ' The list and the color panel share the chosen background, and SaveLogFile writes the
        ' list's BackColor as the BODY bgcolor.
        LogEditListView.BackColor = newColor
        ColorsPanel.BackColor = newColor

        ' The link text turns black or white, whichever stands out against the new background, as
        ' decided by CalcAutoForeColor.
        BackColorLabel.LinkColor = CalcAutoForeColor(newColor)

    End Sub

    Private Sub ForeColorLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles AppendForeColorLabel.LinkClicked

        If (ColorDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then Exit Sub

        Dim newColor As Color = ColorDialog1.Color
        ' This handler serves AppendForeColorLabel and every per-color link that LoadLogFileLines
        ' hooks up with AddHandler; sender tells which link was clicked.
        Dim targetLink As LinkLabel = DirectCast(sender, LinkLabel)

        LogEditListView.SuspendLayout()

        ' Every row whose color has the same RGB text as the clicked link's current color is
        ' recolored. Comparing RGB text instead of Color values also matches a named color against
        ' an equal ARGB value, which Color equality would treat as different.
        For Each item As ListViewItem In LogEditListView.Items

            'suspend情報増やしてエンジン負担になりそうなので、通常taskでやろう
            If (L3.Util.Colors.ColorToRGB(item.ForeColor) = L3.Util.Colors.ColorToRGB(targetLink.LinkColor)) Then
                item.ForeColor = newColor
            End If

        Next

        LogEditListView.ResumeLayout()

        ' The link takes on the new color, so clicking it again finds the rows that were just
        ' recolored.
        targetLink.LinkColor = newColor
        ' For AppendForeColorLabel, the list's default ForeColor also changes, and SaveLogFile
        ' writes it as the BODY text color. The per-color links instead relabel themselves with
        ' the new RGB text.
        If (sender.Equals(Me.AppendForeColorLabel)) Then
            LogEditListView.ForeColor = newColor
        Else
            targetLink.Text = "■ " & L3.Util.Colors.ColorToRGB(newColor)
        End If

    End Sub

    Private Sub ColorsPanel_ControlAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles ColorsPanel.ControlAdded
        'コントロールの追加時に自動で改行する

        ColorsPanel.SetFlowBreak(e.Control, True)

    End Sub

    Private Sub ColorPanelFoldLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorPanelFoldLabel.Click

        Const needFold As Boolean = True        '書きやすくする用

        ' The two branches exclude each other, so each click flips the arrow in the label text and
        ' collapses or expands Panel2 exactly once.
        If (Me.MainSplitContainer.Panel2Collapsed = False) Then
            Me.ColorPanelFoldLabel.Text = Me.ColorPanelFoldLabel.Text.Replace(">", "<")
            Me.MainSplitContainer.Panel2Collapsed = needFold
        ElseIf (Me.MainSplitContainer.Panel2Collapsed = needFold) Then
            Me.ColorPanelFoldLabel.Text = Me.ColorPanelFoldLabel.Text.Replace("<", ">")
            Me.MainSplitContainer.Panel2Collapsed = Not needFold
        End If

    End Sub

    Private Sub ColorPanelFoldLabel_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorPanelFoldLabel.MouseHover

        ' Hovering paints the strip in the system highlight colors and MouseLeave restores the
        ' normal control colors, which shows that the strip is clickable.
        Me.ColorPanelFoldLabel.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
        Me.ColorPanelFoldLabel.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)

    End Sub

    Private Sub ColorPanelFoldLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorPanelFoldLabel.MouseLeave

        Me.ColorPanelFoldLabel.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
        Me.ColorPanelFoldLabel.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlText)

    End Sub


    Private Sub SaveLogFile(ByVal path As String)

        ' The output is the header lines, one BODY line, one FONT line plus "<BR>" per row, and a
        ' closing </BODY>. This is the layout LoadLogFileLines parses, so its fixed character
        ' offsets depend on the format strings here and in GenerateHTML.
        Dim writer As StreamWriter = Nothing

        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")

        Try

            writer = New StreamWriter(path, False, enc)

            ' Header lines, including the HTML head before <BODY, are written back unchanged.
            For Each line As String In _headerLines
                writer.WriteLine(line)
            Next

            ' In this line the bgcolor value starts at character 15 and the text value at
            ' character 30, the fixed positions LoadLogFileLines reads back.
            Dim formatStr As String = "<BODY bgcolor=""{0}"" text=""{1}"">"
            Dim rgb0 As String = L3.Util.Colors.ColorToRGB(Me.LogEditListView.BackColor)
            Dim rgb1 As String = L3.Util.Colors.ColorToRGB(Me.LogEditListView.ForeColor)
            formatStr = String.Format(formatStr, rgb0, rgb1)

            writer.WriteLine(formatStr)

            Dim data As List(Of String) = GenerateHTML(False)
            For Each aLine As String In data
                ' The 4-character "<BR>" plus the 7-character "</FONT>" make up the 11 characters
                ' LoadLogFileLines strips from the end of each row line.
                aLine &= "<BR>"
                writer.WriteLine(aLine)
            Next

            writer.WriteLine("</BODY>")

            writer.Close()
            writer = Nothing

            ' The path, the unsaved flag and the title change only after the file has been closed
            ' without error, so a failed save leaves them as they were.
            _filePath = path
            _isNewEdit = False

            Me.Text = System.IO.Path.GetFileName(path)

        Catch ex As Exception
            Throw ex
        Finally
            ' This closes the writer only when an exception left it open; after a normal run,
            ' writer is already Nothing.
            If (writer IsNot Nothing) Then
                writer.Close()
                writer = Nothing
            End If
        End Try
    End Sub


    Private Sub OpenLogFile(ByVal path As String)

        Dim lines As List(Of String)

        lines = ReadFile(path)

        Call LoadLogFileLines(lines)

        ' After loading, _isNewEdit stays True and the title shows an unsaved marker, so the first
        ' Save goes through the Save As dialog instead of overwriting the opened log.
        _filePath = path

        Me.FileSaveMenuItem.Enabled = True
        Me.FileAnotherSaveMenuItem.Enabled = True
        _isNewEdit = True
        Me.Text = "（未保存）"

    End Sub


    Private Function ReadFile(ByVal filePath As String) As List(Of String)

        ' A missing file yields Nothing instead of an empty list.
        If (Not System.IO.File.Exists(filePath)) Then
            Return Nothing
        End If

        Dim lines As New List(Of String)
        Dim fs As FileStream = Nothing
        Dim r As StreamReader = Nothing

        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")

        Try
            ' FileShare.ReadWrite allows opening a log that another process still has open for
            ' writing.
            fs = New System.IO.FileStream(filePath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)

            r = New System.IO.StreamReader(fs, enc)

            ' Peek returns -1 at the end of the stream, so every line, empty ones included, is
            ' read until then, with ReadLine removing the line terminators.
            While (r.Peek() > -1)
                lines.Add(r.ReadLine())
            End While

            r.Close()
            r = Nothing

            fs.Close()
            fs = Nothing

        Catch ex As Exception
            Throw ex
        Finally
            If (r IsNot Nothing) Then
                r.Close()
                r = Nothing
            End If

            If (fs IsNot Nothing) Then
                fs.Close()
                fs = Nothing
            End If
        End Try

        Return lines

    End Function

    Private Function LoadLogFileLines(ByVal lines As List(Of String)) As Boolean

        Me.LogEditListView.SuspendLayout()

        ' Loading replaces everything: the rows are cleared and a new header list is started.
        LogEditListView.Items.Clear()
        _headerLines = New List(Of String)

        ' Controls from index 2 upward are disposed, keeping the first two. The loop runs
        ' backwards because disposing a control removes it from the collection, which would shift
        ' the indices of a forward loop.
        For i As Integer = ColorsPanel.Controls.Count - 1 To 2 Step -1
            ColorsPanel.Controls(i).Dispose()
        Next

        Dim addedItem As ListViewItem
        Dim addedLink As LinkLabel

        ' inHeader stays True until the BODY line, and every line before it goes to _headerLines.
        ' After it, only lines that start with "<FONT " become rows, so any other later line, such
        ' as a closing tag, is dropped and not written again on save.
        Dim inHeader As Boolean = True
        Dim ForeColorList As New List(Of Color)
        Dim rgbText As String

        For Each line As String In lines

            If (line.StartsWith("<BODY ")) Then

                inHeader = False

                ' The BODY line must have exactly the layout SaveLogFile writes: the background
                ' value is the 7 characters from index 15 and the text color the 7 characters from
                ' index 30.
                LogEditListView.BackColor = L3.Util.Colors.RGBtoColor(line.Substring(15, 7), True)
                LogEditListView.ForeColor = L3.Util.Colors.RGBtoColor(line.Substring(30, 7), True)

                ColorsPanel.BackColor = LogEditListView.BackColor
                ' The background link gets black or white depending on how bright the background
                ' is, and the append link takes the document's default text color.
                BackColorLabel.ForeColor = CalcAutoForeColor(LogEditListView.BackColor)
                BackColorLabel.LinkColor = CalcAutoForeColor(LogEditListView.BackColor)

                Me.AppendForeColorLabel.ForeColor = LogEditListView.ForeColor
                Me.AppendForeColorLabel.LinkColor = LogEditListView.ForeColor

            ElseIf (inHeader) Then

                Me._headerLines.Add(line)

            ElseIf (line.StartsWith("<FONT ")) Then

                addedItem = New ListViewItem
                ' Row lines have the form FONT tag, text, closing FONT tag, BR. The color is the 7
                ' characters at index 13, the text starts at index 22, and the last 11 characters
                ' are "</FONT>" (7) plus "<BR>" (4).
                rgbText = line.Substring(13, 7)
                addedItem.ForeColor = L3.Util.Colors.RGBtoColor(line.Substring(13, 7), True)

                line = line.Substring(22) '<FONT color="#ffffff">
                line = line.Substring(0, line.Length - 11) '</FONT>

                ' These replacements undo GenerateHTML's escaping, so text saved by this program
                ' reads back as it was typed; for example, "&lt;b&gt;" becomes "<b>".
                line = line.Replace("&nbsp;", " ")
                line = line.Replace("&lt;", "<")
                line = line.Replace("&gt;", ">")
                line = line.Replace("&quot;", """")
                line = line.Replace("&#92;", "\")
                ' "&amp;" must be decoded last. Otherwise "&amp;lt;" in the file would become "<"
                ' instead of the literal "&lt;" the user typed.
                line = line.Replace("&amp;", "&")

                addedItem.Text = line

                LogEditListView.Items.Add(addedItem)

                ' Each distinct row color gets one link in ColorsPanel, labeled with the RGB text
                ' from the file. Clicking it recolors all rows of that color through
                ' ForeColorLabel_LinkClicked.
                If (ForeColorList.Contains(addedItem.ForeColor) = False) Then

                    ForeColorList.Add(addedItem.ForeColor)

                    addedLink = New LinkLabel
                    addedLink.Margin = AppendForeColorLabel.Margin
                    addedLink.Text = "■ " & rgbText
                    addedLink.ForeColor = addedItem.ForeColor
                    addedLink.LinkColor = addedItem.ForeColor
                    addedLink.Font = AppendForeColorLabel.Font

                    AddHandler addedLink.LinkClicked, AddressOf ForeColorLabel_LinkClicked

                    ' ColorsPanel_ControlAdded sets a flow break on each added link, so the links
                    ' stack one per line.
                    Me.ColorsPanel.Controls.Add(addedLink)

                End If

            End If
        Next

        Me.LogEditListView.ResumeLayout()

    End Function


    Private Function GenerateHTML(ByVal isSelectedOnly As Boolean) As List(Of String)

        Dim ret As New List(Of String)

        ' The rows are first gathered into a separate list so both modes share one encoding loop.
        ' isSelectedOnly is True for the HTML clipboard copy and False for saving.
        Dim targetItems As New List(Of ListViewItem)
        If (isSelectedOnly) Then
            For Each itm As ListViewItem In Me.LogEditListView.SelectedItems
                targetItems.Add(itm)
            Next
        Else
            For Each itm As ListViewItem In Me.LogEditListView.Items
                targetItems.Add(itm)
            Next
        End If

        Dim rgbText As String = Nothing
        Dim lineText As String = Nothing
        For Each item As ListViewItem In targetItems

            rgbText = L3.Util.Colors.ColorToRGB(item.ForeColor)

            lineText = item.Text

            ' & is escaped first so that the & in entities added by the later replacements is not
            ' escaped again. "a<b" gives "a&lt;b", whereas escaping & last would give
            ' "a&amp;lt;b".
            lineText = lineText.Replace("&", "&amp;")

            lineText = lineText.Replace("\", "&#92;")
            lineText = lineText.Replace("""", "&quot;")
            lineText = lineText.Replace(">", "&gt;")
            lineText = lineText.Replace("<", "&lt;")
            ' Spaces become &nbsp; so that runs of spaces survive HTML whitespace collapsing when
            ' the log is viewed in a browser.
            lineText = lineText.Replace(" ", "&nbsp;")

            ' This produces one FONT line per row without "<BR>"; SaveLogFile appends that suffix
            ' and the clipboard copy does not.
            ret.Add(String.Format("<FONT color=""{0}"">{1}</FONT>", rgbText, lineText))

        Next

        Return ret

    End Function

#Region "tool"

    ''' <summary>
    ''' Computes a weighted brightness with weights of 0.299, 0.587 and 0.114 for red, green and
    ''' blue, and returns black for bright colors and white for dark ones.
    ''' </summary>
    Public Function CalcAutoForeColor(ByVal Source As Color) As Color

        Dim grayI As Single = (Source.R * 299 + Source.G * 587 + Source.B * 114) / 1000

        ' The threshold is 127.5. Yellow (255, 255, 0) scores about 225.9 and gets black text,
        ' while pure red (255, 0, 0) scores about 76.2 and gets white.
        If (grayI > (255 / 2)) Then
            Return Color.Black
        End If

        Return Color.White

    End Function

#End Region

End Class
