// The jobs of a C# demo through its own Form1 on the board stand-in, compiled into the tests of P1,
// whose callback brings it the port changes, and of P3 (P3 defined), whose listener thread does.
using System;
using System.Windows.Forms;
using Xunit;
using demo;
using GC;
using static FormDriver;

public class JobTests : IDisposable
{
#if P3
    const string Pulse = "button_pulse", Terminate = "button_terminate", DelayOff = "button_delayoff";
#else
    const string Pulse = "button_Pulse", Terminate = "button_Terminate", DelayOff = "delayoff";
#endif
    readonly Form1 form = Start<Form1>();

    public void Dispose()
    {
        Finish(form);
    }

    [Fact]
    public void StartShowsTheBoardNumberTheBitNumberAndTheButtons()
    {
        Assert.Equal("1", Find(form, "BoardNo").Text);
        Assert.Equal("2", Find(form, "textBoxbitno").Text);
        Assert.Equal("----------------", Colours(form, "Input") + Colours(form, "Output"));
#if !P3
        Assert.True(((RadioButton)Find(form, "radioButtonCOM")).Checked);
#endif
    }

    [Fact]
    public void OpenShowsThePortsSetsTheInputFilterAndLocksTheBoardNumber()
    {
        SetInputs(0x05);
        Click(form, "board_init");
#if P3
        Assert.True(Listening(form));
#endif
        Assert.Equal("GRGRRRRR", Colours(form, "Input"));
        Assert.Equal("RRRRRRRR", Colours(form, "Output"));
        ushort filter;
        FAMIO.iolb_board_getinputfilter(Board, 0, out filter);
        Assert.Equal(50, filter);
        Assert.False(Find(form, "BoardNo").Enabled);
        Assert.False(Find(form, "board_init").Enabled);
        Assert.True(Find(form, "board_close").Enabled);
    }

    [Fact]
    public void CloseClosesTheBoardAndUnlocksTheBoardNumber()
    {
        Click(form, "board_init");
        Click(form, "board_close");
        Assert.False(BoardOpen());
        Assert.True(Find(form, "BoardNo").Enabled);
        Assert.True(Find(form, "board_init").Enabled);
        Assert.False(Find(form, "board_close").Enabled);
#if P3
        Assert.True(WaitFor(() => !Listening(form)));
#endif
    }

    [Fact]
    public void AnOutputButtonTogglesItsOwnBit()
    {
        Click(form, "board_init");
        Click(form, "Output3");
        Assert.True(WaitFor(() => Green(form, "Output3")));
        Assert.Equal(4u, FAMIO.iolb_read_outport(Board, 0));
        Click(form, "Output3");
        Assert.True(WaitFor(() => !Green(form, "Output3")));
        Assert.Equal(0u, FAMIO.iolb_read_outport(Board, 0));
    }

    [Fact]
    public void PortChangesRepaintTheButtonsAndAnEdgeOnBitZeroShowsAMessage()
    {
        SetInputs(0x04);
        Click(form, "board_init");
        bool offTheFormsThread = false;
        foreach (var name in new[] { "Input2", "Output4" })
            Find(form, name).BackColorChanged += (s, e) => offTheFormsThread |= form.InvokeRequired;
        SetInputs(0x06);
        Assert.True(WaitFor(() => Colours(form, "Input") == "RGGRRRRR"));
        FAMIO.iolb_write_outbit(Board, 3, 1);
        Assert.True(WaitFor(() => Green(form, "Output4")));
        SetInputs(0x07);
        Assert.True(WaitFor(() => CloseMessageBoxes() > 0));
        Assert.True(Green(form, "Input1"));
        Assert.False(offTheFormsThread);
    }

    [Fact]
    public void PulseBlinksTheNamedBitUntilTerminated()
    {
        Click(form, "board_init");
        Click(form, Pulse);
        Assert.True(WaitFor(() => Green(form, "Output3")));
        Assert.True(WaitFor(() => !Green(form, "Output3")));
        Click(form, Terminate);
        Assert.Equal(IOLBERROR.FAMIO_ERROR_PULSERINVALID, FAMIO.iolb_board_pulser_terminate(Board, 2));
    }

    [Fact]
    public void DelayOffSwitchesAnOutputOffAgainByItself()
    {
        Click(form, "board_init");
        Click(form, DelayOff);
        Click(form, "Output3");
        Assert.True(WaitFor(() => FAMIO.iolb_read_outport(Board, 0) == 4u));
        Assert.True(WaitFor(() => FAMIO.iolb_read_outport(Board, 0) == 0u));
        Assert.True(WaitFor(() => !Green(form, "Output3")));
    }

    [Fact]
    public void ClosingTheWindowClosesTheBoard()
    {
        Click(form, "board_init");
        form.Close();
        Assert.False(BoardOpen());
    }

    [Fact]
    public void AFailedOpenOrCloseChangesNothing()
    {
        FAMIO.iolb_board_open(null, Board);
        Click(form, "board_init");
        Assert.True(Find(form, "board_init").Enabled);
        Assert.True(Find(form, "BoardNo").Enabled);
        Assert.Equal("--------", Colours(form, "Input"));
        FAMIO.iolb_board_close(Board);
        Click(form, "board_init");
        FAMIO.iolb_board_close(Board);
        Click(form, "board_close");
        Assert.False(Find(form, "board_init").Enabled);
        Assert.True(Find(form, "board_close").Enabled);
    }
}
