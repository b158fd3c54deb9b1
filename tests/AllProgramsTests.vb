Imports Xunit

''' <summary>
''' Each fact here runs the same checks on all three program forms, walking the tuples that Programs
''' returns.
''' </summary>
Public Class AllProgramsTests
    Inherits CardTest

    ''' <summary>Each program's form, with the control that only a card opened by Init enables.</summary>
    Private Function Programs() As (Form As Form, OpenOnly As String)()
        ' The forms are only shown, not opened, so each one starts with Init enabled and its
        ' listed control disabled. Find looks the name up, so it must match a control on that
        ' form.
        Return {(CType(Show(Of SendMsg.Form1)(), Form), "Send_Panel"),
                (CType(Show(Of RecMsg.Form1)(), Form), "Btn_Pause"),
                (CType(Show(Of SendCyclicMsg.Form1)(), Form), "Btn_Add")}
    End Function

    <Fact>
    Public Sub ASlotThatAnotherProgramHoldsIsRefused()
        ' Another process takes slot 0 and holds it until Dispose closes its input, so each form's
        ' Init is expected to be refused with a message box.
        Assert.Equal(0, OtherProgramInit(0))
        For Each p In Programs()
            Assert.Equal("I-8120 Init Err =  7", ClickForBox(p.Form, "Btn_Init"))
            ' After a refused Init the form stays closed: Init is still enabled and the open-only
            ' control is still disabled.
            Assert.True(Find(Of Button)(p.Form, "Btn_Init").Enabled)
            Assert.False(Find(Of Control)(p.Form, p.OpenOnly).Enabled)
        Next
    End Sub

    <Fact>
    Public Sub ChangingTheSlotOrClosingFreesTheCard()
        ' Each form uses its own pair of slots (0 and 1, then 2 and 3, then 4 and 5), because
        ' every holder process keeps its slot until the fact ends.
        Dim slot = 0
        For Each p In Programs()
            Pick(p.Form, "Combo_Slot", slot)
            Click(p.Form, "Btn_Init")
            ' Picking another slot while the card is open is expected to close it. The other
            ' process opening the old slot on the next lines confirms this.
            Pick(p.Form, "Combo_Slot", slot + 1)
            Assert.True(Find(Of Button)(p.Form, "Btn_Init").Enabled)
            Assert.False(Find(Of Control)(p.Form, p.OpenOnly).Enabled)
            Assert.Equal(0, OtherProgramInit(CByte(slot)))
            Click(p.Form, "Btn_Init")
            ' Closing the form is expected to free the slot + 1 card as well.
            p.Form.Close()
            Assert.Equal(0, OtherProgramInit(CByte(slot + 1)))
            slot += 2
        Next
    End Sub
End Class
