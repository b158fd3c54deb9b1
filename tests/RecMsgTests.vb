Imports System.Text.RegularExpressions
Imports Xunit

Public Class RecMsgTests
    Inherits CardTest

    <Fact>
    Public Sub InitOpensTheCardAndStartsPolling()
        ' The fact's own card on slot 1 sends the frames; the form's Init opens its card at the
        ' same rate, so the frames reach it.
        OpenCard(1)
        Dim f = Opened(Of RecMsg.Form1)()
        Assert.False(Find(Of Button)(f, "Btn_Init").Enabled)
        Assert.True(Find(Of Button)(f, "Btn_Pause").Enabled)
        Assert.True(Find(Of Button)(f, "Btn_Clear").Enabled)
        Send(1, 0, &H12, 0)
        ' Pump gives up after ten seconds, so the frame must reach the list through the form's
        ' polling timer within that time.
        Assert.True(Pump(Function() Find(Of ListBox)(f, "List_Msg").Items.Count = 1))
    End Sub

    <Fact>
    Public Sub EachFrameIsListedWithItsKindIdRtrLengthDataAndTime()
        OpenCard(1)
        Dim f = Opened(Of RecMsg.Form1)()
        Dim list = Find(Of ListBox)(f, "List_Msg")
        ' Mode 0 frames list as "2.0A" with 3 hex digits of ID, and mode 1 frames as "2.0B" with
        ' 8. Frames with RTR set list no data bytes, even with a length of 2 or 8.
        Send(1, 0, &H1A, 0, &H1, &HAB)
        Send(1, 1, &H1A, 0)
        Send(1, 0, &H7FF, 1, 0, 0)
        Send(1, 1, &H1ABCDEF, 1, 0, 0, 0, 0, 0, 0, 0, 0)
        Assert.True(Pump(Function() list.Items.Count = 4))
        Dim lines = list.Items.Cast(Of String)().ToArray()
        ' Every line must end in a number; it is stripped before the comparison because its value
        ' differs from run to run.
        Assert.All(lines, Sub(line) Assert.Matches(" \d+$", line))
        Assert.Equal({"000 2.0A         01A N  2 01 AB ",
                      "001 2.0B 0000001A N  0 ",
                      "002 2.0A         7FF Y  2 ",
                      "003 2.0B 01ABCDEF Y  8 "}, lines.Select(Function(line) Regex.Replace(line, " \d+$", "")))
    End Sub

    <Fact>
    Public Sub FramesLostToAFullBufferShowInTheStatusAndOverflow()
        OpenCard(1)
        Dim f = Opened(Of RecMsg.Form1)()
        Dim status = Find(Of Label)(f, "Lab_Status")
        Dim overflow = Find(Of Label)(f, "Lab_Overflow")
        Dim shown As New List(Of String)
        AddHandler status.TextChanged, Sub() shown.Add("status " & status.Text)
        AddHandler overflow.TextChanged, Sub() shown.Add("overflow " & overflow.Text)
        ' 300 frames are sent with no pause between them, faster than the form reads them, so the
        ' card's receive buffer fills and frames are lost.
        For i = 1 To 300
            Send(1, 0, &H12, 0)
        Next
        ' The overflow label must reach 0x01 and the status label must show 0x03 on the way. One
        ' more frame after the backlog is read should bring overflow back to 0x00 and status to
        ' 0x01.
        Assert.True(Pump(Function() shown.Contains("overflow 0x01")))
        Assert.Contains("status 0x03", shown)
        Send(1, 0, &H12, 0)
        Assert.True(Pump(Function() overflow.Text = "0x00" AndAlso shown.Contains("status 0x01")))
    End Sub

    <Fact>
    Public Sub TheListStartsAgainAfter1000Lines()
        OpenCard(1)
        Dim f = Opened(Of RecMsg.Form1)()
        Dim list = Find(Of ListBox)(f, "List_Msg")
        ' Three batches of 250 frames bring the list to 750 lines, each batch awaited so the count
        ' is exact. 251 more make 1001, so the list must start again and hold 1 line numbered 000.
        For batch = 1 To 3
            Dim lines = 250 * batch
            For i = 1 To 250
                Send(1, 0, &H12, 0)
            Next
            Assert.True(Pump(Function() list.Items.Count = lines))
        Next
        For i = 1 To 251
            Send(1, 0, &H12, 0)
        Next
        Assert.True(Pump(Function() list.Items.Count = 1))
        Assert.StartsWith("000 ", CStr(list.Items(0)))
    End Sub

    <Fact>
    Public Sub PauseStopsTheListGoStartsItAgainAndClearEmptiesIt()
        OpenCard(1)
        Dim f = Opened(Of RecMsg.Form1)()
        Dim list = Find(Of ListBox)(f, "List_Msg")
        Dim pause = Find(Of Button)(f, "Btn_Pause")
        pause.PerformClick()
        Assert.Equal("Go", pause.Text)
        Send(1, 0, &H12, 0)
        ' While paused, the frame stays on the card. After Go it is listed, so pausing only delays
        ' reading frames and does not drop them.
        Pump(200)
        Assert.Equal(0, list.Items.Count)
        pause.PerformClick()
        Assert.Equal("Pause", pause.Text)
        Assert.True(Pump(Function() list.Items.Count = 1))
        ' Clear must also reset the numbering, since the next frame is listed as 000.
        Click(f, "Btn_Clear")
        Assert.Equal(0, list.Items.Count)
        Send(1, 0, &H12, 0)
        Assert.True(Pump(Function() list.Items.Count = 1))
        Assert.StartsWith("000 ", CStr(list.Items(0)))
    End Sub
End Class
