''' <summary>
''' Checks MainForm's list editing commands on logs opened through the fixture: copying and pasting,
''' inserting, deleting, editing, selecting, moving rows and searching. Each test opens rows, sets a
''' selection with SelectRows, clicks a menu item or raises a key or mouse event, and compares the
''' row texts and selected indices. The commands act only while the list has focus. The fixture
''' gives the list focus after each open, and ConditionalSelect gives it back after its dialog.
''' </summary>
Public Class EditTests
    Inherits MainFormFixture

    <Test>
    Public Sub CopiedRowsPasteBackAsTheSameRowsBeforeTheFirstSelected()
        OpenRows("a", "b", "c", "d")
        SelectRows(0, 2)
        Editor.コピーToolStripMenuItem.PerformClick()
        ' Rows 0 and 2 are copied as their texts joined by CRLF, and the unselected b is skipped.
        Assert.That(Clipboard.GetText(), [Is].EqualTo("a" & vbCrLf & "c"))

        SelectRows(3)
        ' With row 3 selected, the two lines go in before it, giving a,b,c,a,c,d. The pasted rows
        ' at 3 and 4 become the selection.
        Editor.貼り付けToolStripMenuItem.PerformClick()
        Assert.That(Rows(), [Is].EqualTo({"a", "b", "c", "a", "c", "d"}))
        Assert.That(SelectedRows(), [Is].EqualTo({3, 4}))
    End Sub

    <Test>
    Public Sub QuoteCopyAndQuotePasteAddTheMarkOncePerRow_PasteAppendsWhenNothingIsSelected()
        OpenRows("a", "b", "c")
        SelectRows(0, 1)
        Editor.引用コピーToolStripMenuItem.PerformClick()
        ' Each row gets the "> " mark once.
        Assert.That(Clipboard.GetText(), [Is].EqualTo("> a" & vbCrLf & "> b"))

        List.SelectedItems.Clear()
        ' With nothing selected the paste appends at the end and adds one more mark, so "> a"
        ' becomes "> > a".
        Editor.引用貼り付けToolStripMenuItem.PerformClick()
        Assert.That(Rows(), [Is].EqualTo({"a", "b", "c", "> > a", "> > b"}))
        Assert.That(SelectedRows(), [Is].EqualTo({3, 4}))
    End Sub

    <Test>
    Public Sub HtmlCopyPutsTheSelectedRowsAsFontLines()
        OpenLog(WriteLog({"#FF0000", "a"}, {"#00FF00", "b c"}))
        SelectRows(1)
        Editor.HTML形式でコピーToolStripMenuItem.PerformClick()
        ' Row "b c" is written with its own colour, its space as &nbsp;, and a trailing newline.
        Assert.That(Clipboard.GetText(), [Is].EqualTo("<FONT color=""#00FF00"">b&nbsp;c</FONT>" & Environment.NewLine))
    End Sub

    <Test>
    Public Sub ListCommandsDoNothingWhenTheListHasNoFocus()
        OpenRows("a", "b")
        SelectRows(0)
        Clipboard.SetText("x")
        ' Moving focus to the search box is what stops the six commands below, so the clipboard,
        ' rows and selection must all come through unchanged.
        Editor.SearchWordTextbox.Focus()
        Application.DoEvents()

        Editor.コピーToolStripMenuItem.PerformClick()
        Editor.HTML形式でコピーToolStripMenuItem.PerformClick()
        Editor.引用コピーToolStripMenuItem.PerformClick()
        Editor.貼り付けToolStripMenuItem.PerformClick()
        Editor.選択行を削除ToolStripMenuItem.PerformClick()
        Editor.全て選択ToolStripMenuItem.PerformClick()

        Assert.That(Clipboard.GetText(), [Is].EqualTo("x"))
        Assert.That(Rows(), [Is].EqualTo({"a", "b"}))
        Assert.That(SelectedRows(), [Is].EqualTo({0}))
    End Sub

    <Test>
    Public Sub DeletingSelectsTheRowAfterTheDeletedRows_OrTheNewLastRow()
        OpenRows("a", "b", "c", "d")
        SelectRows(1, 2)
        ' Deleting b and c leaves a,d and selects d, the row that followed them. Deleting d then
        ' leaves only a, and with no row after it, the new last row is selected.
        Editor.選択行を削除ToolStripMenuItem.PerformClick()
        Assert.That(Rows(), [Is].EqualTo({"a", "d"}))
        Assert.That(SelectedRows(), [Is].EqualTo({1}))

        Editor.選択行を削除ToolStripMenuItem.PerformClick()
        Assert.That(Rows(), [Is].EqualTo({"a"}))
        Assert.That(SelectedRows(), [Is].EqualTo({0}))
    End Sub

    <Test>
    Public Sub EnterAddsARowAfterTheLastSelected_CtrlEnterBeforeTheFirst()
        OpenRows("a", "b", "c")
        SelectRows(0, 1)
        ' Enter inserts an empty row after index 1, the last selected, so the new row lands at 2
        ' and is the only row selected.
        Raise(List, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.That(Rows(), [Is].EqualTo({"a", "b", "", "c"}))
        Assert.That(SelectedRows(), [Is].EqualTo({2}))

        SelectRows(1, 3)
        ' With b and the empty row at 3 selected, Ctrl+Enter inserts before the first selected, at
        ' 1, and selects the new row.
        Raise(List, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.Enter))
        Assert.That(Rows(), [Is].EqualTo({"a", "", "b", "", "c"}))
        Assert.That(SelectedRows(), [Is].EqualTo({1}))
    End Sub

    <Test>
    Public Sub F2EditsTheLastSelectedRow_DoubleClickTheFirst()
        OpenRows("a", "b", "c")
        Dim edited As New List(Of Integer)
        ' Records, in order, which item each label edit starts on.
        AddHandler List.BeforeLabelEdit, Sub(sender, e) edited.Add(e.Item)
        SelectRows(0, 2)

        ' The menu click is expected to edit row 2, the last selected, and the double-click row 0,
        ' the first selected.
        Editor.テキスト編集ToolStripMenuItem.PerformClick()
        Raise(List, "OnDoubleClick", EventArgs.Empty)
        Assert.That(edited, [Is].EqualTo({2, 0}))
    End Sub

    <Test>
    Public Sub SelectAllSelectsEveryRow()
        OpenRows("a", "b", "c")
        SelectRows(1)
        Editor.全て選択ToolStripMenuItem.PerformClick()
        Assert.That(SelectedRows(), [Is].EqualTo({0, 1, 2}))
    End Sub

    ''' <summary>Answers the conditional select dialog; a colour of Nothing picks none.</summary>
    Private Sub ConditionalSelect(word As String, colour As String, fromSelected As Boolean, ok As Boolean)
        ' The handler sets both radio buttons so the scope is fixed either way, fills in the word
        ' and colour, and presses Button1 to accept or Button2 to cancel.
        AnswerDialog(Sub() Editor.条件付き選択ToolStripMenuItem.PerformClick(),
                     Sub(dialog)
                         Dim conditions As ExtractSelectForm = DirectCast(dialog, ExtractSelectForm)
                         conditions.FromSelectedItemsRadioButton.Checked = fromSelected
                         conditions.FromAllItemsRadioButton.Checked = Not fromSelected
                         conditions.SearchWordTextBox.Text = word
                         ' A colour of Nothing leaves the combo box with no colour, so only the
                         ' word filters.
                         conditions.SearchColorComboBox.SelectedItem = colour
                         If ok Then conditions.Button1.PerformClick() Else conditions.Button2.PerformClick()
                     End Sub)
        ' The dialog took focus from the list, and the list commands in later steps need it back.
        FocusList()
    End Sub

    <Test>
    Public Sub ConditionalSelectSelectsTheRowsWithTheWordAndColour()
        OpenLog(WriteLog({"#FF0000", "apple"}, {"#00FF00", "apple pie"}, {"#FF0000", "pear"}, {"#FF0000", "apple tart"}))
        SelectRows(2)
        ' The scope is all rows, so the earlier selection of pear is dropped. Apple pie has the
        ' word but is green, which leaves rows 0 and 3.
        ConditionalSelect("apple", "#FF0000", False, True)
        Assert.That(SelectedRows(), [Is].EqualTo({0, 3}))
    End Sub

    <Test>
    Public Sub ConditionalSelectKeepsToItsScope_CancelChangesNothing_NoConditionsSelectsTheScope()
        OpenRows("apple", "pear", "apple pie", "plum")
        SelectRows(1, 2, 3)
        ' The dialog is cancelled, so the selection 1,2,3 stays even though the word p matches.
        ConditionalSelect("p", Nothing, True, False)
        Assert.That(SelectedRows(), [Is].EqualTo({1, 2, 3}))

        ' Among pear, apple pie and plum, only apple pie holds apple, so index 2 alone stays
        ' selected.
        ConditionalSelect("apple", Nothing, True, True)
        Assert.That(SelectedRows(), [Is].EqualTo({2}))

        SelectRows(1, 3)
        ' With no word and no colour every row in scope matches: only the current selection here,
        ' and all four rows below.
        ConditionalSelect("", Nothing, True, True)
        Assert.That(SelectedRows(), [Is].EqualTo({1, 3}))

        ConditionalSelect("", Nothing, False, True)
        Assert.That(SelectedRows(), [Is].EqualTo({0, 1, 2, 3}))
    End Sub

    <Test>
    Public Sub SelectedRowsMoveUpAndDownOnePlace_NotPastTheEnds()
        OpenRows("a", "b", "c", "d")
        SelectRows(1, 2)
        ' b and c move up past a. A second press changes nothing because the selection already
        ' starts at row 0.
        Editor.選択行を上に移動ToolStripMenuItem.PerformClick()
        Assert.That(Rows(), [Is].EqualTo({"b", "c", "a", "d"}))
        Editor.選択行を上に移動ToolStripMenuItem.PerformClick()
        Assert.That(Rows(), [Is].EqualTo({"b", "c", "a", "d"}))
        Assert.That(SelectedRows(), [Is].EqualTo({0, 1}))

        ' Two moves down carry b and c past a and d to the end, where a third press stops.
        Editor.選択行を下に移動ToolStripMenuItem.PerformClick()
        Editor.選択行を下に移動ToolStripMenuItem.PerformClick()
        Assert.That(Rows(), [Is].EqualTo({"a", "d", "b", "c"}))
        Editor.選択行を下に移動ToolStripMenuItem.PerformClick()
        Assert.That(Rows(), [Is].EqualTo({"a", "d", "b", "c"}))
        Assert.That(SelectedRows(), [Is].EqualTo({2, 3}))
    End Sub

    <Test>
    Public Sub SelectedRowsGatherAtTheFirstOrLastSelectedPlaceInTheirOrder()
        OpenRows("a", "b", "c", "d", "e")
        SelectRows(0, 2, 4)
        Editor.選択行を上寄せToolStripMenuItem.PerformClick()
        ' The selected a,c,e gather at a, the first selected place, in their order, and b,d follow
        ' them.
        Assert.That(Rows(), [Is].EqualTo({"a", "c", "e", "b", "d"}))
        Assert.That(SelectedRows(), [Is].EqualTo({0, 1, 2}))

        SelectRows(0, 2, 4)
        ' On a,c,e,b,d the selection a,e,d gathers at the last selected place, after c and b,
        ' giving c,b,a,e,d.
        Editor.選択行を下寄せToolStripMenuItem.PerformClick()
        Assert.That(Rows(), [Is].EqualTo({"c", "b", "a", "e", "d"}))
        Assert.That(SelectedRows(), [Is].EqualTo({2, 3, 4}))
    End Sub

    <Test>
    Public Sub SearchSelectsTheNextOrPreviousRowWithTheWord_WithoutWrapping()
        OpenRows("cat", "dog", "cat food", "bird", "cat toy")
        Editor.SearchMenuItem.PerformClick()
        Application.DoEvents()
        Assert.That(Editor.SearchWordTextbox.Focused, [Is].True)

        Editor.SearchWordTextbox.Text = "cat"
        List.SelectedItems.Clear()
        ' With no selection the search starts from the top and selects row 0. The next press moves
        ' to row 2.
        Editor.SearchNextMenuItem.PerformClick()
        Assert.That(SelectedRows(), [Is].EqualTo({0}))
        Editor.SearchNextMenuItem.PerformClick()
        ' Enter in the search box acts as search next, so it moves from row 2 to row 4. A further
        ' next finds nothing after 4 and keeps it selected.
        Raise(Editor.SearchWordTextbox, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.That(SelectedRows(), [Is].EqualTo({4}))
        Editor.SearchNextMenuItem.PerformClick()
        Assert.That(SelectedRows(), [Is].EqualTo({4}))

        ' Searching back goes to 2 and then 0, and the third press stays on 0 without wrapping.
        Editor.SearchPrevMenuItem.PerformClick()
        Editor.SearchPrevMenuItem.PerformClick()
        Editor.SearchPrevMenuItem.PerformClick()
        Assert.That(SelectedRows(), [Is].EqualTo({0}))

        SelectRows(1)
        ' An empty word finds nothing, so the selection stays on row 1 in both directions.
        Editor.SearchWordTextbox.Text = ""
        Editor.SearchNextMenuItem.PerformClick()
        Editor.SearchPrevMenuItem.PerformClick()
        Assert.That(SelectedRows(), [Is].EqualTo({1}))
    End Sub

End Class
