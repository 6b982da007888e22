using System;
using System.Runtime.InteropServices;

namespace GC
{
    /// <summary>
    /// Values must match the codes the native library returns. Success is 0 and every failure is
    /// negative; -7 to -12, -19 and -20 are unassigned.
    /// </summary>
    public enum IOLBERROR
    {
        FAMIO_ERROR_SUCCESS                         = (0),       /* no error */
        FAMIO_ERROR_OVERMAXBORADNUM                 = (-1),      /* ERROR: Exceed Max Board Number,TOO Many Boards */
        FAMIO_ERROR_INITFAILED                      = (-2),      /* ERROR: IOLB lib not Initilized */
        FAMIO_ERROR_WRONGBOARD                      = (-3),      /* ERROR: WrongBoard */
        /// <summary>
        /// PortListenThread takes this code as its signal to return.
        /// </summary>
        FAMIO_ERROR_BOARDNOTOPEN                    = (-4),      /* ERROR: Board not Opened */
        FAMIO_ERROR_WRONGPARAM_DELAYOFF             = (-5),      /* ERROR:Wrong delayOFF Parameter */
        FAMIO_ERROR_BOARDOPEN_REDEFINE              = (-6),      /* ERROR: Board re-Opened */
        FAMIO_ERROR_PULSERCREATEFAIL                = (-13),     /* ERROR:Fail to Create Impulse */
        FAMIO_ERROR_PULSERINVALID                   = (-14),     /* ERROR: Impluse not exist */
        /// <summary>
        /// The listener does not test for this code; it waits again as it does after any other
        /// failure.
        /// </summary>
        FAMIO_ERROR_WAITTIMEOUT                     = (-15),     /* ERROR: Time out Error */
        FAMIO_ERROR_WRONGBITNUM						= (-16),	 /* ERROR: WrongBitNum*/
        FAMIO_ERROR_MAXPULSER						= (-17),	 /* ERROR:Exceed Max Impulse */
        FAMIO_ERROR_GETADCINCALLBACK				= (-18),	 /* ERROR: Get ADC Port in CallBack Error */
        FAMIO_ERROR_NOTREADY                        = (-21),     /* ERROR: Board not Ready */
        FAMIO_ERROR_WRITEFAIL                       = (-22),     /* ERROR: Write Failed on SPIO */
        FAMIO_ERROR_READFAIL                        = (-23),     /* ERROR: Read failed on SPIO */
        FAMIO_ERROR_WRITETIMEOUT                    = (-24),     /* ERROR: Write timeout */
        FAMIO_ERROR_NOTSUPPORT                      = (-25),     /* ERROR: Function not support */
        FAMIO_ERROR_UNKNOWN                         = (-26),     /* ERROR: Unkown error */
    }

    /// <summary>
    /// The explicit numbers are what the delay-off calls receive, so renumbering changes what is
    /// sent to the card.
    /// </summary>
    public enum SECONDEEVERY
    {
        FAMIO_DELAYOFF_0_1 = 18,
        FAMIO_DELAYOFF_0_5 = 19,
        FAMIO_DELAYOFF_1_0 = 20
    }
    //回调函数
    [UnmanagedFunctionPointer(CallingConvention.StdCall)]
    public delegate void FAM_IO_CALLBACK(IntPtr p, UInt16 comno, UInt16 group, UInt32 inputstatus, UInt32 outputstatus, UInt32 inputstatus_last, UInt32 outputstatus_last, byte framenum);
}
