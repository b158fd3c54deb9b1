' Drives one I-8120 CAN card from a form. Btn_Init_Click initializes, resets and configures the
' card in the chosen slot at the chosen baud code, and only then turns on the buttons and Timer1.
' The other buttons add, delete, enable and disable cyclic transmit messages on that card. The
' list box doubles as the message table: each entry's text holds the card handle, the Times count,
' an Enable or Disable flag and a Cnt field, and the handlers and Timer1_Tick parse these back.
' Every card call sits in SyncLock Me, so no two run at once under this lock.
Imports I8120net_PAC.I8120
Public Class Form1
    ''' <summary>
    ''' Index of the selected slot. Every card call targets it, and it names the card to restore
    ''' when the slot changes or the form closes.
    ''' </summary>
    Dim Slot As Byte
    Dim Baud As Byte
    ''' <summary>
    ''' Frame settings for the next added message, kept in step with their controls by the click and
    ''' selection handlers. t_CyclicCnt must equal the number of list entries, because Timer1_Tick
    ''' walks the first t_CyclicCnt items.
    ''' </summary>
    Dim t_Rtr, t_Mode, t_Dlen, t_CyclicCnt As Byte
    ''' <summary>
    ''' Six elements, indices 0 to 5. Btn_Add_Click passes element t_CyclicCnt to the card call for
    ''' the new message's handle.
    ''' </summary>
    Dim t_Handle(5) As Byte
    Private Sub Combo_Slot_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_Slot.SelectedIndexChanged
        ' Selecting the slot that is already current does nothing.
        If (Slot <> Combo_Slot.SelectedIndex) Then
            SyncLock Me
                ' The previous slot's card is restored before the switch, which drops its cyclic
                ' messages, so the list and the count are cleared too. The buttons and timer are
                ' turned off until Init is run on the new slot.
                I8120_RestoreI8120(Slot)
            End SyncLock
            List_Msg.Items.Clear()
            t_CyclicCnt = 0
            Slot = Combo_Slot.SelectedIndex
            Btn_Add.Enabled = False
            Btn_Del.Enabled = False
            Btn_Enable.Enabled = False
            Btn_Disable.Enabled = False
            Timer1.Enabled = False
        End If
    End Sub
    Private Sub Combo_Baud_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_Baud.SelectedIndexChanged
        ' Combo index 0 gives baud code 1. Form1_Load picks index 7, which gives 8, the same value
        ' it writes to Baud.
        Baud = Combo_Baud.SelectedIndex + 1
    End Sub
    Private Sub Combo_Len_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_Len.SelectedIndexChanged
        ' The combo index is the data length itself, so index 0 means a frame with no data bytes.
        t_Dlen = Combo_Len.SelectedIndex
    End Sub
    Private Sub Btn_Init_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Init.Click
        Dim ret As Integer
        SyncLock Me
            ret = I8120_Init(Slot)
        End SyncLock
        ' Any nonzero return is an error code. The sequence stops there, so the buttons and timer
        ' stay off until all three calls return 0.
        If (ret) Then
            MessageBox.Show("I-8120 Init Err = " + Str(ret))
            Exit Sub
        End If
        SyncLock Me
            ret = I8120_HardwareReset(Slot)
        End SyncLock
        If (ret) Then
            MessageBox.Show("I-8120 HardwareReset Err = " + Str(ret))
            Exit Sub
        End If
        SyncLock Me
            ret = I8120_ConfigWithoutStruct(Slot, &H0UI, &HFFFFFFFFUI, Baud, 0, 0)
        End SyncLock
        If (ret) Then
            MessageBox.Show("I-8120 HardwareReset Err = " + Str(ret))
            Exit Sub
        End If
        Btn_Add.Enabled = True
        Btn_Del.Enabled = True
        Btn_Enable.Enabled = True
        Btn_Disable.Enabled = True
        Timer1.Enabled = True
    End Sub

    Private Sub ID_Bit11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ID_Bit11.Click
        If (ID_Bit11.Checked) Then
            ID_Bit29.Checked = False
            t_Mode = 0
            ' MaxLength matches the hex digit count of the largest ID for the format: 3 for 7FF, 8
            ' for 1FFFFFFF.
            Text_ID.MaxLength = 3
            Text_ID.Text = "7FF"
        End If
    End Sub

    Private Sub ID_Bit29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ID_Bit29.Click
        If (ID_Bit29.Checked) Then
            ID_Bit11.Checked = False
            t_Mode = 1
            Text_ID.MaxLength = 8
            Text_ID.Text = "1FFFFFFF"
        End If
    End Sub
    Private Sub Check_RTR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check_RTR.Click
        If (Check_RTR.Checked) Then
            t_Rtr = 1
        Else
            t_Rtr = 0
        End If
    End Sub

    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' The card in the current slot is restored when the form closes, using the same call made
        ' before a slot change.
        SyncLock Me
            I8120_RestoreI8120(Slot)
        End SyncLock
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Btn_Add.Enabled = False
        Btn_Del.Enabled = False
        Btn_Enable.Enabled = False
        Btn_Disable.Enabled = False
        ' Setting these indexes raises the selection handlers. The slot handler sees Slot still
        ' equal to 0, so it restores no card.
        Combo_Slot.SelectedIndex = 0
        Combo_Baud.SelectedIndex = 7
        Combo_Len.SelectedIndex = 0
        Slot = 0
        Baud = 8
        t_Rtr = 0
        t_Mode = 0
        t_Dlen = 0
        t_CyclicCnt = 0
    End Sub

    Private Sub Btn_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Add.Click
        Dim ID As UInt32
        Dim Data(8) As Byte
        Dim Perio, Cnt As UInt64
        Dim ret As Integer
        Dim Str_ID, Str_Head, Str_Data As String
        Dim ID_Len As Byte
        Dim i As Integer
        Str_ID = ""
        ID_Len = Len(Text_ID.Text)
        ' Left-pads the ID with zeros to the full width of its format, so "7F" in 11-bit mode
        ' becomes "07F". No padding is added when the text is already that wide.
        If (t_Mode <> 0) Then
            For i = 1 To 8 - ID_Len
                Str_ID = "0" + Str_ID
            Next
        Else
            For i = 1 To 3 - ID_Len
                Str_ID = "0" + Str_ID
            Next
        End If
        Str_ID = Trim(Str_ID + Text_ID.Text)
        ' The trailing & makes Val read the hex text as a Long, so an eight-digit value is not
        ' taken as a negative Integer.
        ID = Val("&H" + Str_ID + "&")
        ' An empty box gives just "&H", which Val reads as 0.
        Data(0) = Val("&H" + Text_D0.Text)
        Data(1) = Val("&H" + Text_D1.Text)
        Data(2) = Val("&H" + Text_D2.Text)
        Data(3) = Val("&H" + Text_D3.Text)
        Data(4) = Val("&H" + Text_D4.Text)
        Data(5) = Val("&H" + Text_D5.Text)
        Data(6) = Val("&H" + Text_D6.Text)
        Data(7) = Val("&H" + Text_D7.Text)
        ' The card takes the period and the count as unsigned 32-bit numbers.
        If (Val(Text_Peri.Text) < 0 Or Val(Text_Peri.Text) > UInt32.MaxValue Or Val(Text_Cnt.Text) < 0 Or Val(Text_Cnt.Text) > UInt32.MaxValue) Then
            MessageBox.Show("Periode and Counter must be 0 to 4294967295")
            Exit Sub
        End If
        Perio = Val(Text_Peri.Text)
        Cnt = Val(Text_Cnt.Text)
        SyncLock Me
            ' The handle is read back from t_Handle(t_CyclicCnt) after this call to label the new
            ' list entry.
            ret = I8120_AddCyclicTxMsg(Slot, t_Mode, ID, t_Rtr, t_Dlen, Data, Perio, Cnt, t_Handle(t_CyclicCnt))
        End SyncLock
        If (ret) Then
            MessageBox.Show("I-8120 Add Cyclic Messages Err = " + Str(ret))
            Exit Sub
        End If

        Str_Data = ""
        If (t_Rtr) Then
            If (t_Mode <> 0) Then
                Str_Head = "[" + Trim(Str(t_Handle(t_CyclicCnt))) + "] 2.0B,ID=" + Str_ID + ",RTR=Y,L=" + Str(t_Dlen)
            Else
                Str_Head = "[" + Trim(Str(t_Handle(t_CyclicCnt))) + "] 2.0A,ID=" + Str_ID + ",RTR=Y,L=" + Str(t_Dlen)
            End If
        Else
            ' Only the first t_Dlen bytes are shown, each as two hex digits and a space, so &HA
            ' appears as "0A ". RTR frames list no data.
            For i = 0 To t_Dlen - 1
                If (Data(i) > 15) Then
                    Str_Data = Str_Data + Hex(Data(i)) + " "
                Else
                    Str_Data = Str_Data + "0" + Hex(Data(i)) + " "
                End If
            Next
            If (t_Dlen > 0) Then
                Str_Data = ",Data=" + Str_Data
            End If
            If (t_Mode <> 0) Then
                Str_Head = "[" + Trim(Str(t_Handle(t_CyclicCnt))) + "] 2.0B,ID=" + Str_ID + ",RTR=N,L=" + Str(t_Dlen)
            Else
                Str_Head = "[" + Trim(Str(t_Handle(t_CyclicCnt))) + "] 2.0A,ID=" + Str_ID + ",RTR=N,L=" + Str(t_Dlen)
            End If
        End If
        ' Entries start as Disable. Str gives non-negative numbers a leading space, so a count of
        ' 5 is written as "Times: 5"; the enable and timer code skip that space when parsing.
        List_Msg.Items.Add(Str_Head + Str_Data + ",Period=" + Str(Perio) + ",Times:" + Str(Cnt) + ",Disable")
        t_CyclicCnt = t_CyclicCnt + 1
    End Sub

    Private Sub Btn_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Del.Click
        Dim ret As Integer
        Dim handle As Byte
        If (t_CyclicCnt = 0) Then
            MessageBox.Show("No cyclic tramsmission message can be delete")
            Exit Sub
        End If
        ' A blank List_Msg.Text means no entry is selected, so the handler returns without a
        ' message.
        If (List_Msg.Text = "") Then
            Exit Sub
        End If
        ' Only the single character after "[" is read: the handle that the card gave for this
        ' message.
        handle = Val(List_Msg.Text.Substring(1, 1))
        ' The single digit read can only be 0 to 9. Anything above 5 lies outside the six handle
        ' positions and is ignored.
        If (handle > 5 Or handle < 0) Then
            Exit Sub
        End If

        SyncLock Me
            ret = I8120_DeleteCyclicTxMsg(Slot, handle)
        End SyncLock
        If (ret) Then
            MessageBox.Show("I-8120 Delete Cyclic Message Err = " + Str(ret))
            Exit Sub
        End If
        ' The count is lowered only after the card accepts the delete and the entry is removed,
        ' which keeps it equal to the list's item count.
        List_Msg.Items.Remove(List_Msg.SelectedItem)
        t_CyclicCnt = t_CyclicCnt - 1
    End Sub

    Private Sub Btn_Enable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Enable.Click
        Dim ret As Integer
        Dim handle As Byte
        Dim count As Long
        Dim Str_Enable As String
        If (t_CyclicCnt = 0) Then
            MessageBox.Show("No cyclic tramsmission message can be enable")
            Exit Sub
        End If
        If (List_Msg.Text = "") Then
            Exit Sub
        End If
        handle = Val(List_Msg.Text.Substring(1, 1))
        If (handle > 5 Or handle < 0) Then
            Exit Sub
        End If
        SyncLock Me
            ret = I8120_EnableCyclicTxMsg(Slot, handle)
        End SyncLock
        If (ret) Then
            MessageBox.Show("I-8120 Enable Cyclic Message Err = " + Str(ret))
            Exit Sub
        End If
        Str_Enable = List_Msg.Text
        Str_Enable = Str_Enable.Replace("Disable", "Enable")
        ' InStr is 1-based while Substring is 0-based, so the position of "Times:" plus 6 lands
        ' one character past the colon, skipping the space from Str. For "...,Times: 5,Enable"
        ' with "Times:" found at 40, the read starts at index 46 (the digit 5), and its length
        ' runs up to the comma before Enable.
        count = Val(Str_Enable.Substring(InStr(Str_Enable, "Times:") + 6, InStr(Str_Enable, ",Enable") - (InStr(Str_Enable, "Times:") + 6)))
        If (count > 0) Then
            ' A positive Times adds a Cnt field for Timer1_Tick to count down. With Times 0, no
            ' Cnt field is added and the timer leaves the entry alone.
            Str_Enable = Str_Enable + ",Cnt:" + Str(count)
        End If
        List_Msg.Items(List_Msg.SelectedIndex) = Str_Enable
    End Sub

    Private Sub Btn_Disable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Disable.Click
        Dim ret As Integer
        Dim handle As Byte
        Dim Str_Dis As String
        If (t_CyclicCnt = 0) Then
            MessageBox.Show("No cyclic tramsmission message can be disable")
            Exit Sub
        End If
        If (List_Msg.Text = "") Then
            Exit Sub
        End If
        handle = Val(List_Msg.Text.Substring(1, 1))
        If (handle > 5 Or handle < 0) Then
            Exit Sub
        End If
        SyncLock Me
            ret = I8120_DisableCyclicTxMsg(Slot, handle)
        End SyncLock
        If (ret) Then
            MessageBox.Show("I-8120 Disable Cyclic Message Err = " + Str(ret))
            Exit Sub
        End If
        Str_Dis = List_Msg.Text
        ' Any Cnt field stays in the text, but the timer only polls entries marked Enable.
        Str_Dis = Str_Dis.Replace("Enable", "Disable")
        List_Msg.Items(List_Msg.SelectedIndex) = Str_Dis
    End Sub

    Private Sub Text_ID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text_ID.TextChanged
        If (t_Mode <> 0) Then
            ' 536870911 is &H1FFFFFFF and 2047 is &H7FF, the largest 29-bit and 11-bit IDs. A
            ' larger entry is reset to that maximum, and the assignment raises this handler again,
            ' which then finds the value in range.
            If (Val("&H" + Text_ID.Text + "&") > 536870911) Then
                Text_ID.Text = "1FFFFFFF"
            End If
        Else
            If (Val("&H" + Text_ID.Text + "&") > 2047) Then
                Text_ID.Text = "7FF"
            End If
        End If
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If (t_CyclicCnt = 0) Then
            Exit Sub
        End If
        ' Each entry's handle is taken from its own text, not from its position in t_Handle.
        For index As Integer = 0 To t_CyclicCnt - 1
            Dim Strenb As String
            Dim handle As Byte
            Dim Times_Ind, Ena_Ind As Integer
            Dim ret As Integer
            Dim RestMsg As UInt32
            Dim Times As Long
            Strenb = List_Msg.Items(index).ToString
            handle = Val(Strenb.Substring(1, 1))
            If ((handle < 5) And (handle >= 0)) Then
                Ena_Ind = InStr(Strenb, ",Enable")
                If (Ena_Ind > 0) Then
                    Times_Ind = InStr(Strenb, "Times:")
                    ' Uses the same offsets as Btn_Enable_Click. Only entries marked Enable with a
                    ' positive Times are polled on the card.
                    Times = Val(Strenb.Substring(Times_Ind + 6, Ena_Ind - (Times_Ind + 6)))
                    If (Times > 0) Then
                        SyncLock Me
                            ret = I8120_CheckCyclicTxRestMsg(Slot, handle, RestMsg)
                        End SyncLock
                        If (ret = 0) Then
                            ' When no transmissions remain, the entry goes back to Disable and
                            ' everything from ",Cnt:" on is cut off. InStr gives a 1-based
                            ' position, so taking that many characters minus 1 keeps everything
                            ' before the comma.
                            If (RestMsg = 0) Then
                                Strenb = Strenb.Replace("Enable", "Disable")
                                Strenb = Strenb.Substring(0, InStr(Strenb, ",Cnt:") - 1)
                                List_Msg.Items(index) = Strenb
                            Else
                                ' Otherwise the text is kept through the character after "Cnt:",
                                ' and the remaining count from the card is appended with its own
                                ' leading space from Str.
                                Strenb = Strenb.Substring(0, InStr(Strenb, ",Cnt:") + 5) + Str(RestMsg)
                                List_Msg.Items(index) = Strenb
                            End If
                        End If

                    End If
                End If

            End If
        Next

    End Sub
End Class
