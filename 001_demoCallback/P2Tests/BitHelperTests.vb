Imports Xunit
Imports demoCallback.GC

' The bit helpers of the VB module demoCallback.GC.FAMIO that P2's listener judges port events with.
Public Class BitHelperTests

    ''' <summary>
    ''' 6 is binary 110 and 3 is 011, so between the two words bit 2 rose, bit 0 fell, bit 1 stayed
    ''' 1 and bit 3 stayed 0.
    ''' </summary>
    <Fact>
    Public Sub EdgeHelpersTellRisingFallingAndAnyChange()
        ' 6 after 3: bit 2 rose, bit 0 fell, bit 1 stayed 1, bit 3 stayed 0.
        Dim status As UInteger = 6, last As UInteger = 3
        ' ISIOBITCHG_021 holds only for a bit that is 1 in status and 0 in last, which here is bit
        ' 2 alone.
        Assert.True(FAMIO.ISIOBITCHG_021(status, last, 2))
        Assert.False(FAMIO.ISIOBITCHG_021(status, last, 0))
        Assert.False(FAMIO.ISIOBITCHG_021(status, last, 1))
        ' ISIOBITCHG_120 is the mirror case: it holds only for a bit that is 0 in status and 1 in
        ' last, which here is bit 0.
        Assert.True(FAMIO.ISIOBITCHG_120(status, last, 0))
        Assert.False(FAMIO.ISIOBITCHG_120(status, last, 2))
        Assert.False(FAMIO.ISIOBITCHG_120(status, last, 1))
        ' ISIOBITCHG holds for a change in either direction, and fails for a bit that stayed 1 or
        ' stayed 0.
        Assert.True(FAMIO.ISIOBITCHG(status, last, 0))
        Assert.True(FAMIO.ISIOBITCHG(status, last, 2))
        Assert.False(FAMIO.ISIOBITCHG(status, last, 1))
        Assert.False(FAMIO.ISIOBITCHG(status, last, 3))
        ' Bit 31 is checked so the top bit of the unsigned word counts like the others.
        Assert.True(FAMIO.ISIOBITCHG_021(&H80000000UI, 0, 31))
    End Sub

    <Fact>
    Public Sub BitValuesAreReadAndSetWithoutTouchingOtherBits()
        Assert.True(FAMIO.GETIOBITVAL(6, 1))
        Assert.False(FAMIO.GETIOBITVAL(6, 0))
        Assert.True(FAMIO.GETIOBITVAL(&H80000000UI, 31))
        ' 5 is binary 101. Setting bit 1 gives 111 = 7 and clearing bit 0 gives 100 = 4. Setting a
        ' set bit or clearing a clear bit leaves 5.
        Assert.Equal(7UI, FAMIO.SETIOBITVAL(5, 1, True))
        Assert.Equal(4UI, FAMIO.SETIOBITVAL(5, 0, False))
        Assert.Equal(5UI, FAMIO.SETIOBITVAL(5, 2, True))
        Assert.Equal(5UI, FAMIO.SETIOBITVAL(5, 1, False))
    End Sub

    <Fact>
    Public Sub PortChangesOnAnyBitInEitherDirection()
        ' ISIOPORTCHG compares whole words, so a difference in bit 0 or in bit 31 alone is enough.
        Assert.False(FAMIO.ISIOPORTCHG(&H1234, &H1234))
        Assert.True(FAMIO.ISIOPORTCHG(&H1234, &H1235))
        Assert.True(FAMIO.ISIOPORTCHG(0, &H80000000UI))
    End Sub
End Class
