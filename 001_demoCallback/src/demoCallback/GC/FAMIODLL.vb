Namespace demoCallback.GC
Public Module FAMIO
    'get iol board last error number(-2 ~ -17)
    Declare Function iolb_board_getlasterror Lib "FAMIO.dll" Alias "iolb_board_getlasterror" (ByVal comno As UShort) As IOLBERROR

    ''open IOL board,input comno :COM port number for example:COM1 is 1 to open, return Error number
    Declare Function iolb_board_open Lib "FAMIO.dll" Alias "iolb_board_open" (ByVal comport As String, ByVal comno As UShort) As IOLBERROR

    ''close IOL board, comno input comno :COM port number for example:COM1 is 1, return Error number
    Declare Function iolb_board_close Lib "FAMIO.dll" Alias "iolb_board_close" (ByVal comno As UShort) As IOLBERROR

    ''current board info
    Declare Function iolb_board_getboardinfo Lib "FAMIO.dll" Alias "iolb_board_getboardinfo" (ByVal comno As UShort, ByRef version As Byte, ByRef cardtype As Byte) As IOLBERROR

    ''current curframenumber
    Declare Function iolb_board_getcurframeno Lib "FAMIO.dll" Alias "iolb_board_getcurframeno" (ByVal comno As UShort, ByRef frameno As Byte) As IOLBERROR

    Declare Function iolb_board_pulser_isbusy Lib "FAMIO.dll" Alias "iolb_board_pulser_isbusy" (ByVal comno As UShort, ByVal bitno As UInteger, ByRef isbusy As Byte) As IOLBERROR

    Declare Function iolb_board_pulser_terminate Lib "FAMIO.dll" Alias "iolb_board_pulser_terminate" (ByVal comno As UShort, ByVal bitno As UInteger) As IOLBERROR

    ''' <summary>
    ''' Unlike the pulser busy and terminate calls, this one takes bitno as UShort, and all counts
    ''' and times must fit in 0 to 65535.
    ''' </summary>
    Declare Function iolb_board_pulser_pulse Lib "FAMIO.dll" Alias "iolb_board_pulser_pulse" (ByVal comno As UShort, ByVal bitno As UShort, ByVal bPositive As Boolean, ByVal dwCount As UShort, ByVal dwTimePositive As UShort, ByVal dwTimeNegative As UShort, ByVal dwTimeFirst As UShort) As IOLBERROR

    ''input port groupNo 0-2
    Declare Function iolb_read_inport Lib "FAMIO.dll" Alias "iolb_read_inport" (ByVal comno As UShort, ByVal group As UShort) As UInteger
    ''output port groupNo 0-2
    Declare Function iolb_read_outport Lib "FAMIO.dll" Alias "iolb_read_outport" (ByVal comno As UShort, ByVal group As UShort) As UInteger

    ''last input port  groupNo 0-2
    Declare Function iolb_read_inport_last Lib "FAMIO.dll" Alias "iolb_read_inport_last" (ByVal comno As UShort, ByVal group As UShort) As UInteger
    ''last output port  groupNo 0-2
    Declare Function iolb_read_outport_last Lib "FAMIO.dll" Alias "iolb_read_outport_last" (ByVal comno As UShort, ByVal group As UShort) As UInteger

    ''write output port ,ngroup :0-2, return Error Number
    Declare Function iolb_write_outport Lib "FAMIO.dll" Alias "iolb_write_outport" (ByVal comno As UShort, ByVal outputlogic As UInteger, ByVal group As UShort) As IOLBERROR

    ''input port bitNo 0-15
    Declare Function iolb_read_inbit Lib "FAMIO.dll" Alias "iolb_read_inbit" (ByVal comno As UShort, ByVal bitno As UInteger) As UInteger
    ''output port bitNo 0-15
    Declare Function iolb_read_outbit Lib "FAMIO.dll" Alias "iolb_read_outbit" (ByVal comno As UShort, ByVal bitno As UInteger) As UInteger

    'last input port bitNo 0-15
    Declare Function iolb_read_inbit_last Lib "FAMIO.dll" Alias "iolb_read_inbit_last" (ByVal comno As UShort, ByVal bitno As UInteger) As UInteger
    ''last output port bitNo 0-15
    Declare Function iolb_read_outbit_last Lib "FAMIO.dll" Alias "iolb_read_outbit_last" (ByVal comno As UShort, ByVal bitno As UInteger) As UInteger

    ''write output port bitN0 0-15 if ison use true else false ''
    Declare Function iolb_write_outbit Lib "FAMIO.dll" Alias "iolb_write_outbit" (ByVal comno As UShort, ByVal bitno As UInteger, ByVal bOn As Boolean) As IOLBERROR

    '* @param comno    COM number, e.g. iolbCom1
    '* @param bitNo    output bit number
    '* @param secondevery    e.g. second
    '* @param secondmulty    1 ~ 255  Off after delay on for this seconds
    Declare Function iolb_write_delayOff Lib "FAMIO.dll" Alias "iolb_write_delayOff" (ByVal comno As UShort, ByVal secondevery As SECONDEEVERY, ByVal secondmulty As Byte) As IOLBERROR

    ''' <summary>
    ''' Unlike iolb_write_delayOff, this call takes the output bit number; secondmulty is a Byte, so
    ''' values above 255 cannot be passed.
    ''' </summary>
    Declare Function iolb_write_delayOff2 Lib "FAMIO.dll" Alias "iolb_write_delayOff2" (ByVal comno As UShort, ByVal bitno As UInteger, ByVal secondevery As SECONDEEVERY, ByVal secondmulty As Byte) As IOLBERROR


    '* @param comno    COM number, e.g. iolbCom1
    '* @bitNo port bit number
    '* @param filteringtime_us filter time in unit of us for example 2000 is 2000us.
    Declare Function iolb_board_setinputfilter Lib "FAMIO.dll" Alias "iolb_board_setinputfilter" (ByVal comno As UShort, ByVal bitno As UInteger, ByVal filteringtime_us As UShort) As IOLBERROR

    '' Get setting input filter ''
    Declare Function iolb_board_getinputfilter Lib "FAMIO.dll" Alias "iolb_board_getinputfilter" (ByVal comno As UShort, ByVal bitno As UInteger, ByRef filteringtime_us As UShort) As IOLBERROR
    '' Read adc value unit is mv  
    Declare Function iolb_board_getadc Lib "FAMIO.dll" Alias "iolb_board_getadc" (ByVal comno As UShort, ByVal bitno As UInteger, ByRef adc_mv As UInteger) As IOLBERROR

    ''''''waite for io check event status change after call this method window loop responseInCallBack will be run 5000 is ms . it is blocking
    Declare Function iolb_board_waitportevent Lib "FAMIO.dll" Alias "iolb_board_waitportevent" (ByVal comno As UShort, ByVal dwWaitTime As UInteger) As IOLBERROR

    '' This callbak should responsibility  by caller  if port change Func is called

    Declare Function iolb_board_setcallback Lib "FAMIO.dll" Alias "iolb_board_setcallback" (ByVal comno As UShort, ByVal callbackfunstatus As FAM_IO_CALLBACK, ByVal p As IntPtr) As IOLBERROR

    ''' <summary>
    ''' True only for a 0-to-1 edge on the bit. For example, status 5, last 1, bit 2: the Xor is 4,
    ''' And status gives 4, and 4 / 4 = 1.
    ''' </summary>
    Public Function ISIOBITCHG_021(ByVal status As UInteger, ByVal status_last As UInteger, ByVal bit As UInteger) As Boolean
        ' 2 ^ bit and the division are Double arithmetic, and Math.Floor drops the lower bits
        ' before the And 1 picks the target bit.
        Return (1 And Math.Floor(((status And (status Xor status_last)) / 2 ^ bit))) = 1
    End Function
    ''' <summary>
    ''' True only for a 1-to-0 edge, because it masks the changed bits with the old state.
    ''' </summary>
    Public Function ISIOBITCHG_120(ByVal status As UInteger, ByVal status_last As UInteger, ByVal bit As UInteger) As Boolean
        Return (1 And Math.Floor(((status_last And (status Xor status_last)) / 2 ^ bit))) = 1
    End Function

    ''' <summary>
    ''' True for a change in either direction on the bit.
    ''' </summary>
    Public Function ISIOBITCHG(ByVal status As UInteger, ByVal status_last As UInteger, ByVal bit As UInteger) As Boolean
        Return (1 And Math.Floor(((status Xor status_last) / 2 ^ bit))) = 1
    End Function

    Public Function GETIOBITVAL(ByVal status As UInteger, ByVal bit As UInteger) As Boolean
        ' Shifting status right by bit through division, so status 6 with bit 1 gives 3, and 3 And
        ' 1 is 1, which returns True.
        Return (1 And Math.Floor((status / 2 ^ bit))) = 1
    End Function

    ''' <summary>
    ''' Returns a new value and leaves the caller's status unchanged. For example, status 1 with bit
    ''' 3 set gives 9, and status 9 with bit 3 cleared gives 1.
    ''' </summary>
    Public Function SETIOBITVAL(ByVal status As UInteger, ByVal bit As UInteger, ByVal bVal As Boolean) As UInteger
        If bVal Then
            Return status Or 2 ^ bit
        Else
            Return status And (Not 2 ^ bit)
        End If
    End Function

    ''' <summary>
    ''' Compares the whole port value, so a change on any bit returns True.
    ''' </summary>
    Public Function ISIOPORTCHG(ByVal status As UInteger, ByVal status_last As UInteger) As Boolean
        Return Not status = status_last
    End Function

End Module
End Namespace
