''' <summary>
''' ListView with helpers that select all, delete or shift the selected rows while batching redraws.
''' Its SuspendLayout and ResumeLayout keep a nesting counter around the Win32 WM_SETREDRAW message,
''' so only the outermost pair turns painting off and back on. Each helper wraps its item changes in
''' one such pair, and callers must pair them too. Deletion selects the row that followed the
''' removed block, and moving swaps each selected row with its neighbour by placing clones into both
''' slots.
''' </summary>
Friend Class CC_ListView
    Inherits System.Windows.Forms.ListView

    '********************************
    ' 変数
    '********************************
    Private Declare Function SendMessageA Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal wMsg As Short, ByVal wParam As Short, ByRef lParam As IntPtr) As Integer

    ''' <summary>レイアウト処理の一時停止・再開で操作する定数</summary>
    Private WM_SETREDRAW As Integer = 11
    ''' <summary>レイアウト処理の一時停止回数</summary>
    Private _suspendCount As Integer = 0


    '********************************
    ' コンストラクタ
    '********************************
    Public Sub New()
        MyBase.New()
    End Sub

    '********************************
    ' メソッド
    '********************************

    ''' <summary>レイアウト処理の一時停止</summary>
    Friend Overloads Sub SuspendLayout()
        ' 最初に一時停止するとき
        If _suspendCount = 0 Then
            ' 再描画オフ
            SendMessageA(Me.Handle, WM_SETREDRAW, 0, IntPtr.Zero)
        End If
        ' 一時停止回数を加算
        _suspendCount += 1
    End Sub

    ''' <summary>レイアウト処理の再開</summary>
    Friend Overloads Sub ResumeLayout()
        ' 一時停止回数を減算
        _suspendCount -= 1
        ' すべての一時停止が終わるとき
        If _suspendCount <= 0 Then
            ' 再描画オン
            SendMessageA(Me.Handle, WM_SETREDRAW, -1, IntPtr.Zero)
        End If
    End Sub

    ''' <summary>アイテム全選択</summary>
    Friend Sub SelectAll(Optional ByVal selected As Boolean = True)
        ' 選択
        Me.SuspendLayout()
        For Each i As ListViewItem In Me.Items
            i.Selected = selected
        Next
        Me.ResumeLayout()
    End Sub

    ''' <summary>選択アイテム削除</summary>
    Friend Sub SelectedItem_Remove()
        Dim targetIndex As Integer

        If Me.SelectedIndices.Count = 0 Then
            Exit Sub
        End If

        Me.SuspendLayout()

        ' 選択インデックス降順
        Dim IndexList(Me.SelectedIndices.Count - 1) As Integer
        Me.SelectedIndices.CopyTo(IndexList, 0)
        ' Sorted descending so each RemoveAt leaves the positions of the still-pending lower
        ' indices unchanged.
        Array.Sort(IndexList)
        Array.Reverse(IndexList)

        '削除
        For Each i As Integer In IndexList
            Me.Items.RemoveAt(i)
        Next

        ' 残ったアイテムがあり
        If Me.Items.Count > 0 Then
            ' The highest removed index minus the removed count plus one is where the following
            ' row lands: removing 2, 5 and 7 from ten rows gives 7 - 3 + 1 = 5, the old row 8.
            targetIndex = IndexList(0) - IndexList.Count + 1
            If targetIndex <= Me.Items.Count - 1 Then
                Me.Items(targetIndex).Selected = True
                Me.Items(targetIndex).Focused = True
            Else
                ' When the block reached the end, such as rows 7, 8 and 9 of ten, target 7 exceeds
                ' the last index 6, so the new last row is chosen.
                Me.Items(Me.Items.Count - 1).Selected = True
                Me.Items(Me.Items.Count - 1).Focused = True
            End If
        End If
        Me.ResumeLayout()
    End Sub

    ''' <summary>選択アイテム上に移動</summary>
    Friend Sub SelectedItem_MoveUp()
        If Me.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        ' 先頭に選択アイテムがあれば
        If Me.Items(0).Selected = True Then
            ' If the first row is selected nothing moves, so the selected rows never change their
            ' spacing.
            Exit Sub
        End If

        Me.SuspendLayout()

        Dim focused As Boolean

        ' 選択インデックス
        Dim IndexList(Me.SelectedIndices.Count - 1) As Integer
        ' The indices are walked first to last, so with rows 2 and 3 selected, row 2 moves to 1
        ' and then row 3 moves into slot 2.
        Me.SelectedIndices.CopyTo(IndexList, 0)

        ' エリアす選択ダン上に移動
        For i As Integer = 0 To IndexList.Length - 1
            ' 選択インデックス
            Dim No As Integer = IndexList(i)
            ' 選択フォーカス
            focused = Me.Items(No).Focused

            ' 変更前アイテム
            Dim selected As ListViewItem = CType(Me.Items(No).Clone, ListViewItem)
            ' 変更後アイテム
            Dim neighbor As ListViewItem = CType(Me.Items(No - 1).Clone, ListViewItem)
            ' Both slots receive clones, so selection is set on the clone now in the list, and the
            ' focus read before the swap carries over.
            Me.Items(No) = neighbor
            Me.Items(No - 1) = selected

            ' 選択フォーカス
            selected.Selected = True
            selected.Focused = focused
        Next
        Me.ResumeLayout()
    End Sub

    ''' <summary>選択アイテム下に移動</summary>
    Friend Sub SelectedItem_MoveDown()
        If Me.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        ' 末尾に選択アイテムがあれば
        If Me.Items(Me.Items.Count - 1).Selected = True Then
            Exit Sub
        End If

        Me.SuspendLayout()

        Dim focused As Boolean

        ' 選択インデックス
        Dim IndexList(Me.SelectedIndices.Count - 1) As Integer
        ' Mirrors MoveUp but walks from the last index, so the bottom-most selected row moves down
        ' first and frees the slot for the one above.
        Me.SelectedIndices.CopyTo(IndexList, 0)

        ' エリアす選択ダン下に移動
        For i As Integer = IndexList.Length - 1 To 0 Step -1
            ' 選択インデックス
            Dim No As Integer = IndexList(i)
            ' 選択フォーカス
            focused = Me.Items(No).Focused

            ' 変更前アイテム
            Dim selected As ListViewItem = CType(Me.Items(No).Clone, ListViewItem)
            ' 変更後アイテム
            Dim neighbor As ListViewItem = CType(Me.Items(No + 1).Clone, ListViewItem)
            Me.Items(No) = neighbor
            Me.Items(No + 1) = selected

            ' 選択フォーカス
            selected.Selected = True
            selected.Focused = focused
        Next
        Me.ResumeLayout()
    End Sub
End Class
