' Dialog that collects the criteria for extracting rows from a list view: whether to search only
' the selected rows or all rows, a search word, and a text colour. The caller assigns
' TargetListView before showing the form. On load, the radio buttons and the colour list are set
' up from that list view's items. The OK button, or Enter in the word box, copies the choices into
' the Friend fields and sets Result before closing, so the caller reads these fields once the
' dialog returns.
Imports DOL_LogEditor.L3


Public Class ExtractSelectForm

    ''' <summary>
    ''' Source of both the rows and the colours offered. It must be set before the form loads.
    ''' </summary>
    Friend TargetListView As System.Windows.Forms.ListView

    ''' <summary>
    ''' Holds OK or Cancel. Closing the window without either button leaves it at the enum default,
    ''' None.
    ''' </summary>
    Friend Result As System.Windows.Forms.DialogResult
    Friend SearchFromSelected As Boolean            '選択範囲から
    Friend SearchWord As String                     '検索語
    Friend SearchColor As String                    '文字色

    '起動時処理
    Private Sub ExtractSelectForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If TargetListView IsNot Nothing Then
            ' A single selected row still counts as searching all rows. For example, with 1 row
            ' selected, FromAllItemsRadioButton is checked.
            If TargetListView.SelectedItems.Count > 1 Then
                Me.FromSelectedItemsRadioButton.Checked = True
            Else
                Me.FromAllItemsRadioButton.Checked = True
            End If
        End If

        Me.SearchColorComboBox.BackColor = Me.TargetListView.BackColor

        ' Both handlers are called because setting Checked raises no CheckedChanged when the value
        ' is already true. Each handler exits unless its own button is checked, so only one fills
        ' the list.
        Me.FromSelectedItemsRadioButton_CheckedChanged(Nothing, Nothing)
        Me.FromAllItemsRadioButton_CheckedChanged(Nothing, Nothing)
    End Sub
    Private Sub FromSelectedItemsRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromSelectedItemsRadioButton.CheckedChanged
        If TargetListView Is Nothing Then Exit Sub
        If Me.FromSelectedItemsRadioButton.Checked = False Then Exit Sub

        Dim ColorList As New List(Of System.Drawing.Color)
        ' The list is rebuilt from scratch on each switch, so colours from the other scope do not
        ' linger.
        Me.SearchColorComboBox.Items.Clear()
        Dim item As System.Windows.Forms.ListViewItem
        Dim rgb As String
        For Each item In Me.TargetListView.SelectedItems
            ' Each distinct ForeColor is added once, in the order it is first met among the rows.
            If ColorList.Contains(item.ForeColor) Then
            Else
                ColorList.Add(item.ForeColor)
                rgb = L3.Util.Colors.ColorToRGB(item.ForeColor)
                Me.SearchColorComboBox.Items.Add(rgb)
            End If
        Next
    End Sub
    Private Sub FromAllItemsRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromAllItemsRadioButton.CheckedChanged
        If TargetListView Is Nothing Then Exit Sub
        If Me.FromAllItemsRadioButton.Checked = False Then Exit Sub

        Dim ColorList As New List(Of System.Drawing.Color)
        Me.SearchColorComboBox.Items.Clear()
        Dim item As System.Windows.Forms.ListViewItem
        Dim rgb As String
        For Each item In Me.TargetListView.Items
            If ColorList.Contains(item.ForeColor) Then
            Else
                ColorList.Add(item.ForeColor)
                rgb = L3.Util.Colors.ColorToRGB(item.ForeColor)
                Me.SearchColorComboBox.Items.Add(rgb)
            End If
        Next
    End Sub

    '各種ボタン
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The fields are filled before Close so they are still readable after the form has closed.
        Me.SearchFromSelected = Me.FromSelectedItemsRadioButton.Checked
        Me.SearchWord = Me.SearchWordTextBox.Text
        Me.SearchColor = Me.SearchColorComboBox.Text
        Me.Result = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Result = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    '色表示関係
    Private Sub SearchColorComboBox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles SearchColorComboBox.DrawItem
        '初期状態で二度呼ばれるときがあり、その時に-1で呼ばれるため
        If e.Index = -1 Then
            Exit Sub
        End If

        Dim combo As ComboBox = CType(sender, ComboBox)

        ' Each entry is painted in the colour its own RGB text names.
        Dim InputColorBrush As New System.Drawing.SolidBrush(CType(L3.Util.Colors.RGBtoColor(combo.Items(e.Index).ToString, True), System.Drawing.Color))
        Dim rectangle As RectangleF
        Dim InputColorString As String = combo.Items(e.Index).ToString

        '色を描く長方形を求める
        rectangle.X = e.Bounds.X
        rectangle.Y = e.Bounds.Y
        rectangle.Width = e.Bounds.Width
        rectangle.Height = e.Bounds.Height

        ' The background is drawn first so the text sits on top of it. The focus rectangle is
        ' drawn last so it surrounds both.
        e.DrawBackground()
        e.Graphics.DrawString(InputColorString, e.Font, InputColorBrush, rectangle)
        InputColorBrush.Dispose()
        e.DrawFocusRectangle()


    End Sub
    Private Sub SearchColorComboBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchColorComboBox.TextChanged
        ' Typed text that IsRGB rejects leaves the previous text colour in place.
        If L3.Util.Colors.IsRGB(SearchColorComboBox.Text) = False Then Exit Sub
        Me.SearchColorComboBox.ForeColor = L3.Util.Colors.RGBtoColor(Me.SearchColorComboBox.Text, True)
    End Sub

    '検索語
    Private Sub SearchWordTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SearchWordTextBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter submits the dialog exactly as the OK button does.
            Me.Button1_Click(Nothing, Nothing)
        End If
    End Sub
    Private Sub SearchWordTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchWordTextBox.TextChanged

    End Sub
End Class
