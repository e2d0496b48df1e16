Imports System.IO
Imports System.IO.MemoryMappedFiles
Imports System.Reflection
Imports System.Threading

''' <summary>
''' The script and its exchange cycle, through ReinitTransferLists and ReadWriteRegisters on the
''' serial line of the stand-in device (devices 1, 2 and 3, registers 0 to 999).
''' </summary>
Public Class TransferTests

    ''' <summary>
    ''' xUnit makes a new instance for each test, so the IsOpen check keeps one port, named by
    ''' MODBUS_PORT, open across them.
    ''' </summary>
    Public Sub New()
        If Not ComPort.IsOpen Then
            ComPort.PortName = Environment.GetEnvironmentVariable("MODBUS_PORT")
            ComPort.BaudRate = 9600
            ComPort.Open()
        End If
    End Sub

    ' Builds the transfer list from the script and runs one cycle.
    Private Sub RunCycle(script As String)
        ' The script is split at line feeds, as RTB_TextChanged passes RTB.Lines, and one
        ' ReadWriteRegisters call is one exchange cycle.
        ReinitTransferLists(script.Split(ControlChars.Lf))
        ReadWriteRegisters()
    End Sub

    Private Function PrivateField(name As String) As Object
        ' The members of a module are Shared, so the field is looked up as non-public and static
        ' and read with no instance.
        Return GetType(TransferFunctions).GetField(name, BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
    End Function

    <Fact>
    Public Sub SlotRangeGoesToTheDeviceAndBackIntoOtherSlots()
        Slots.WriteSlot(200, 1) : Slots.WriteSlot(201, 2) : Slots.WriteSlot(202, -3)
        ' The range 200 to 202 counts inclusively, three slots, and -3 shows that negative values
        ' survive the round trip.
        RunCycle("slot 200 202 to mbus 1 40101" & vbLf & "mbus 1 40101 to slot 210 212")
        Assert.Equal({1.0F, 2.0F, -3.0F}, {Slots.ReadSlot(210), Slots.ReadSlot(211), Slots.ReadSlot(212)})
    End Sub

    <Fact>
    Public Sub ConstantIsWrittenOnce()
        RunCycle("77 to mbus 2 40201" & vbLf & "mbus 2 40201 to slot 220")
        Assert.Equal(77.0F, Slots.ReadSlot(220))
        ' Address 40201 is register 200 of device 2. If the constant were written every cycle, the
        ' next read would give 77 again, not 5.
        ModBus_WriteRegister(2, 200, 1, {5})
        ReadWriteRegisters()
        Assert.Equal(5.0F, Slots.ReadSlot(220))
    End Sub

    <Fact>
    Public Sub FailedReadLeavesTheSlotAndTheCycleUncounted()
        Slots.WriteSlot(230, 1.5F)
        ' Device 9 does not answer; register 1000 of device 1 gets an exception reply.
        For Each script As String In {"mbus 9 40001 to slot 230", "mbus 1 41001 to slot 230"}
            ' Both counters are taken before each run, so each failing read must leave them, and
            ' the slot's 1.5, as they were.
            Dim frames As Integer = CInt(PrivateField("ExchangedFrames"))
            Dim received As Integer = ModBus.ReceivedPackets
            RunCycle(script)
            Assert.Equal(1.5F, Slots.ReadSlot(230))
            Assert.Equal(frames, CInt(PrivateField("ExchangedFrames")))
            Assert.Equal(received, ModBus.ReceivedPackets)
        Next
    End Sub

    <Fact>
    Public Sub WriteCutByClosingThePortIsSentAgain()
        Slots.WriteSlot(250, 3)
        ReinitTransferLists({"slot 250 to mbus 9 40001"})
        ' Device 9 does not answer, so the port is closed while the write waits for a reply.
        Dim closer As New Thread(Sub()
                                     Thread.Sleep(50)
                                     ' Closing the port from another thread cuts the write while
                                     ' it waits for a reply. Reopening it and running one more
                                     ' cycle must send exactly one packet, the write that did not
                                     ' complete.
                                     ComPort.Close()
                                 End Sub)
        closer.Start()
        ReadWriteRegisters()
        closer.Join()
        ComPort.Open()
        Dim sent As Integer = ModBus.SentPackets
        ReadWriteRegisters()
        Assert.Equal(sent + 1, ModBus.SentPackets)
    End Sub

    <Fact>
    Public Sub NanSlotGoesAsZeroAndOtherProgramsSeeTheSlots()
        Slots.WriteSlot(240, Single.NaN) : Slots.WriteSlot(242, 42) : Slots.WriteSlot(243, 9)
        ' Slot 240 holds NaN, so register 40301 gets 0. The range read then overwrites the 9 in
        ' slot 243 with that 0 and puts 42 in slot 244.
        RunCycle("slot 240 to mbus 1 40301" & vbLf & "slot 242 to mbus 1 40302" & vbLf & "mbus 1 40301 to slot 243 244")
        Assert.Equal(0.0F, Slots.ReadSlot(243))
        ' Capacity 0 with FileMode.Open maps the whole existing file. A second mapping that finds
        ' slot 244 at byte 244 * 4 shows the layout other programs see.
        Using other = MemoryMappedFile.CreateFromFile(SlotsFile, FileMode.Open, Nothing, 0), view = other.CreateViewAccessor()
            Assert.Equal(42.0F, view.ReadSingle(244 * 4))
        End Using
    End Sub

    <Fact>
    Public Sub ScriptWithEveryLineKind()
        For n As Integer = 0 To 2 : Slots.WriteSlot(100 + n, 11 + n) : Next
        ' Mixed case, runs of spaces, a tab and trailing comments must give the same tokens as a
        ' plain line, since Tokenize collapses them, lowers case and cuts the comment.
        Dim script As String =
            "' every line kind" & vbLf &
            "baudrates 9600,19200,38400" & vbLf &
            "baudrateregister 7   ' comment" & vbLf &
            "sectionselectorslot 998" & vbLf &
            "looptimemillisec 3" & vbLf &
            "slot 100 to mbus 3 40001" & vbLf &
            "slot 101 102 to modbus 3 40002" & vbLf &
            "mbus 3 40001 to slot 110" & vbLf &
            "MBUS   3" & vbTab & "40002 to slot 111 112   ' spaces, tab and case" & vbLf &
            "-5 to mbus 3 40010" & vbLf &
            "mbus 3 40010 to slot 113" & vbLf &
            "slot 100 to mbus 3 4" & vbLf &
            "slot 102 101 to mbus 3 40001" & vbLf &
            "slot 100 to mbus 300 40001" & vbLf &
            "slot x to mbus 3 40001" & vbLf &
            "section 2" & vbLf &
            "slot 100 to mbus 3 40020" & vbLf &
            "section 0" & vbLf &
            "end" & vbLf &
            "slot 100 to mbus 3 40030"
        Slots.WriteSlot(998, 0)
        RunCycle(script)
        ' Six entries come from the six valid transfer lines above section 2. The test expects
        ' nothing from the four malformed lines, from the section 2 line while slot 998 holds 0,
        ' or from anything after end.
        Assert.Equal(6, DirectCast(PrivateField("TransferData_List"), IList).Count)
        ' Each write line comes before the read of the same register, so one cycle carries slots
        ' 100 to 102 and the constant -5 round.
        Assert.Equal({11.0F, 12.0F, 13.0F, -5.0F}, {Slots.ReadSlot(110), Slots.ReadSlot(111), Slots.ReadSlot(112), Slots.ReadSlot(113)})
        Assert.Equal(3, LoopTimeMillisec)
        Assert.Equal(998, SectionSelectorSlot)
        Assert.Equal({9600, 19200, 38400}, ModBus.BaudRates)
        ' The comment after baudrateregister 7 is cut before the number is checked against 0 to
        ' 65535.
        Assert.Equal(7, ModBus.BaudRateRegisterIndex)
    End Sub

End Class
