namespace demo
{
    partial class Form1
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.board_init = new System.Windows.Forms.Button();
            this.board_close = new System.Windows.Forms.Button();
            this.Input1 = new System.Windows.Forms.Button();
            this.BoardNo = new System.Windows.Forms.TextBox();
            this.Input2 = new System.Windows.Forms.Button();
            this.Input3 = new System.Windows.Forms.Button();
            this.Input4 = new System.Windows.Forms.Button();
            this.Output4 = new System.Windows.Forms.Button();
            this.Output3 = new System.Windows.Forms.Button();
            this.Output2 = new System.Windows.Forms.Button();
            this.Output1 = new System.Windows.Forms.Button();
            this.Input5 = new System.Windows.Forms.Button();
            this.Input6 = new System.Windows.Forms.Button();
            this.Input7 = new System.Windows.Forms.Button();
            this.Input8 = new System.Windows.Forms.Button();
            this.Output8 = new System.Windows.Forms.Button();
            this.Output7 = new System.Windows.Forms.Button();
            this.Output6 = new System.Windows.Forms.Button();
            this.Output5 = new System.Windows.Forms.Button();
            this.textBoxbitno = new System.Windows.Forms.TextBox();
            this.button_Terminate = new System.Windows.Forms.Button();
            this.button_Pulse = new System.Windows.Forms.Button();
            this.delayoff = new System.Windows.Forms.Button();
            this.radioButtonPCIE = new System.Windows.Forms.RadioButton();
            this.radioButton2 = new System.Windows.Forms.RadioButton();
            this.radioButtonCOM = new System.Windows.Forms.RadioButton();
            this.SuspendLayout();
            // 
            // board_init
            // 
            this.board_init.Location = new System.Drawing.Point(388, 4);
            this.board_init.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.board_init.Name = "board_init";
            this.board_init.Size = new System.Drawing.Size(163, 76);
            this.board_init.TabIndex = 0;
            this.board_init.Text = "初始化";
            this.board_init.UseVisualStyleBackColor = true;
            this.board_init.Click += new System.EventHandler(this.board_init_Click);
            // 
            // board_close
            // 
            this.board_close.Location = new System.Drawing.Point(704, 4);
            this.board_close.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.board_close.Name = "board_close";
            this.board_close.Size = new System.Drawing.Size(163, 72);
            this.board_close.TabIndex = 1;
            this.board_close.Text = "关闭";
            this.board_close.UseVisualStyleBackColor = true;
            this.board_close.Click += new System.EventHandler(this.board_close_Click);
            // 
            // Input1
            // 
            this.Input1.Location = new System.Drawing.Point(11, 187);
            this.Input1.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Input1.Name = "Input1";
            this.Input1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.Input1.Size = new System.Drawing.Size(184, 75);
            this.Input1.TabIndex = 2;
            this.Input1.Text = "Input1";
            this.Input1.UseVisualStyleBackColor = true;
            // 
            // BoardNo
            // 
            this.BoardNo.Location = new System.Drawing.Point(244, 25);
            this.BoardNo.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.BoardNo.Name = "BoardNo";
            this.BoardNo.Size = new System.Drawing.Size(124, 35);
            this.BoardNo.TabIndex = 3;
            this.BoardNo.Text = "1";
            // 
            // Input2
            // 
            this.Input2.Location = new System.Drawing.Point(232, 187);
            this.Input2.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Input2.Name = "Input2";
            this.Input2.Size = new System.Drawing.Size(184, 75);
            this.Input2.TabIndex = 4;
            this.Input2.Text = "Input2";
            this.Input2.UseVisualStyleBackColor = true;
            // 
            // Input3
            // 
            this.Input3.Location = new System.Drawing.Point(453, 187);
            this.Input3.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Input3.Name = "Input3";
            this.Input3.Size = new System.Drawing.Size(184, 75);
            this.Input3.TabIndex = 5;
            this.Input3.Text = "Input3";
            this.Input3.UseVisualStyleBackColor = true;
            // 
            // Input4
            // 
            this.Input4.Location = new System.Drawing.Point(691, 187);
            this.Input4.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Input4.Name = "Input4";
            this.Input4.Size = new System.Drawing.Size(184, 75);
            this.Input4.TabIndex = 6;
            this.Input4.Text = "Input4";
            this.Input4.UseVisualStyleBackColor = true;
            // 
            // Output4
            // 
            this.Output4.Location = new System.Drawing.Point(691, 317);
            this.Output4.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Output4.Name = "Output4";
            this.Output4.Size = new System.Drawing.Size(184, 75);
            this.Output4.TabIndex = 10;
            this.Output4.Text = "Output4";
            this.Output4.UseVisualStyleBackColor = true;
            this.Output4.Click += new System.EventHandler(this.Output4_Click);
            // 
            // Output3
            // 
            this.Output3.Location = new System.Drawing.Point(453, 317);
            this.Output3.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Output3.Name = "Output3";
            this.Output3.Size = new System.Drawing.Size(184, 75);
            this.Output3.TabIndex = 9;
            this.Output3.Text = "Output3";
            this.Output3.UseVisualStyleBackColor = true;
            this.Output3.Click += new System.EventHandler(this.Output3_Click);
            // 
            // Output2
            // 
            this.Output2.Location = new System.Drawing.Point(232, 317);
            this.Output2.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Output2.Name = "Output2";
            this.Output2.Size = new System.Drawing.Size(184, 75);
            this.Output2.TabIndex = 8;
            this.Output2.Text = "Output2";
            this.Output2.UseVisualStyleBackColor = true;
            this.Output2.Click += new System.EventHandler(this.Output2_Click);
            // 
            // Output1
            // 
            this.Output1.Location = new System.Drawing.Point(11, 317);
            this.Output1.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Output1.Name = "Output1";
            this.Output1.Size = new System.Drawing.Size(184, 75);
            this.Output1.TabIndex = 7;
            this.Output1.Text = "Output1";
            this.Output1.UseVisualStyleBackColor = true;
            this.Output1.Click += new System.EventHandler(this.Output1_Click);
            // 
            // Input5
            // 
            this.Input5.Location = new System.Drawing.Point(923, 187);
            this.Input5.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Input5.Name = "Input5";
            this.Input5.Size = new System.Drawing.Size(184, 75);
            this.Input5.TabIndex = 11;
            this.Input5.Text = "Input5";
            this.Input5.UseVisualStyleBackColor = true;
            // 
            // Input6
            // 
            this.Input6.Location = new System.Drawing.Point(1147, 187);
            this.Input6.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Input6.Name = "Input6";
            this.Input6.Size = new System.Drawing.Size(184, 75);
            this.Input6.TabIndex = 12;
            this.Input6.Text = "Input6";
            this.Input6.UseVisualStyleBackColor = true;
            // 
            // Input7
            // 
            this.Input7.Location = new System.Drawing.Point(1368, 187);
            this.Input7.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Input7.Name = "Input7";
            this.Input7.Size = new System.Drawing.Size(184, 75);
            this.Input7.TabIndex = 13;
            this.Input7.Text = "Input7";
            this.Input7.UseVisualStyleBackColor = true;
            // 
            // Input8
            // 
            this.Input8.Location = new System.Drawing.Point(1604, 187);
            this.Input8.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Input8.Name = "Input8";
            this.Input8.Size = new System.Drawing.Size(184, 75);
            this.Input8.TabIndex = 14;
            this.Input8.Text = "Input8";
            this.Input8.UseVisualStyleBackColor = true;
            // 
            // Output8
            // 
            this.Output8.Location = new System.Drawing.Point(1604, 312);
            this.Output8.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Output8.Name = "Output8";
            this.Output8.Size = new System.Drawing.Size(184, 75);
            this.Output8.TabIndex = 18;
            this.Output8.Text = "Output8";
            this.Output8.UseVisualStyleBackColor = true;
            this.Output8.Click += new System.EventHandler(this.Output8_Click);
            // 
            // Output7
            // 
            this.Output7.Location = new System.Drawing.Point(1368, 312);
            this.Output7.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Output7.Name = "Output7";
            this.Output7.Size = new System.Drawing.Size(184, 75);
            this.Output7.TabIndex = 17;
            this.Output7.Text = "Output7";
            this.Output7.UseVisualStyleBackColor = true;
            this.Output7.Click += new System.EventHandler(this.Output7_Click);
            // 
            // Output6
            // 
            this.Output6.Location = new System.Drawing.Point(1147, 312);
            this.Output6.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Output6.Name = "Output6";
            this.Output6.Size = new System.Drawing.Size(184, 75);
            this.Output6.TabIndex = 16;
            this.Output6.Text = "Output6";
            this.Output6.UseVisualStyleBackColor = true;
            this.Output6.Click += new System.EventHandler(this.Output6_Click);
            // 
            // Output5
            // 
            this.Output5.Location = new System.Drawing.Point(924, 312);
            this.Output5.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Output5.Name = "Output5";
            this.Output5.Size = new System.Drawing.Size(184, 75);
            this.Output5.TabIndex = 15;
            this.Output5.Text = "Output5";
            this.Output5.UseVisualStyleBackColor = true;
            this.Output5.Click += new System.EventHandler(this.Output5_Click);
            // 
            // textBoxbitno
            // 
            this.textBoxbitno.Location = new System.Drawing.Point(67, 548);
            this.textBoxbitno.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.textBoxbitno.Name = "textBoxbitno";
            this.textBoxbitno.Size = new System.Drawing.Size(124, 35);
            this.textBoxbitno.TabIndex = 20;
            this.textBoxbitno.Text = "2";
            // 
            // button_Terminate
            // 
            this.button_Terminate.Location = new System.Drawing.Point(264, 524);
            this.button_Terminate.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.button_Terminate.Name = "button_Terminate";
            this.button_Terminate.Size = new System.Drawing.Size(164, 84);
            this.button_Terminate.TabIndex = 22;
            this.button_Terminate.Text = "Terminate pulse";
            this.button_Terminate.UseVisualStyleBackColor = true;
            this.button_Terminate.Click += new System.EventHandler(this.button_Terminate_Click);
            // 
            // button_Pulse
            // 
            this.button_Pulse.Location = new System.Drawing.Point(496, 524);
            this.button_Pulse.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.button_Pulse.Name = "button_Pulse";
            this.button_Pulse.Size = new System.Drawing.Size(139, 84);
            this.button_Pulse.TabIndex = 23;
            this.button_Pulse.Text = "pulse";
            this.button_Pulse.UseVisualStyleBackColor = true;
            this.button_Pulse.Click += new System.EventHandler(this.button_Pulse_Click);
            // 
            // delayoff
            // 
            this.delayoff.Location = new System.Drawing.Point(1292, 524);
            this.delayoff.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.delayoff.Name = "delayoff";
            this.delayoff.Size = new System.Drawing.Size(139, 84);
            this.delayoff.TabIndex = 24;
            this.delayoff.Text = "delayoff";
            this.delayoff.UseVisualStyleBackColor = true;
            this.delayoff.Click += new System.EventHandler(this.delayoff_Click);
            // 
            // radioButtonPCIE
            // 
            this.radioButtonPCIE.AutoSize = true;
            this.radioButtonPCIE.Location = new System.Drawing.Point(27, 67);
            this.radioButtonPCIE.Name = "radioButtonPCIE";
            this.radioButtonPCIE.Size = new System.Drawing.Size(89, 28);
            this.radioButtonPCIE.TabIndex = 25;
            this.radioButtonPCIE.TabStop = true;
            this.radioButtonPCIE.Text = "PCIE";
            this.radioButtonPCIE.UseVisualStyleBackColor = true;
            // 
            // radioButton2
            // 
            this.radioButton2.AutoSize = true;
            this.radioButton2.Location = new System.Drawing.Point(821, 308);
            this.radioButton2.Name = "radioButton2";
            this.radioButton2.Size = new System.Drawing.Size(185, 28);
            this.radioButton2.TabIndex = 26;
            this.radioButton2.TabStop = true;
            this.radioButton2.Text = "radioButton2";
            this.radioButton2.UseVisualStyleBackColor = true;
            // 
            // radioButtonCOM
            // 
            this.radioButtonCOM.AutoSize = true;
            this.radioButtonCOM.Location = new System.Drawing.Point(27, 25);
            this.radioButtonCOM.Name = "radioButtonCOM";
            this.radioButtonCOM.Size = new System.Drawing.Size(77, 28);
            this.radioButtonCOM.TabIndex = 25;
            this.radioButtonCOM.TabStop = true;
            this.radioButtonCOM.Text = "COM";
            this.radioButtonCOM.UseVisualStyleBackColor = true;
            // 
            // Form1
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(12F, 24F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1827, 645);
            this.Controls.Add(this.radioButton2);
            this.Controls.Add(this.radioButtonCOM);
            this.Controls.Add(this.radioButtonPCIE);
            this.Controls.Add(this.delayoff);
            this.Controls.Add(this.button_Pulse);
            this.Controls.Add(this.button_Terminate);
            this.Controls.Add(this.textBoxbitno);
            this.Controls.Add(this.Output8);
            this.Controls.Add(this.Output7);
            this.Controls.Add(this.Output6);
            this.Controls.Add(this.Output5);
            this.Controls.Add(this.Input8);
            this.Controls.Add(this.Input7);
            this.Controls.Add(this.Input6);
            this.Controls.Add(this.Input5);
            this.Controls.Add(this.Output4);
            this.Controls.Add(this.Output3);
            this.Controls.Add(this.Output2);
            this.Controls.Add(this.Output1);
            this.Controls.Add(this.Input4);
            this.Controls.Add(this.Input3);
            this.Controls.Add(this.Input2);
            this.Controls.Add(this.BoardNo);
            this.Controls.Add(this.Input1);
            this.Controls.Add(this.board_close);
            this.Controls.Add(this.board_init);
            this.Margin = new System.Windows.Forms.Padding(5, 5, 5, 5);
            this.Name = "Form1";
            this.Text = "Form1";
            this.Load += new System.EventHandler(this.Form1_Load);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.Form1_FormClosed);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Button board_init;
        private System.Windows.Forms.Button board_close;
        private System.Windows.Forms.Button Input1;
        private System.Windows.Forms.TextBox BoardNo;
        private System.Windows.Forms.Button Input2;
        private System.Windows.Forms.Button Input3;
        private System.Windows.Forms.Button Input4;
        private System.Windows.Forms.Button Output4;
        private System.Windows.Forms.Button Output3;
        private System.Windows.Forms.Button Output2;
        private System.Windows.Forms.Button Output1;
        private System.Windows.Forms.Button Input5;
        private System.Windows.Forms.Button Input6;
        private System.Windows.Forms.Button Input7;
        private System.Windows.Forms.Button Input8;
        private System.Windows.Forms.Button Output8;
        private System.Windows.Forms.Button Output7;
        private System.Windows.Forms.Button Output6;
        private System.Windows.Forms.Button Output5;
        private System.Windows.Forms.TextBox textBoxbitno;
        private System.Windows.Forms.Button button_Terminate;
        private System.Windows.Forms.Button button_Pulse;
        private System.Windows.Forms.Button delayoff;
        private System.Windows.Forms.RadioButton radioButtonPCIE;
        private System.Windows.Forms.RadioButton radioButton2;
        private System.Windows.Forms.RadioButton radioButtonCOM;
    }
}
