<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Combo_Slot = New System.Windows.Forms.ComboBox
        Me.Combo_Baud = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Btn_Init = New System.Windows.Forms.Button
        Me.Send_Panel = New System.Windows.Forms.Panel
        Me.Lab_Send = New System.Windows.Forms.Label
        Me.Btn_Send = New System.Windows.Forms.Button
        Me.Text_ID = New System.Windows.Forms.TextBox
        Me.Text_Data = New System.Windows.Forms.TextBox
        Me.Text_Len = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Check_RTR = New System.Windows.Forms.CheckBox
        Me.ID_Bit29 = New System.Windows.Forms.RadioButton
        Me.ID_Bit11 = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.Send_Panel.SuspendLayout()
        Me.SuspendLayout()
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
        Me.Combo_Slot.Location = New System.Drawing.Point(75, 12)
        Me.Combo_Slot.Name = "Combo_Slot"
        Me.Combo_Slot.Size = New System.Drawing.Size(87, 23)
        Me.Combo_Slot.TabIndex = 0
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
        Me.Combo_Baud.Location = New System.Drawing.Point(252, 12)
        Me.Combo_Baud.Name = "Combo_Baud"
        Me.Combo_Baud.Size = New System.Drawing.Size(87, 23)
        Me.Combo_Baud.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.Text = "Slot NO."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(180, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 20)
        Me.Label2.Text = "CAN Baud"
        '
        'Btn_Init
        '
        Me.Btn_Init.Location = New System.Drawing.Point(486, 12)
        Me.Btn_Init.Name = "Btn_Init"
        Me.Btn_Init.Size = New System.Drawing.Size(100, 23)
        Me.Btn_Init.TabIndex = 3
        Me.Btn_Init.Text = "I-8120W Init"
        '
        'Send_Panel
        '
        Me.Send_Panel.Controls.Add(Me.Lab_Send)
        Me.Send_Panel.Controls.Add(Me.Btn_Send)
        Me.Send_Panel.Controls.Add(Me.Text_ID)
        Me.Send_Panel.Controls.Add(Me.Text_Data)
        Me.Send_Panel.Controls.Add(Me.Text_Len)
        Me.Send_Panel.Controls.Add(Me.Label6)
        Me.Send_Panel.Controls.Add(Me.Label5)
        Me.Send_Panel.Controls.Add(Me.Label4)
        Me.Send_Panel.Controls.Add(Me.Check_RTR)
        Me.Send_Panel.Controls.Add(Me.ID_Bit29)
        Me.Send_Panel.Controls.Add(Me.ID_Bit11)
        Me.Send_Panel.Location = New System.Drawing.Point(15, 56)
        Me.Send_Panel.Name = "Send_Panel"
        Me.Send_Panel.Size = New System.Drawing.Size(574, 60)
        '
        'Lab_Send
        '
        Me.Lab_Send.Location = New System.Drawing.Point(487, 7)
        Me.Lab_Send.Name = "Lab_Send"
        Me.Lab_Send.Size = New System.Drawing.Size(74, 16)
        '
        'Btn_Send
        '
        Me.Btn_Send.Location = New System.Drawing.Point(487, 26)
        Me.Btn_Send.Name = "Btn_Send"
        Me.Btn_Send.Size = New System.Drawing.Size(84, 24)
        Me.Btn_Send.TabIndex = 3
        Me.Btn_Send.Text = "Send"
        '
        'Text_ID
        '
        Me.Text_ID.Location = New System.Drawing.Point(89, 26)
        Me.Text_ID.Name = "Text_ID"
        Me.Text_ID.Size = New System.Drawing.Size(58, 23)
        Me.Text_ID.TabIndex = 2
        '
        'Text_Data
        '
        Me.Text_Data.Location = New System.Drawing.Point(255, 27)
        Me.Text_Data.Name = "Text_Data"
        Me.Text_Data.Size = New System.Drawing.Size(213, 23)
        Me.Text_Data.TabIndex = 2
        '
        'Text_Len
        '
        Me.Text_Len.Location = New System.Drawing.Point(213, 27)
        Me.Text_Len.Name = "Text_Len"
        Me.Text_Len.Size = New System.Drawing.Size(28, 23)
        Me.Text_Len.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(265, 7)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(203, 20)
        Me.Label6.Text = "Data (Hex) (Separated by space)"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(216, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 20)
        Me.Label5.Text = "Len"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(94, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 20)
        Me.Label4.Text = "ID (Hex)"
        '
        'Check_RTR
        '
        Me.Check_RTR.Location = New System.Drawing.Point(157, 24)
        Me.Check_RTR.Name = "Check_RTR"
        Me.Check_RTR.Size = New System.Drawing.Size(53, 25)
        Me.Check_RTR.TabIndex = 1
        Me.Check_RTR.Text = "RTR"
        '
        'ID_Bit29
        '
        Me.ID_Bit29.Location = New System.Drawing.Point(5, 26)
        Me.ID_Bit29.Name = "ID_Bit29"
        Me.ID_Bit29.Size = New System.Drawing.Size(81, 24)
        Me.ID_Bit29.TabIndex = 0
        Me.ID_Bit29.TabStop = False
        Me.ID_Bit29.Text = "29 bit ID"
        '
        'ID_Bit11
        '
        Me.ID_Bit11.Checked = True
        Me.ID_Bit11.Location = New System.Drawing.Point(5, 7)
        Me.ID_Bit11.Name = "ID_Bit11"
        Me.ID_Bit11.Size = New System.Drawing.Size(81, 24)
        Me.ID_Bit11.TabIndex = 0
        Me.ID_Bit11.Text = "11 bit ID"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(28, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(118, 18)
        Me.Label3.Text = "Send CAN Message"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(597, 126)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Send_Panel)
        Me.Controls.Add(Me.Btn_Init)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Combo_Baud)
        Me.Controls.Add(Me.Combo_Slot)
        Me.Name = "Form1"
        Me.Text = "SendMsg"
        Me.Send_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Combo_Slot As System.Windows.Forms.ComboBox
    Friend WithEvents Combo_Baud As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Btn_Init As System.Windows.Forms.Button
    Friend WithEvents Send_Panel As System.Windows.Forms.Panel
    Friend WithEvents ID_Bit29 As System.Windows.Forms.RadioButton
    Friend WithEvents ID_Bit11 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Btn_Send As System.Windows.Forms.Button
    Friend WithEvents Text_ID As System.Windows.Forms.TextBox
    Friend WithEvents Text_Data As System.Windows.Forms.TextBox
    Friend WithEvents Text_Len As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Check_RTR As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Lab_Send As System.Windows.Forms.Label

End Class
