<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SendTextToDevice
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tb_text_1 = New System.Windows.Forms.TextBox()
        Me.cb_align_1 = New System.Windows.Forms.ComboBox()
        Me.cb_align_2 = New System.Windows.Forms.ComboBox()
        Me.tb_text_2 = New System.Windows.Forms.TextBox()
        Me.cb_align_4 = New System.Windows.Forms.ComboBox()
        Me.tb_text_4 = New System.Windows.Forms.TextBox()
        Me.cb_align_3 = New System.Windows.Forms.ComboBox()
        Me.tb_text_3 = New System.Windows.Forms.TextBox()
        Me.cb_align_8 = New System.Windows.Forms.ComboBox()
        Me.tb_text_8 = New System.Windows.Forms.TextBox()
        Me.cb_align_7 = New System.Windows.Forms.ComboBox()
        Me.tb_text_7 = New System.Windows.Forms.TextBox()
        Me.cb_align_6 = New System.Windows.Forms.ComboBox()
        Me.tb_text_6 = New System.Windows.Forms.TextBox()
        Me.cb_align_5 = New System.Windows.Forms.ComboBox()
        Me.tb_text_5 = New System.Windows.Forms.TextBox()
        Me.cb_align_14 = New System.Windows.Forms.ComboBox()
        Me.tb_text_14 = New System.Windows.Forms.TextBox()
        Me.cb_align_13 = New System.Windows.Forms.ComboBox()
        Me.tb_text_13 = New System.Windows.Forms.TextBox()
        Me.cb_align_12 = New System.Windows.Forms.ComboBox()
        Me.tb_text_12 = New System.Windows.Forms.TextBox()
        Me.cb_align_11 = New System.Windows.Forms.ComboBox()
        Me.tb_text_11 = New System.Windows.Forms.TextBox()
        Me.cb_align_10 = New System.Windows.Forms.ComboBox()
        Me.tb_text_10 = New System.Windows.Forms.TextBox()
        Me.cb_align_9 = New System.Windows.Forms.ComboBox()
        Me.tb_text_9 = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnConfirm = New System.Windows.Forms.Button()
        Me.btnDefault = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'tb_text_1
        '
        Me.tb_text_1.Location = New System.Drawing.Point(10, 15)
        Me.tb_text_1.Name = "tb_text_1"
        Me.tb_text_1.Size = New System.Drawing.Size(462, 29)
        Me.tb_text_1.TabIndex = 0
        '
        'cb_align_1
        '
        Me.cb_align_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_align_1.FormattingEnabled = True
        Me.cb_align_1.Location = New System.Drawing.Point(478, 17)
        Me.cb_align_1.Name = "cb_align_1"
        Me.cb_align_1.Size = New System.Drawing.Size(196, 26)
        Me.cb_align_1.TabIndex = 1
        '
        'cb_align_2
        '
        Me.cb_align_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_align_2.FormattingEnabled = True
        Me.cb_align_2.Location = New System.Drawing.Point(478, 52)
        Me.cb_align_2.Name = "cb_align_2"
        Me.cb_align_2.Size = New System.Drawing.Size(196, 26)
        Me.cb_align_2.TabIndex = 3
        '
        'tb_text_2
        '
        Me.tb_text_2.Location = New System.Drawing.Point(10, 50)
        Me.tb_text_2.Name = "tb_text_2"
        Me.tb_text_2.Size = New System.Drawing.Size(462, 29)
        Me.tb_text_2.TabIndex = 2
        '
        'cb_align_4
        '
        Me.cb_align_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_align_4.FormattingEnabled = True
        Me.cb_align_4.Location = New System.Drawing.Point(478, 122)
        Me.cb_align_4.Name = "cb_align_4"
        Me.cb_align_4.Size = New System.Drawing.Size(196, 26)
        Me.cb_align_4.TabIndex = 7
        '
        'tb_text_4
        '
        Me.tb_text_4.Location = New System.Drawing.Point(10, 120)
        Me.tb_text_4.Name = "tb_text_4"
        Me.tb_text_4.Size = New System.Drawing.Size(462, 29)
        Me.tb_text_4.TabIndex = 6
        '
        'cb_align_3
        '
        Me.cb_align_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_align_3.FormattingEnabled = True
        Me.cb_align_3.Location = New System.Drawing.Point(478, 87)
        Me.cb_align_3.Name = "cb_align_3"
        Me.cb_align_3.Size = New System.Drawing.Size(196, 26)
        Me.cb_align_3.TabIndex = 5
        '
        'tb_text_3
        '
        Me.tb_text_3.Location = New System.Drawing.Point(10, 85)
        Me.tb_text_3.Name = "tb_text_3"
        Me.tb_text_3.Size = New System.Drawing.Size(462, 29)
        Me.tb_text_3.TabIndex = 4
        '
        'cb_align_8
        '
        Me.cb_align_8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_align_8.FormattingEnabled = True
        Me.cb_align_8.Location = New System.Drawing.Point(478, 262)
        Me.cb_align_8.Name = "cb_align_8"
        Me.cb_align_8.Size = New System.Drawing.Size(196, 26)
        Me.cb_align_8.TabIndex = 15
        '
        'tb_text_8
        '
        Me.tb_text_8.Location = New System.Drawing.Point(10, 260)
        Me.tb_text_8.Name = "tb_text_8"
        Me.tb_text_8.Size = New System.Drawing.Size(462, 29)
        Me.tb_text_8.TabIndex = 14
        '
        'cb_align_7
        '
        Me.cb_align_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_align_7.FormattingEnabled = True
        Me.cb_align_7.Location = New System.Drawing.Point(478, 227)
        Me.cb_align_7.Name = "cb_align_7"
        Me.cb_align_7.Size = New System.Drawing.Size(196, 26)
        Me.cb_align_7.TabIndex = 13
        '
        'tb_text_7
        '
        Me.tb_text_7.Location = New System.Drawing.Point(10, 225)
        Me.tb_text_7.Name = "tb_text_7"
        Me.tb_text_7.Size = New System.Drawing.Size(462, 29)
        Me.tb_text_7.TabIndex = 12
        '
        'cb_align_6
        '
        Me.cb_align_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_align_6.FormattingEnabled = True
        Me.cb_align_6.Location = New System.Drawing.Point(478, 192)
        Me.cb_align_6.Name = "cb_align_6"
        Me.cb_align_6.Size = New System.Drawing.Size(196, 26)
        Me.cb_align_6.TabIndex = 11
        '
        'tb_text_6
        '
        Me.tb_text_6.Location = New System.Drawing.Point(10, 190)
        Me.tb_text_6.Name = "tb_text_6"
        Me.tb_text_6.Size = New System.Drawing.Size(462, 29)
        Me.tb_text_6.TabIndex = 10
        '
        'cb_align_5
        '
        Me.cb_align_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_align_5.FormattingEnabled = True
        Me.cb_align_5.Location = New System.Drawing.Point(478, 157)
        Me.cb_align_5.Name = "cb_align_5"
        Me.cb_align_5.Size = New System.Drawing.Size(196, 26)
        Me.cb_align_5.TabIndex = 9
        '
        'tb_text_5
        '
        Me.tb_text_5.Location = New System.Drawing.Point(10, 155)
        Me.tb_text_5.Name = "tb_text_5"
        Me.tb_text_5.Size = New System.Drawing.Size(462, 29)
        Me.tb_text_5.TabIndex = 8
        '
        'cb_align_14
        '
        Me.cb_align_14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_align_14.FormattingEnabled = True
        Me.cb_align_14.Location = New System.Drawing.Point(478, 472)
        Me.cb_align_14.Name = "cb_align_14"
        Me.cb_align_14.Size = New System.Drawing.Size(196, 26)
        Me.cb_align_14.TabIndex = 27
        '
        'tb_text_14
        '
        Me.tb_text_14.Location = New System.Drawing.Point(10, 470)
        Me.tb_text_14.Name = "tb_text_14"
        Me.tb_text_14.Size = New System.Drawing.Size(462, 29)
        Me.tb_text_14.TabIndex = 26
        '
        'cb_align_13
        '
        Me.cb_align_13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_align_13.FormattingEnabled = True
        Me.cb_align_13.Location = New System.Drawing.Point(478, 437)
        Me.cb_align_13.Name = "cb_align_13"
        Me.cb_align_13.Size = New System.Drawing.Size(196, 26)
        Me.cb_align_13.TabIndex = 25
        '
        'tb_text_13
        '
        Me.tb_text_13.Location = New System.Drawing.Point(10, 435)
        Me.tb_text_13.Name = "tb_text_13"
        Me.tb_text_13.Size = New System.Drawing.Size(462, 29)
        Me.tb_text_13.TabIndex = 24
        '
        'cb_align_12
        '
        Me.cb_align_12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_align_12.FormattingEnabled = True
        Me.cb_align_12.Location = New System.Drawing.Point(478, 402)
        Me.cb_align_12.Name = "cb_align_12"
        Me.cb_align_12.Size = New System.Drawing.Size(196, 26)
        Me.cb_align_12.TabIndex = 23
        '
        'tb_text_12
        '
        Me.tb_text_12.Location = New System.Drawing.Point(10, 400)
        Me.tb_text_12.Name = "tb_text_12"
        Me.tb_text_12.Size = New System.Drawing.Size(462, 29)
        Me.tb_text_12.TabIndex = 22
        '
        'cb_align_11
        '
        Me.cb_align_11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_align_11.FormattingEnabled = True
        Me.cb_align_11.Location = New System.Drawing.Point(478, 367)
        Me.cb_align_11.Name = "cb_align_11"
        Me.cb_align_11.Size = New System.Drawing.Size(196, 26)
        Me.cb_align_11.TabIndex = 21
        '
        'tb_text_11
        '
        Me.tb_text_11.Location = New System.Drawing.Point(10, 365)
        Me.tb_text_11.Name = "tb_text_11"
        Me.tb_text_11.Size = New System.Drawing.Size(462, 29)
        Me.tb_text_11.TabIndex = 20
        '
        'cb_align_10
        '
        Me.cb_align_10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_align_10.FormattingEnabled = True
        Me.cb_align_10.Location = New System.Drawing.Point(478, 332)
        Me.cb_align_10.Name = "cb_align_10"
        Me.cb_align_10.Size = New System.Drawing.Size(196, 26)
        Me.cb_align_10.TabIndex = 19
        '
        'tb_text_10
        '
        Me.tb_text_10.Location = New System.Drawing.Point(10, 330)
        Me.tb_text_10.Name = "tb_text_10"
        Me.tb_text_10.Size = New System.Drawing.Size(462, 29)
        Me.tb_text_10.TabIndex = 18
        '
        'cb_align_9
        '
        Me.cb_align_9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_align_9.FormattingEnabled = True
        Me.cb_align_9.Location = New System.Drawing.Point(478, 297)
        Me.cb_align_9.Name = "cb_align_9"
        Me.cb_align_9.Size = New System.Drawing.Size(196, 26)
        Me.cb_align_9.TabIndex = 17
        '
        'tb_text_9
        '
        Me.tb_text_9.Location = New System.Drawing.Point(10, 295)
        Me.tb_text_9.Name = "tb_text_9"
        Me.tb_text_9.Size = New System.Drawing.Size(462, 29)
        Me.tb_text_9.TabIndex = 16
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(512, 548)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(156, 36)
        Me.btnCancel.TabIndex = 28
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnConfirm
        '
        Me.btnConfirm.Location = New System.Drawing.Point(350, 548)
        Me.btnConfirm.Name = "btnConfirm"
        Me.btnConfirm.Size = New System.Drawing.Size(156, 36)
        Me.btnConfirm.TabIndex = 29
        Me.btnConfirm.Text = "Confirm"
        Me.btnConfirm.UseVisualStyleBackColor = True
        '
        'btnDefault
        '
        Me.btnDefault.Location = New System.Drawing.Point(26, 548)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(156, 36)
        Me.btnDefault.TabIndex = 31
        Me.btnDefault.Text = "Default"
        Me.btnDefault.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(188, 548)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(156, 36)
        Me.btnClear.TabIndex = 30
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'SendTextToDevice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(701, 614)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnConfirm)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.cb_align_14)
        Me.Controls.Add(Me.tb_text_14)
        Me.Controls.Add(Me.cb_align_13)
        Me.Controls.Add(Me.tb_text_13)
        Me.Controls.Add(Me.cb_align_12)
        Me.Controls.Add(Me.tb_text_12)
        Me.Controls.Add(Me.cb_align_11)
        Me.Controls.Add(Me.tb_text_11)
        Me.Controls.Add(Me.cb_align_10)
        Me.Controls.Add(Me.tb_text_10)
        Me.Controls.Add(Me.cb_align_9)
        Me.Controls.Add(Me.tb_text_9)
        Me.Controls.Add(Me.cb_align_8)
        Me.Controls.Add(Me.tb_text_8)
        Me.Controls.Add(Me.cb_align_7)
        Me.Controls.Add(Me.tb_text_7)
        Me.Controls.Add(Me.cb_align_6)
        Me.Controls.Add(Me.tb_text_6)
        Me.Controls.Add(Me.cb_align_5)
        Me.Controls.Add(Me.tb_text_5)
        Me.Controls.Add(Me.cb_align_4)
        Me.Controls.Add(Me.tb_text_4)
        Me.Controls.Add(Me.cb_align_3)
        Me.Controls.Add(Me.tb_text_3)
        Me.Controls.Add(Me.cb_align_2)
        Me.Controls.Add(Me.tb_text_2)
        Me.Controls.Add(Me.cb_align_1)
        Me.Controls.Add(Me.tb_text_1)
        Me.Name = "SendTextToDevice"
        Me.Text = "SendTextToDevice"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tb_text_1 As System.Windows.Forms.TextBox
    Friend WithEvents cb_align_1 As System.Windows.Forms.ComboBox
    Friend WithEvents cb_align_2 As System.Windows.Forms.ComboBox
    Friend WithEvents tb_text_2 As System.Windows.Forms.TextBox
    Friend WithEvents cb_align_4 As System.Windows.Forms.ComboBox
    Friend WithEvents tb_text_4 As System.Windows.Forms.TextBox
    Friend WithEvents cb_align_3 As System.Windows.Forms.ComboBox
    Friend WithEvents tb_text_3 As System.Windows.Forms.TextBox
    Friend WithEvents cb_align_8 As System.Windows.Forms.ComboBox
    Friend WithEvents tb_text_8 As System.Windows.Forms.TextBox
    Friend WithEvents cb_align_7 As System.Windows.Forms.ComboBox
    Friend WithEvents tb_text_7 As System.Windows.Forms.TextBox
    Friend WithEvents cb_align_6 As System.Windows.Forms.ComboBox
    Friend WithEvents tb_text_6 As System.Windows.Forms.TextBox
    Friend WithEvents cb_align_5 As System.Windows.Forms.ComboBox
    Friend WithEvents tb_text_5 As System.Windows.Forms.TextBox
    Friend WithEvents cb_align_14 As System.Windows.Forms.ComboBox
    Friend WithEvents tb_text_14 As System.Windows.Forms.TextBox
    Friend WithEvents cb_align_13 As System.Windows.Forms.ComboBox
    Friend WithEvents tb_text_13 As System.Windows.Forms.TextBox
    Friend WithEvents cb_align_12 As System.Windows.Forms.ComboBox
    Friend WithEvents tb_text_12 As System.Windows.Forms.TextBox
    Friend WithEvents cb_align_11 As System.Windows.Forms.ComboBox
    Friend WithEvents tb_text_11 As System.Windows.Forms.TextBox
    Friend WithEvents cb_align_10 As System.Windows.Forms.ComboBox
    Friend WithEvents tb_text_10 As System.Windows.Forms.TextBox
    Friend WithEvents cb_align_9 As System.Windows.Forms.ComboBox
    Friend WithEvents tb_text_9 As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnConfirm As System.Windows.Forms.Button
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
End Class
