' Declares numeric result codes, three delay-off settings and a callback signature. The signature
' passes a pointer, comno and group numbers, a frame byte, and current and previous input and
' output status words.
Namespace demoCallback.GC

    ''' <summary>
    ''' Zero means success and every other member is negative. The numbering skips -7 to -12 and -19
    ''' to -20.
    ''' </summary>
    Public Enum IOLBERROR
        FAMIO_ERROR_SUCCESS = 0
        FAMIO_ERROR_OVERMAXBORADNUM = -1
        FAMIO_ERROR_INITFAILED = -2
        FAMIO_ERROR_WRONGBOARD = -3
        FAMIO_ERROR_BOARDNOTOPEN = -4
        FAMIO_ERROR_WRONGPARAM_DELAYOFF = -5
        FAMIO_ERROR_BOARDOPEN_REDEFINE = -6
        FAMIO_ERROR_PULSERCREATEFAIL = -13
        FAMIO_ERROR_PULSERINVALID = -14
        FAMIO_ERROR_WAITTIMEOUT = -15
        FAMIO_ERROR_WRONGBITNUM = -16
        FAMIO_ERROR_MAXPULSER = -17
        FAMIO_ERROR_GETADCINCALLBACK = -18
        FAMIO_ERROR_NOTREADY = -21
        FAMIO_ERROR_WRITEFAIL = -22
        FAMIO_ERROR_READFAIL = -23
        FAMIO_ERROR_WRITETIMEOUT = -24
        FAMIO_ERROR_NOTSUPPORT = -25
        FAMIO_ERROR_UNKNOWN = -26
    End Enum

    ''' <summary>
    ''' Members take the consecutive values &amp;H12 to &amp;H14.
    ''' </summary>
    Public Enum SECONDEEVERY
        FAMIO_DELAYOFF_0_1 = &H12
        FAMIO_DELAYOFF_0_5 = &H13
        FAMIO_DELAYOFF_1_0 = &H14
    End Enum

    ''' <summary>
    ''' Each status word comes with its previous value, so XORing the two gives the bits that
    ''' differ.
    ''' </summary>
    Public Delegate Sub FAM_IO_CALLBACK(ByVal p As IntPtr, ByVal comno As UInt16, ByVal group As UInt16, ByVal inputstatus As UInt32, _
    ByVal outputstatus As UInt32, ByVal inputstatus_last As UInt32, ByVal outputstatus_last As UInt32, ByVal framenum As Byte)

End Namespace
