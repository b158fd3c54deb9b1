<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Btn_Init = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Combo_Baud = New System.Windows.Forms.ComboBox
        Me.Combo_Slot = New System.Windows.Forms.ComboBox
        Me.Text_ID = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Check_RTR = New System.Windows.Forms.CheckBox
        Me.ID_Bit29 = New System.Windows.Forms.RadioButton
        Me.ID_Bit11 = New System.Windows.Forms.RadioButton
        Me.Combo_Len = New System.Windows.Forms.ComboBox
        Me.Text_D0 = New System.Windows.Forms.TextBox
        Me.Text_D1 = New System.Windows.Forms.TextBox
        Me.Text_D2 = New System.Windows.Forms.TextBox
        Me.Text_D3 = New System.Windows.Forms.TextBox
        Me.Text_D7 = New System.Windows.Forms.TextBox
        Me.Text_D6 = New System.Windows.Forms.TextBox
        Me.Text_D5 = New System.Windows.Forms.TextBox
        Me.Text_D4 = New System.Windows.Forms.TextBox
        Me.Text_Peri = New System.Windows.Forms.TextBox
        Me.Text_Cnt = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.List_Msg = New System.Windows.Forms.ListBox
        Me.Btn_Add = New System.Windows.Forms.Button
        Me.Btn_Del = New System.Windows.Forms.Button
        Me.Btn_Enable = New System.Windows.Forms.Button
        Me.Btn_Disable = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.SuspendLayout()
        '
        'Btn_Init
        '
        Me.Btn_Init.Location = New System.Drawing.Point(542, 17)
        Me.Btn_Init.Name = "Btn_Init"
        Me.Btn_Init.Size = New System.Drawing.Size(100, 23)
        Me.Btn_Init.TabIndex = 13
        Me.Btn_Init.Text = "I-8120W Init"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(180, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 20)
        Me.Label2.Text = "CAN Baud"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.Text = "Slot NO."
        '
        'Combo_Baud
        '
        Me.Combo_Baud.Items.Add("    10K bps")
        Me.Combo_Baud.Items.Add("    20K bps")
        Me.Combo_Baud.Items.Add("    50K bps")
        Me.Combo_Baud.Items.Add("  125K bps")
        Me.Combo_Baud.Items.Add("  250K bps")
        Me.Combo_Baud.Items.Add("  500K bps")
        Me.Combo_Baud.Items.Add("  800K bps")
        Me.Combo_Baud.Items.Add("1000K bps")
        Me.Combo_Baud.Location = New System.Drawing.Point(252, 14)
        Me.Combo_Baud.Name = "Combo_Baud"
        Me.Combo_Baud.Size = New System.Drawing.Size(87, 23)
        Me.Combo_Baud.TabIndex = 11
        '
        'Combo_Slot
        '
        Me.Combo_Slot.Items.Add("Slot 0")
        Me.Combo_Slot.Items.Add("Slot 1")
        Me.Combo_Slot.Items.Add("Slot 2")
        Me.Combo_Slot.Items.Add("Slot 3")
        Me.Combo_Slot.Items.Add("Slot 4")
        Me.Combo_Slot.Items.Add("Slot 5")
        Me.Combo_Slot.Items.Add("Slot 6")
        Me.Combo_Slot.Items.Add("Slot 7")
        Me.Combo_Slot.Location = New System.Drawing.Point(75, 14)
        Me.Combo_Slot.Name = "Combo_Slot"
        Me.Combo_Slot.Size = New System.Drawing.Size(87, 23)
        Me.Combo_Slot.TabIndex = 12
        '
        'Text_ID
        '
        Me.Text_ID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Text_ID.Location = New System.Drawing.Point(88, 66)
        Me.Text_ID.Name = "Text_ID"
        Me.Text_ID.Size = New System.Drawing.Size(64, 23)
        Me.Text_ID.TabIndex = 22
        Me.Text_ID.Text = "7FF"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(219, 47)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 20)
        Me.Label5.Text = "Len"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(99, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 20)
        Me.Label4.Text = "Msg ID"
        '
        'Check_RTR
        '
        Me.Check_RTR.Location = New System.Drawing.Point(156, 64)
        Me.Check_RTR.Name = "Check_RTR"
        Me.Check_RTR.Size = New System.Drawing.Size(53, 25)
        Me.Check_RTR.TabIndex = 20
        Me.Check_RTR.Text = "RTR"
        '
        'ID_Bit29
        '
        Me.ID_Bit29.Location = New System.Drawing.Point(10, 66)
        Me.ID_Bit29.Name = "ID_Bit29"
        Me.ID_Bit29.Size = New System.Drawing.Size(81, 24)
        Me.ID_Bit29.TabIndex = 18
        Me.ID_Bit29.TabStop = False
        Me.ID_Bit29.Text = "29 bit ID"
        '
        'ID_Bit11
        '
        Me.ID_Bit11.Checked = True
        Me.ID_Bit11.Location = New System.Drawing.Point(10, 47)
        Me.ID_Bit11.Name = "ID_Bit11"
        Me.ID_Bit11.Size = New System.Drawing.Size(81, 24)
        Me.ID_Bit11.TabIndex = 19
        Me.ID_Bit11.Text = "11 bit ID"
        '
        'Combo_Len
        '
        Me.Combo_Len.Items.Add("0")
        Me.Combo_Len.Items.Add("1")
        Me.Combo_Len.Items.Add("2")
        Me.Combo_Len.Items.Add("3")
        Me.Combo_Len.Items.Add("4")
        Me.Combo_Len.Items.Add("5")
        Me.Combo_Len.Items.Add("6")
        Me.Combo_Len.Items.Add("7")
        Me.Combo_Len.Items.Add("8")
        Me.Combo_Len.Location = New System.Drawing.Point(211, 64)
        Me.Combo_Len.Name = "Combo_Len"
        Me.Combo_Len.Size = New System.Drawing.Size(44, 23)
        Me.Combo_Len.TabIndex = 26
        '
        'Text_D0
        '
        Me.Text_D0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Text_D0.Location = New System.Drawing.Point(260, 64)
        Me.Text_D0.MaxLength = 2
        Me.Text_D0.Name = "Text_D0"
        Me.Text_D0.Size = New System.Drawing.Size(23, 23)
        Me.Text_D0.TabIndex = 27
        Me.Text_D0.Text = "FF"
        '
        'Text_D1
        '
        Me.Text_D1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Text_D1.Location = New System.Drawing.Point(286, 64)
        Me.Text_D1.MaxLength = 2
        Me.Text_D1.Name = "Text_D1"
        Me.Text_D1.Size = New System.Drawing.Size(23, 23)
        Me.Text_D1.TabIndex = 28
        Me.Text_D1.Text = "FF"
        '
        'Text_D2
        '
        Me.Text_D2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Text_D2.Location = New System.Drawing.Point(312, 64)
        Me.Text_D2.MaxLength = 2
        Me.Text_D2.Name = "Text_D2"
        Me.Text_D2.Size = New System.Drawing.Size(23, 23)
        Me.Text_D2.TabIndex = 29
        Me.Text_D2.Text = "FF"
        '
        'Text_D3
        '
        Me.Text_D3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Text_D3.Location = New System.Drawing.Point(338, 64)
        Me.Text_D3.MaxLength = 2
        Me.Text_D3.Name = "Text_D3"
        Me.Text_D3.Size = New System.Drawing.Size(23, 23)
        Me.Text_D3.TabIndex = 30
        Me.Text_D3.Text = "FF"
        '
        'Text_D7
        '
        Me.Text_D7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Text_D7.Location = New System.Drawing.Point(442, 64)
        Me.Text_D7.MaxLength = 2
        Me.Text_D7.Name = "Text_D7"
        Me.Text_D7.Size = New System.Drawing.Size(23, 23)
        Me.Text_D7.TabIndex = 34
        Me.Text_D7.Text = "FF"
        '
        'Text_D6
        '
        Me.Text_D6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Text_D6.Location = New System.Drawing.Point(416, 64)
        Me.Text_D6.MaxLength = 2
        Me.Text_D6.Name = "Text_D6"
        Me.Text_D6.Size = New System.Drawing.Size(23, 23)
        Me.Text_D6.TabIndex = 33
        Me.Text_D6.Text = "FF"
        '
        'Text_D5
        '
        Me.Text_D5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Text_D5.Location = New System.Drawing.Point(390, 64)
        Me.Text_D5.MaxLength = 2
        Me.Text_D5.Name = "Text_D5"
        Me.Text_D5.Size = New System.Drawing.Size(23, 23)
        Me.Text_D5.TabIndex = 32
        Me.Text_D5.Text = "FF"
        '
        'Text_D4
        '
        Me.Text_D4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Text_D4.Location = New System.Drawing.Point(364, 64)
        Me.Text_D4.MaxLength = 2
        Me.Text_D4.Name = "Text_D4"
        Me.Text_D4.Size = New System.Drawing.Size(23, 23)
        Me.Text_D4.TabIndex = 31
        Me.Text_D4.Text = "FF"
        '
        'Text_Peri
        '
        Me.Text_Peri.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Text_Peri.Location = New System.Drawing.Point(470, 64)
        Me.Text_Peri.Name = "Text_Peri"
        Me.Text_Peri.Size = New System.Drawing.Size(97, 23)
        Me.Text_Peri.TabIndex = 35
        Me.Text_Peri.Text = "10000"
        '
        'Text_Cnt
        '
        Me.Text_Cnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Text_Cnt.Location = New System.Drawing.Point(574, 64)
        Me.Text_Cnt.Name = "Text_Cnt"
        Me.Text_Cnt.Size = New System.Drawing.Size(68, 23)
        Me.Text_Cnt.TabIndex = 36
        Me.Text_Cnt.Text = "0"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(261, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(22, 21)
        Me.Label3.Text = "D0"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(287, 45)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(22, 21)
        Me.Label6.Text = "D1"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(313, 45)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(22, 21)
        Me.Label7.Text = "D2"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(339, 45)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(22, 21)
        Me.Label8.Text = "D3"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(365, 45)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(22, 21)
        Me.Label9.Text = "D4"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(443, 45)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(22, 21)
        Me.Label10.Text = "D7"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(417, 45)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(22, 21)
        Me.Label11.Text = "D6"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(391, 45)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(22, 21)
        Me.Label12.Text = "D5"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(472, 46)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(97, 16)
        Me.Label13.Text = "Periode(0.1ms)"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(581, 46)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 17)
        Me.Label14.Text = "Counter"
        '
        'List_Msg
        '
        Me.List_Msg.Location = New System.Drawing.Point(10, 93)
        Me.List_Msg.Name = "List_Msg"
        Me.List_Msg.Size = New System.Drawing.Size(632, 130)
        Me.List_Msg.TabIndex = 41
        '
        'Btn_Add
        '
        Me.Btn_Add.Location = New System.Drawing.Point(264, 229)
        Me.Btn_Add.Name = "Btn_Add"
        Me.Btn_Add.Size = New System.Drawing.Size(90, 22)
        Me.Btn_Add.TabIndex = 42
        Me.Btn_Add.Text = "Add"
        '
        'Btn_Del
        '
        Me.Btn_Del.Location = New System.Drawing.Point(360, 229)
        Me.Btn_Del.Name = "Btn_Del"
        Me.Btn_Del.Size = New System.Drawing.Size(90, 22)
        Me.Btn_Del.TabIndex = 42
        Me.Btn_Del.Text = "Delete"
        '
        'Btn_Enable
        '
        Me.Btn_Enable.Location = New System.Drawing.Point(456, 229)
        Me.Btn_Enable.Name = "Btn_Enable"
        Me.Btn_Enable.Size = New System.Drawing.Size(90, 22)
        Me.Btn_Enable.TabIndex = 42
        Me.Btn_Enable.Text = "Enable"
        '
        'Btn_Disable
        '
        Me.Btn_Disable.Location = New System.Drawing.Point(552, 229)
        Me.Btn_Disable.Name = "Btn_Disable"
        Me.Btn_Disable.Size = New System.Drawing.Size(90, 22)
        Me.Btn_Disable.TabIndex = 42
        Me.Btn_Disable.Text = "Disable"
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(650, 259)
        Me.Controls.Add(Me.Btn_Disable)
        Me.Controls.Add(Me.Btn_Enable)
        Me.Controls.Add(Me.Btn_Del)
        Me.Controls.Add(Me.Btn_Add)
        Me.Controls.Add(Me.List_Msg)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Text_Cnt)
        Me.Controls.Add(Me.Text_Peri)
        Me.Controls.Add(Me.Text_D7)
        Me.Controls.Add(Me.Text_D6)
        Me.Controls.Add(Me.Text_D5)
        Me.Controls.Add(Me.Text_D4)
        Me.Controls.Add(Me.Text_D3)
        Me.Controls.Add(Me.Text_D2)
        Me.Controls.Add(Me.Text_D1)
        Me.Controls.Add(Me.Text_D0)
        Me.Controls.Add(Me.Combo_Len)
        Me.Controls.Add(Me.Text_ID)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Check_RTR)
        Me.Controls.Add(Me.ID_Bit29)
        Me.Controls.Add(Me.ID_Bit11)
        Me.Controls.Add(Me.Btn_Init)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Combo_Baud)
        Me.Controls.Add(Me.Combo_Slot)
        Me.Name = "Form1"
        Me.Text = "SendCyclicMsg"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Btn_Init As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Combo_Baud As System.Windows.Forms.ComboBox
    Friend WithEvents Combo_Slot As System.Windows.Forms.ComboBox
    Friend WithEvents Text_ID As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Check_RTR As System.Windows.Forms.CheckBox
    Friend WithEvents ID_Bit29 As System.Windows.Forms.RadioButton
    Friend WithEvents ID_Bit11 As System.Windows.Forms.RadioButton
    Friend WithEvents Combo_Len As System.Windows.Forms.ComboBox
    Friend WithEvents Text_D0 As System.Windows.Forms.TextBox
    Friend WithEvents Text_D1 As System.Windows.Forms.TextBox
    Friend WithEvents Text_D2 As System.Windows.Forms.TextBox
    Friend WithEvents Text_D3 As System.Windows.Forms.TextBox
    Friend WithEvents Text_D7 As System.Windows.Forms.TextBox
    Friend WithEvents Text_D6 As System.Windows.Forms.TextBox
    Friend WithEvents Text_D5 As System.Windows.Forms.TextBox
    Friend WithEvents Text_D4 As System.Windows.Forms.TextBox
    Friend WithEvents Text_Peri As System.Windows.Forms.TextBox
    Friend WithEvents Text_Cnt As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents List_Msg As System.Windows.Forms.ListBox
    Friend WithEvents Btn_Add As System.Windows.Forms.Button
    Friend WithEvents Btn_Del As System.Windows.Forms.Button
    Friend WithEvents Btn_Enable As System.Windows.Forms.Button
    Friend WithEvents Btn_Disable As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

End Class
