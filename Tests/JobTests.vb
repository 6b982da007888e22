' The jobs of a VB demo through its own Form1 on the board stand-in, compiled into the tests of P2 and
' of P4 (P4 defined); in both a listener thread brings the form the port changes. Each test project
' imports the program's namespace and that of the FAMIO module it calls.
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' xUnit builds a new instance for each test, so every test gets its own Form1, shown with all
''' inputs at 0, and Dispose tears it down afterwards.
''' </summary>
Public Class JobTests
    Implements IDisposable

#If P4 Then
    ''' <summary>
    ''' The P4 build looks up the terminate button under this name and the P2 build under the other.
    ''' </summary>
    Const Terminate As String = "Button_Termintate"
#Else
    Const Terminate As String = "Button_Terminate"
#End If
    ReadOnly form As Form1 = Start(Of Form1)()

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form and any message boxes go first, then the board is closed, so a test that left
        ' the board open cannot affect the next one.
        Finish(form)
        FAMIO.iolb_board_close(Board)
    End Sub

    Function BoardOpen() As Boolean
        ' Getting board info succeeding is taken as the sign that the board is open; after a close
        ' the tests expect it to fail.
        Return FAMIO.iolb_board_getboardinfo(Board, 0, 0) = IOLBERROR.FAMIO_ERROR_SUCCESS
    End Function

    <Fact>
    Public Sub StartShowsTheBoardNumberTheBitNumberTheButtonsAndComChosen()
        Assert.Equal("1", Find(form, "TextBoxBoardNo").Text)
        Assert.Equal("1", Find(form, "TextBoxBitNo").Text)
        Assert.Equal("----------------", Colours(form, "Input") & Colours(form, "Output"))
        Assert.True(CType(Find(form, "RadioButtonCOM"), RadioButton).Checked)
    End Sub

    <Fact>
    Public Sub OpenStartsTheListenerShowsThePortsSetsTheInputFilterAndLocksTheBoardNumber()
        ' 5 is binary 101, so bits 0 and 2 are on: Input1 and Input3 turn green, the other inputs
        ' red, and the outputs all start off.
        SetInputs(&H5)
        Click(form, "ButtonInit")
        Assert.True(Listening(form))
        Assert.Equal("GRGRRRRR", Colours(form, "Input"))
        Assert.Equal("RRRRRRRR", Colours(form, "Output"))
        Dim filter As UShort
        FAMIO.iolb_board_getinputfilter(Board, 0, filter)
        Assert.Equal(50, filter)
        Assert.False(Find(form, "TextBoxBoardNo").Enabled)
        Assert.False(Find(form, "ButtonInit").Enabled)
        Assert.True(Find(form, "ButtonClose").Enabled)
    End Sub

    <Fact>
    Public Sub CloseClosesTheBoardUnlocksTheBoardNumberAndEndsTheListener()
        Click(form, "ButtonInit")
        Click(form, "ButtonClose")
        Assert.False(BoardOpen())
        Assert.True(Find(form, "TextBoxBoardNo").Enabled)
        Assert.True(Find(form, "ButtonInit").Enabled)
        Assert.False(Find(form, "ButtonClose").Enabled)
        ' The listener thread ends some time after the close rather than at once, so the test
        ' waits for it.
        Assert.True(WaitFor(Function() Not Listening(form)))
    End Sub

    <Fact>
    Public Sub AnOutputButtonTogglesItsOwnBit()
        Click(form, "ButtonInit")
        Click(form, "Output3")
        Assert.True(WaitFor(Function() Green(form, "Output3")))
        ' Output3 stands for bit 2, so the out port reads 4 (binary 100).
        Assert.Equal(4UI, FAMIO.iolb_read_outport(Board, 0))
        Click(form, "Output3")
        Assert.True(WaitFor(Function() Not Green(form, "Output3")))
        Assert.Equal(0UI, FAMIO.iolb_read_outport(Board, 0))
    End Sub

    <Fact>
    Public Sub PortChangesRepaintTheButtonsAndAnEdgeOnBitZeroShowsAMessage()
        ' Starting from 4 makes the step to 6 a rise on bit 1 and the later step to 7 a rise on
        ' bit 0.
        SetInputs(&H4)
        Click(form, "ButtonInit")
        Dim offTheFormsThread As Boolean = False
        For Each name In {"Input2", "Output4"}
            ' These handlers record whether any repaint ran off the form's own thread, so the
            ' listener's updates must be marshalled onto that thread.
            AddHandler Find(form, name).BackColorChanged, Sub() offTheFormsThread = offTheFormsThread Or form.InvokeRequired
        Next
        SetInputs(&H6)
        Assert.True(WaitFor(Function() Colours(form, "Input") = "RGGRRRRR"))
        ' An output written directly to the board, not through the form, must still reach Output4
        ' through the listener.
        FAMIO.iolb_write_outbit(Board, 3, True)
        Assert.True(WaitFor(Function() Green(form, "Output4")))
        SetInputs(&H7)
        ' Closing at least one message box is the proof that the rise on bit 0 showed one.
        Assert.True(WaitFor(Function() CloseMessageBoxes() > 0))
        Assert.True(Green(form, "Input1"))
        Assert.False(offTheFormsThread)
    End Sub

    <Fact>
    Public Sub PulseBlinksTheNamedBitUntilTerminated()
        Click(form, "ButtonInit")
        Click(form, "Button_Pulse")
        Assert.True(WaitFor(Function() Green(form, "Output2")))
        Assert.True(WaitFor(Function() Not Green(form, "Output2")))
        Click(form, Terminate)
        ' Terminating pulser 1 again reports it invalid, which shows the form already stopped it.
        Assert.Equal(IOLBERROR.FAMIO_ERROR_PULSERINVALID, FAMIO.iolb_board_pulser_terminate(Board, 1))
    End Sub

    <Fact>
    Public Sub DelayOffSwitchesAnOutputOffAgainByItself()
        Click(form, "ButtonInit")
        Click(form, "Button_Delayoff")
        Click(form, "Output3")
        ' The bit is on right after the click and falls back to 0 later without another click.
        Assert.Equal(4UI, FAMIO.iolb_read_outport(Board, 0))
        Assert.True(WaitFor(Function() FAMIO.iolb_read_outport(Board, 0) = 0))
        Assert.True(WaitFor(Function() Not Green(form, "Output3")))
    End Sub

    <Fact>
    Public Sub ClosingTheWindowClosesTheBoard()
        Click(form, "ButtonInit")
        form.Close()
        Assert.True(WaitFor(Function() Not BoardOpen()))
    End Sub

    <Fact>
    Public Sub ABoardNumberThatIsNoNumberOrAFailedOpenOrCloseChangesNothing()
        ' A board number that cannot be parsed must leave Init enabled.
        Find(form, "TextBoxBoardNo").Text = "abc"
        Click(form, "ButtonInit")
        Assert.True(Find(form, "ButtonInit").Enabled)
        Find(form, "TextBoxBoardNo").Text = "1"
        ' Opening the board beforehand makes the form's own open fail, and that failure must
        ' change nothing on the form.
        FAMIO.iolb_board_open("", Board)
        Click(form, "ButtonInit")
        Assert.False(Listening(form))
        Assert.True(Find(form, "ButtonInit").Enabled)
        Assert.True(Find(form, "TextBoxBoardNo").Enabled)
        Assert.Equal("--------", Colours(form, "Input"))
        FAMIO.iolb_board_close(Board)
        Click(form, "ButtonInit")
        ' Closing the board behind the form's back makes the form's Close fail, so Init must stay
        ' disabled and Close enabled.
        FAMIO.iolb_board_close(Board)
        Click(form, "ButtonClose")
        Assert.False(Find(form, "ButtonInit").Enabled)
        Assert.True(Find(form, "ButtonClose").Enabled)
    End Sub
End Class
