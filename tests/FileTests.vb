Imports DOL_LogEditor.L3.Util

''' <summary>
''' Checks how MainForm opens, accepts dropped files and saves logs. Rows and their colours come
''' from a log's FONT lines and the background and text colours from its BODY line. Each colour gets
''' one link, and saving writes the same layout back. The files come from the fixture's WriteLog,
''' and the private open and save methods are called as a file dialog's OK would call them.
''' </summary>
Public Class FileTests
    Inherits MainFormFixture

    Private Function ColourLinks() As String()
        ' The first two panel controls are not colour links, so they are skipped.
        Return Editor.ColorsPanel.Controls.Cast(Of Control).Skip(2).Select(Function(c) c.Text).ToArray()
    End Function

    Private Sub Drop(ParamArray files() As String)
        ' Effect starts as Copy. The drop is raised only if the enter handler leaves it as Copy,
        ' which is how the list turns down files it does not take.
        Dim args As New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        Raise(List, "OnDragEnter", args)
        If args.Effect = DragDropEffects.Copy Then Raise(List, "OnDragDrop", args)
    End Sub

    <Test>
    Public Sub OpeningALogShowsEachLineAsARowInItsColour()
        ' Entities are decoded once: &amp;lt; gives the text &lt; rather than <, and &#92; gives a
        ' backslash.
        OpenLog(WriteLog({"#FF0000", "a&nbsp;&lt;b&gt;&amp;lt;&quot;&#92;"}, {"#00FF00", "two"}, {"#FF0000", "three"}))

        Assert.That(Rows(), [Is].EqualTo({"a <b>&lt;""\", "two", "three"}))
        Assert.That(RowColours(), [Is].EqualTo({"#FF0000", "#00FF00", "#FF0000"}))
        Assert.That(Colors.ColorToRGB(List.BackColor), [Is].EqualTo("#102030"))
        Assert.That(Colors.ColorToRGB(Editor.ColorsPanel.BackColor), [Is].EqualTo("#102030"))
        Assert.That(Colors.ColorToRGB(List.ForeColor), [Is].EqualTo("#C0C0C0"))
        ' Red appears twice but gets one link, and links follow the order in which colours first
        ' appear.
        Assert.That(ColourLinks(), [Is].EqualTo({"■ #FF0000", "■ #00FF00"}))
        Assert.That(Editor.FileSaveMenuItem.Enabled And Editor.FileAnotherSaveMenuItem.Enabled, [Is].True)
        ' A newly opened log is shown under a fixed title rather than its file name, and both save
        ' items are enabled.
        Assert.That(Editor.Text, [Is].EqualTo("（未保存）"))
    End Sub

    <Test>
    Public Sub OpeningAnotherLogReplacesTheRowsAndColourLinks()
        OpenLog(WriteLog({"#FF0000", "a"}, {"#00FF00", "b"}))
        OpenLog(WriteLog({"#0000FF", "c"}))

        Assert.That(Rows(), [Is].EqualTo({"c"}))
        Assert.That(ColourLinks(), [Is].EqualTo({"■ #0000FF"}))
    End Sub

    <Test>
    Public Sub DroppingOneHtmlFileOpensIt_TwoFilesOrAnotherKindOpenNothing()
        Dim log As String = WriteLog({"#FFFFFF", "dropped"})
        Dim text As String = Path.ChangeExtension(log, ".txt")
        File.Copy(log, text)

        ' Two files and a .txt file are both refused, so the start-up row stays.
        Drop(log, log)
        Drop(text)
        Assert.That(Rows(), [Is].EqualTo({"ログファイル(html)をドラッグ＆ドロップ。"}))

        Drop(log)
        Assert.That(Rows(), [Is].EqualTo({"dropped"}))
    End Sub

    <Test>
    Public Sub SavingWritesTheLogBack_AndItOpensAsTheSameRows()
        Dim log As String = WriteLog({"#FF0000", "x"}, {"#00FF00", "y"})
        OpenLog(log)
        ' The text holds each character the save must escape: &, \, ", <, > and a space.
        List.Items(0).Text = "a&b\c""d<e> f"
        Dim saved As String = Path.ChangeExtension(log, ".saved.html")

        CallPrivate("SaveLogFile", saved)

        Assert.That(File.ReadAllLines(saved), [Is].EqualTo({
            "<HTML>", "<HEAD><TITLE>log</TITLE></HEAD>", "<BODY bgcolor=""#102030"" text=""#C0C0C0"">",
            "<FONT color=""#FF0000"">a&amp;b&#92;c&quot;d&lt;e&gt;&nbsp;f</FONT><BR>",
            "<FONT color=""#00FF00"">y</FONT><BR>", "</BODY>"}))
        ' After the save, the title becomes the saved file's name.
        Assert.That(Editor.Text, [Is].EqualTo(Path.GetFileName(saved)))

        OpenLog(saved)
        Assert.That(Rows(), [Is].EqualTo({"a&b\c""d<e> f", "y"}))
        Assert.That(RowColours(), [Is].EqualTo({"#FF0000", "#00FF00"}))
    End Sub

    <Test>
    Public Sub FirstSaveAfterOpeningGoesThroughSaveAs_LaterSavesWriteTheFile()
        Dim log As String = WriteLog({"#FFFFFF", "x"})
        OpenLog(log)
        Dim opened As String = File.ReadAllText(log)
        List.Items(0).Text = "changed"

        ' The first Save after opening shows a dialog, and closing that dialog leaves the file
        ' untouched.
        Assert.That(AnswerDialog(Sub() Editor.FileSaveMenuItem.PerformClick(), Sub(dialog) dialog.Close()), [Is].True)
        Assert.That(File.ReadAllText(log), [Is].EqualTo(opened))

        CallPrivate("SaveLogFile", log)
        List.Items(0).Text = "again"
        ' Once SaveLogFile has given the log a path, Save writes straight to it without a dialog.
        Assert.That(AnswerDialog(Sub() Editor.FileSaveMenuItem.PerformClick(), Sub(dialog) dialog.Close()), [Is].False)
        Assert.That(File.ReadAllText(log), Does.Contain(">again<"))
    End Sub

End Class
