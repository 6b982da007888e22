/*
 * Drives a digital I/O board from a window with eight input and eight output indicators, opening
 * it by the number in BoardNo over COM or PCIE0. After a successful open, OnCALLBACK is registered
 * and receives the current and last input and output words. It repaints through Invoke on the
 * form's thread, where each of the low eight bits turns one indicator green when set and red when
 * clear. Output clicks are queued with BeginInvoke and toggle one output bit, using the
 * indicator's colour as the current state. Every board call re-parses BoardNo, which stays locked
 * while the board is open, and the board is closed from the close button or when the form closes.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace demo
{
    public partial class Form1 : Form
    {
        /// <summary>
        /// Scratch delegate reassigned on each DelegateUpdateInput or DelegateUpdateOutput call
        /// just before it is handed to Invoke; nothing else reads it.
        /// </summary>
        private VoidDelegate vdUBC;
        /// <summary>
        /// Takes one uint, matching UpdateUI_Input, UpdateUI_Output and the SetOutputNStatus
        /// methods, so one delegate type serves both Invoke and BeginInvoke.
        /// </summary>
        public delegate void VoidDelegate(UInt32 portstatus);
        /// <summary>
        /// Holds the callback delegate created in board_init_Click in a field, so the object passed
        /// to iolb_board_setcallback stays referenced for the life of the form and not only while
        /// the click handler runs.
        /// </summary>
        GC.FAM_IO_CALLBACK fun;
        public Form1()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Receives the current and previous 32-bit input and output words. Each port is handled on
        /// its own: when ISIOPORTCHG reports a difference, the indicators are repainted and then
        /// bit index 0 is tested for the two edge kinds.
        /// </summary>
        public void OnCALLBACK(IntPtr p,
                                UInt16 comno,
                                UInt16 group,
                                UInt32 inputstatus,
                                UInt32 outputstatus,
                                UInt32 inputstatus_last,
                                UInt32 outputstatus_last,
                                Byte framenum)
        {
            if (GC.FAMIO.ISIOPORTCHG(inputstatus, inputstatus_last))  // Input 
            {
                DelegateUpdateInput(inputstatus);  // 输入

                // Only bit index 0, the first input, is checked for edges. ISIOBITCHG_021 is tried
                // before ISIOBITCHG_120, and the else-if allows at most one message per port per
                // callback.
                if (GC.FAMIO.ISIOBITCHG_021(inputstatus, inputstatus_last, 0))
                {
                    // MessageBox.Show is called on the callback's own thread, not through Invoke,
                    // and does not return until the box is closed, so the rest of this callback
                    // waits for the user.
                    MessageBox.Show("低电平触发卡输入端口1   上升沿");
                }
                else if (GC.FAMIO.ISIOBITCHG_120(inputstatus, inputstatus_last, 0))
                {
                    MessageBox.Show("低电平触发卡输入端口1   下降沿");
                }
            }

            // Tested even when the input block ran, so a callback carrying changes on both ports
            // repaints both rows.
            if (GC.FAMIO.ISIOPORTCHG(outputstatus, outputstatus_last)) //  Output
            {

                DelegateUpdateOutput(outputstatus);                   // 输出

                // Applies the same bit index 0 edge tests as the input block to the output words.
                if (GC.FAMIO.ISIOBITCHG_021(outputstatus, outputstatus_last, 0))
                {
                    MessageBox.Show("低电平触发卡输出端口1   上升沿");
                }
                else if (GC.FAMIO.ISIOBITCHG_120(outputstatus, outputstatus_last, 0))
                {
                    MessageBox.Show("低电平触发卡输出端口1   下降沿");
                }
            }
        } //   OnCALLBACK

        //Input
        public void DelegateUpdateInput(uint inportstatus)
        {
            // Invoke runs UpdateUI_Input on the thread that created the form's handle and waits
            // for it to finish, so the controls are only touched from that thread whichever thread
            // raises the callback.
            vdUBC = new VoidDelegate(UpdateUI_Input);
            this.Invoke(vdUBC, new Object[] { inportstatus });  //不需要sender
        }

        //Output
        public void DelegateUpdateOutput(uint outportstatus)
        {
            // Uses the same marshalling as DelegateUpdateInput, targeting UpdateUI_Output.
            vdUBC = new VoidDelegate(UpdateUI_Output);
            this.Invoke(vdUBC, new Object[] { outportstatus });  //不需要sender
        }

        /// <summary>
        /// Maps bits 0 to 7 of the input word to Input1 to Input8, green when the bit is set and
        /// red when it is clear; higher bits are ignored. For 0x05, bits 0 and 2 are set, so Input1
        /// and Input3 turn green and the other six turn red.
        /// </summary>
        public void UpdateUI_Input(uint inportstatus)
        {
            // Comparing the masked value with the mask itself is true only when that single bit is
            // set; the same pattern repeats for 0x02 up to 0x80.
            if (1 == (inportstatus & 0x01))
            {
                Input1.BackColor = System.Drawing.Color.Green;
            }
            else
            {
                Input1.BackColor = System.Drawing.Color.Red;
            }

            if (2 == (inportstatus & 0x02))
            {
                Input2.BackColor = System.Drawing.Color.Green;
            }
            else
            {
                Input2.BackColor = System.Drawing.Color.Red;
            }

            if (4 == (inportstatus & 0x04))
            {
                Input3.BackColor = System.Drawing.Color.Green;
            }
            else
            {
                Input3.BackColor = System.Drawing.Color.Red;
            }

            if (8 == (inportstatus & 0x08))
            {
                Input4.BackColor = System.Drawing.Color.Green;
            }
            else
            {
                Input4.BackColor = System.Drawing.Color.Red;
            }

            if (16 == (inportstatus & 0x10))
            {
                Input5.BackColor = System.Drawing.Color.Green;
            }
            else
            {
                Input5.BackColor = System.Drawing.Color.Red;
            }

            if (32 == (inportstatus & 0x20))
            {
                Input6.BackColor = System.Drawing.Color.Green;
            }
            else
            {
                Input6.BackColor = System.Drawing.Color.Red;
            }

            if (64 == (inportstatus & 0x40))
            {
                Input7.BackColor = System.Drawing.Color.Green;
            }
            else
            {
                Input7.BackColor = System.Drawing.Color.Red;
            }

            if (128 == (inportstatus & 0x80))
            {
                Input8.BackColor = System.Drawing.Color.Green;
            }
            else
            {
                Input8.BackColor = System.Drawing.Color.Red;
            }
        }

        /// <summary>
        /// Uses the same bit-to-indicator mapping as UpdateUI_Input for Output1 to Output8. These
        /// colours are also the state the SetOutputNStatus methods read to choose which way to
        /// toggle, so a repaint here changes what the next output click writes.
        /// </summary>
        public void UpdateUI_Output(uint outportstatus)
        {
            if (1 == (outportstatus & 0x01))
            {
                Output1.BackColor = System.Drawing.Color.Green;
            }
            else
            {
                Output1.BackColor = System.Drawing.Color.Red;
            }

            if (2 == (outportstatus & 0x02))
            {
                Output2.BackColor = System.Drawing.Color.Green;
            }
            else
            {
                Output2.BackColor = System.Drawing.Color.Red;
            }

            if (4 == (outportstatus & 0x04))
            {
                Output3.BackColor = System.Drawing.Color.Green;
            }
            else
            {
                Output3.BackColor = System.Drawing.Color.Red;
            }

            if (8 == (outportstatus & 0x08))
            {
                Output4.BackColor = System.Drawing.Color.Green;
            }
            else
            {
                Output4.BackColor = System.Drawing.Color.Red;
            }

            if (16 == (outportstatus & 0x10))
            {
                Output5.BackColor = System.Drawing.Color.Green;
            }
            else
            {
                Output5.BackColor = System.Drawing.Color.Red;
            }

            if (32 == (outportstatus & 0x20))
            {
                Output6.BackColor = System.Drawing.Color.Green;
            }
            else
            {
                Output6.BackColor = System.Drawing.Color.Red;
            }

            if (64 == (outportstatus & 0x40))
            {
                Output7.BackColor = System.Drawing.Color.Green;
            }
            else
            {
                Output7.BackColor = System.Drawing.Color.Red;
            }

            if (128 == (outportstatus & 0x80))
            {
                Output8.BackColor = System.Drawing.Color.Green;
            }
            else
            {
                Output8.BackColor = System.Drawing.Color.Red;
            }
        }


        private void Form1_Load(object sender, EventArgs e)
        {
            // board_init_Click looks only at radioButtonCOM.Checked, and when it is false the
            // PCIE0 branch is taken; COM is selected here when the form loads.
            radioButtonCOM.Select();
        }


        private void board_init_Click(object sender, EventArgs e)
        {
            // Byte.TryParse turns down empty or non-numeric text and values above 255, and then
            // nothing is opened, so board numbers are 0 to 255 before widening to UInt16.
            if (!Byte.TryParse(BoardNo.Text, out byte boardno)) return;
            GC.IOLBERROR iolbret = GC.IOLBERROR.FAMIO_ERROR_SUCCESS;


            // COM passes a null name to iolb_board_open and PCIE passes the fixed name PCIE0, both
            // with the same board number.
            if (radioButtonCOM.Checked)
            {
                iolbret = GC.FAMIO.iolb_board_open(null, boardno);
            }
            else
            {
                iolbret = GC.FAMIO.iolb_board_open("PCIE0", boardno);
            }

            // On a failed open nothing is registered, the indicators are not painted and the
            // buttons keep their state.
            if (iolbret == GC.IOLBERROR.FAMIO_ERROR_SUCCESS)
            {


                fun = new GC.FAM_IO_CALLBACK(OnCALLBACK);
                // Registers the callback with this form's window handle; fun keeps the delegate
                // alive after this method returns.
                GC.FAMIO.iolb_board_setcallback(boardno, fun, this.Handle);

                UInt16 filterTime;
                GC.FAMIO.iolb_board_getinputfilter(boardno, 0, out filterTime);
                // Sets the input filter for channel 0 to 50, after reading the previous value into
                // filterTime.
                GC.FAMIO.iolb_board_setinputfilter(boardno, 0, 50);

                // OnCALLBACK repaints only when ISIOPORTCHG reports a change, so both ports are
                // read once here so the indicators start from the board's current state. The
                // UpdateUI methods are called directly because a click handler already runs on the
                // form's thread.
                UInt32 inputstatus = GC.FAMIO.iolb_read_inport(boardno, 0);
                UInt32 outputstatus = GC.FAMIO.iolb_read_outport(boardno, 0);
                UpdateUI_Input(inputstatus);
                UpdateUI_Output(outputstatus);

                byte version, cardtype;
                GC.FAMIO.iolb_board_getboardinfo(boardno, out version, out cardtype);
                // Locks BoardNo while the board is open, so every later handler that re-parses it
                // addresses the opened board. board_close_Click unlocks it again.
                BoardNo.Enabled = false;
                board_init.Enabled = false;
                board_close.Enabled = true;
            }
        }

        /// <summary>
        /// Bit index 0 drives Output1. The colour changes only when the write succeeds, and is
        /// overwritten when the callback later reports the output port change.
        /// </summary>
        public void SetOutput1Status(UInt32 val)
        {
            if (!Byte.TryParse(BoardNo.Text, out byte boardno)) return;
            // The indicator colour is the only record of the output state. Green writes 0; any
            // other colour, including the default before any repaint, writes 1.
            System.Drawing.Color col = Output1.BackColor;
            GC.IOLBERROR iolbret;
            if (col == System.Drawing.Color.Green)
            {
                iolbret = GC.FAMIO.iolb_write_outbit(boardno, 0, 0);
                if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret) Output1.BackColor = System.Drawing.Color.Red;
            }
            else
            {
                iolbret = GC.FAMIO.iolb_write_outbit(boardno, 0, 1);
                if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret) Output1.BackColor = System.Drawing.Color.Green;
            }
        }

        /// <summary>
        /// Performs the same toggle as SetOutput1Status for bit index 1 and Output2.
        /// SetOutput3Status to SetOutput8Status follow with bit indexes 2 to 7.
        /// </summary>
        public void SetOutput2Status(UInt32 val)
        {
            if (!Byte.TryParse(BoardNo.Text, out byte boardno)) return;
            System.Drawing.Color col = Output2.BackColor;
            GC.IOLBERROR iolbret;
            if (col == System.Drawing.Color.Green)
            {
                iolbret = GC.FAMIO.iolb_write_outbit(boardno, 1, 0);
                if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret) Output2.BackColor = System.Drawing.Color.Red;
            }
            else
            {
                iolbret = GC.FAMIO.iolb_write_outbit(boardno, 1, 1);
                if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret) Output2.BackColor = System.Drawing.Color.Green;
            }
        }

        public void SetOutput3Status(UInt32 val)
        {
            if (!Byte.TryParse(BoardNo.Text, out byte boardno)) return;
            System.Drawing.Color col = Output3.BackColor;
            GC.IOLBERROR iolbret;
            if (col == System.Drawing.Color.Green)
            {
                iolbret = GC.FAMIO.iolb_write_outbit(boardno, 2, 0);
                if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret) Output3.BackColor = System.Drawing.Color.Red;
            }
            else
            {
                iolbret = GC.FAMIO.iolb_write_outbit(boardno, 2, 1);
                if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret) Output3.BackColor = System.Drawing.Color.Green;
            }
        }

        public void SetOutput4Status(UInt32 val)
        {
            if (!Byte.TryParse(BoardNo.Text, out byte boardno)) return;
            System.Drawing.Color col = Output4.BackColor;
            GC.IOLBERROR iolbret;
            if (col == System.Drawing.Color.Green)
            {
                iolbret = GC.FAMIO.iolb_write_outbit(boardno, 3, 0);
                if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret) Output4.BackColor = System.Drawing.Color.Red;
            }
            else
            {
                iolbret = GC.FAMIO.iolb_write_outbit(boardno, 3, 1);
                if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret) Output4.BackColor = System.Drawing.Color.Green;
            }
        }

        public void SetOutput5Status(UInt32 val)
        {
            if (!Byte.TryParse(BoardNo.Text, out byte boardno)) return;
            System.Drawing.Color col = Output5.BackColor;
            GC.IOLBERROR iolbret;
            if (col == System.Drawing.Color.Green)
            {
                iolbret = GC.FAMIO.iolb_write_outbit(boardno, 4, 0);
                if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret) Output5.BackColor = System.Drawing.Color.Red;
            }
            else
            {
                iolbret = GC.FAMIO.iolb_write_outbit(boardno, 4, 1);
                if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret) Output5.BackColor = System.Drawing.Color.Green;
            }
        }

        public void SetOutput6Status(UInt32 val)
        {
            if (!Byte.TryParse(BoardNo.Text, out byte boardno)) return;
            System.Drawing.Color col = Output6.BackColor;
            GC.IOLBERROR iolbret;
            if (col == System.Drawing.Color.Green)
            {
                iolbret = GC.FAMIO.iolb_write_outbit(boardno, 5, 0);
                if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret) Output6.BackColor = System.Drawing.Color.Red;
            }
            else
            {
                iolbret = GC.FAMIO.iolb_write_outbit(boardno, 5, 1);
                if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret) Output6.BackColor = System.Drawing.Color.Green;
            }
        }

        public void SetOutput7Status(UInt32 val)
        {
            if (!Byte.TryParse(BoardNo.Text, out byte boardno)) return;
            System.Drawing.Color col = Output7.BackColor;
            GC.IOLBERROR iolbret;
            if (col == System.Drawing.Color.Green)
            {
                iolbret = GC.FAMIO.iolb_write_outbit(boardno, 6, 0);
                if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret) Output7.BackColor = System.Drawing.Color.Red;
            }
            else
            {
                iolbret = GC.FAMIO.iolb_write_outbit(boardno, 6, 1);
                if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret) Output7.BackColor = System.Drawing.Color.Green;
            }
        }

        /// <summary>
        /// Bit index 7 is the highest output bit these methods drive, matching the 0x80 mask in
        /// UpdateUI_Output.
        /// </summary>
        public void SetOutput8Status(UInt32 val)
        {
            if (!Byte.TryParse(BoardNo.Text, out byte boardno)) return;
            System.Drawing.Color col = Output8.BackColor;
            GC.IOLBERROR iolbret;
            if (col == System.Drawing.Color.Green)
            {
                iolbret = GC.FAMIO.iolb_write_outbit(boardno, 7, 0);
                if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret) Output8.BackColor = System.Drawing.Color.Red;
            }
            else
            {
                iolbret = GC.FAMIO.iolb_write_outbit(boardno, 7, 1);
                if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret) Output8.BackColor = System.Drawing.Color.Green;
            }
        }

        private void Output1_Click(object sender, EventArgs e)
        {
            // BeginInvoke queues SetOutput1Status on the form's thread and returns at once, so the
            // write happens after this click handler finishes; the 0 is passed through as val.
            VoidDelegate vdRSP = SetOutput1Status;
            UInt32 param = 0;
            this.BeginInvoke(vdRSP, new Object[] { param });
        }

        private void Output2_Click(object sender, EventArgs e)
        {
            // Queues SetOutput2Status the same way; the handlers for Output3 to Output8 differ
            // only in the method they queue.
            VoidDelegate vdRSP = SetOutput2Status;
            UInt32 param = 0;
            this.BeginInvoke(vdRSP, new Object[] { param });
        }

        private void Output3_Click(object sender, EventArgs e)
        {
            VoidDelegate vdRSP = SetOutput3Status;
            UInt32 param = 0;
            this.BeginInvoke(vdRSP, new Object[] { param });
        }

        private void Output4_Click(object sender, EventArgs e)
        {
            VoidDelegate vdRSP = SetOutput4Status;
            UInt32 param = 0;
            this.BeginInvoke(vdRSP, new Object[] { param });
        }

        private void Output5_Click(object sender, EventArgs e)
        {
            VoidDelegate vdRSP = SetOutput5Status;
            UInt32 param = 0;
            this.BeginInvoke(vdRSP, new Object[] { param });
        }

        private void Output6_Click(object sender, EventArgs e)
        {
            VoidDelegate vdRSP = SetOutput6Status;
            UInt32 param = 0;
            this.BeginInvoke(vdRSP, new Object[] { param });
        }

        private void Output7_Click(object sender, EventArgs e)
        {
            VoidDelegate vdRSP = SetOutput7Status;
            UInt32 param = 0;
            this.BeginInvoke(vdRSP, new Object[] { param });
        }

        private void Output8_Click(object sender, EventArgs e)
        {
            VoidDelegate vdRSP = SetOutput8Status;
            UInt32 param = 0;
            this.BeginInvoke(vdRSP, new Object[] { param });
        }

        private void board_close_Click(object sender, EventArgs e)
        {
            // Byte.Parse throws on text that is not a number from 0 to 255, and the result is
            // widened to ushort. While a board is open BoardNo is disabled, so this is the same
            // text board_init_Click used.
            ushort boardno = Byte.Parse(BoardNo.Text);
            GC.IOLBERROR iolbret = GC.FAMIO.iolb_board_close(boardno);
            // Controls are unlocked only when the close succeeds; on failure the board stays
            // marked open and the close button stays enabled.
            if (GC.IOLBERROR.FAMIO_ERROR_SUCCESS == iolbret)
            {
                BoardNo.Enabled = true;
                board_init.Enabled = true;
                board_close.Enabled = false;
            }
        }

        /// <summary>
        /// Closes the board with the number in BoardNo and ignores the result, whether or not a
        /// board was opened. Text that does not parse as a byte skips the call.
        /// </summary>
        public void FormClose(UInt32 val)
        {
            if (!Byte.TryParse(BoardNo.Text, out byte boardno)) return;
            GC.FAMIO.iolb_board_close(boardno);
        }

        private void Form1_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Called here, not queued, so the board is closed before the window is gone.
            FormClose(0);
        }

        private void button_Terminate_Click(object sender, EventArgs e)
        {

            if (!Byte.TryParse(BoardNo.Text, out byte boardno)) return;
            // The bit number comes from textBoxbitno, which defaults to 2, through Byte.Parse, so
            // it lies between 0 and 255 before it reaches the pulser call.
            byte bitno = Byte.Parse(textBoxbitno.Text);
            GC.FAMIO.iolb_board_pulser_terminate(boardno, bitno);
        }

        private void button_Pulse_Click(object sender, EventArgs e)
        {

            if (!Byte.TryParse(BoardNo.Text, out byte boardno)) return;
            byte bitno = Byte.Parse(textBoxbitno.Text);

            // Passes fixed arguments with the bit number from textBoxbitno. button_Terminate_Click
            // sends the same board and bit pair to iolb_board_pulser_terminate.
            GC.FAMIO.iolb_board_pulser_pulse(boardno, bitno, false, 10, 1000, 1000, 200);

        }

        private void delayoff_Click(object sender, EventArgs e)
        {
            if (!Byte.TryParse(BoardNo.Text, out byte boardno)) return;
            

            // Two delay-off writes use the same FAMIO_DELAYOFF_1_0 value and 1; the second call
            // takes an extra 0 argument before them.
            GC.FAMIO.iolb_write_delayOff(boardno, GC.SECONDEEVERY.FAMIO_DELAYOFF_1_0, 1);
            GC.FAMIO.iolb_write_delayOff2(boardno, 0, GC.SECONDEEVERY.FAMIO_DELAYOFF_1_0, 1);
        }



    };
}
