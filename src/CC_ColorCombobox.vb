''' <summary>
''' Combo box that paints each ComboBoxItem as a small filled colour swatch with a black border,
''' followed by the item's text in its own font colour. AddItem wraps the text and both colours in a
''' ComboBoxItem, adds it to Items and returns its index. The DrawItem handler reads those colours
''' back for each row, which works because the constructor switches the control to fixed-height
''' owner drawing. Items of any other type, including subclasses of ComboBoxItem, get only the
''' background and focus rectangle and no text. ComboBoxItem.ToString returns the text, which the
''' combo uses wherever it shows or matches an item as a string.
''' </summary>
Friend Class CC_ColorCombobox
    Inherits System.Windows.Forms.ComboBox

    Sub New()
        Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
    End Sub

    Public Overloads Function AddItem(ByVal text As String, ByVal fontColor As Color, ByVal backColor As Color) As Integer
        Dim newItem As New ComboBoxItem(text, fontColor, backColor)
        Return Me.Items.Add(newItem)
    End Function

    Private Sub ComboBox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles Me.DrawItem
        Dim indexPosX As Integer
        Dim drawItemRect As Rectangle
        Dim brush As SolidBrush

        ' 項目の境界線とフォーカス状態に属性
        e.DrawBackground()

        ' アイテムがなければ、ここまで
        If (e.Index = -1) Then Return

        ' コンボボックス
        Dim elem As CC_ColorCombobox = CType(sender, CC_ColorCombobox)

        ' アイテムのタイプが同じなら描画
        If (elem.Items(e.Index).GetType().Equals(GetType(CC_ColorCombobox.ComboBoxItem))) Then

            Dim item As CC_ColorCombobox.ComboBoxItem = CType(elem.Items(e.Index), CC_ColorCombobox.ComboBoxItem)

            ' アイテムの色枠
            brush = New SolidBrush(item.BackColor)
            indexPosX = e.Bounds.Left + 1
            ' With a row 16 pixels high the swatch is 16 by 12 at Left+1, Top+2, and the text
            ' starts at Left+18, one pixel past the swatch's right edge.
            drawItemRect = New Rectangle(indexPosX, e.Bounds.Top + 2, 16, e.Bounds.Height - 4)
            e.Graphics.FillRectangle(brush, drawItemRect)
            e.Graphics.DrawRectangle(Pens.Black, drawItemRect)
            brush.Dispose()
            brush = Nothing

            ' アイテムのテキスト
            brush = New SolidBrush(item.fontColor)
            e.Graphics.DrawString(item.Text, e.Font, brush, drawItemRect.Left + drawItemRect.Width + 1, e.Bounds.Top)
            brush.Dispose()
            brush = Nothing
        End If

        ' 項目のフォーカス状態のを見るため
        e.DrawFocusRectangle()
    End Sub

    Public Class ComboBoxItem

        Private _text As String
        Private _fontColor As Color
        Private _backColor As Color

        Public ReadOnly Property Text() As String
            Get
                Return _text
            End Get
        End Property

        Public ReadOnly Property fontColor() As Color
            Get
                Return _fontColor
            End Get
        End Property

        Public ReadOnly Property BackColor() As Color
            Get
                Return _backColor
            End Get
        End Property

        Public Sub New(ByVal text As String, ByVal fontColor As Color, ByVal backColor As Color)
            _text = text
            _fontColor = fontColor
            _backColor = backColor
        End Sub

        Public Overrides Function ToString() As String
            Return _text
        End Function
    End Class

End Class
