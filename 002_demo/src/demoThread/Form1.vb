' Drives an I/O board from a form. Init opens the board whose number is typed in, paints eight
' input and eight output indicators from the port words, and starts a background thread that waits
' for port events. On each event that thread reads the current and previous input and output
' words, repaints the indicators through Invoke, and shows an edge message for bit 0. Output
' buttons write single bits and use their own colour as the bit's state. Once the thread's wait
' reports the board not open, the thread returns; Close, by button or by closing the form, closes
' the board.
Imports System.Threading
Namespace demoThread
Public Class Form1
    ''' <summary>
    ''' Holds the listener thread. The instance created here is never started, since Init replaces
    ''' it with a fresh Thread on each successful open.
    ''' </summary>
    Private th As New Thread(AddressOf PortListenThread)
    Private mre As New AutoResetEvent(False)


    ''' <summary>
    ''' Shared by the UI thread and the listener thread. Init opens nothing for text that is not a
    ''' number from 0 to 65535.
    ''' </summary>
    Private nComNo As UInt16

    ''' <summary>
    ''' Runs on the listener thread until the board closes. The wait has a 5000 timeout, so any
    ''' result other than success or not-open, such as a timeout, just loops back to wait again.
    ''' </summary>
    Public Sub PortListenThread()
        ' Reads the text box through Invoke because controls may only be touched on the UI thread.
        ' Init disables the box after a successful open, so the number parsed here matches the
        ' board that was opened.
        Me.Invoke(New MethodInvoker(Sub() nComNo = CInt(TextBoxBoardNo.Text)))
        Dim nRet As GC.IOLBERROR = GC.IOLBERROR.FAMIO_ERROR_SUCCESS
        While True

            nRet = GC.FAMIO.iolb_board_waitportevent(nComNo, 5000)      ' 等待设备端口产生事件
            If GC.IOLBERROR.FAMIO_ERROR_BOARDNOTOPEN = nRet Then        ' 卡已关闭返回，结束等待
                Return
            ElseIf GC.IOLBERROR.FAMIO_ERROR_SUCCESS = nRet Then         ' 成功捕获到事件
                ' All four reads use group 0. The previous values come from the library calls, not
                ' from this loop, so the thread keeps no state between events.
                Dim nInputPortStatus As UInt32 = GC.FAMIO.iolb_read_inport(nComNo, 0)           ' 读取输入端口状态
                Dim nOutputPortStatus As UInt32 = GC.FAMIO.iolb_read_outport(nComNo, 0)         ' 读取输出端口状态
                Dim nInputPortStatus_Last As UInt32 = GC.FAMIO.iolb_read_inport_last(nComNo, 0) ' 读取前一次输入端口状态
                Dim nOutputPortStatus_Last As UInt32 = GC.FAMIO.iolb_read_outport_last(nComNo, 0) ' 读取前一次输出端口状态

                If GC.FAMIO.ISIOPORTCHG(nInputPortStatus, nInputPortStatus_Last) Then   ' 输入端口状态发生改变处理代码
                    ' Invoke blocks until UpdateUI_Input has finished on the UI thread, so the
                    ' indicators are repainted before the edge checks run.
                    Me.Invoke(New Action(Of UInt32)(AddressOf UpdateUI_Input), nInputPortStatus)
                    ' Only bit 0 is tested, the rising check first and the falling check only when
                    ' that is false; changes on bits 1 to 7 only repaint. MessageBox.Show runs on
                    ' this thread and blocks it, so no further event is awaited until the box is
                    ' dismissed.
                    If GC.FAMIO.ISIOBITCHG_120(nInputPortStatus, nInputPortStatus_Last, 0) Then  ' 判断输入端口1上升沿，上升沿处理代码
                        MessageBox.Show("上升沿", "低电平触发卡输入端口1", MessageBoxButtons.OK)
                    ElseIf GC.FAMIO.ISIOBITCHG_021(nInputPortStatus, nInputPortStatus_Last, 0) Then
                        MessageBox.Show("下降沿", "低电平触发卡输入端口1", MessageBoxButtons.OK)
                    End If
                End If

                If GC.FAMIO.ISIOPORTCHG(nOutputPortStatus, nOutputPortStatus_Last) Then   ' 输出端口状态发生改变处理代码
                    ' Repaints the Output buttons from the port word, which is also the colour
                    ' their click handlers read as the current state.
                    Me.Invoke(New Action(Of UInt32)(AddressOf UpdateUI_Output), nOutputPortStatus)
                    If GC.FAMIO.ISIOBITCHG_120(nOutputPortStatus, nOutputPortStatus_Last, 0) Then   ' 判断输出端口1上升沿，上升沿处理代码
                        MessageBox.Show("上升沿", "低电平触发卡输出端口1", MessageBoxButtons.OK)
                    ElseIf GC.FAMIO.ISIOBITCHG_021(nOutputPortStatus, nOutputPortStatus_Last, 0) Then
                        MessageBox.Show("下降沿", "低电平触发卡输出端口1", MessageBoxButtons.OK)
                    End If
                End If

            End If
        End While
    End Sub

    ''' <summary>
    ''' Maps the low eight bits of the input word to Input1..Input8, with bit 0 to Input1 and bit 7
    ''' (&amp;H80) to Input8; set bits paint green, clear bits red, and higher bits are ignored. For
    ''' example &amp;H05 paints Input1 and Input3 green and the other six red. It must run on the UI
    ''' thread: the listener reaches it through Invoke, and Init calls it directly.
    ''' </summary>
    Public Sub UpdateUI_Input(inportstatus As UInt32)

        If (inportstatus And &H80) <> 0 Then
            Input8.BackColor = Color.Green
        Else
            Input8.BackColor = Color.Red
        End If

        If (inportstatus And &H40) <> 0 Then
            Input7.BackColor = Color.Green
        Else
            Input7.BackColor = Color.Red
        End If


        If (inportstatus And &H20) <> 0 Then
            Input6.BackColor = Color.Green
        Else
            Input6.BackColor = Color.Red
        End If


        If (inportstatus And &H10) <> 0 Then
            Input5.BackColor = Color.Green
        Else
            Input5.BackColor = Color.Red
        End If

        If (inportstatus And &H8) <> 0 Then
            Input4.BackColor = Color.Green
        Else
            Input4.BackColor = Color.Red
        End If

        If (inportstatus And &H4) <> 0 Then
            Input3.BackColor = Color.Green
        Else
            Input3.BackColor = Color.Red
        End If

        If (inportstatus And &H2) <> 0 Then
            Input2.BackColor = Color.Green
        Else
            Input2.BackColor = Color.Red
        End If

        If (inportstatus And &H1) <> 0 Then
            Input1.BackColor = Color.Green
        Else
            Input1.BackColor = Color.Red
        End If

    End Sub


    ''' <summary>
    ''' Uses the same bit-to-button mapping as UpdateUI_Input, for Output1..Output8. Because the
    ''' click handlers read these colours as the bit state, a repaint here also decides which level
    ''' the next click writes.
    ''' </summary>
    Public Sub UpdateUI_Output(outportstatus As UInt32)

        If (outportstatus And &H80) <> 0 Then
            Output8.BackColor = Color.Green
        Else
            Output8.BackColor = Color.Red
        End If

        If (outportstatus And &H40) <> 0 Then
            Output7.BackColor = Color.Green
        Else
            Output7.BackColor = Color.Red
        End If


        If (outportstatus And &H20) <> 0 Then
            Output6.BackColor = Color.Green
        Else
            Output6.BackColor = Color.Red
        End If


        If (outportstatus And &H10) <> 0 Then
            Output5.BackColor = Color.Green
        Else
            Output5.BackColor = Color.Red
        End If

        If (outportstatus And &H8) <> 0 Then
            Output4.BackColor = Color.Green
        Else
            Output4.BackColor = Color.Red
        End If

        If (outportstatus And &H4) <> 0 Then
            Output3.BackColor = Color.Green
        Else
            Output3.BackColor = Color.Red
        End If

        If (outportstatus And &H2) <> 0 Then
            Output2.BackColor = Color.Green
        Else
            Output2.BackColor = Color.Red
        End If

        If (outportstatus And &H1) <> 0 Then
            Output1.BackColor = Color.Green
        Else
            Output1.BackColor = Color.Red
        End If

    End Sub

    Private Sub ButtonInit_Click(sender As System.Object, e As System.EventArgs) Handles ButtonInit.Click
        ' On failure TryParse leaves nComNo at 0 before the handler returns, and that value is
        ' what Close and the output buttons then use.
        If Not UInt16.TryParse(TextBoxBoardNo.Text, nComNo) Then Return
        Dim nRet As GC.IOLBERROR = GC.IOLBERROR.FAMIO_ERROR_SUCCESS
        ' 初始化板卡

        Dim revision As Byte
        Dim objname As String
        Dim cardtype As Byte
        ' The radio button only chooses the object name passed to iolb_board_open; the board
        ' number is the same in both branches.
        If RadioButtonCOM.Checked Then
            objname = ""
            nRet = GC.FAMIO.iolb_board_open(objname, nComNo)
        Else
            objname = "PCIE0"
            nRet = GC.FAMIO.iolb_board_open(objname, nComNo)
        End If

        ' Everything below runs only when the open succeeds. On failure the controls stay as they
        ' were and no listener is started.
        If GC.IOLBERROR.FAMIO_ERROR_SUCCESS = nRet Then
            ' 获取板卡版本信息
            GC.FAMIO.iolb_board_getboardinfo(nComNo, revision, cardtype)
            ' 开启一个侦听端口事件线程
            th.Abort()
            ' A new Thread is built for each successful open because a Thread object cannot be
            ' started twice. IsBackground keeps it from holding the process open on exit.
            th = New Thread(AddressOf PortListenThread)
            th.IsBackground = True
            th.Start()
            ' 初始化界面
            Dim inportstatus As UInt32 = GC.FAMIO.iolb_read_inport(nComNo, 0)
            Dim outportstatus As UInt32 = GC.FAMIO.iolb_read_outport(nComNo, 0)
            Dim filtertime As UInt16 = 0
            GC.FAMIO.iolb_board_getinputfilter(nComNo, 0, filtertime)
            ' Sets the input filter of group 0 to 50 after reading its earlier value into
            ' filtertime.
            GC.FAMIO.iolb_board_setinputfilter(nComNo, 0, 50)
            ' Paints the indicators directly because this handler already runs on the UI thread;
            ' after this, only port events repaint them.
            UpdateUI_Input(inportstatus)
            UpdateUI_Output(outportstatus)
            ' Disabling the box keeps nComNo and the listener's re-read of the text in agreement
            ' while the board is open.
            TextBoxBoardNo.Enabled = False
            ButtonInit.Enabled = False
            ButtonClose.Enabled = True
        End If
    End Sub

    Private Sub ButtonClose_Click(sender As System.Object, e As System.EventArgs) Handles ButtonClose.Click
        ' Closes whatever board number nComNo holds. The buttons only swap back when the close
        ' succeeds, so a failed close leaves Init disabled.
        Dim nRet As GC.IOLBERROR = GC.FAMIO.iolb_board_close(nComNo)
        If GC.IOLBERROR.FAMIO_ERROR_SUCCESS = nRet Then
            TextBoxBoardNo.Enabled = True
            ButtonInit.Enabled = True
            ButtonClose.Enabled = False
        End If
    End Sub

    Private Sub Output1_Click(sender As System.Object, e As System.EventArgs) Handles Output1.Click
        ' The button colour is the only record of the output state. A click writes the opposite
        ' level and, when the write succeeds, recolours the button without reading the port back.
        ' The bit index is the button number minus one, so Output1 is bit 0.
        If Output1.BackColor = Color.Red Then
            If GC.FAMIO.iolb_write_outbit(nComNo, 0, True) = GC.IOLBERROR.FAMIO_ERROR_SUCCESS Then Output1.BackColor = Color.Green
        Else
            If GC.FAMIO.iolb_write_outbit(nComNo, 0, False) = GC.IOLBERROR.FAMIO_ERROR_SUCCESS Then Output1.BackColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Same toggle as Output1, on bit 1. The listener also repaints these buttons through
    ''' UpdateUI_Output, so a click writes the opposite of the last level either seen on the port or
    ''' written here.
    ''' </summary>
    Private Sub Output2_Click(sender As System.Object, e As System.EventArgs) Handles Output2.Click
        If Output2.BackColor = Color.Red Then
            If GC.FAMIO.iolb_write_outbit(nComNo, 1, True) = GC.IOLBERROR.FAMIO_ERROR_SUCCESS Then Output2.BackColor = Color.Green
        Else
            If GC.FAMIO.iolb_write_outbit(nComNo, 1, False) = GC.IOLBERROR.FAMIO_ERROR_SUCCESS Then Output2.BackColor = Color.Red
        End If
    End Sub

    Private Sub Output3_Click(sender As System.Object, e As System.EventArgs) Handles Output3.Click
        If Output3.BackColor = Color.Red Then
            If GC.FAMIO.iolb_write_outbit(nComNo, 2, True) = GC.IOLBERROR.FAMIO_ERROR_SUCCESS Then Output3.BackColor = Color.Green
        Else
            If GC.FAMIO.iolb_write_outbit(nComNo, 2, False) = GC.IOLBERROR.FAMIO_ERROR_SUCCESS Then Output3.BackColor = Color.Red
        End If
    End Sub

    Private Sub Output4_Click(sender As System.Object, e As System.EventArgs) Handles Output4.Click
        If Output4.BackColor = Color.Red Then
            If GC.FAMIO.iolb_write_outbit(nComNo, 3, True) = GC.IOLBERROR.FAMIO_ERROR_SUCCESS Then Output4.BackColor = Color.Green
        Else
            If GC.FAMIO.iolb_write_outbit(nComNo, 3, False) = GC.IOLBERROR.FAMIO_ERROR_SUCCESS Then Output4.BackColor = Color.Red
        End If
    End Sub

    Private Sub Output5_Click(sender As System.Object, e As System.EventArgs) Handles Output5.Click
        If Output5.BackColor = Color.Red Then
            If GC.FAMIO.iolb_write_outbit(nComNo, 4, True) = GC.IOLBERROR.FAMIO_ERROR_SUCCESS Then Output5.BackColor = Color.Green
        Else
            If GC.FAMIO.iolb_write_outbit(nComNo, 4, False) = GC.IOLBERROR.FAMIO_ERROR_SUCCESS Then Output5.BackColor = Color.Red
        End If
    End Sub

    Private Sub Output6_Click(sender As System.Object, e As System.EventArgs) Handles Output6.Click
        If Output6.BackColor = Color.Red Then
            If GC.FAMIO.iolb_write_outbit(nComNo, 5, True) = GC.IOLBERROR.FAMIO_ERROR_SUCCESS Then Output6.BackColor = Color.Green
        Else
            If GC.FAMIO.iolb_write_outbit(nComNo, 5, False) = GC.IOLBERROR.FAMIO_ERROR_SUCCESS Then Output6.BackColor = Color.Red
        End If
    End Sub

    Private Sub Output7_Click(sender As System.Object, e As System.EventArgs) Handles Output7.Click
        If Output7.BackColor = Color.Red Then
            If GC.FAMIO.iolb_write_outbit(nComNo, 6, True) = GC.IOLBERROR.FAMIO_ERROR_SUCCESS Then Output7.BackColor = Color.Green
        Else
            If GC.FAMIO.iolb_write_outbit(nComNo, 6, False) = GC.IOLBERROR.FAMIO_ERROR_SUCCESS Then Output7.BackColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Same toggle on bit 7, the highest bit that UpdateUI_Output paints.
    ''' </summary>
    Private Sub Output8_Click(sender As System.Object, e As System.EventArgs) Handles Output8.Click
        If Output8.BackColor = Color.Red Then
            If GC.FAMIO.iolb_write_outbit(nComNo, 7, True) = GC.IOLBERROR.FAMIO_ERROR_SUCCESS Then Output8.BackColor = Color.Green
        Else
            If GC.FAMIO.iolb_write_outbit(nComNo, 7, False) = GC.IOLBERROR.FAMIO_ERROR_SUCCESS Then Output8.BackColor = Color.Red
        End If
    End Sub

    Private Sub Form1_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Reuses the close handler so the board is closed on exit and the listener's wait can end.
        ' A failed close only skips the button changes, and the form still closes.
        ButtonClose_Click(sender, e)
    End Sub


    Private Sub Button_Termintate_Click(sender As System.Object, e As System.EventArgs) Handles Button_Termintate.Click
        ' Non-numeric text throws, and values outside the UInt16 range fail.
        Dim bitno As UInt16 = CInt(TextBoxBitNo.Text)

        ' Passes the parsed bit number straight through; the handler makes no board-open check and
        ' does not examine the call's return value.
        GC.FAMIO.iolb_board_pulser_terminate(nComNo, bitno)
    End Sub

    Private Sub Button_Pulse_Click(sender As System.Object, e As System.EventArgs) Handles Button_Pulse.Click
        ' All four values go to iolb_board_pulser_pulse unchanged, and the ms units are the ones
        ' stated beside them.
        Const COUNT As Integer = 10 ' 脉冲发生的次数
        Const HLTIME As Integer = 1000   ' 脉冲电平保持的时间，单位ms
        Const LHTIME As Integer = 1000   ' 相邻两个脉冲之间的间隔尺寸，单位ms
        Const DELAY As Integer = 500   ' 发生脉冲的延时时间，单位ms

        Dim bitno As UInt16 = CInt(TextBoxBitNo.Text)
        ' 请求以脉冲形式控制输出节点10次输出，每个脉冲节点电平保持1秒钟，两个脉冲之间相隔1秒钟
        GC.FAMIO.iolb_board_pulser_pulse(nComNo, bitno, False, COUNT, HLTIME, LHTIME, DELAY)

    End Sub


    ''' <summary>
    ''' Issues both delay-off calls back to back with the same interval constant and value 1. The
    ''' second also passes 0 as its second argument, and neither return value is checked.
    ''' </summary>
    Private Sub Button_Delayoff_Click(sender As System.Object, e As System.EventArgs) Handles Button_Delayoff.Click
        ' 每1秒钟进行一次输出检查，保存输出时间持续1秒，无需进行重复烧写
        GC.FAMIO.iolb_write_delayOff(nComNo, GC.SECONDEEVERY.FAMIO_DELAYOFF_1_0, 1)

        ' 每1秒钟进行一次输出检查，保存输出时间持续1秒，无需进行重复烧写
        GC.FAMIO.iolb_write_delayOff2(nComNo, 0, GC.SECONDEEVERY.FAMIO_DELAYOFF_1_0, 1)

    End Sub


End Class
End Namespace
