/*
 * Drives an I/O card from a Windows form. The board number typed in BoardNo picks the card, and
 * board_init_Click opens it through COM or PCIE0, paints the eight input and eight output buttons
 * from the group 0 port words, and starts a background thread that waits for port events. That
 * thread reads the current and last input and output words, repaints whichever row changed through
 * Invoke on the UI thread, and shows a message on an edge of bit 0. Output buttons each toggle one
 * bit, using the button colour as the known state, while the pulse, terminate and delayoff buttons
 * pass values to the card. Every handler parses BoardNo again, so the number must not change
 * between open and close; board_init_Click disables BoardNo while the card is open.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using GC;
using System.Threading;
using System.Drawing.Imaging;



namespace demo
{
    public partial class Form1 : Form
    {
        //线程
        private Thread th = null;
        //线程执行标记
        AutoResetEvent mre = new AutoResetEvent(false);


        public Form1()
        {
            InitializeComponent();
        }

        private void Form1_Load(object sender, EventArgs e)
        {
            
        }

        /// <summary>
        /// Maps bits 0 to 7 of the input word onto Input1 to Input8: a set bit paints green, a
        /// clear bit red, and bits above 7 are ignored. For example 0x05 (binary 0000 0101) turns
        /// Input1 and Input3 green and the other six red. It touches controls, so code on another
        /// thread reaches it through Invoke, as PortListenThread does.
        /// </summary>
        public void UpdateUI_Input(uint inportstatus)
        {
            // Each test masks one bit and compares the result with the mask itself, so it is true
            // only when that bit is 1.
            if (1 == (inportstatus & 1))
            {
                Input1.BackColor = Color.Green;
            }
            else
            {
                Input1.BackColor = Color.Red;
            }

            if (2 == (inportstatus & 2))
            {
                Input2.BackColor = Color.Green;
            }
            else
            {
                Input2.BackColor = Color.Red;
            }

            if (4 == (inportstatus & 4))
            {
                Input3.BackColor = Color.Green;
            }
            else
            {
                Input3.BackColor = Color.Red;
            }

            if (8 == (inportstatus & 8))
            {
                Input4.BackColor = Color.Green;
            }
            else
            {
                Input4.BackColor = Color.Red;
            }

            // From bit 4 on the masks are written in hex: 0x10 is Input5 and 0x80 is Input8.
            if (0x10 == (inportstatus & 0x10))
            {
                Input5.BackColor = Color.Green;
            }
            else
            {
                Input5.BackColor = Color.Red;
            }

            if (0x20 == (inportstatus & 0x20))
            {
                Input6.BackColor = Color.Green;
            }
            else
            {
                Input6.BackColor = Color.Red;
            }


            if (0x40 == (inportstatus & 0x40))
            {
                Input7.BackColor = Color.Green;
            }
            else
            {
                Input7.BackColor = Color.Red;
            }

            if (0x80 == (inportstatus & 0x80))
            {
                Input8.BackColor = Color.Green;
            }
            else
            {
                Input8.BackColor = Color.Red;
            }

        }

        /// <summary>
        /// Same bit-to-button mapping as UpdateUI_Input, for Output1 to Output8. The colour set
        /// here is also what the OutputN_Click handlers read to choose the level to write, so after
        /// a repaint the next click writes the opposite of what the card reported.
        /// </summary>
        public void UpdateUI_Output(uint outportstatus)
        {
            if (1 == (outportstatus & 1))
            {
                Output1.BackColor = Color.Green;
            }
            else
            {
                Output1.BackColor = Color.Red;
            }

            if (2 == (outportstatus & 2))
            {
                Output2.BackColor = Color.Green;
            }
            else
            {
                Output2.BackColor = Color.Red;
            }

            if (4 == (outportstatus & 4))
            {
                Output3.BackColor = Color.Green;
            }
            else
            {
                Output3.BackColor = Color.Red;
            }

            if (8 == (outportstatus & 8))
            {
                Output4.BackColor = Color.Green;
            }
            else
            {
                Output4.BackColor = Color.Red;
            }

            if (0x10 == (outportstatus & 0x10))
            {
                Output5.BackColor = Color.Green;
            }
            else
            {
                Output5.BackColor = Color.Red;
            }

            if (0x20 == (outportstatus & 0x20))
            {
                Output6.BackColor = Color.Green;
            }
            else
            {
                Output6.BackColor = Color.Red;
            }


            if (0x40 == (outportstatus & 0x40))
            {
                Output7.BackColor = Color.Green;
            }
            else
            {
                Output7.BackColor = Color.Red;
            }

            if (0x80 == (outportstatus & 0x80))
            {
                Output8.BackColor = Color.Green;
            }
            else
            {
                Output8.BackColor = Color.Red;
            }

        }

        //监听输入端口 线程
        public void PortListenThread()
        {
            //获取id
            byte id = (byte)this.Invoke(new Func<byte>(() => byte.Parse(BoardNo.Text)));
            // The board number above is read through Invoke because this method runs on its own
            // thread; board_init_Click parsed the same text first, so the parse normally succeeds.
            IOLBERROR ret = IOLBERROR.FAMIO_ERROR_SUCCESS;

            // Loops until the wait returns FAMIO_ERROR_BOARDNOTOPEN, which is how closing the card
            // ends the thread; a wait of 5000 ms that ends with any other non-success code, such
            // as a timeout, just goes round again.
            while (true)
            {
                //wait for event
                ret = FAMIO.iolb_board_waitportevent(id, 5000);

                //boardnotopen errorcode, thread should exit.
                if (ret == IOLBERROR.FAMIO_ERROR_BOARDNOTOPEN) return;

                // Ports are read only after a successful wait, current values first and then the
                // last values they are compared against.
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS)
                {
                    //read cur port value
                    uint inport = FAMIO.iolb_read_inport(id, 0);
                    // Only group 0 is polled, the same group whose input filter board_init_Click
                    // sets.
                    uint outport = FAMIO.iolb_read_outport(id, 0);

                    //read last port value
                    uint inport_last = FAMIO.iolb_read_inport_last(id, 0);
                    uint outport_last = FAMIO.iolb_read_outport_last(id, 0);

                    //Input  port changed ,but you should read port to update last port bit value
                    if (FAMIO.ISIOPORTCHG(inport, inport_last))
                    {
                        // Invoke blocks this thread until the UI thread has repainted, so the next
                        // wait starts only after the buttons show inport.
                        this.Invoke(new Action<uint>(UpdateUI_Input), inport);

                        // Both edge tests look at bit index 0, which is Input1; the if/else means
                        // at most one message per event. The message box is modal on this thread,
                        // so no further event is waited for until it is closed.
                        if (FAMIO.ISIOBITCHG_021(inport, inport_last, 0))
                        {
                            MessageBox.Show("低电平触发卡输入端口1   上升沿");
                        }
                        else if (FAMIO.ISIOBITCHG_120(inport, inport_last, 0))
                        {
                            MessageBox.Show("低电平触发卡输入端口1   下降沿");
                        }
                    }

                    // Outputs are checked separately from inputs, so one event can repaint both
                    // rows.
                    if (FAMIO.ISIOPORTCHG(outport, outport_last))
                    {
                        this.Invoke(new Action<uint>(UpdateUI_Output), outport);

                        // Same bit 0 edge tests as for the inputs, applied to Output1.
                        if (FAMIO.ISIOBITCHG_021(outport, outport_last, 0))
                        {
                            MessageBox.Show("低电平触发卡输出端口1   上升沿");
                        }
                        else if (FAMIO.ISIOBITCHG_120(outport, outport_last, 0))
                        {
                            MessageBox.Show("低电平触发卡输出端口1   下降沿");
                        }
                    }
                }
                else //time out
                {
                    //continue to wait
                }
            }
        }

        //打开板卡
        private void board_init_Click(object sender, EventArgs e)
        {
            //获取id
            if (!byte.TryParse(BoardNo.Text, out byte id)) return;
            // A checked COM radio button opens the card with a null name; otherwise, including
            // when neither button is checked, the name "PCIE0" is used.
            IOLBERROR ret = IOLBERROR.FAMIO_ERROR_SUCCESS;

            //打开板卡
            if(radioButtonCOM.Checked == true)
                ret = FAMIO.iolb_board_open(null , id);
            else
                ret = FAMIO.iolb_board_open("PCIE0", id);

                // Everything below runs only on a successful open; on failure no thread is started
                // and the controls stay as they were.
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS)
            {
                //检查并关闭线程
                if (th != null && th.IsAlive) th.Abort();

                //创建端口改变监听线程
                th = new Thread(PortListenThread);
                // A background thread does not keep the process alive after the form closes while
                // it is blocked in the wait.
                th.IsBackground = true;
                // The new thread's first step, reading BoardNo through Invoke, waits until this
                // handler returns and the UI thread is free again.
                th.Start();

                //读取板卡端口状态
                uint inport = FAMIO.iolb_read_inport(id, 0);
                // Read once here so the buttons show the card state at once instead of waiting for
                // the first port event.
                uint outport = FAMIO.iolb_read_outport(id, 0);

                //获取输入信号滤波长度
                UInt16 filterTime = 0;
                FAMIO.iolb_board_getinputfilter(id, 0, out filterTime);

                //设置输入信号滤波长度  50us
                FAMIO.iolb_board_setinputfilter(id, 0, 50);
               
                //UI反映
                UpdateUI_Input(inport);
                UpdateUI_Output(outport);

                byte boardtype;
                byte bSoftwareVersion;
                FAMIO.iolb_board_getboardinfo(id, out bSoftwareVersion, out boardtype);

                //禁用有关控件
                BoardNo.Enabled = false;
                // From here on only close is offered, and BoardNo stays fixed until a successful
                // close re-enables it.
                board_init.Enabled = false;
                board_close.Enabled = true;
            }
        }
        //关闭板卡
        private void board_close_Click(object sender, EventArgs e)
        {
            //获取id
            if (!byte.TryParse(BoardNo.Text, out byte id)) return;

            // Also called from Form1_FormClosing. The controls are re-enabled only when the card
            // reports success, so a failed close leaves the form in its open state.
            IOLBERROR ret = FAMIO.iolb_board_close(id);

            if (IOLBERROR.FAMIO_ERROR_SUCCESS == ret)
            {
                //启用有关控件
                BoardNo.Enabled = true;
                board_init.Enabled = true;
                board_close.Enabled = false;
            }
        }
        //输出信号开关
        private void Output1_Click(object sender, EventArgs e)
        {
            //获取id
            if (!byte.TryParse(BoardNo.Text, out byte id)) return;
            // The button colour stands in for the output state: the toggle reads the colour, not
            // the card. Output1 is bit 0, so OutputN writes bit N-1. The colour changes only when
            // ret reports success.
            Color curcolor = this.Output1.BackColor;
            // ret starts as success but is always overwritten by one of the two writes below.
            IOLBERROR ret = IOLBERROR.FAMIO_ERROR_SUCCESS;

            // Green means the bit is taken as set, so 0 is written; any other colour, including
            // the default colour before the first paint, writes 1.
            if (curcolor == Color.Green)
            {
                ret = FAMIO.iolb_write_outbit(id, 0, 0);
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS) this.Output1.BackColor = Color.Red;
            }
            else
            {
                ret = FAMIO.iolb_write_outbit(id, 0, 1);
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS) this.Output1.BackColor = Color.Green;
            }
        }

        /// <summary>
        /// Same toggle as Output1_Click on bit index 1; Output3 to Output8 follow with indices 2 to
        /// 7.
        /// </summary>
        private void Output2_Click(object sender, EventArgs e)
        {
            //获取id
            if (!byte.TryParse(BoardNo.Text, out byte id)) return;
            Color curcolor = this.Output2.BackColor;
            IOLBERROR ret = IOLBERROR.FAMIO_ERROR_SUCCESS;

            if (curcolor == Color.Green)
            {
                ret = FAMIO.iolb_write_outbit(id, 1, 0);
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS) this.Output2.BackColor = Color.Red;
            }
            else
            {
                ret = FAMIO.iolb_write_outbit(id, 1, 1);
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS) this.Output2.BackColor = Color.Green;
            }
        }

        private void Output3_Click(object sender, EventArgs e)
        {
            //获取id
            if (!byte.TryParse(BoardNo.Text, out byte id)) return;
            Color curcolor = this.Output3.BackColor;
            IOLBERROR ret = IOLBERROR.FAMIO_ERROR_SUCCESS;

            if (curcolor == Color.Green)
            {
                ret = FAMIO.iolb_write_outbit(id, 2, 0);
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS) this.Output3.BackColor = Color.Red;
            }
            else
            {
                ret = FAMIO.iolb_write_outbit(id, 2, 1);
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS) this.Output3.BackColor = Color.Green;
            }
        }

        private void Output4_Click(object sender, EventArgs e)
        {
            //获取id
            if (!byte.TryParse(BoardNo.Text, out byte id)) return;
            Color curcolor = this.Output4.BackColor;
            IOLBERROR ret = IOLBERROR.FAMIO_ERROR_SUCCESS;

            if (curcolor == Color.Green)
            {
                ret = FAMIO.iolb_write_outbit(id, 3, 0);
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS) this.Output4.BackColor = Color.Red;
            }
            else
            {
                ret = FAMIO.iolb_write_outbit(id, 3, 1);
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS) this.Output4.BackColor = Color.Green;
            }
        }

        private void Output5_Click(object sender, EventArgs e)
        {
            //获取id
            if (!byte.TryParse(BoardNo.Text, out byte id)) return;
            Color curcolor = this.Output5.BackColor;
            IOLBERROR ret = IOLBERROR.FAMIO_ERROR_SUCCESS;

            if (curcolor == Color.Green)
            {
                ret = FAMIO.iolb_write_outbit(id, 4, 0);
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS) this.Output5.BackColor = Color.Red;
            }
            else
            {
                ret = FAMIO.iolb_write_outbit(id, 4, 1);
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS) this.Output5.BackColor = Color.Green;
            }
        }

        private void Output6_Click(object sender, EventArgs e)
        {
            //获取id
            if (!byte.TryParse(BoardNo.Text, out byte id)) return;
            Color curcolor = this.Output6.BackColor;
            IOLBERROR ret = IOLBERROR.FAMIO_ERROR_SUCCESS;

            if (curcolor == Color.Green)
            {
                ret = FAMIO.iolb_write_outbit(id, 5, 0);
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS) this.Output6.BackColor = Color.Red;
            }
            else
            {
                ret = FAMIO.iolb_write_outbit(id, 5, 1);
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS) this.Output6.BackColor = Color.Green;
            }
        }

        private void Output7_Click(object sender, EventArgs e)
        {
            //获取id
            if (!byte.TryParse(BoardNo.Text, out byte id)) return;
            Color curcolor = this.Output7.BackColor;
            IOLBERROR ret = IOLBERROR.FAMIO_ERROR_SUCCESS;

            if (curcolor == Color.Green)
            {
                ret = FAMIO.iolb_write_outbit(id, 6, 0);
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS) this.Output7.BackColor = Color.Red;
            }
            else
            {
                ret = FAMIO.iolb_write_outbit(id, 6, 1);
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS) this.Output7.BackColor = Color.Green;
            }
        }

        private void Output8_Click(object sender, EventArgs e)
        {
            //获取id
            if (!byte.TryParse(BoardNo.Text, out byte id)) return;
            Color curcolor = this.Output8.BackColor;
            IOLBERROR ret = IOLBERROR.FAMIO_ERROR_SUCCESS;

            if (curcolor == Color.Green)
            {
                ret = FAMIO.iolb_write_outbit(id, 7, 0);
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS) this.Output8.BackColor = Color.Red;
            }
            else
            {
                ret = FAMIO.iolb_write_outbit(id, 7, 1);
                if (ret == IOLBERROR.FAMIO_ERROR_SUCCESS) this.Output8.BackColor = Color.Green;
            }
        }

        /// <summary>
        /// Closes the card for the number in BoardNo as the form closes; the result is not used to
        /// cancel closing.
        /// </summary>
        private void Form1_FormClosing(object sender, FormClosingEventArgs e)
        {
            board_close_Click(sender, e);
        }

        private void button_terminate_Click(object sender, EventArgs e)
        {

            //获取id
            if (!byte.TryParse(BoardNo.Text, out byte id)) return;
            // Unlike the TryParse guard for the board number, byte.Parse throws when textBoxbitno
            // is empty or not a whole number from 0 to 255.
            byte bitno = byte.Parse(textBoxbitno.Text);

            FAMIO.iolb_board_pulser_terminate(id, bitno);
            
        }

        private void button_pulse_Click(object sender, EventArgs e)
        {
            //获取id
            if (!byte.TryParse(BoardNo.Text, out byte id)) return;
            byte bitno = byte.Parse(textBoxbitno.Text);

            // The flag and the four numbers are fixed, so each click sends the same pulse request
            // for bitno; pulse and terminate both take the bit number from textBoxbitno.
            FAMIO.iolb_board_pulser_pulse(id , bitno , false  , 100 , 500 , 500 , 200);
        }

        private void button_delayoff_Click(object sender, EventArgs e)
        {
            //获取id
            if (!byte.TryParse(BoardNo.Text, out byte id)) return;
            // byte.Parse here throws on text outside 0 to 255, before either call is made.
            byte bitno = byte.Parse(textBoxbitno.Text);

            // Both calls pass FAMIO_DELAYOFF_1_0, whose enum value is 20, and a final 1; the
            // second call also passes 0 in the place where other calls here take the group.
            FAMIO.iolb_write_delayOff(id, GC.SECONDEEVERY.FAMIO_DELAYOFF_1_0, 1);
            FAMIO.iolb_write_delayOff2(id, 0, GC.SECONDEEVERY.FAMIO_DELAYOFF_1_0, 1);
        }

    }
}
