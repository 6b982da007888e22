Namespace demoCallback
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBoxBoardNo = New System.Windows.Forms.TextBox()
        Me.ButtonInit = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.Input1 = New System.Windows.Forms.Button()
        Me.Input2 = New System.Windows.Forms.Button()
        Me.Input3 = New System.Windows.Forms.Button()
        Me.Input4 = New System.Windows.Forms.Button()
        Me.Output4 = New System.Windows.Forms.Button()
        Me.Output3 = New System.Windows.Forms.Button()
        Me.Output2 = New System.Windows.Forms.Button()
        Me.Output1 = New System.Windows.Forms.Button()
        Me.Output8 = New System.Windows.Forms.Button()
        Me.Output7 = New System.Windows.Forms.Button()
        Me.Output6 = New System.Windows.Forms.Button()
        Me.Output5 = New System.Windows.Forms.Button()
        Me.Input8 = New System.Windows.Forms.Button()
        Me.Input7 = New System.Windows.Forms.Button()
        Me.Input6 = New System.Windows.Forms.Button()
        Me.Input5 = New System.Windows.Forms.Button()
        Me.TextBoxBitNo = New System.Windows.Forms.TextBox()
        Me.Button_Delayoff = New System.Windows.Forms.Button()
        Me.Button_Pulse = New System.Windows.Forms.Button()
        Me.Button_Terminate = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonPCIE = New System.Windows.Forms.RadioButton()
        Me.RadioButtonCOM = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBoxBoardNo
        '
        Me.TextBoxBoardNo.Location = New System.Drawing.Point(345, 40)
        Me.TextBoxBoardNo.Margin = New System.Windows.Forms.Padding(5)
        Me.TextBoxBoardNo.Name = "TextBoxBoardNo"
        Me.TextBoxBoardNo.Size = New System.Drawing.Size(113, 35)
        Me.TextBoxBoardNo.TabIndex = 0
        Me.TextBoxBoardNo.Text = "1"
        '
        'ButtonInit
        '
        Me.ButtonInit.Location = New System.Drawing.Point(522, 36)
        Me.ButtonInit.Margin = New System.Windows.Forms.Padding(5)
        Me.ButtonInit.Name = "ButtonInit"
        Me.ButtonInit.Size = New System.Drawing.Size(149, 45)
        Me.ButtonInit.TabIndex = 1
        Me.ButtonInit.Text = "初始化"
        Me.ButtonInit.UseVisualStyleBackColor = True
        '
        'ButtonClose
        '
        Me.ButtonClose.Enabled = False
        Me.ButtonClose.Location = New System.Drawing.Point(722, 36)
        Me.ButtonClose.Margin = New System.Windows.Forms.Padding(5)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(149, 45)
        Me.ButtonClose.TabIndex = 2
        Me.ButtonClose.Text = "关闭"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'Input1
        '
        Me.Input1.Location = New System.Drawing.Point(51, 184)
        Me.Input1.Margin = New System.Windows.Forms.Padding(5)
        Me.Input1.Name = "Input1"
        Me.Input1.Size = New System.Drawing.Size(181, 67)
        Me.Input1.TabIndex = 3
        Me.Input1.Text = "Input1"
        Me.Input1.UseVisualStyleBackColor = True
        '
        'Input2
        '
        Me.Input2.Location = New System.Drawing.Point(267, 184)
        Me.Input2.Margin = New System.Windows.Forms.Padding(5)
        Me.Input2.Name = "Input2"
        Me.Input2.Size = New System.Drawing.Size(181, 67)
        Me.Input2.TabIndex = 4
        Me.Input2.Text = "Input2"
        Me.Input2.UseVisualStyleBackColor = True
        '
        'Input3
        '
        Me.Input3.Location = New System.Drawing.Point(488, 184)
        Me.Input3.Margin = New System.Windows.Forms.Padding(5)
        Me.Input3.Name = "Input3"
        Me.Input3.Size = New System.Drawing.Size(181, 67)
        Me.Input3.TabIndex = 5
        Me.Input3.Text = "Input3"
        Me.Input3.UseVisualStyleBackColor = True
        '
        'Input4
        '
        Me.Input4.Location = New System.Drawing.Point(715, 184)
        Me.Input4.Margin = New System.Windows.Forms.Padding(5)
        Me.Input4.Name = "Input4"
        Me.Input4.Size = New System.Drawing.Size(181, 67)
        Me.Input4.TabIndex = 6
        Me.Input4.Text = "Input4"
        Me.Input4.UseVisualStyleBackColor = True
        '
        'Output4
        '
        Me.Output4.Location = New System.Drawing.Point(715, 336)
        Me.Output4.Margin = New System.Windows.Forms.Padding(5)
        Me.Output4.Name = "Output4"
        Me.Output4.Size = New System.Drawing.Size(181, 67)
        Me.Output4.TabIndex = 10
        Me.Output4.Text = "Output4"
        Me.Output4.UseVisualStyleBackColor = True
        '
        'Output3
        '
        Me.Output3.Location = New System.Drawing.Point(488, 336)
        Me.Output3.Margin = New System.Windows.Forms.Padding(5)
        Me.Output3.Name = "Output3"
        Me.Output3.Size = New System.Drawing.Size(181, 67)
        Me.Output3.TabIndex = 9
        Me.Output3.Text = "Output3"
        Me.Output3.UseVisualStyleBackColor = True
        '
        'Output2
        '
        Me.Output2.Location = New System.Drawing.Point(267, 336)
        Me.Output2.Margin = New System.Windows.Forms.Padding(5)
        Me.Output2.Name = "Output2"
        Me.Output2.Size = New System.Drawing.Size(181, 67)
        Me.Output2.TabIndex = 8
        Me.Output2.Text = "Output2"
        Me.Output2.UseVisualStyleBackColor = True
        '
        'Output1
        '
        Me.Output1.Location = New System.Drawing.Point(51, 336)
        Me.Output1.Margin = New System.Windows.Forms.Padding(5)
        Me.Output1.Name = "Output1"
        Me.Output1.Size = New System.Drawing.Size(181, 67)
        Me.Output1.TabIndex = 7
        Me.Output1.Text = "Output1"
        Me.Output1.UseVisualStyleBackColor = True
        '
        'Output8
        '
        Me.Output8.Location = New System.Drawing.Point(1612, 336)
        Me.Output8.Margin = New System.Windows.Forms.Padding(5)
        Me.Output8.Name = "Output8"
        Me.Output8.Size = New System.Drawing.Size(181, 67)
        Me.Output8.TabIndex = 18
        Me.Output8.Text = "Output8"
        Me.Output8.UseVisualStyleBackColor = True
        '
        'Output7
        '
        Me.Output7.Location = New System.Drawing.Point(1387, 336)
        Me.Output7.Margin = New System.Windows.Forms.Padding(5)
        Me.Output7.Name = "Output7"
        Me.Output7.Size = New System.Drawing.Size(181, 67)
        Me.Output7.TabIndex = 17
        Me.Output7.Text = "Output7"
        Me.Output7.UseVisualStyleBackColor = True
        '
        'Output6
        '
        Me.Output6.Location = New System.Drawing.Point(1164, 336)
        Me.Output6.Margin = New System.Windows.Forms.Padding(5)
        Me.Output6.Name = "Output6"
        Me.Output6.Size = New System.Drawing.Size(181, 67)
        Me.Output6.TabIndex = 16
        Me.Output6.Text = "Output6"
        Me.Output6.UseVisualStyleBackColor = True
        '
        'Output5
        '
        Me.Output5.Location = New System.Drawing.Point(948, 336)
        Me.Output5.Margin = New System.Windows.Forms.Padding(5)
        Me.Output5.Name = "Output5"
        Me.Output5.Size = New System.Drawing.Size(181, 67)
        Me.Output5.TabIndex = 15
        Me.Output5.Text = "Output5"
        Me.Output5.UseVisualStyleBackColor = True
        '
        'Input8
        '
        Me.Input8.Location = New System.Drawing.Point(1612, 184)
        Me.Input8.Margin = New System.Windows.Forms.Padding(5)
        Me.Input8.Name = "Input8"
        Me.Input8.Size = New System.Drawing.Size(181, 67)
        Me.Input8.TabIndex = 14
        Me.Input8.Text = "Input8"
        Me.Input8.UseVisualStyleBackColor = True
        '
        'Input7
        '
        Me.Input7.Location = New System.Drawing.Point(1387, 184)
        Me.Input7.Margin = New System.Windows.Forms.Padding(5)
        Me.Input7.Name = "Input7"
        Me.Input7.Size = New System.Drawing.Size(181, 67)
        Me.Input7.TabIndex = 13
        Me.Input7.Text = "Input7"
        Me.Input7.UseVisualStyleBackColor = True
        '
        'Input6
        '
        Me.Input6.Location = New System.Drawing.Point(1164, 184)
        Me.Input6.Margin = New System.Windows.Forms.Padding(5)
        Me.Input6.Name = "Input6"
        Me.Input6.Size = New System.Drawing.Size(181, 67)
        Me.Input6.TabIndex = 12
        Me.Input6.Text = "Input6"
        Me.Input6.UseVisualStyleBackColor = True
        '
        'Input5
        '
        Me.Input5.Location = New System.Drawing.Point(948, 184)
        Me.Input5.Margin = New System.Windows.Forms.Padding(5)
        Me.Input5.Name = "Input5"
        Me.Input5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Input5.Size = New System.Drawing.Size(181, 67)
        Me.Input5.TabIndex = 11
        Me.Input5.Text = "Input5"
        Me.Input5.UseVisualStyleBackColor = True
        '
        'TextBoxBitNo
        '
        Me.TextBoxBitNo.Location = New System.Drawing.Point(28, 107)
        Me.TextBoxBitNo.Margin = New System.Windows.Forms.Padding(5)
        Me.TextBoxBitNo.Name = "TextBoxBitNo"
        Me.TextBoxBitNo.Size = New System.Drawing.Size(113, 35)
        Me.TextBoxBitNo.TabIndex = 19
        Me.TextBoxBitNo.Text = "1"
        '
        'Button_Delayoff
        '
        Me.Button_Delayoff.Location = New System.Drawing.Point(85, 45)
        Me.Button_Delayoff.Margin = New System.Windows.Forms.Padding(5)
        Me.Button_Delayoff.Name = "Button_Delayoff"
        Me.Button_Delayoff.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button_Delayoff.Size = New System.Drawing.Size(181, 67)
        Me.Button_Delayoff.TabIndex = 24
        Me.Button_Delayoff.Text = "delayoff"
        Me.Button_Delayoff.UseVisualStyleBackColor = True
        '
        'Button_Pulse
        '
        Me.Button_Pulse.Location = New System.Drawing.Point(457, 89)
        Me.Button_Pulse.Margin = New System.Windows.Forms.Padding(5)
        Me.Button_Pulse.Name = "Button_Pulse"
        Me.Button_Pulse.Size = New System.Drawing.Size(181, 67)
        Me.Button_Pulse.TabIndex = 23
        Me.Button_Pulse.Text = "Pulse"
        Me.Button_Pulse.UseVisualStyleBackColor = True
        '
        'Button_Terminate
        '
        Me.Button_Terminate.Location = New System.Drawing.Point(231, 89)
        Me.Button_Terminate.Margin = New System.Windows.Forms.Padding(5)
        Me.Button_Terminate.Name = "Button_Terminate"
        Me.Button_Terminate.Size = New System.Drawing.Size(181, 67)
        Me.Button_Terminate.TabIndex = 22
        Me.Button_Terminate.Text = "Terminate"
        Me.Button_Terminate.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button_Pulse)
        Me.GroupBox1.Controls.Add(Me.Button_Terminate)
        Me.GroupBox1.Controls.Add(Me.TextBoxBitNo)
        Me.GroupBox1.Location = New System.Drawing.Point(21, 443)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupBox1.Size = New System.Drawing.Size(696, 197)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "脉冲发生器"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button_Delayoff)
        Me.GroupBox2.Location = New System.Drawing.Point(1300, 496)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupBox2.Size = New System.Drawing.Size(392, 141)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "延时断开"
        '
        'RadioButtonPCIE
        '
        Me.RadioButtonPCIE.AutoSize = True
        Me.RadioButtonPCIE.Location = New System.Drawing.Point(179, 44)
        Me.RadioButtonPCIE.Name = "RadioButtonPCIE"
        Me.RadioButtonPCIE.Size = New System.Drawing.Size(89, 28)
        Me.RadioButtonPCIE.TabIndex = 30
        Me.RadioButtonPCIE.Text = "PCIE"
        Me.RadioButtonPCIE.UseVisualStyleBackColor = True
        '
        'RadioButtonCOM
        '
        Me.RadioButtonCOM.AutoSize = True
        Me.RadioButtonCOM.Checked = True
        Me.RadioButtonCOM.Location = New System.Drawing.Point(85, 44)
        Me.RadioButtonCOM.Name = "RadioButtonCOM"
        Me.RadioButtonCOM.Size = New System.Drawing.Size(77, 28)
        Me.RadioButtonCOM.TabIndex = 29
        Me.RadioButtonCOM.TabStop = True
        Me.RadioButtonCOM.Text = "COM"
        Me.RadioButtonCOM.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(2051, 704)
        Me.Controls.Add(Me.RadioButtonPCIE)
        Me.Controls.Add(Me.RadioButtonCOM)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Output8)
        Me.Controls.Add(Me.Output7)
        Me.Controls.Add(Me.Output6)
        Me.Controls.Add(Me.Output5)
        Me.Controls.Add(Me.Input8)
        Me.Controls.Add(Me.Input7)
        Me.Controls.Add(Me.Input6)
        Me.Controls.Add(Me.Input5)
        Me.Controls.Add(Me.Output4)
        Me.Controls.Add(Me.Output3)
        Me.Controls.Add(Me.Output2)
        Me.Controls.Add(Me.Output1)
        Me.Controls.Add(Me.Input4)
        Me.Controls.Add(Me.Input3)
        Me.Controls.Add(Me.Input2)
        Me.Controls.Add(Me.Input1)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ButtonInit)
        Me.Controls.Add(Me.TextBoxBoardNo)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxBoardNo As System.Windows.Forms.TextBox
    Friend WithEvents ButtonInit As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents Input1 As System.Windows.Forms.Button
    Friend WithEvents Input2 As System.Windows.Forms.Button
    Friend WithEvents Input3 As System.Windows.Forms.Button
    Friend WithEvents Input4 As System.Windows.Forms.Button
    Friend WithEvents Output4 As System.Windows.Forms.Button
    Friend WithEvents Output3 As System.Windows.Forms.Button
    Friend WithEvents Output2 As System.Windows.Forms.Button
    Friend WithEvents Output1 As System.Windows.Forms.Button
    Friend WithEvents Output8 As System.Windows.Forms.Button
    Friend WithEvents Output7 As System.Windows.Forms.Button
    Friend WithEvents Output6 As System.Windows.Forms.Button
    Friend WithEvents Output5 As System.Windows.Forms.Button
    Friend WithEvents Input8 As System.Windows.Forms.Button
    Friend WithEvents Input7 As System.Windows.Forms.Button
    Friend WithEvents Input6 As System.Windows.Forms.Button
    Friend WithEvents Input5 As System.Windows.Forms.Button
    Friend WithEvents TextBoxBitNo As System.Windows.Forms.TextBox
    Friend WithEvents Button_Delayoff As System.Windows.Forms.Button
    Friend WithEvents Button_Pulse As System.Windows.Forms.Button
    Friend WithEvents Button_Terminate As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonPCIE As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonCOM As System.Windows.Forms.RadioButton

End Class
End Namespace
