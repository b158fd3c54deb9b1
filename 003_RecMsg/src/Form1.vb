' Initializes a CAN interface in a chosen slot through the I8120 library, then polls it from a
' timer and lists each received frame as a text line in a list box. Init runs the init, hardware
' reset and configuration calls in that order and starts Timer1 only when all three succeed. Each
' tick reads the module status, then the pending frame count, then reads that many frames. Slot,
' TimerEnable and LineCnt are shared by all the handlers, and every library call is wrapped in
' SyncLock Me.
Imports I8120net_PAC


Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub


    Public Shared Sub Main()
        Application.Run(Form1)
    End Sub

#End Region
    ''' <summary>
    ''' The list is cleared when LineCnt reaches this value, so it holds at most 1000 received lines
    ''' before numbering restarts at 000.
    ''' </summary>
    Const MAX_LINE As Integer = 1000

    ''' <summary>
    ''' Slot is passed to every library call. It keeps the last slot used, so a slot change can
    ''' restore that slot before switching.
    ''' </summary>
    Private Slot As Byte
    ''' <summary>
    ''' Baud holds the Combo_Baud index plus one and is passed to the configuration call.
    ''' </summary>
    Private Baud As Byte
    ''' <summary>
    ''' TimerEnable is set to 1 or 0 alongside Timer1.Enabled, and the Pause button reads it to
    ''' decide which way to toggle.
    ''' </summary>
    Private TimerEnable As Byte
    Private LineCnt As Integer


    Private Sub Combo_Slot_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_Slot.SelectedIndexChanged
        ' Nothing happens when the same slot is picked again. Otherwise the old slot is restored,
        ' polling stops and the buttons force a new Init.
        If Slot <> Combo_Slot.SelectedIndex Then
            SyncLock Me
                I8120.I8120_RestoreI8120(Slot)
            End SyncLock

            Btn_Init.Enabled = True
            Btn_Pause.Enabled = False
            Btn_Clear.Enabled = False

            Timer1.Enabled = False
            TimerEnable = 0
            Slot = Combo_Slot.SelectedIndex
        End If
    End Sub

    Private Sub Combo_Baud_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_Baud.SelectedIndexChanged
        ' Combo_Baud index 7 gives Baud 8, which matches the defaults set in Form1_Load.
        Baud = Combo_Baud.SelectedIndex + 1
    End Sub

    Private Sub Btn_Init_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Init.Click
        Dim ErrCode As Integer

        ' The slot is read from the combo again, so the calls below always target the visible
        ' selection.
        Slot = Combo_Slot.SelectedIndex

        SyncLock Me
            ErrCode = I8120.I8120_Init(Slot)
        End SyncLock

        ' Any nonzero code aborts before the buttons and the timer change, so a failed step leaves
        ' polling off and Init still enabled.
        If ErrCode <> 0 Then
            MessageBox.Show("I-8120 Init Err = " & Str(ErrCode))
            Exit Sub
        End If


        SyncLock Me
            ErrCode = I8120.I8120_HardwareReset(Slot)
        End SyncLock

        If ErrCode <> 0 Then
            MessageBox.Show("I-8120 HardwareReset Err = " & Str(ErrCode))
            Exit Sub
        End If


        'Config I-8120
        SyncLock Me
            ErrCode = I8120.I8120_ConfigWithoutStruct(Slot, 0, &HFFFFFFFFUI, Baud, 0, 0)
        End SyncLock


        If ErrCode <> 0 Then
            MessageBox.Show("I-8120 HardwareReset Err = " & Str(ErrCode))
            Exit Sub
        End If

        Btn_Init.Enabled = False
        Btn_Pause.Enabled = True
        Btn_Clear.Enabled = True

        Timer1.Enabled = True
        TimerEnable = 1

        ' Line numbering restarts at 000 but entries already in the list are kept.
        LineCnt = 0
    End Sub

    Private Sub Form1_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' The slot is restored on close, and the timer is stopped afterwards.
        SyncLock Me
            I8120.I8120_RestoreI8120(Slot)
        End SyncLock
        Timer1.Enabled = False
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Btn_Init.Enabled = True
        Btn_Pause.Enabled = False
        Btn_Clear.Enabled = False

        ' Index 7 and Baud 8 must stay in step because Combo_Baud_SelectedIndexChanged computes
        ' Baud as index plus one.
        Combo_Slot.SelectedIndex = 0
        Combo_Baud.SelectedIndex = 7
        Slot = 0
        Baud = 8
    End Sub

    Private Sub Btn_Pause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Pause.Click
        ' The button label shows the action the next click will take.
        If TimerEnable = 1 Then
            TimerEnable = 0
            Timer1.Enabled = False
            Btn_Pause.Text = "Go"
        Else
            TimerEnable = 1
            Timer1.Enabled = True
            Btn_Pause.Text = "Pause"
        End If
    End Sub

    Private Sub Btn_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Clear.Click
        List_Msg.Items.Clear()
        LineCnt = 0
    End Sub

    ''' <summary>
    ''' On a status or count error the tick stops polling, shows the code and exits without reading
    ''' frames.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim RxMsgCount As Integer
        Dim MsgCount As Integer
        Dim IdLen As Byte
        Dim id As Long
        Dim Time As Long
        Dim ext As Byte
        Dim rtr As Byte
        Dim FrameLen As Byte
        Dim Frame(8) As Byte
        Dim IdStr As String
        Dim FrameStr As String
        Dim i, ErrCode As Integer
        Dim Status As Byte
        Dim Overflow As Byte
        Dim timeMs As Long
        Dim timeStamp As Long

        SyncLock Me
            ErrCode = I8120.I8120_Status(Slot, Status)
        End SyncLock

        If ErrCode <> 0 Then
            Timer1.Enabled = False
            TimerEnable = 0
            MessageBox.Show("Get Status Error = " & Str(ErrCode))

            Exit Sub
        End If
        '---------------------------get I-8120 rx conunt----------------------
        SyncLock Me

            ErrCode = I8120.I8120_RxMsgCount(Slot, RxMsgCount)
        End SyncLock

        If ErrCode <> 0 Then
            Timer1.Enabled = False
            TimerEnable = 0
            MessageBox.Show("Get Message count Error = " & Str(ErrCode))
            Exit Sub
        End If

        If RxMsgCount <> 0 Then
            ' RxMsgCount is read once, so frames that arrive during this loop are picked up on a
            ' later tick.
            For MsgCount = 0 To RxMsgCount - 1

                SyncLock Me
                    ErrCode = I8120.I8120_ReceiveWithoutStruct(Slot, ext, id, rtr, FrameLen, Frame, Time, timeMs)
                End SyncLock
                If ErrCode <> 0 Then
                    ' A full buffer (error 22) sets overflow bit 0 and the loop carries on, and
                    ' the next frame read cleanly clears it again. Overflow starts at 0 on every
                    ' tick, so the label only reflects the current tick.
                    If ErrCode = I8120.I8120_SoftBufferIsFull Then
                        Overflow = Overflow Or &H1
                    Else
                        Timer1.Enabled = False
                        TimerEnable = 0
                        MessageBox.Show("Get Message count Error = " & Str(ErrCode))
                        Exit Sub
                    End If

                Else
                    Overflow = Overflow And &HFE

                    ' The timestamp is Time shifted into the high 32 bits plus timeMs. For
                    ' example, Time 1 and timeMs 5 give 4294967296 + 5 = 4294967301.
                    timeStamp = Time
                    timeStamp = timeStamp * &H100000000
                    timeStamp = timeStamp + timeMs

                    ' IdLen is the number of hex digits in id and sets the zero padding: id &H1A
                    ' gives IdLen 2, which pads to "01A" for 2.0A or "0000001A" for 2.0B. When
                    ' IdLen is already at the width, the padding loop does not run.
                    IdLen = Hex(id).Length()

                    IdStr = ""

                    ' Remote (rtr) frames are listed with "Y", the length and the timestamp. Data
                    ' frames get "N" and their bytes as hex.
                    If rtr <> 0 Then
                        If ext <> 0 Then
                            For i = 1 To 8 - IdLen
                                IdStr = IdStr & "0"
                            Next i
                            IdStr = IdStr & Hex(id)
                            List_Msg.Items.Add((Strings.Format(LineCnt, "000") & " 2.0B " & IdStr & " Y " & Str(FrameLen) & " " & Str(timeStamp)))
                        Else
                            ' Eight spaces come before a standard ID so that its three hex digits
                            ' end in the same column as an eight-digit extended ID.
                            IdStr = "        "
                            For i = 1 To 3 - IdLen
                                IdStr = IdStr & "0"
                            Next i
                            IdStr = IdStr & Hex(id)
                            List_Msg.Items.Add((Strings.Format(LineCnt, "000") & " 2.0A " & IdStr & " Y " & Str(FrameLen) & " " & Str(timeStamp)))
                        End If
                    Else
                        ' data bytes in hex
                        FrameStr = " "
                        ' When FrameLen is 0 the loop does not run and FrameStr stays a single
                        ' space. Bytes below &H10 get a leading zero, so 5 prints as "05".
                        For i = 0 To FrameLen - 1
                            If Frame(i) > &HF Then
                                FrameStr = FrameStr & Hex(Frame(i)) & " "
                            Else
                                FrameStr = FrameStr & "0" & Hex(Frame(i)) & " "
                            End If
                        Next i

                        If ext <> 0 Then
                            For i = 1 To 8 - IdLen
                                IdStr = IdStr & "0"
                            Next i
                            IdStr = IdStr & Hex(id)
                            List_Msg.Items.Add((Strings.Format(LineCnt, "000") & " 2.0B " & IdStr & " N " & Str(FrameLen) & FrameStr & Str(timeStamp)))
                        Else
                            IdStr = "        "
                            For i = 1 To 3 - IdLen
                                IdStr = IdStr & "0"
                            Next i
                            IdStr = IdStr & Hex(id)
                            List_Msg.Items.Add((Strings.Format(LineCnt, "000") & " 2.0A " & IdStr & " N " & Str(FrameLen) & FrameStr & Str(timeStamp)))
                        End If
                    End If
                    ' The newest line is selected so that the list box scrolls it into view. This
                    ' relies on LineCnt being equal to the item count.
                    List_Msg.SelectedIndex = LineCnt
                    LineCnt = LineCnt + 1
                End If

                ' The check runs on every iteration, including failed reads, and clears the list
                ' as soon as the 1000th line is added.
                If LineCnt = MAX_LINE Then
                    List_Msg.Items.Clear()
                    LineCnt = 0
                End If
            Next MsgCount
        End If

        ' Status prints as two hex digits, for example &H5 becomes "0x05" and &H1A becomes "0x1A".
        If Status > &HF Then
            Lab_Status.Text = "0x"
        Else
            Lab_Status.Text = "0x0"
        End If
        Lab_Status.Text = Lab_Status.Text & Hex(Status)
        ' Overflow is only ever 0 or 1 here, so the label shows "0x00" or "0x01".
        Lab_Overflow.Text = "0x0" & Hex(Overflow)
    End Sub

End Class
