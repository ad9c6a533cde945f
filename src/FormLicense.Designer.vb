<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLicense
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelText = New System.Windows.Forms.Label()
        Me.LabelKey = New System.Windows.Forms.Label()
        Me.TextBoxKey = New System.Windows.Forms.TextBox()
        Me.LabelBirthday = New System.Windows.Forms.Label()
        Me.NumericUpDownYear = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownMonth = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownDay = New System.Windows.Forms.NumericUpDown()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        CType(Me.NumericUpDownYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownDay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelText
        '
        Me.LabelText.AutoSize = True
        Me.LabelText.Location = New System.Drawing.Point(12, 9)
        Me.LabelText.Name = "LabelText"
        Me.LabelText.Size = New System.Drawing.Size(200, 12)
        Me.LabelText.TabIndex = 0
        Me.LabelText.Text = "ライセンスキーを入力してください。"
        '
        'LabelKey
        '
        Me.LabelKey.AutoSize = True
        Me.LabelKey.Location = New System.Drawing.Point(12, 38)
        Me.LabelKey.Name = "LabelKey"
        Me.LabelKey.Size = New System.Drawing.Size(77, 12)
        Me.LabelKey.TabIndex = 1
        Me.LabelKey.Text = "ライセンスキー"
        '
        'TextBoxKey
        '
        Me.TextBoxKey.Location = New System.Drawing.Point(100, 35)
        Me.TextBoxKey.Name = "TextBoxKey"
        Me.TextBoxKey.Size = New System.Drawing.Size(250, 19)
        Me.TextBoxKey.TabIndex = 2
        '
        'LabelBirthday
        '
        Me.LabelBirthday.AutoSize = True
        Me.LabelBirthday.Location = New System.Drawing.Point(12, 67)
        Me.LabelBirthday.Name = "LabelBirthday"
        Me.LabelBirthday.Size = New System.Drawing.Size(53, 12)
        Me.LabelBirthday.TabIndex = 3
        Me.LabelBirthday.Text = "生年月日"
        '
        'NumericUpDownYear
        '
        Me.NumericUpDownYear.Location = New System.Drawing.Point(100, 64)
        Me.NumericUpDownYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.NumericUpDownYear.Name = "NumericUpDownYear"
        Me.NumericUpDownYear.Size = New System.Drawing.Size(80, 19)
        Me.NumericUpDownYear.TabIndex = 4
        '
        'NumericUpDownMonth
        '
        Me.NumericUpDownMonth.Location = New System.Drawing.Point(186, 64)
        Me.NumericUpDownMonth.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.NumericUpDownMonth.Name = "NumericUpDownMonth"
        Me.NumericUpDownMonth.Size = New System.Drawing.Size(80, 19)
        Me.NumericUpDownMonth.TabIndex = 5
        '
        'NumericUpDownDay
        '
        Me.NumericUpDownDay.Location = New System.Drawing.Point(272, 64)
        Me.NumericUpDownDay.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.NumericUpDownDay.Name = "NumericUpDownDay"
        Me.NumericUpDownDay.Size = New System.Drawing.Size(78, 19)
        Me.NumericUpDownDay.TabIndex = 6
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(194, 97)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 7
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(275, 97)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 8
        Me.ButtonCancel.Text = "キャンセル"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'FormLicense
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(362, 132)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.NumericUpDownDay)
        Me.Controls.Add(Me.NumericUpDownMonth)
        Me.Controls.Add(Me.NumericUpDownYear)
        Me.Controls.Add(Me.LabelBirthday)
        Me.Controls.Add(Me.TextBoxKey)
        Me.Controls.Add(Me.LabelKey)
        Me.Controls.Add(Me.LabelText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormLicense"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ライセンス認証"
        CType(Me.NumericUpDownYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownDay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelText As System.Windows.Forms.Label
    Friend WithEvents LabelKey As System.Windows.Forms.Label
    Friend WithEvents TextBoxKey As System.Windows.Forms.TextBox
    Friend WithEvents LabelBirthday As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownMonth As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownDay As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
