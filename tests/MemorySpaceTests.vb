Namespace OsBuilder.Tests
    Public Class MemorySpaceTests
        Private Shared Sub Add(ByVal space As Global.OsBuilder.MemorySpaceClass, ByVal addr As UInteger, ByVal size As UInteger)
            space.AddObject(addr, size, New Global.OsBuilder.MemItemClass(addr, size, Global.OsBuilder.MemObjectEnum.MODULESpace, "m"))
        End Sub

        <Fact>
        Public Sub TopDownSpaceStacksBelowLowestObject()
            Dim space As New Global.OsBuilder.MemorySpaceClass(&H10000UI, &H20000UI, True)
            Assert.Equal(&H20000UI, space.BoundLo)
            Assert.Equal(&H1E000UI, space.GetSpace(&H1800UI, &H1000UI))
            Add(space, &H1E000UI, &H1800UI)
            ' A fixed object lower down moves the next search below it, never into the gap above.
            Add(space, &H18000UI, &H1000UI)
            Assert.Equal(&H17000UI, space.GetSpace(&H1000UI))
            space.AddrMin = &H14000UI
            Assert.Equal(&H10000UI, space.GetSpace(&H4000UI, &H10000UI))
            Assert.Equal(0UI, space.GetSpace(&H5000UI, &H1000UI))
        End Sub

        <Fact>
        Public Sub BottomUpSpaceFillsGapsAndChecksFixedAddresses()
            Dim space As New Global.OsBuilder.MemorySpaceClass(&H1000UI, &H9000UI, False)
            Add(space, &H1000UI, &H100UI)
            space.AddrMin = &H2000UI
            Assert.Equal(&H4000UI, space.GetSpace(&H1000UI, &H1000UI, &H4000UI))
            Add(space, &H4000UI, &H1000UI)
            Assert.Equal(0UI, space.GetSpace(&H800UI, 0, &H4800UI))
            Assert.Equal(0UI, space.GetSpace(&H1000UI, 0, &H8800UI))
            Assert.Equal(&H1100UI, space.GetSpace(&HF00UI, 0, &H1100UI))
            Assert.Equal(&H2000UI, space.GetSpace(&H2000UI, &H1000UI))
            Assert.Equal(&H5000UI, space.GetSpace(&H2001UI, &H1000UI))
        End Sub

        <Fact>
        Public Sub BottomUpSpaceExpandsAndShrinksToItsObjects()
            Dim space As New Global.OsBuilder.MemorySpaceClass(&H80001000UI, &H80004000UI, False)
            Add(space, &H80002000UI, &H1000UI)
            Assert.Equal(0UI, space.GetSpace(&H2000UI, 4))
            space.ExpandUp(space.AddrLast + &H2000UI)
            Assert.Equal(&H80003000UI, space.GetSpace(&H2000UI, 4))
            Add(space, &H80003000UI, &H2000UI)
            ' An overlapping object is recorded without complaint.
            Add(space, &H80001800UI, &H1000UI)
            Assert.Equal(&H80005000UI, space.ShrinkHi())
            Assert.Equal(&H80001800UI, space.ShrinkLo())
        End Sub
    End Class
End Namespace
