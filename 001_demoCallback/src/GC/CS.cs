/*
 * Binds a native FAMIO.dll that drives an IO board addressed by a COM port number (comno), and
 * adds pure helpers for reading bit changes between two port status words. Almost every call takes
 * the same comno, and most report failure through IOLBERROR. Status words come from the read calls
 * or arrive through FAM_IO_CALLBACK, which carries both current and previous input and output
 * words so the bit helpers can compare them directly. A delegate handed to iolb_board_setcallback
 * must stay referenced by the caller for as long as native code may call it, because marshalling
 * does not keep it alive after the call returns.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Media;
using System.Resources;

namespace GC
{
    //错误号枚举
    public enum IOLBERROR
    {
        //成功
        FAMIO_ERROR_SUCCESS = 0,

        //ERROR -1
        FAMIO_ERROR_OVERMAXBORADNUM = -1,
        //ERROR -2
        FAMIO_ERROR_INITFAILED = -2,
        //ERROR -3
        FAMIO_ERROR_WRONGBOARD = -3,
        //ERROR -4 
        FAMIO_ERROR_BOARDNOTOPEN = -4,
        //ERROR -5
        FAMIO_ERROR_WRONGPARAM_DELAYOFF = -5,
        //ERROR -6
        FAMIO_ERROR_BOARDOPEN_REDEFINE = -6,

        //ERROR -13
        FAMIO_ERROR_PULSERCREATEFAIL = -13,
        //ERROR -14
        FAMIO_ERROR_PULSERINVALID = -14,
        //ERROR -15
        FAMIO_ERROR_WAITTIMEOUT = -15,
        //ERROR -16
        FAMIO_ERROR_WRONGBITNUM = -16,
        //ERROR -17
        FAMIO_ERROR_MAXPULSER = -17,
        //ERROR -18
        FAMIO_ERROR_GETADCINCALLBACK = -18,

        //ERROR -21
        FAMIO_ERROR_NOTREADY = -21,
        //ERROR -22
        FAMIO_ERROR_WRITEFAIL = -22,
        //ERROR -23
        FAMIO_ERROR_READFAIL = -23,
        /// <summary>
        /// Codes -21 to -26 run without gaps. A native return outside the listed values still
        /// converts to IOLBERROR as a plain number, because C# does not range-check enum
        /// conversions.
        /// </summary>
        FAMIO_ERROR_WRITETIMEOUT = -24,

        FAMIO_ERROR_NOTSUPPORT = -25,
        FAMIO_ERROR_UNKNOWN = -26,
 
    }

    // 注册回调函数委托
    [UnmanagedFunctionPointer(CallingConvention.StdCall)]
    public delegate void FAM_IO_CALLBACK(
        IntPtr p, 
        ushort comno, 
        ushort group, uint inputstatus, uint outputstatus,
        uint inputstatus_last, uint outputstatus_last,
        byte framenum);

    //输出关闭de频率枚举
    public enum SECONDEEVERY
    {
        /// <summary>
        /// These underlying values are passed to native code as-is by the delay-off calls, together
        /// with the secondmulty byte.
        /// </summary>
        FAMIO_DELAYOFF_0_1 = 18,
        FAMIO_DELAYOFF_0_5 = 19,
        FAMIO_DELAYOFF_1_0 = 20,
    }

	/// <summary>
	/// All members are static. Each extern binds by its own name in FAMIO.dll, using the platform
	/// default calling convention because none is given.
	/// </summary>
	public class FAMIO
	{ // COM口、板卡操作
    	[DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_board_getlasterror(ushort comno);
    
   	/// <summary>
   	/// With no CharSet set, comport is marshalled as an ANSI string.
   	/// </summary>
   	[DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_board_open(String comport, ushort comno);
    
	[DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_board_close(ushort comno);

		// IO读写
    [DllImport("FAMIO.dll")]
    public static extern uint iolb_read_inport(ushort comno, ushort group);
    [DllImport("FAMIO.dll")]
    public static extern uint iolb_read_outport(ushort comno, ushort group);
    [DllImport("FAMIO.dll")]
    public static extern uint iolb_read_inport_last(ushort comno, ushort group);
    [DllImport("FAMIO.dll")]
    public static extern uint iolb_read_outport_last(ushort comno, ushort group);
    [DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_write_outport(ushort comno, uint outputlogic, ushort group);

    [DllImport("FAMIO.dll")]
    public static extern uint iolb_read_inbit(ushort comno, uint bitno);
    [DllImport("FAMIO.dll")]
    public static extern uint iolb_read_outbit(ushort comno, uint bitno);
    /// <summary>
    /// Returns a signed int, while iolb_read_inbit returns uint.
    /// </summary>
    [DllImport("FAMIO.dll")]
    public static extern int iolb_read_inbit_last(ushort comno, uint bitno);
    [DllImport("FAMIO.dll")]
    public static extern int iolb_read_outbit_last(ushort comno, uint bitno);
    [DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_write_outbit(ushort comno, uint bitno, uint logic);

    [DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_write_delayOff(ushort comno, SECONDEEVERY secondevery, byte secondmulty);

    [DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_write_delayOff2(ushort comno, uint bitno, SECONDEEVERY secondevery, byte secondmulty);

 		// IO回调
	[DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_board_setcallback(ushort comno, FAM_IO_CALLBACK callbackfunstatus, IntPtr p);

		// 输入滤波
	[DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_board_setinputfilter(ushort comno, uint bitno, ushort filteringtime_us);
    /// <summary>
    /// The out parameter is passed as a pointer that the native side fills in. Read
    /// filteringtime_us only after the call returns.
    /// </summary>
    [DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_board_getinputfilter(ushort comno, uint bitno, out ushort filteringtime_us);

    //ADC 指定位IO的里的PWM占空比，范围 0 ~ 100.  无效值:-1
    [DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_board_getadc(ushort comno, uint bitno, out int adc_mv);

    //指定开始端口事件等待计时
    [DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_board_waitportevent(ushort comno, uint dwWaitTime);

    //获取板卡信息
    [DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_board_getboardinfo(ushort comno, out byte version, out byte cardtype);

    [DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_board_getcurframeno(ushort comno, out byte frameno);

		// 脉冲发生器
    [DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_board_pulser_isbusy(ushort comno, uint bitno, out byte isbusy);
    [DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_board_pulser_terminate(ushort comno, uint bitno);
    /// <summary>
    /// MarshalAs Bool sends bPositive as a 4-byte Win32 BOOL. bitno is ushort here, while the other
    /// pulser calls take uint.
    /// </summary>
    [DllImport("FAMIO.dll")]
    public static extern IOLBERROR iolb_board_pulser_pulse(ushort comno,
                                                           ushort bitno,
                                                           [MarshalAs(UnmanagedType.Bool)]bool bPositive,//是否正脉冲，否则为负脉冲；
                                                           ushort dwCount,               //输出脉冲周期个数
                                                           ushort dwTimePositive,     //脉冲持续时间us,当Count为0xFFFF时，表示输出恒定电平，实际时间为高time1的电平的两倍加上第一个脉冲的持续时间
                                                           ushort dwTimeNegative,              //恒定电平时间us,表示脉冲结束时的恒定电平时间
                                                           ushort dwTimeFirst);                //完成的始末都采用它，记忆了上次的电平延长，电平时间最大为65536


    //0->1  状态发生改变
    public static bool ISIOBITCHG_021(uint status, uint status_last, int bit)
    {
        // XOR keeps only changed bits, and ANDing with status keeps those that are now 1. Example:
        // status 0b0110, last 0b0011 gives XOR 0b0101 and AND 0b0100, so bit 2 is true and bit 0
        // is false.
        return (((((status) & ((status)^(status_last)))>>bit)&0x01)==0x01);
    }

    //1->0  状态发生改变
    public static bool ISIOBITCHG_120(uint status, uint status_last, int bit)
    {
        // Same XOR mask, ANDed with the old word instead. With the same example, last & XOR is
        // 0b0001, so only bit 0 counts as a 1→0 change.
        return ((((((status_last) & ((status)^(status_last)))>>bit)&0x01)==0x01));
    }

    //last或者status 状态发生改变
    public static bool ISIOBITCHG(uint status, uint status_last, int bit)
    {
        // True for a change in either direction. In the example, bits 0 and 2 are true and bit 1
        // is false.
        return ((((((status) ^ (status_last)))>>bit)&0x01)==0x01);
    }

    public static bool GETIOBITVAL(uint status, int bit)
    {
        // C# masks a uint shift count to its low five bits, so bit 32 reads the same as bit 0.
        return (((((status)>>bit))&0x01)==0x01);
    }

    public static uint SETIOBITVAL(uint status, int bit, bool bVal)
    {
        // Returns a new word and leaves the caller's value unchanged. Example: 0b0100 with bit 0
        // set to true gives 0b0101, and with bit 2 set to false gives 0b0000.
        return bVal == true ? ((status)|(0x01u<<bit)) : ((status)&(~(0x01u<<bit)));
    }
    
    public static bool ISIOPORTCHG(uint status, uint status_last)
    {
        // Compares whole words, so any differing bit makes it true. It works as a cheap check
        // before running the per-bit helpers.
        return !(status == status_last);
    }
        
    }

    
}
