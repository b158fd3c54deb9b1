Imports I8120net_PAC
Imports Xunit

Public Class SendCyclicMsgTests
    Inherits CardTest

    ''' <summary>Fills in a frame of Len 1 with D0 = id and adds it.</summary>
    Private Shared Sub Add(f As Form, id As String, period As String, count As String)
        Find(Of TextBox)(f, "Text_ID").Text = id
        Pick(f, "Combo_Len", 1)
        Find(Of TextBox)(f, "Text_D0").Text = id
        Find(Of TextBox)(f, "Text_Peri").Text = period
        Find(Of TextBox)(f, "Text_Cnt").Text = count
        Click(f, "Btn_Add")
    End Sub

    <Fact>
    Public Sub InitOpensTheCardAndEnablesTheButtons()
        Dim f = Opened(Of SendCyclicMsg.Form1)()
        For Each name In {"Btn_Add", "Btn_Del", "Btn_Enable", "Btn_Disable"}
            Assert.True(Find(Of Button)(f, name).Enabled)
        Next
        AssertOpenedAt1000K()
    End Sub

    <Fact>
    Public Sub AddSchedulesTheFrameDisabledAndListsIt()
        OpenCard(1)
        Dim f = Opened(Of SendCyclicMsg.Form1)()
        ' The second Add reuses every field and only switches to a 29-bit ID.
        Find(Of TextBox)(f, "Text_ID").Text = "7F"
        Pick(f, "Combo_Len", 2)
        Find(Of TextBox)(f, "Text_D0").Text = "1"
        Find(Of TextBox)(f, "Text_D1").Text = "AB"
        Find(Of TextBox)(f, "Text_Peri").Text = "100"
        Find(Of TextBox)(f, "Text_Cnt").Text = "3"
        Click(f, "Btn_Add")
        Find(Of RadioButton)(f, "ID_Bit29").PerformClick()
        Find(Of TextBox)(f, "Text_ID").Text = "1ABC"
        Click(f, "Btn_Add")
        Dim list = Find(Of ListBox)(f, "List_Msg")
        ' The 11-bit ID is padded to 3 hex digits and the 29-bit ID to 8. Both frames are added in
        ' the Disable state.
        Assert.Equal({"[0] 2.0A,ID=07F,RTR=N,L= 2,Data=01 AB ,Period= 100,Times: 3,Disable",
                      "[1] 2.0B,ID=00001ABC,RTR=N,L= 2,Data=01 AB ,Period= 100,Times: 3,Disable"}, list.Items.Cast(Of String)())
        Dim rest As UInteger
        ' A 0 return for card index 1 shows that the card holds the second frame. The empty
        ' receive after 100 ms shows that added frames do not send until they are enabled.
        Assert.Equal(0, I8120.I8120_CheckCyclicTxRestMsg(0, 1, rest))
        Pump(100)
        Assert.Empty(Received(1))
    End Sub

    <Fact>
    Public Sub TheCardHoldsFiveFramesAndRefusesASixth()
        Dim f = Opened(Of SendCyclicMsg.Form1)()
        ' Five adds fill the card. The sixth is refused with a box, and the list keeps only [0] to
        ' [4].
        For i = 1 To 5
            Add(f, CStr(i), "100", "0")
        Next
        Assert.Equal("I-8120 Add Cyclic Messages Err =  24", ClickForBox(f, "Btn_Add"))
        Dim list = Find(Of ListBox)(f, "List_Msg")
        Assert.Equal({"[0]", "[1]", "[2]", "[3]", "[4]"}, list.Items.Cast(Of String)().Select(Function(item) item.Substring(0, 3)))
    End Sub

    <Fact>
    Public Sub EnableSendsTheFrameEveryPeriodAndCountsDown()
        OpenCard(1)
        Dim f = Opened(Of SendCyclicMsg.Form1)()
        ' The 2000 ms period leaves time to see each count shown. With 3 times, the item shows
        ' "Enable,Cnt: n" and goes back to Disable when the count runs out.
        Add(f, "5", "2000", "3")
        Dim list = Find(Of ListBox)(f, "List_Msg")
        list.SelectedIndex = 0
        Click(f, "Btn_Enable")
        Dim frame = "[0] 2.0A,ID=005,RTR=N,L= 1,Data=05 ,Period= 2000,Times: 3,"
        Assert.Equal(frame & "Enable,Cnt: 3", list.Items(0))
        Dim shown As New HashSet(Of String)
        ' Add runs on every pump and records each item text seen. It returns True only for a new
        ' text, and the first Disable text is new, so the loop ends there. The countdown state
        ' "Cnt:  1" (two spaces) must have appeared on the way.
        Assert.True(Pump(Function() shown.Add(CStr(list.Items(0))) AndAlso CStr(list.Items(0)).EndsWith("Disable")))
        Assert.Contains(frame & "Enable,Cnt:  1", shown)
        Assert.Equal(frame & "Disable", list.Items(0))
        ' Three sends, each mode 0, ID 5, RTR 0, length 1, data 05: one per count.
        Assert.Equal({"0 5 0 1 05", "0 5 0 1 05", "0 5 0 1 05"}, Received(1))
    End Sub

    <Fact>
    Public Sub EnableAfterADeleteStartsTheSelectedFrame()
        OpenCard(1)
        Dim f = Opened(Of SendCyclicMsg.Form1)()
        Dim list = Find(Of ListBox)(f, "List_Msg")
        Add(f, "1", "100", "1")
        Add(f, "2", "100", "1")
        list.SelectedIndex = 0
        ' Deleting [0] leaves the frame with ID 2 first in the list. Enabling index 0 must send
        ' that frame and neither card index 0 nor the newly added frame 3, so only one frame with
        ' data 02 arrives.
        Click(f, "Btn_Del")
        Add(f, "3", "100", "1")
        list.SelectedIndex = 0
        Click(f, "Btn_Enable")
        Assert.True(Pump(Function() CStr(list.Items(0)).EndsWith("Disable")))
        Assert.Equal({"0 2 0 1 02"}, Received(1))
    End Sub

    <Fact>
    Public Sub DisableStopsTheFrame()
        OpenCard(1)
        Dim f = Opened(Of SendCyclicMsg.Form1)()
        Add(f, "5", "100", "0")
        Dim list = Find(Of ListBox)(f, "List_Msg")
        list.SelectedIndex = 0
        Click(f, "Btn_Enable")
        ' Wait until the frame has been sent at least once, so that Disable stops a running frame.
        Assert.True(Pump(Function() Received(1).Count > 0))
        Click(f, "Btn_Disable")
        Assert.Equal("[0] 2.0A,ID=005,RTR=N,L= 1,Data=05 ,Period= 100,Times: 0,Disable", list.Items(0))
        ' Draining frames already received means the final empty check covers only what arrives
        ' after Disable.
        Received(1)
        Pump(100)
        Assert.Empty(Received(1))
    End Sub

    <Fact>
    Public Sub DeleteDropsTheSelectedFrame()
        Dim f = Opened(Of SendCyclicMsg.Form1)()
        Add(f, "1", "100", "0")
        Add(f, "2", "100", "0")
        Dim list = Find(Of ListBox)(f, "List_Msg")
        list.SelectedIndex = 0
        Click(f, "Btn_Del")
        ' The remaining item keeps its label [1], so labels follow card indexes and are not
        ' renumbered. Card index 0 then reports I8120_SetCyclicMsgFailure.
        Assert.Equal({"[1] 2.0A,ID=002,RTR=N,L= 1,Data=02 ,Period= 100,Times: 0,Disable"}, list.Items.Cast(Of String)())
        Dim rest As UInteger
        Assert.Equal(I8120.I8120_SetCyclicMsgFailure, I8120.I8120_CheckCyclicTxRestMsg(0, 0, rest))
    End Sub

    <Fact>
    Public Sub APeriodOrCountOutsideUnsigned32BitsIsRefused()
        Dim f = Opened(Of SendCyclicMsg.Form1)()
        ' -5 for the period and 4294967296 for the count both fall outside 0 to 4294967295 and are
        ' refused; the count's upper bound itself is accepted.
        Find(Of TextBox)(f, "Text_Peri").Text = "-5"
        Assert.Equal("Periode and Counter must be 0 to 4294967295", ClickForBox(f, "Btn_Add"))
        Find(Of TextBox)(f, "Text_Peri").Text = "100000"
        Find(Of TextBox)(f, "Text_Cnt").Text = "4294967296"
        Assert.Equal("Periode and Counter must be 0 to 4294967295", ClickForBox(f, "Btn_Add"))
        Find(Of TextBox)(f, "Text_Cnt").Text = "4294967295"
        Click(f, "Btn_Add")
        Dim list = Find(Of ListBox)(f, "List_Msg")
        list.SelectedIndex = 0
        Click(f, "Btn_Enable")
        Pump(100)
        ' With the ID and length fields left as shown, the frame is ID 7FF with length 0. After
        ' 100 ms of a 100000 ms period, the count is already 4294967294, so the first send happens
        ' at once on Enable.
        Assert.Equal("[0] 2.0A,ID=7FF,RTR=N,L= 0,Period= 100000,Times: 4294967295,Enable,Cnt:  4294967294", list.Items(0))
    End Sub

    <Fact>
    Public Sub ChangingTheSlotDropsTheOldSlotsFrames()
        Dim f = Opened(Of SendCyclicMsg.Form1)()
        Add(f, "1", "100", "0")
        ' Opening another slot empties the list, so Enable has nothing left to act on.
        Pick(f, "Combo_Slot", 1)
        Click(f, "Btn_Init")
        Assert.Empty(Find(Of ListBox)(f, "List_Msg").Items)
        Assert.Equal("No cyclic tramsmission message can be enable", ClickForBox(f, "Btn_Enable"))
    End Sub

    <Fact>
    Public Sub WithNothingAddedTheButtonsSaySo()
        Dim f = Opened(Of SendCyclicMsg.Form1)()
        ' With no frames added, each button shows its own box instead of calling the card; the
        ' texts are compared exactly as written.
        Assert.Equal("No cyclic tramsmission message can be delete", ClickForBox(f, "Btn_Del"))
        Assert.Equal("No cyclic tramsmission message can be enable", ClickForBox(f, "Btn_Enable"))
        Assert.Equal("No cyclic tramsmission message can be disable", ClickForBox(f, "Btn_Disable"))
    End Sub
End Class
