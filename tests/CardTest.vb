Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports I8120net_PAC
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Base of the tests: each test has a bus of its own, forms that it shows and closes, and cards
''' of its own on the bus through the library's I8120 class.
''' </summary>
Public MustInherit Class CardTest
    Implements IDisposable

    Private ReadOnly Bus As String = Path.GetTempFileName()
    Private ReadOnly Forms As New List(Of Form)
    Private ReadOnly Holders As New List(Of Process)
    Private ReadOnly Boxes As New List(Of String)
    Private WithEvents BoxCloser As New Timer With {.Interval = 50, .Enabled = True}

    Protected Sub New()
        Environment.SetEnvironmentVariable("I8120_BUS", Bus)
    End Sub

    Protected Function Show(Of T As {Form, New})() As T
        Dim f As New T()
        Forms.Add(f)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Shows the program's form and presses its Init.</summary>
    Protected Function Opened(Of T As {Form, New})() As T
        Dim f = Show(Of T)()
        Click(f, "Btn_Init")
        Return f
    End Function

    Protected Shared Function Find(Of T As Control)(f As Form, name As String) As T
        Return DirectCast(f.Controls.Find(name, True)(0), T)
    End Function

    Protected Shared Sub Pick(f As Form, combo As String, index As Integer)
        Find(Of ComboBox)(f, combo).SelectedIndex = index
    End Sub

    Protected Shared Sub Click(f As Form, button As String)
        Find(Of Button)(f, button).PerformClick()
    End Sub

    ''' <summary>Lets the forms' timers run until the condition holds, for ten seconds at most.</summary>
    Protected Shared Function Pump(condition As Func(Of Boolean)) As Boolean
        Dim until = DateTime.Now.AddSeconds(10)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(5)
        Loop While DateTime.Now < until
        Return condition()
    End Function

    Protected Shared Sub Pump(ms As Integer)
        Dim until = DateTime.Now.AddMilliseconds(ms)
        Pump(Function() DateTime.Now >= until)
    End Sub

    ''' <summary>Presses the button; returns the text of the message box it showed.</summary>
    Protected Function ClickForBox(f As Form, button As String) As String
        Click(f, button)
        Dim text = Boxes.Single()
        Boxes.Clear()
        Return text
    End Function

    ''' <summary>Closes each message box that a form shows, keeping its text.</summary>
    Private Sub CloseBoxes() Handles BoxCloser.Tick
        For Each box As Form In Application.OpenForms
            If box.GetType().Name = "MessageBoxForm" Then
                Boxes.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                box.Close()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>Opens a card of the test's own on the slot at 1000K bps.</summary>
    Protected Shared Sub OpenCard(slot As Byte)
        Assert.Equal(0, I8120.I8120_Init(slot))
        Assert.Equal(0, I8120.I8120_HardwareReset(slot))
        Assert.Equal(0, I8120.I8120_ConfigWithoutStruct(slot, 0, &HFFFFFFFFUI, 8, 0, 0))
    End Sub

    ''' <summary>The form's card on slot 0 takes a frame that a card at 1000K bps sends.</summary>
    Protected Shared Sub AssertOpenedAt1000K()
        OpenCard(1)
        Send(1, 0, &H12, 0)
        Dim count As UShort
        Assert.Equal(0, I8120.I8120_RxMsgCount(0, count))
        Assert.Equal(1US, count)
    End Sub

    Protected Shared Sub Send(slot As Byte, mode As Byte, id As UInteger, rtr As Byte, ParamArray data As Byte())
        Dim bytes(7) As Byte
        data.CopyTo(bytes, 0)
        Assert.Equal(0, I8120.I8120_SendWithoutStruct(slot, mode, id, rtr, CByte(data.Length), bytes))
    End Sub

    ''' <summary>The frames waiting on the test's card, as "mode id rtr len data".</summary>
    Protected Shared Function Received(slot As Byte) As List(Of String)
        Dim frames As New List(Of String)
        Dim mode, rtr, len As Byte
        Dim id, upper, lower As UInteger
        Dim data(7) As Byte
        While I8120.I8120_ReceiveWithoutStruct(slot, mode, id, rtr, len, data, upper, lower) = 0
            frames.Add(String.Join(" ", {mode, Hex(id), rtr, len, BitConverter.ToString(data, 0, If(rtr = 0, len, 0))}))
        End While
        Return frames
    End Function

    ''' <summary>
    ''' Starts another program that takes the slot's card and holds it until the test ends; returns
    ''' what its Init returned.
    ''' </summary>
    Protected Function OtherProgramInit(slot As Byte) As Integer
        Dim start As New ProcessStartInfo("mono", """" & New Uri(Assembly.GetExecutingAssembly().CodeBase).LocalPath & """ " & slot) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        Dim holder = Process.Start(start)
        Holders.Add(holder)
        Return CInt(holder.StandardOutput.ReadLine())
    End Function

    ''' <summary>The other program: Init on the slot given, then hold the card until input ends.</summary>
    Public Shared Sub Main(args As String())
        Console.WriteLine(I8120.I8120_Init(CByte(args(0))))
        Console.In.ReadToEnd()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        BoxCloser.Dispose()
        For Each f In Forms
            If Not f.IsDisposed Then f.Close()
        Next
        For slot As Byte = 0 To 7
            I8120.I8120_RestoreI8120(slot)
        Next
        For Each holder In Holders
            holder.StandardInput.Close()
            holder.WaitForExit()
        Next
        File.Delete(Bus)
        Assert.Empty(Boxes)
    End Sub
End Class
