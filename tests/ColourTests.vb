Imports DOL_LogEditor.L3.Util

''' <summary>
''' Drives the colour links and the fold control of a MainForm and checks the list, the panel and a
''' saved log after each pick. PickColour presets the colour dialog and then answers the dialog that
''' the link opens, so each pick takes a single call.
''' </summary>
Public Class ColourTests
    Inherits MainFormFixture

    ''' <summary>Clicks the link and picks the colour in the colour dialog that it shows.</summary>
    Private Sub PickColour(link As LinkLabel, colour As Color)
        ' Set before the click so the dialog opens holding this colour and OK hands it back
        ' unchanged.
        Editor.ColorDialog1.Color = colour
        ' The link click is raised through the protected handler with the link's first entry,
        ' while AnswerDialog's timer finds the modal dialog and presses OK.
        AnswerDialog(Sub() Raise(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0))), AddressOf ClickOK)
    End Sub

    <Test>
    Public Sub BackgroundLinkSetsTheBackground_AndTurnsItsOwnColourBlackOrWhite()
        ' 250,250,200 is FA,FA,C8 in hex. On this light colour the link text is expected to turn
        ' black, and on the dark 0,0,128 below, white.
        PickColour(Editor.BackColorLabel, Color.FromArgb(250, 250, 200))
        Assert.That(Colors.ColorToRGB(List.BackColor), [Is].EqualTo("#FAFAC8"))
        Assert.That(Colors.ColorToRGB(Editor.ColorsPanel.BackColor), [Is].EqualTo("#FAFAC8"))
        Assert.That(Editor.BackColorLabel.LinkColor, [Is].EqualTo(Color.Black))

        PickColour(Editor.BackColorLabel, Color.FromArgb(0, 0, 128))
        Assert.That(Editor.BackColorLabel.LinkColor, [Is].EqualTo(Color.White))
    End Sub

    <Test>
    Public Sub ColourLinksRecolourTheirRowsAndTheDefaultTextColour_AndASaveCarriesThem()
        Dim log As String = WriteLog({"#FF0000", "a"}, {"#00FF00", "b"}, {"#FF0000", "c"})
        OpenLog(log)
        ' The first two panel controls are not colour links, so index 2 is the link for the log's
        ' first colour, #FF0000.
        Dim red As LinkLabel = Editor.ColorsPanel.Controls(2)

        ' Rows 0 and 2 share red, so both take the new blue while the green row keeps its colour.
        PickColour(red, Color.FromArgb(0, 0, 255))
        Assert.That(RowColours(), [Is].EqualTo({"#0000FF", "#00FF00", "#0000FF"}))
        Assert.That(red.Text, [Is].EqualTo("■ #0000FF"))

        PickColour(Editor.AppendForeColorLabel, Color.FromArgb(1, 2, 3))
        PickColour(Editor.BackColorLabel, Color.FromArgb(4, 5, 6))
        Assert.That(Colors.ColorToRGB(List.ForeColor), [Is].EqualTo("#010203"))
        ' Unlike the colour-value links, this link keeps its fixed text after a pick.
        Assert.That(Editor.AppendForeColorLabel.Text, [Is].EqualTo("■ 追加文字色"))

        ' The saved header carries the picked background and text colours, and row c carries its
        ' new colour.
        CallPrivate("SaveLogFile", log)
        Assert.That(File.ReadAllLines(log), Has.Member("<BODY bgcolor=""#040506"" text=""#010203"">").And.Member("<FONT color=""#0000FF"">c</FONT><BR>"))
    End Sub

    <Test>
    Public Sub ColourPanelFoldsAndUnfoldsWithItsArrowFlipped()
        ' Folding collapses the second split panel and the label's arrow points left. Clicking the
        ' label unfolds the panel and the arrow points right.
        Editor.色編集パネル展開折りたたみToolStripMenuItem.PerformClick()
        Assert.That(Editor.MainSplitContainer.Panel2Collapsed, [Is].True)
        Assert.That(Editor.ColorPanelFoldLabel.Text, Does.Contain("<").And.Not.Contain(">"))

        Raise(Editor.ColorPanelFoldLabel, "OnClick", EventArgs.Empty)
        Assert.That(Editor.MainSplitContainer.Panel2Collapsed, [Is].False)
        Assert.That(Editor.ColorPanelFoldLabel.Text, Does.Contain(">").And.Not.Contain("<"))
    End Sub

    <Test>
    Public Sub ExitClosesTheWindow()
        Editor.ExitMenuItem.PerformClick()
        Assert.That(Editor.IsDisposed, [Is].True)
    End Sub

End Class
