''' <summary>
''' A label shown as an underlined, clickable link. Its own colour properties hide those of Label.
''' SetColor copies the colours actually painted into the base properties, choosing them by button
''' type, checked state and mouse hover.
''' </summary>
Friend Class CC_LinkLabel
    Inherits System.Windows.Forms.Label

    '********************************
    ' 定数
    '********************************
    Public Enum eButtonType As Integer
        ''' <summary>
        ''' Button keeps the normal colours whatever Checked is, while Toggle switches to the
        ''' _Checked colours when checked.
        ''' </summary>
        Button = 0
        Toggle = 1
    End Enum

    '********************************
    ' 変数
    '********************************
    Private _buttonType As eButtonType = eButtonType.Button
    Private _checked As Boolean = False

    ''' <summary>
    ''' These initialisers run before the constructor body, so they capture the Label's default
    ''' colours; the base colours follow these fields only once SetColor has run, which happens on
    ''' any colour, type or Checked assignment, or on MouseLeave.
    ''' </summary>
    Private _foreColor As Color = MyBase.ForeColor
    Private _backColor As Color = MyBase.BackColor
    Private _foreColor_Checked As Color = MyBase.ForeColor
    Private _backColor_Checked As Color = System.Drawing.Color.Pink
    Private _foreColor_Hover As Color = MyBase.ForeColor
    ''' <summary>
    ''' Hover colours default to the normal ones, so no hover change is visible until they are set.
    ''' </summary>
    Private _backColor_Hover As Color = MyBase.BackColor

    '********************************
    ' イベント
    '********************************
    Friend Event CheckedChanged(ByVal sender As CC_LinkLabel, ByVal e As System.EventArgs)

    '********************************
    ' コンストラクタ
    '********************************
    Public Sub New()
        MyBase.New()
        ' AutoSize is off, so the control keeps the size it is given instead of fitting the text.
        Me.AutoSize = False

        ' The new font carries only the Underline style, so bold or italic in the inherited font
        ' is dropped, and assigning Font later replaces the underline too.
        Me.Font = New Font(Me.Font, FontStyle.Underline)
    End Sub

    '********************************
    ' プロパティ
    '********************************

    <System.ComponentModel.Category("カスタム"), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.ComponentModel.Browsable(True), _
     System.ComponentModel.Description("ボタン種類")> _
    Public Property ButtonType() As eButtonType
        Get
            Return Me._buttonType
        End Get
        Set(ByVal value As eButtonType)
            Me._buttonType = value
            ' Recolours at once, so a type change takes effect without waiting for a mouse event.
            Me.SetColor()
        End Set
    End Property

    <System.ComponentModel.Category("カスタム"), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.ComponentModel.Browsable(True), _
     System.ComponentModel.Description("選択状態")> _
    Public Property [Checked]() As Boolean
        Get
            Return Me._checked
        End Get
        Set(ByVal value As Boolean)
            Me._checked = value
            Me.SetColor()
            ' The event fires only for Toggle labels whose parent window already exists, so
            ' assignments made while the form is still being built stay silent; it fires on every
            ' set, even when the value is unchanged, and passes Nothing as the event arguments.
            If Me._buttonType = eButtonType.Toggle AndAlso Me.Parent IsNot Nothing AndAlso Me.Parent.IsHandleCreated Then
                RaiseEvent CheckedChanged(Me, Nothing)
            End If
        End Set
    End Property

    <System.ComponentModel.Category("カスタム"), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.ComponentModel.Browsable(True), _
     System.ComponentModel.Description("文字色")> _
    Public Overloads Property ForeColor() As Color
        Get
            ' The getter returns the stored value, not what is currently painted, which may be a
            ' hover or checked colour.
            Return Me._foreColor
        End Get
        Set(ByVal value As Color)
            Me._foreColor = value
            ' Every colour setter ends with SetColor, so the painted control follows each change
            ' immediately; while the pointer is over it, the next mouse move paints the hover
            ' colours again.
            Me.SetColor()
        End Set
    End Property

    <System.ComponentModel.Category("カスタム"), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.ComponentModel.Browsable(True), _
     System.ComponentModel.Description("背景色")> _
    Public Overloads Property BackColor() As Color
        Get
            Return Me._backColor
        End Get
        Set(ByVal value As Color)
            Me._backColor = value
            Me.SetColor()
        End Set
    End Property

    <System.ComponentModel.Category("カスタム"), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.ComponentModel.Browsable(True), _
     System.ComponentModel.Description("文字色（選択）")> _
    Public Property ForeColor_Checked() As Color
        Get
            Return Me._foreColor_Checked
        End Get
        Set(ByVal value As Color)
            Me._foreColor_Checked = value
            Me.SetColor()
        End Set
    End Property

    <System.ComponentModel.Category("カスタム"), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.ComponentModel.Browsable(True), _
     System.ComponentModel.Description("背景色（選択）")> _
    Public Property BackColor_Checked() As Color
        Get
            Return Me._backColor_Checked
        End Get
        Set(ByVal value As Color)
            Me._backColor_Checked = value
            Me.SetColor()
        End Set
    End Property

    <System.ComponentModel.Category("カスタム"), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.ComponentModel.Browsable(True), _
     System.ComponentModel.Description("文字色（マウス移動）")> _
    Public Property ForeColor_Hover() As Color
        Get
            Return Me._foreColor_Hover
        End Get
        Set(ByVal value As Color)
            Me._foreColor_Hover = value
            Me.SetColor()
        End Set
    End Property

    <System.ComponentModel.Category("カスタム"), _
     System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.ComponentModel.Browsable(True), _
     System.ComponentModel.Description("背景色（マウス移動）")> _
    Public Property BackColor_Hover() As Color
        Get
            Return Me._backColor_Hover
        End Get
        Set(ByVal value As Color)
            Me._backColor_Hover = value
            Me.SetColor()
        End Set
    End Property

    '********************************
    ' イベント
    '********************************

    Private Sub CC_LinkLabel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        ' Every left press flips Checked, also for the Button type, where SetColor ignores it and
        ' no event is raised. The press also recolours, so the hover colours are gone until the
        ' mouse moves again.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Me.Checked = Not Me.Checked
        End If
    End Sub

    ''' <summary>
    ''' Runs on every mouse move, not just on entry, and applies the hover colours regardless of
    ''' button type or Checked, so a checked Toggle shows its hover colours rather than its checked
    ''' ones while the pointer is over it.
    ''' </summary>
    Private Sub CC_LinkLabel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' カラー一括設定
        MyBase.ForeColor = Me.ForeColor_Hover
        MyBase.BackColor = Me.BackColor_Hover
    End Sub

    ''' <summary>
    ''' Leaving the control hands painting back to SetColor, restoring the normal or checked
    ''' colours.
    ''' </summary>
    Private Sub CC_LinkLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        ' カラー一括設定
        Me.SetColor()
    End Sub

    '********************************
    ' メソッド
    '********************************

    Private Sub SetColor()
        ' カラー一括設定
        Select Case Me.ButtonType
            ' Example: a Toggle with Checked True paints ForeColor_Checked on BackColor_Checked
            ' (Pink by default); setting Checked to False returns it to ForeColor on BackColor.
            Case eButtonType.Button
                MyBase.ForeColor = Me.ForeColor
                MyBase.BackColor = Me.BackColor
            Case eButtonType.Toggle
                If Me.Checked = True Then
                    MyBase.ForeColor = Me.ForeColor_Checked
                    MyBase.BackColor = Me.BackColor_Checked
                Else
                    MyBase.ForeColor = Me.ForeColor
                    MyBase.BackColor = Me.BackColor
                End If
        End Select
        ' Refresh invalidates and repaints synchronously, so the new colours appear even inside a
        ' busy handler.
        Me.Refresh()
    End Sub

End Class
