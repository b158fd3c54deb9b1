<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.Btn_Init = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Combo_Baud = New System.Windows.Forms.ComboBox()
        Me.Combo_Slot = New System.Windows.Forms.ComboBox()
        Me.List_Msg = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Lab_Overflow = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Lab_Status = New System.Windows.Forms.Label()
        Me.Btn_Pause = New System.Windows.Forms.Button()
        Me.Btn_Clear = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer()
        Me.SuspendLayout()
        '
        'Btn_Init
        '
        Me.Btn_Init.Location = New System.Drawing.Point(448, 14)
        Me.Btn_Init.Name = "Btn_Init"
        Me.Btn_Init.Size = New System.Drawing.Size(100, 23)
        Me.Btn_Init.TabIndex = 8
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
        Me.Combo_Baud.TabIndex = 6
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
        Me.Combo_Slot.TabIndex = 7
        '
        'List_Msg
        '
        Me.List_Msg.Location = New System.Drawing.Point(15, 54)
        Me.List_Msg.Name = "List_Msg"
        Me.List_Msg.Size = New System.Drawing.Size(533, 114)
        Me.List_Msg.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 171)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 21)
        Me.Label3.Text = "CAN Status:"
        '
        'Lab_Overflow
        '
        Me.Lab_Overflow.Location = New System.Drawing.Point(252, 171)
        Me.Lab_Overflow.Name = "Lab_Overflow"
        Me.Lab_Overflow.Size = New System.Drawing.Size(53, 21)
        Me.Lab_Overflow.Text = "0x00"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(180, 171)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 21)
        Me.Label5.Text = "Overflow:"
        '
        'Lab_Status
        '
        Me.Lab_Status.Location = New System.Drawing.Point(99, 171)
        Me.Lab_Status.Name = "Lab_Status"
        Me.Lab_Status.Size = New System.Drawing.Size(63, 21)
        Me.Lab_Status.Text = "0x00"
        '
        'Btn_Pause
        '
        Me.Btn_Pause.Location = New System.Drawing.Point(349, 169)
        Me.Btn_Pause.Name = "Btn_Pause"
        Me.Btn_Pause.Size = New System.Drawing.Size(100, 23)
        Me.Btn_Pause.TabIndex = 8
        Me.Btn_Pause.Text = "Pause"
        '
        'Btn_Clear
        '
        Me.Btn_Clear.Location = New System.Drawing.Point(448, 169)
        Me.Btn_Clear.Name = "Btn_Clear"
        Me.Btn_Clear.Size = New System.Drawing.Size(100, 23)
        Me.Btn_Clear.TabIndex = 8
        Me.Btn_Clear.Text = "Clear"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(557, 198)
        Me.Controls.Add(Me.Lab_Status)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Lab_Overflow)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.List_Msg)
        Me.Controls.Add(Me.Btn_Clear)
        Me.Controls.Add(Me.Btn_Pause)
        Me.Controls.Add(Me.Btn_Init)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Combo_Baud)
        Me.Controls.Add(Me.Combo_Slot)
        Me.Name = "Form1"
        Me.Text = "RecMsg"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Btn_Init As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Combo_Baud As System.Windows.Forms.ComboBox
    Friend WithEvents Combo_Slot As System.Windows.Forms.ComboBox
    Friend WithEvents List_Msg As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Lab_Overflow As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Lab_Status As System.Windows.Forms.Label
    Friend WithEvents Btn_Pause As System.Windows.Forms.Button
    Friend WithEvents Btn_Clear As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

End Class
