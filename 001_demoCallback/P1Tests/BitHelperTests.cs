/*
 * Checks FAMIO's static bit helpers on hand-made port words. The tests cover rising, falling and
 * any edges between a current and a previous word, reading and setting one bit, and change
 * detection over a whole word.
 */
using Xunit;
using GC;

namespace P1Tests
{
    // The bit helpers of GC.FAMIO that the forms judge port events with.
    public class BitHelperTests
    {
        [Fact]
        public void EdgeHelpersTellRisingFallingAndAnyChange()
        {
            // 0b0110 after 0b0011: bit 2 rose, bit 0 fell, bit 1 stayed 1, bit 3 stayed 0.
            uint status = 6, last = 3;
            Assert.True(FAMIO.ISIOBITCHG_021(status, last, 2));
            Assert.False(FAMIO.ISIOBITCHG_021(status, last, 0));
            Assert.False(FAMIO.ISIOBITCHG_021(status, last, 1));
            Assert.True(FAMIO.ISIOBITCHG_120(status, last, 0));
            Assert.False(FAMIO.ISIOBITCHG_120(status, last, 2));
            Assert.False(FAMIO.ISIOBITCHG_120(status, last, 1));
            Assert.True(FAMIO.ISIOBITCHG(status, last, 0));
            Assert.True(FAMIO.ISIOBITCHG(status, last, 2));
            Assert.False(FAMIO.ISIOBITCHG(status, last, 1));
            Assert.False(FAMIO.ISIOBITCHG(status, last, 3));
            // Bit 31 is the top bit of a uint, so 0x80000000 after 0 must still count as a rise.
            Assert.True(FAMIO.ISIOBITCHG_021(0x80000000u, 0, 31));
        }

        [Fact]
        public void BitValuesAreReadAndSetWithoutTouchingOtherBits()
        {
            Assert.True(FAMIO.GETIOBITVAL(6, 1));
            Assert.False(FAMIO.GETIOBITVAL(6, 0));
            Assert.True(FAMIO.GETIOBITVAL(0x80000000u, 31));
            // 0x05 is 0b0101: setting bit 1 gives 0b0111 and clearing bit 0 gives 0b0100, while
            // setting a set bit or clearing a clear one returns 0x05 unchanged.
            Assert.Equal(0x07u, FAMIO.SETIOBITVAL(0x05, 1, true));
            Assert.Equal(0x04u, FAMIO.SETIOBITVAL(0x05, 0, false));
            Assert.Equal(0x05u, FAMIO.SETIOBITVAL(0x05, 2, true));
            Assert.Equal(0x05u, FAMIO.SETIOBITVAL(0x05, 1, false));
        }

        [Fact]
        public void PortChangesOnAnyBitInEitherDirection()
        {
            // Equal words mean no change, but words that differ only in the lowest bit or only in
            // the top bit count as a change.
            Assert.False(FAMIO.ISIOPORTCHG(0x1234, 0x1234));
            Assert.True(FAMIO.ISIOPORTCHG(0x1234, 0x1235));
            Assert.True(FAMIO.ISIOPORTCHG(0, 0x80000000u));
        }
    }
}
