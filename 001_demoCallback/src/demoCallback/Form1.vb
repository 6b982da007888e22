' Drives a digital I/O board from a Windows form. A button opens the board by number over a serial
' or PCIe description, and a background thread then waits for port events. On each event the
' thread recolours eight input and eight output indicators from the port bits, and shows a message
' box when bit 0 of either port changes. Clicking an output indicator writes its bit, and the
' indicator's colour doubles as the record of that bit's state. The board number in nComNo is
' shared by the UI handlers and the listener thread, and the listener ends only after the board is
' closed.
Imports demoCallback.GC
Imports System.Threading

Namespace demoCallback
Public Class Form1

    ''' <summary>
    ''' Created unstarted so that ButtonInit_Click can call Abort on it before the first open. Each
    ''' successful open replaces it with a fresh background thread.
    ''' </summary>
    Dim th As Thread = New Thread(AddressOf PortListenThread)
    Dim mre As New AutoResetEvent(False)
    ''' <summary>
    ''' Board number passed to every FAMIO call. It is set by ButtonInit_Click and set again from
    ''' the same text box when the listener starts.
    ''' </summary>
    Dim nComNo As UShort

    ''' <summary>
    ''' Loops on the board's port-event wait, compares current and previous port snapshots and
    ''' pushes changes to the UI, until the board reports it is no longer open.
    ''' </summary>
    Sub PortListenThread()
        Dim outport As UInt32
        Dim outport_last As UInt32
        Dim inport As UInt32
        Dim inport_last As UInt32
        ' Goes through Invoke because the text box belongs to the UI thread. It re-reads the text
        ' that ButtonInit_Click already parsed.
        Me.Invoke(New MethodInvoker(Sub() nComNo = CType(TextBoxBoardNo.Text, Integer)))
        Dim rc As IOLBERROR = IOLBERROR.FAMIO_ERROR_SUCCESS
        While (True)
            ' Blocks until a port event arrives or the 5000 timeout argument runs out. Any result
            ' other than success or board-not-open, such as a timeout, just loops back to wait
            ' again.
            rc = FAMIO.iolb_board_waitportevent(nComNo, 5000)
            If (rc = IOLBERROR.FAMIO_ERROR_BOARDNOTOPEN) Then
                ' This is the only way out of the loop. Once ButtonClose_Click closes the board,
                ' the next wait returns this code and the thread ends.
                Exit Sub
            End If
            If (rc = IOLBERROR.FAMIO_ERROR_SUCCESS) Then
                ' Current and previous values of port 0 are read together, so each change test
                ' below compares one consistent pair.
                inport = FAMIO.iolb_read_inport(nComNo, 0)
                outport = FAMIO.iolb_read_outport(nComNo, 0)
                inport_last = FAMIO.iolb_read_inport_last(nComNo, 0)
                outport_last = FAMIO.iolb_read_outport_last(nComNo, 0)
                '读卡输入口0
                If (FAMIO.ISIOPORTCHG(inport, inport_last)) Then
                    ' Control colours must be set on the UI thread, so the repaint is marshalled
                    ' there with the new input value.
                    Me.Invoke(New Action(Of UInt32)(AddressOf UpdateUI_Input), inport)
                    ' Only bit 0, the bit shown as Input1, raises a message box. The two helpers
                    ' tell the two directions of change apart, and neither fires if bit 0 is
                    ' unchanged.
                    If (FAMIO.ISIOBITCHG_120(inport, inport_last, 0)) Then
                        System.Windows.Forms.MessageBox.Show("上升沿", "低电平触发卡输入端口1", System.Windows.Forms.MessageBoxButtons.OK)
                    ElseIf (FAMIO.ISIOBITCHG_021(inport, inport_last, 0)) Then
                        System.Windows.Forms.MessageBox.Show("下降沿", "低电平触发卡输入端口1", System.Windows.Forms.MessageBoxButtons.OK)
                    End If
                End If
                ' Same handling as the input port, applied to the output port's snapshots and the
                ' Output indicators.
                If (FAMIO.ISIOPORTCHG(outport, outport_last)) Then
                    Me.Invoke(New Action(Of UInt32)(AddressOf UpdateUI_Output), outport)
                    If (FAMIO.ISIOBITCHG_120(outport, outport_last, 0)) Then
                        System.Windows.Forms.MessageBox.Show("上升沿", "低电平触发卡输出端口1", System.Windows.Forms.MessageBoxButtons.OK)
                    ElseIf (FAMIO.ISIOBITCHG_021(outport, outport_last, 0)) Then
                        System.Windows.Forms.MessageBox.Show("下降沿", "低电平触发卡输出端口1", System.Windows.Forms.MessageBoxButtons.OK)
                    End If
                End If
            End If
        End While
    End Sub

    ''' <summary>
    ''' Maps bits 0 to 7 onto Input1 to Input8, green for a set bit and red for a clear one. A
    ''' nonzero And result counts as True. For example, 5 (binary 101) turns Input1 and Input3 green
    ''' and the rest red. Bits above 7 are ignored. Must run on the UI thread.
    ''' </summary>
    Public Sub UpdateUI_Input(ByVal inportstatus As UInt32)
        If (inportstatus And 128UL) Then
            Me.Input8.BackColor = System.Drawing.Color.Green
        Else
            Me.Input8.BackColor = System.Drawing.Color.Red
        End If

        If (inportstatus And 64UL) Then
            Me.Input7.BackColor = System.Drawing.Color.Green
        Else
            Me.Input7.BackColor = System.Drawing.Color.Red
        End If

        If (inportstatus And 32UL) Then
            Me.Input6.BackColor = System.Drawing.Color.Green
        Else
            Me.Input6.BackColor = System.Drawing.Color.Red
        End If

        If (inportstatus And 16UL) Then
            Me.Input5.BackColor = System.Drawing.Color.Green
        Else
            Me.Input5.BackColor = System.Drawing.Color.Red
        End If

        If (inportstatus And 8UL) Then
            Me.Input4.BackColor = System.Drawing.Color.Green
        Else
            Me.Input4.BackColor = System.Drawing.Color.Red
        End If

        If (inportstatus And 4UL) Then
            Me.Input3.BackColor = System.Drawing.Color.Green
        Else
            Me.Input3.BackColor = System.Drawing.Color.Red
        End If

        If (inportstatus And 2UL) Then
            Me.Input2.BackColor = System.Drawing.Color.Green
        Else
            Me.Input2.BackColor = System.Drawing.Color.Red
        End If

        If (inportstatus And 1UL) Then
            Me.Input1.BackColor = System.Drawing.Color.Green
        Else
            Me.Input1.BackColor = System.Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Same bit-to-colour mapping as UpdateUI_Input, for Output1 to Output8. Green here means the
    ''' bit is 1, and the Output click handlers rely on that to decide what to write.
    ''' </summary>
    Public Sub UpdateUI_Output(ByVal outportstatus As UInt32)
        If (outportstatus And 128UL) Then
            Me.Output8.BackColor = System.Drawing.Color.Green
        Else
            Me.Output8.BackColor = System.Drawing.Color.Red
        End If

        If (outportstatus And 64UL) Then
            Me.Output7.BackColor = System.Drawing.Color.Green
        Else
            Me.Output7.BackColor = System.Drawing.Color.Red
        End If

        If (outportstatus And 32UL) Then
            Me.Output6.BackColor = System.Drawing.Color.Green
        Else
            Me.Output6.BackColor = System.Drawing.Color.Red
        End If

        If (outportstatus And 16UL) Then
            Me.Output5.BackColor = System.Drawing.Color.Green
        Else
            Me.Output5.BackColor = System.Drawing.Color.Red
        End If

        If (outportstatus And 8UL) Then
            Me.Output4.BackColor = System.Drawing.Color.Green
        Else
            Me.Output4.BackColor = System.Drawing.Color.Red
        End If

        If (outportstatus And 4UL) Then
            Me.Output3.BackColor = System.Drawing.Color.Green
        Else
            Me.Output3.BackColor = System.Drawing.Color.Red
        End If

        If (outportstatus And 2UL) Then
            Me.Output2.BackColor = System.Drawing.Color.Green
        Else
            Me.Output2.BackColor = System.Drawing.Color.Red
        End If

        If (outportstatus And 1UL) Then
            Me.Output1.BackColor = System.Drawing.Color.Green
        Else
            Me.Output1.BackColor = System.Drawing.Color.Red
        End If

    End Sub

    ''' <summary>
    ''' On a successful open this reads board info, restarts the listener, paints the initial port
    ''' states, sets the input filter and locks the board number field until close.
    ''' </summary>
    Private Sub ButtonInit_Click(sender As Object, e As EventArgs) Handles ButtonInit.Click
        Dim outport As UInt32
        Dim inport As UInt32
        Dim inputfilter As UInt16
        Dim type As Byte
        Dim FWver As Byte
        ' Text that is not a number, or lies outside the UShort range, opens nothing.
        If Not UShort.TryParse(TextBoxBoardNo.Text, nComNo) Then Exit Sub
        Dim rc As IOLBERROR = IOLBERROR.FAMIO_ERROR_SUCCESS
        ' A serial open passes an empty description with the number. Otherwise the description
        ' "PCIE0" is passed with the same number.
        If (RadioButtonCOM.Checked = True) Then
            Dim desc As String = ""
            rc = FAMIO.iolb_board_open(desc, nComNo)
        Else
            Dim desc As String = "PCIE0"
            rc = FAMIO.iolb_board_open(desc, nComNo)
        End If
        If (IOLBERROR.FAMIO_ERROR_SUCCESS = rc) Then
            ' FWver and type are filled in by this call but are not used further here.
            FAMIO.iolb_board_getboardinfo(nComNo, FWver, type)
            ' Ends any listener left from an earlier open before a new one is started on the same
            ' field.
            th.Abort()
            th = New Thread(AddressOf PortListenThread)
            ' A background thread does not keep the process alive after the form closes.
            th.IsBackground = True
            th.Start()
            ' The listener only repaints when a port changes, so the starting state is read and
            ' painted here directly on the UI thread.
            inport = FAMIO.iolb_read_inport(nComNo, 0)
            outport = FAMIO.iolb_read_outport(nComNo, 0)
            inputfilter = 0
            ' The current filter for channel 0 is read into inputfilter, but channel 0 is then set
            ' to 50 regardless of that value.
            FAMIO.iolb_board_getinputfilter(nComNo, 0, inputfilter)
            FAMIO.iolb_board_setinputfilter(nComNo, 0, 50)
            UpdateUI_Input(inport)
            UpdateUI_Output(outport)
            ' Disabling the number field and Init keeps nComNo matching the open board until Close
            ' succeeds.
            Me.TextBoxBoardNo.Enabled = False
            Me.ButtonInit.Enabled = False
            Me.ButtonClose.Enabled = True
        End If
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        ' If closing fails, the buttons stay as they are, so Init remains disabled.
        Dim rc As IOLBERROR = FAMIO.iolb_board_close(nComNo)
        If (IOLBERROR.FAMIO_ERROR_SUCCESS = rc) Then
            Me.TextBoxBoardNo.Enabled = True
            Me.ButtonInit.Enabled = True
            Me.ButtonClose.Enabled = False
        End If
    End Sub

    Private Sub Output1_Click(sender As Object, e As EventArgs) Handles Output1.Click
        ' Red means the bit is 0, so a click on a red indicator writes 1 and a click on a green
        ' one writes 0. Output1 is bit index 0. The colour changes only if the write succeeds.
        If (Me.Output1.BackColor = System.Drawing.Color.Red) Then
            If (FAMIO.iolb_write_outbit(nComNo, 0, &H1) = IOLBERROR.FAMIO_ERROR_SUCCESS) Then Me.Output1.BackColor = System.Drawing.Color.Green
        Else
            If (FAMIO.iolb_write_outbit(nComNo, 0, &H0) = IOLBERROR.FAMIO_ERROR_SUCCESS) Then Me.Output1.BackColor = System.Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Same toggle pattern as Output1_Click. The bit index is always the indicator number minus
    ''' one, here 1.
    ''' </summary>
    Private Sub Output2_Click(sender As Object, e As EventArgs) Handles Output2.Click
        If (Me.Output2.BackColor = System.Drawing.Color.Red) Then
            If (FAMIO.iolb_write_outbit(nComNo, 1, &H1) = IOLBERROR.FAMIO_ERROR_SUCCESS) Then Me.Output2.BackColor = System.Drawing.Color.Green
        Else
            If (FAMIO.iolb_write_outbit(nComNo, 1, &H0) = IOLBERROR.FAMIO_ERROR_SUCCESS) Then Me.Output2.BackColor = System.Drawing.Color.Red
        End If
    End Sub

    Private Sub Output3_Click(sender As Object, e As EventArgs) Handles Output3.Click
        If (Me.Output3.BackColor = System.Drawing.Color.Red) Then
            If (FAMIO.iolb_write_outbit(nComNo, 2, &H1) = IOLBERROR.FAMIO_ERROR_SUCCESS) Then Me.Output3.BackColor = System.Drawing.Color.Green
        Else
            If (FAMIO.iolb_write_outbit(nComNo, 2, &H0) = IOLBERROR.FAMIO_ERROR_SUCCESS) Then Me.Output3.BackColor = System.Drawing.Color.Red
        End If
    End Sub

    Private Sub Output4_Click(sender As Object, e As EventArgs) Handles Output4.Click
        If (Me.Output4.BackColor = System.Drawing.Color.Red) Then
            If (FAMIO.iolb_write_outbit(nComNo, 3, &H1) = IOLBERROR.FAMIO_ERROR_SUCCESS) Then Me.Output4.BackColor = System.Drawing.Color.Green
        Else
            If (FAMIO.iolb_write_outbit(nComNo, 3, &H0) = IOLBERROR.FAMIO_ERROR_SUCCESS) Then Me.Output4.BackColor = System.Drawing.Color.Red
        End If
    End Sub

    Private Sub Output5_Click(sender As Object, e As EventArgs) Handles Output5.Click
        If (Me.Output5.BackColor = System.Drawing.Color.Red) Then
            If (FAMIO.iolb_write_outbit(nComNo, 4, &H1) = IOLBERROR.FAMIO_ERROR_SUCCESS) Then Me.Output5.BackColor = System.Drawing.Color.Green
        Else
            If (FAMIO.iolb_write_outbit(nComNo, 4, &H0) = IOLBERROR.FAMIO_ERROR_SUCCESS) Then Me.Output5.BackColor = System.Drawing.Color.Red
        End If
    End Sub

    Private Sub Output6_Click(sender As Object, e As EventArgs) Handles Output6.Click
        If (Me.Output6.BackColor = System.Drawing.Color.Red) Then
            If (FAMIO.iolb_write_outbit(nComNo, 5, &H1) = IOLBERROR.FAMIO_ERROR_SUCCESS) Then Me.Output6.BackColor = System.Drawing.Color.Green
        Else
            If (FAMIO.iolb_write_outbit(nComNo, 5, &H0) = IOLBERROR.FAMIO_ERROR_SUCCESS) Then Me.Output6.BackColor = System.Drawing.Color.Red
        End If
    End Sub

    Private Sub Output7_Click(sender As Object, e As EventArgs) Handles Output7.Click
        If (Me.Output7.BackColor = System.Drawing.Color.Red) Then
            If (FAMIO.iolb_write_outbit(nComNo, 6, &H1) = IOLBERROR.FAMIO_ERROR_SUCCESS) Then Me.Output7.BackColor = System.Drawing.Color.Green
        Else
            If (FAMIO.iolb_write_outbit(nComNo, 6, &H0) = IOLBERROR.FAMIO_ERROR_SUCCESS) Then Me.Output7.BackColor = System.Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Bit index 7 matches the 128 mask that UpdateUI_Output uses for Output8.
    ''' </summary>
    Private Sub Output8_Click(sender As Object, e As EventArgs) Handles Output8.Click
        If (Me.Output8.BackColor = System.Drawing.Color.Red) Then
            If (FAMIO.iolb_write_outbit(nComNo, 7, &H1) = IOLBERROR.FAMIO_ERROR_SUCCESS) Then Me.Output8.BackColor = System.Drawing.Color.Green
        Else
            If (FAMIO.iolb_write_outbit(nComNo, 7, &H0) = IOLBERROR.FAMIO_ERROR_SUCCESS) Then Me.Output8.BackColor = System.Drawing.Color.Red
        End If
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Reuses the Close handler so the board is closed when the form closes. This also lets the
        ' listener's wait return board-not-open and end.
        Me.ButtonClose_Click(sender, e)
    End Sub

    Private Sub Button_Terminate_Click(sender As Object, e As EventArgs) Handles Button_Terminate.Click
        ' Expects a whole number in TextBoxBitNo, converted to Integer and then narrowed to
        ' UInt16.
        Dim bit As UInt16 = CType(TextBoxBitNo.Text, Integer)
        FAMIO.iolb_board_pulser_terminate(nComNo, bit)
    End Sub

    Private Sub Button_Pulse_Click(sender As Object, e As EventArgs) Handles Button_Pulse.Click
        Dim bit As UInt16 = CType(TextBoxBitNo.Text, Integer)
        ' Passes the board, the chosen bit and fixed argument values to the pulser exactly as
        ' given.
        FAMIO.iolb_board_pulser_pulse(nComNo, bit, 0, 10, 1000, 1000, 500)
    End Sub

    Private Sub Button_Delayoff_Click(sender As Object, e As EventArgs) Handles Button_Delayoff.Click
        Dim rc As IOLBERROR
        ' Both delay-off variants get the same constant and a count of 1. The second takes an
        ' extra leading 0, and rc keeps only the second call's result.
        rc = FAMIO.iolb_write_delayOff(nComNo, SECONDEEVERY.FAMIO_DELAYOFF_1_0, 1)
        rc = FAMIO.iolb_write_delayOff2(nComNo, 0, SECONDEEVERY.FAMIO_DELAYOFF_1_0, 1)
    End Sub
End Class
End Namespace
