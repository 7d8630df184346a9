<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExtractSelectForm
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
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.FromAllItemsRadioButton = New System.Windows.Forms.RadioButton
        Me.FromSelectedItemsRadioButton = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.SearchWordTextBox = New System.Windows.Forms.TextBox
        Me.SearchColorComboBox = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(156, 93)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(237, 93)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "キャンセル"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'FromAllItemsRadioButton
        '
        Me.FromAllItemsRadioButton.AutoSize = True
        Me.FromAllItemsRadioButton.Location = New System.Drawing.Point(190, 7)
        Me.FromAllItemsRadioButton.Name = "FromAllItemsRadioButton"
        Me.FromAllItemsRadioButton.Size = New System.Drawing.Size(44, 16)
        Me.FromAllItemsRadioButton.TabIndex = 2
        Me.FromAllItemsRadioButton.Text = "全て"
        Me.FromAllItemsRadioButton.UseVisualStyleBackColor = True
        '
        'FromSelectedItemsRadioButton
        '
        Me.FromSelectedItemsRadioButton.AutoSize = True
        Me.FromSelectedItemsRadioButton.Checked = True
        Me.FromSelectedItemsRadioButton.Location = New System.Drawing.Point(86, 7)
        Me.FromSelectedItemsRadioButton.Name = "FromSelectedItemsRadioButton"
        Me.FromSelectedItemsRadioButton.Size = New System.Drawing.Size(89, 16)
        Me.FromSelectedItemsRadioButton.TabIndex = 1
        Me.FromSelectedItemsRadioButton.TabStop = True
        Me.FromSelectedItemsRadioButton.Text = "選択範囲から"
        Me.FromSelectedItemsRadioButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "検索範囲"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "文字色"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "検索語"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(258, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 12)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "を含む"
        '
        'SearchWordTextBox
        '
        Me.SearchWordTextBox.Location = New System.Drawing.Point(86, 29)
        Me.SearchWordTextBox.Name = "SearchWordTextBox"
        Me.SearchWordTextBox.Size = New System.Drawing.Size(166, 19)
        Me.SearchWordTextBox.TabIndex = 3
        '
        'SearchColorComboBox
        '
        Me.SearchColorComboBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.SearchColorComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SearchColorComboBox.FormattingEnabled = True
        Me.SearchColorComboBox.Location = New System.Drawing.Point(87, 54)
        Me.SearchColorComboBox.Name = "SearchColorComboBox"
        Me.SearchColorComboBox.Size = New System.Drawing.Size(121, 20)
        Me.SearchColorComboBox.TabIndex = 4
        '
        'ExtractSelectForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(337, 123)
        Me.Controls.Add(Me.SearchColorComboBox)
        Me.Controls.Add(Me.SearchWordTextBox)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FromSelectedItemsRadioButton)
        Me.Controls.Add(Me.FromAllItemsRadioButton)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExtractSelectForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "条件付き選択"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents FromAllItemsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents FromSelectedItemsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SearchWordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SearchColorComboBox As System.Windows.Forms.ComboBox
End Class
