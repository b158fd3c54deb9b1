Imports Xunit

Public Class SendMsgTests
    Inherits CardTest

    <Fact>
    Public Sub InitOpensTheCardAndStartsPolling()
        ' No other card is open when Init runs; AssertOpenedAt1000K opens slot 1 afterwards and
        ' checks that the form's card received its frame.
        Dim f = Opened(Of SendMsg.Form1)()
        Assert.False(Find(Of Button)(f, "Btn_Init").Enabled)
        Assert.True(Find(Of Panel)(f, "Send_Panel").Enabled)
        Assert.True(Pump(Function() Find(Of Label)(f, "Lab_Send").Text = "Send OK"))
        AssertOpenedAt1000K()
    End Sub

    <Fact>
    Public Sub SendPutsTheFrameOnTheBus()
        OpenCard(1)
        Dim f = Opened(Of SendMsg.Form1)()
        ' Len 3 takes only the first three of the eight data bytes. The RTR frame keeps length 2
        ' but carries no data.
        Find(Of RadioButton)(f, "ID_Bit29").Checked = True
        Find(Of TextBox)(f, "Text_ID").Text = "1ABCDEF"
        Find(Of TextBox)(f, "Text_Len").Text = "3"
        Find(Of TextBox)(f, "Text_Data").Text = "01 02 03 04 05 06 07 08"
        Click(f, "Btn_Send")
        Find(Of TextBox)(f, "Text_Len").Text = "2"
        Find(Of TextBox)(f, "Text_Data").Text = "0A 0B"
        Click(f, "Btn_Send")
        Find(Of CheckBox)(f, "Check_RTR").CheckState = CheckState.Checked
        Click(f, "Btn_Send")
        Assert.Equal({"1 1ABCDEF 0 3 01-02-03", "1 1ABCDEF 0 2 0A-0B", "1 1ABCDEF 1 2 "}, Received(1))
    End Sub

    <Fact>
    Public Sub IdAndLenKeepToTheirLimits()
        Dim f = Show(Of SendMsg.Form1)()
        Dim id = Find(Of TextBox)(f, "Text_ID")
        ' The ID field is clamped to its width: 800 becomes 7FF. Switching to 29 bits sets the
        ' field to 1FFFFFFF, and switching back sets 7FF. A length of 9 becomes 8. The form is
        ' only shown, so these limits hold before Init.
        id.Text = "800"
        Assert.Equal("7FF", id.Text)
        id.Text = "7FE"
        Assert.Equal("7FE", id.Text)
        Find(Of RadioButton)(f, "ID_Bit29").Checked = True
        Assert.Equal("1FFFFFFF", id.Text)
        id.Text = "20000000"
        Assert.Equal("1FFFFFFF", id.Text)
        id.Text = "FFFFFFFF"
        Assert.Equal("1FFFFFFF", id.Text)
        Find(Of RadioButton)(f, "ID_Bit11").Checked = True
        Assert.Equal("7FF", id.Text)
        Dim len = Find(Of TextBox)(f, "Text_Len")
        len.Text = "9"
        Assert.Equal("8", len.Text)
    End Sub

    <Fact>
    Public Sub TxStateShowsTimeoutUntilAnotherCardTakesTheFrame()
        Dim f = Opened(Of SendMsg.Form1)()
        Dim state = Find(Of Label)(f, "Lab_Send")
        ' With no other card on the bus the frame is not taken, so the state reads "Timeout !".
        ' Once slot 1 is open, the next send reads "Send OK".
        Click(f, "Btn_Send")
        Assert.True(Pump(Function() state.Text = "Timeout !"))
        OpenCard(1)
        Click(f, "Btn_Send")
        Assert.True(Pump(Function() state.Text = "Send OK"))
    End Sub
End Class
