' A Windows form that drives an I-8120 CAN module in a chosen slot: it initializes the module,
' sends one frame built from text boxes, and polls for a transmit timeout. The UI handlers keep
' four shared fields (Slot, Baud, t_Rtr, t_Mode), which the init and send calls read. Init must
' succeed before the send panel and the polling timer are enabled. Changing the slot or closing
' the form calls I8120_RestoreI8120 and stops the timer. Every I8120 call is wrapped in SyncLock
' Me.
Option Explicit On

Imports I8120net_PAC.I8120

Public Class Form1
    ''' <summary>
    ''' Index of the selected slot entry, passed to every I8120 call.
    ''' </summary>
    Private Slot As Byte
    ''' <summary>
    ''' Combo_Baud index plus one, so the default index 7 gives 8. Only the config call during init
    ''' reads it.
    ''' </summary>
    Private Baud As Byte
    ''' <summary>
    ''' 1 when Check_RTR is ticked, otherwise 0. It is passed to each send.
    ''' </summary>
    Private t_Rtr As Byte
    ''' <summary>
    ''' 0 for 11-bit IDs and 1 for 29-bit IDs. The send call and the ID text check both read it.
    ''' </summary>
    Private t_Mode As Byte


    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        'I8120 Close
        SyncLock Me
            I8120_RestoreI8120(Slot)
        End SyncLock
        Timer1.Enabled = False
    End Sub


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Combo_Slot.Enabled = True
        Combo_Baud.Enabled = True
        Btn_Init.Enabled = True
        Send_Panel.Enabled = False

        '設定預設值
        Combo_Slot.SelectedIndex = 0
        ' Setting the index raises Combo_Baud_SelectedIndexChanged, which already sets Baud to 8.
        ' The assignment below repeats that value.
        Combo_Baud.SelectedIndex = 7
        ID_Bit11.Checked = True
        ID_Bit29.Checked = False
        Check_RTR.Checked = False

        Slot = 0
        Baud = 8
        t_Rtr = 0
        t_Mode = 0

        Text_Len.MaxLength = 1
        Text_Len.Text = "8"
        Text_ID.MaxLength = 3
        Text_ID.Text = "7FF"
        Text_Data.MaxLength = 24
        Text_Data.Text = "11 22 33 44 55 66 77 88"
    End Sub

    Private Sub Btn_Init_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Init.Click
        Dim ErrCode As Integer
        Slot = Combo_Slot.SelectedIndex

        'I-8120 Init
        SyncLock Me
            ' The three calls run in order, and each stops at its first nonzero code. The send
            ' panel and timer are enabled only after all three return 0.
            ErrCode = I8120_Init(Slot)
        End SyncLock

        If (ErrCode <> 0) Then
            MessageBox.Show("I-8120 Init Err = " & Str(ErrCode))
            Exit Sub
        End If

        SyncLock Me
            ErrCode = I8120_HardwareReset(Slot)
        End SyncLock

        If (ErrCode <> 0) Then
            MessageBox.Show("I-8120 HardwareReset Err = " & Str(ErrCode))
            Exit Sub
        End If

        SyncLock Me
            ErrCode = I8120_ConfigWithoutStruct(Slot, &H0, &HFFFFFFFFUI, Baud, 0, 0)
        End SyncLock

        If ErrCode <> 0 Then
            MessageBox.Show("I-8120 Config Err = " & Str(ErrCode))
            Exit Sub
        End If

        Btn_Init.Enabled = False
        Send_Panel.Enabled = True
        Timer1.Enabled = True

    End Sub

    Private Sub Combo_Slot_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_Slot.SelectedIndexChanged
        ' Only a real change acts. The old slot is restored, and sending stays off until Init is
        ' pressed for the new slot.
        If Slot <> Combo_Slot.SelectedIndex Then
            'I8120 Close
            SyncLock Me
                I8120_RestoreI8120(Slot)
            End SyncLock
            Btn_Init.Enabled = True
            Send_Panel.Enabled = False
            Timer1.Enabled = False

            Slot = Combo_Slot.SelectedIndex
        End If
    End Sub

    Private Sub Combo_Baud_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_Baud.SelectedIndexChanged
        Baud = Combo_Baud.SelectedIndex + 1
    End Sub

    Private Sub Check_RTR_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Check_RTR.CheckStateChanged
        If Check_RTR.Checked = True Then
            t_Rtr = 1
        Else
            t_Rtr = 0
        End If
    End Sub

    Private Sub ID_Bit11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ID_Bit11.CheckedChanged
        If ID_Bit11.Checked = True Then
            ID_Bit29.Checked = False
            t_Mode = 0
            Text_ID.MaxLength = 3
            Text_ID.Text = "7FF"
        End If
    End Sub

    Private Sub ID_Bit29_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ID_Bit29.CheckedChanged
        If ID_Bit29.Checked = True Then
            ID_Bit11.Checked = False
            ' t_Mode changes before the text is set, because setting Text_ID.Text runs
            ' Text_ID_TextChanged. With the old mode 0, "1FFFFFFF" (536870911) would exceed 2047
            ' and be cut back to "7FF".
            t_Mode = 1
            Text_ID.MaxLength = 8
            Text_ID.Text = "1FFFFFFF"
        End If
    End Sub

    Private Sub Btn_Send_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Send.Click

        Dim Err As Integer
        Dim ByteData(8) As Byte
        Dim t_Id As Long
        Dim t_Len As Byte
        Dim t_Data As String

        ' The ID text is read as hex, so "7FF" gives 2047.
        t_Id = Val("&H" & Text_ID.Text)
        t_Len = Val(Text_Len.Text)

        '解析及設定送出資料
        ' Offsets 0, 3, 6 … 21 assume two hex digits per byte with one separator between. A
        ' shorter text is padded with spaces to 23 characters, and a missing byte reads as 0.
        t_Data = Text_Data.Text.PadRight(23)
        ByteData(0) = Val("&H" & t_Data.Substring(0, 2))
        ByteData(1) = Val("&H" & t_Data.Substring(3, 2))
        ByteData(2) = Val("&H" & t_Data.Substring(6, 2))
        ByteData(3) = Val("&H" & t_Data.Substring(9, 2))
        ByteData(4) = Val("&H" & t_Data.Substring(12, 2))
        ByteData(5) = Val("&H" & t_Data.Substring(15, 2))
        ByteData(6) = Val("&H" & t_Data.Substring(18, 2))
        ByteData(7) = Val("&H" & t_Data.Substring(21, 2))

        'I8120 傳送
        SyncLock Me
            ' t_Len is sent as typed, from 0 to 8, while all eight data bytes are always parsed.
            Err = I8120_SendWithoutStruct(Slot, t_Mode, t_Id, t_Rtr, t_Len, ByteData)
        End SyncLock

        If (Err <> 0) Then
            MessageBox.Show("I-8120 Send Message Err = " & Str(Err))
            Exit Sub
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim ErrCode As Integer
        Dim status As Byte

        SyncLock Me
            ErrCode = I8120_IsTxTimeout(Slot, status)
        End SyncLock

        If ErrCode <> 0 Then
            ' Stops polling before the box opens, so the box is not shown again on every tick.
            Timer1.Enabled = False
            MessageBox.Show("I-8120 check is Tx Timeout Err = " & Str(ErrCode))
            Exit Sub
        End If

        ' A nonzero status from the poll is shown as a timeout. Otherwise the label reads as a
        ' successful send.
        If status <> 0 Then
            Lab_Send.Text = "Timeout !"
        Else
            Lab_Send.Text = "Send OK"
        End If

    End Sub

    Private Sub Text_ID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text_ID.TextChanged
        '解析CAN ID可輸入的字數
        If t_Mode = 1 Then
            ' 536870911 is &H1FFFFFFF and 2047 is &H7FF, the largest 29-bit and 11-bit IDs. A text
            ' above the limit, or one Val reads as negative, is replaced with that maximum.
            If Val("&H" & Text_ID.Text) > 536870911 Or Val("&H" & Text_ID.Text) < 0 Then
                Text_ID.Text = "1FFFFFFF"
            End If
        Else
            If Val("&H" & Text_ID.Text) > 2047 Then
                Text_ID.Text = "7FF"
            End If
        End If
    End Sub

    Private Sub Text_Len_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text_Len.TextChanged
        ' With MaxLength 1, only "9" can exceed 8, and it becomes "8". An empty or non-numeric
        ' text reads as 0 and is kept.
        If Val(Text_Len.Text) > 8 Then
            Text_Len.Text = "8"
        End If
    End Sub
End Class
