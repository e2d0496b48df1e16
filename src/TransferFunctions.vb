' Turns the editor's lines into a list of register transfers between slots and Modbus devices and
' runs that list repeatedly on a background thread. ReinitTransferLists reads setting lines first,
' then builds TransferData entries, optionally filtered by a section selector slot.
' UpdateSectionSelector rebuilds the list whenever that slot's value changes. FastTimer_Start
' raises the Windows timer resolution and starts FastThread_Execute, which calls
' ReadWriteRegisters and sleeps LoopTimeMillisec until FastTimer_Stop sets StopThreadFlag.
' Completed cycles are counted in ExchangedFrames, which Statistics_Update turns, with the Modbus
' packet counters, into Stat_FPS and Stat_Working before clearing them.
Imports System.Runtime.InteropServices
Imports System.Threading

Namespace TorviBex
Module TransferFunctions

    ''' <summary>
    ''' Sleep after every cycle of the transfer thread; a valid "looptimemillisec" line replaces it.
    ''' </summary>
    Friend LoopTimeMillisec As Integer = 1      ' End of each cycle  "Sleep(LoopTimeMillisec)"

    Friend ActualSection As Integer
    ''' <summary>
    ''' Slot whose value chooses which section's lines are active; only values above 0 enable
    ''' section filtering.
    ''' </summary>
    Friend SectionSelectorSlot As Integer = -1
    ''' <summary>
    ''' Last value read from the selector slot; lines under "section N" are kept only when N equals
    ''' it.
    ''' </summary>
    Friend ActualSectionSlotValue As Integer

    ''' <summary>
    ''' Set as a side effect by DecodeAddress and read right after it while each TransferData is
    ''' built.
    ''' </summary>
    Private RegisterType As Byte
    Private TransferData_List As New List(Of TransferData)
    ''' <summary>
    ''' The editor's lines that the transfer list was last built from.
    ''' </summary>
    Friend RTB_Lines As String()

    ''' <summary>
    ''' Rebuilds the settings and the transfer list from scratch. Settings absent from la take the
    ''' defaults reset below, except LoopTimeMillisec, which keeps its last value.
    ''' </summary>
    Friend Sub ReinitTransferLists(la As String())
        SectionSelectorSlot = -1
        ModBus.BaudRates = {}
        ModBus.BaudRateRegisterIndex = -1
        ActualSection = 0
        ' First pass: only two-token setting lines are read, each applied only if its validator
        ' accepts the value.
        For Each line As String In la
            Dim laa() As String = Form1.RTB.Tokenize(line)
            Select Case laa.Length
                Case 2
                    Select Case laa(0)
                        Case "baudrates"
                            If ValidLine_BaudRates(laa) Then ModBus.BaudRates = GetBaudRatesArray(laa)
                        Case "baudrateregister"
                            If ValidLine_BaudRateRegister(laa) Then ModBus.BaudRateRegisterIndex = StringToInt32(laa(1))
                        Case "sectionselectorslot"
                            If ValidSectionSelectionSlot(laa(1)) Then SectionSelectorSlot = StringToInt32(laa(1))
                        Case "looptimemillisec"
                            If ValidLoopTimeMillisec(laa(1)) Then LoopTimeMillisec = StringToInt32(laa(1))
                    End Select

            End Select
        Next

        ' Second pass: entries are created fresh, so last-written values and the executed flags of
        ' immediate entries start over.
        TransferData_List.Clear()

        For Each li As String In la
            Dim la_Line As String = li
            ' Lines are reduced to single spaces and lower case with comments removed, so the
            ' keywords below match whatever the case or spacing.
            la_Line = ReplaceMultipleSpacesAndTabAndTrim(la_Line).ToLower
            Form1.RTB.RemoveComments(la_Line)
            Dim laa() As String = la_Line.Split(" "c)


            ' With a selector active, "section N" lines switch the current section. Lines in a
            ' section other than the selected one are skipped. Lines before any section header, or
            ' after "section 0", always apply.
            If SectionSelectorSlot > 0 Then
                If laa.Length = 2 AndAlso laa(0) = "section" Then
                    ActualSection = StringToInt32(laa(1))
                End If
                If ActualSection <> ActualSectionSlotValue And ActualSection <> 0 Then Continue For
            End If

            Select Case laa.Length
                Case 1
                    Select Case laa(0)
                        ' A lone "end" stops parsing, so any later lines are ignored.
                        Case "end" : Exit For
                    End Select
                Case 5
                    Select Case laa(0)
                        Case "   "
                        Case Else
                            ' Five tokens describe writing a constant: token 0 is the value, token
                            ' 3 the device and token 4 the register address.
                            If ValidLine_ImmediateToModBus(laa) Then
                                ' In each argument list DecodeAddress must come before
                                ' RegisterType: arguments are evaluated left to right, and
                                ' DecodeAddress is what sets RegisterType for this line.
                                TransferData_List.Add(
                                    New TransferData(TransferTypes.ImmediateToModbus, -1, 0,
                                                     DecodeDevice(laa(3)),
                                                     DecodeAddress(laa(4)),
                                                     RegisterType, StringToInt32(laa(0))
                                                     )
                                                     )
                        End If
                    End Select
                Case 6
                    Select Case laa(0)
                        ' Six tokens starting with "slot" copy the slot in token 1 to device token
                        ' 4, address token 5.
                        Case "slot"
                            If ValidLine_SlotToModBus(laa) Then
                                TransferData_List.Add(
                                    New TransferData(TransferTypes.SlotToModbus, DecodeSlot(laa(1)), 1,
                                                     DecodeDevice(laa(4)),
                                                     DecodeAddress(laa(5)),
                                                     RegisterType
                                                     )
                                                     )
                            End If
                        ' Six tokens starting with "mbus" or "modbus" read device token 1, address
                        ' token 2 into the slot in token 5.
                        Case "mbus", "modbus"
                            If ValidLine_ModBusToSlot(laa) Then
                                TransferData_List.Add(
                                    New TransferData(TransferTypes.ModbusToSlot, DecodeSlot(laa(5)), 1,
                                                     DecodeDevice(laa(1)),
                                                     DecodeAddress(laa(2)),
                                                     RegisterType
                                        )
                                    )
                            End If
                    End Select
                Case 7
                    Select Case laa(0)
                        Case "slot"
                            ' Seven tokens copy a slot range; the count is last minus first plus
                            ' one, so slots 10 to 13 send 4 registers starting at the given
                            ' address.
                            If ValidLine_SlotToModBus_Multiple(laa) Then
                                TransferData_List.Add(
                                    New TransferData(TransferTypes.SlotToModbus, DecodeSlot(laa(1)), DecodeSlot(laa(2)) - DecodeSlot(laa(1)) + 1,
                                                     DecodeDevice(laa(5)),
                                                     DecodeAddress(laa(6)),
                                                     RegisterType
                                        )
                                    )
                            End If
                        Case "mbus", "modbus"
                            ' The Modbus range form reads as many registers as there are slots
                            ' from token 5 to token 6.
                            If ValidLine_ModBusToSlot_Multiple(laa) Then
                                TransferData_List.Add(
                                    New TransferData(TransferTypes.ModbusToSlot, DecodeSlot(laa(5)), DecodeSlot(laa(6)) - DecodeSlot(laa(5)) + 1,
                                                     DecodeDevice(laa(1)),
                                                     DecodeAddress(laa(2)),
                                                     RegisterType
                                                     )
                                                     )
                                End If
                    End Select

            End Select
        Next
    End Sub

    ''' <summary>
    ''' Polls the selector slot and rebuilds the list from the editor's current lines only when its
    ''' value has changed, so a steady value costs one slot read per call.
    ''' </summary>
    Friend Sub UpdateSectionSelector()
        If SectionSelectorSlot > 0 Then
            Dim v As Integer = CInt(Slots.ReadSlot(SectionSelectorSlot))
            If v <> ActualSectionSlotValue Then
                ActualSectionSlotValue = v
                RTB_Lines = Form1.RTB.Lines
                ReinitTransferLists(RTB_Lines)
            End If
        End If
    End Sub

    Friend Enum TransferTypes
        SlotToModbus
        ModbusToSlot
        ImmediateToModbus
    End Enum

    ''' <summary>
    ''' One transfer. Slot and NumSlots give the slot range, and Device and Address the Modbus side.
    ''' RegisterType holds the address prefix digit, OldValues the values last written, and Executed
    ''' whether an immediate write was done.
    ''' </summary>
    Friend Class TransferData
        Public TransferType As TransferTypes
        Public Slot As Integer
        Public NumSlots As UShort
        Public Device As Byte
        Public Address As UShort
        Public RegisterType As Byte
        Public OldValues() As Short
        Public ImmediateValue As Integer
        Public Executed As Boolean = False

        Public Sub New(TransferType As TransferTypes,
                       Slot As Integer, NumSlots As Integer,
                       Device As Integer, Address As UShort,
                       RegisterType As Byte,
                       Optional ImmediateValue As Integer = 0)

            Me.TransferType = TransferType
            Me.Slot = Slot
            Me.NumSlots = CUShort(NumSlots)
            Me.Device = CByte(Device)
            Me.Address = Address
            Me.RegisterType = RegisterType
            ' OldValues starts at Short.MinValue, so the first cycle writes unless every slot
            ' already reads that value.
            ReDim OldValues(NumSlots - 1)
            For n As Integer = 0 To NumSlots - 1
                OldValues(n) = Short.MinValue
            Next
            Me.ImmediateValue = ImmediateValue
        End Sub

    End Class

    Friend Function DecodeSlot(s As String) As Integer
        DecodeSlot = StringToInt32(s)
    End Function

    Friend Function DecodeDevice(s As String) As Integer
        DecodeDevice = StringToInt32(s)
    End Function

    ''' <summary>
    ''' The first character selects the register type, and the rest is a one-based register number
    ''' turned into a zero-based address: "40001" gives type 4, address 0, and "40010" gives address
    ''' 9. An unknown first character sets type 255 and address 0, which no case in
    ''' ReadWriteRegisters handles.
    ''' </summary>
    Friend Function DecodeAddress(s As String) As UShort
        Select Case s.Chars(0)
            Case "0"c : RegisterType = 0
            Case "1"c : RegisterType = 1
            Case "3"c : RegisterType = 3
            Case "4"c : RegisterType = 4
            Case Else : RegisterType = 255 : Return 0
        End Select
        s = s.Substring(1)
        Return CUShort(Val(s) - 1)

    End Function


    ''' <summary>
    ''' One transfer cycle over the whole list. It returns at once when the port is closed and
    ''' checks StopThreadFlag inside the slot loops, so a stop takes effect mid-cycle.
    ''' </summary>
    Friend Sub ReadWriteRegisters()
        If Not ComPort.IsOpen Then Exit Sub
        ' Any exception ends the cycle in the empty Catch, skipping the ExchangedFrames count, and
        ' the thread carries on with its next cycle.
        Try
            For Each r As TransferData In TransferData_List
                Select Case r.TransferType
                    Case TransferTypes.SlotToModbus
                        ' Only register type 4 is transferred; types 0, 1 and 3 have empty cases.
                        Select Case r.RegisterType
                            Case 0
                            Case 1
                            Case 3
                            Case 4
                                Dim AnyChange As Boolean = False
                                Dim v(r.NumSlots - 1) As Short
                                For n As Integer = 0 To r.NumSlots - 1
                                    v(n) = CShort(Slots.ReadSlot_NoNan(r.Slot + n))
                                    ' The block is sent as one write only when at least one slot
                                    ' differs from what was last written.
                                    If v(n) <> r.OldValues(n) Then AnyChange = True
                                    If StopThreadFlag Then Exit Sub
                                Next
                                ' Recorded only once the write returns, so a write that throws is
                                ' sent again next cycle.
                                If AnyChange Then ModBus_WriteRegister(r.Device, r.Address, r.NumSlots, v) : r.OldValues = v
                        End Select

                    Case TransferTypes.ModbusToSlot
                        Select Case r.RegisterType
                            Case 0
                            Case 1
                            Case 3
                            Case 4
                                ' Read results are copied one by one into the consecutive slots
                                ' starting at r.Slot.
                                Dim v() As Short = ModBus_GetRegister(r.Device, r.Address, r.NumSlots)
                                For n As Integer = 0 To r.NumSlots - 1
                                    Slots.WriteSlot(r.Slot + n, v(n))
                                    If StopThreadFlag Then Exit Sub
                                Next
                        End Select

                    Case TransferTypes.ImmediateToModbus
                        ' Immediate constants are written once per list build; rebuilding the list
                        ' creates new entries, so they are sent again.
                        If Not r.Executed Then
                            Modbus_ImmediateToModbus(r)
                            r.Executed = True
                        End If

                End Select
            Next

            ' A cycle that got no replies waits one extra millisecond before the loop's own sleep.
            If ModBus.ReceivedPackets = 0 Then Thread.Sleep(1)

            ' statistics
            ExchangedFrames += 1
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Writes the constant as one register, for register type 4 as the cycle does for slots.
    ''' </summary>
    Friend Sub Modbus_ImmediateToModbus(r As TransferData)
        If r.RegisterType = 4 Then ModBus_WriteRegister(r.Device, r.Address, 1, {CShort(r.ImmediateValue)})
    End Sub

    ''' <summary>
    ''' Stat_Working is a 0 to 5 counter that rises by one for each call in which packets were sent
    ''' and falls by one otherwise, so from 5 it reaches 0 five calls after traffic stops.
    ''' </summary>
    Friend Sub Statistics_Update()
        ' get exchanged ModBus packets
        If ModBus.SentPackets = 0 Then
            Stat_Working -= 1
            If Stat_Working < 0 Then Stat_Working = 0
        Else
            Stat_Working += 1
            If Stat_Working > 5 Then Stat_Working = 5
        End If
        ' The Static stopwatch measures the time since the previous call; on the first call it is
        ' not running and t is 0, so it is only started.
        Static LastTime As New Stopwatch
        Dim t As Double = LastTime.Elapsed.TotalMilliseconds
        ' A second call with no measurable time in between returns before the counters are
        ' cleared, so they carry over to the next call.
        If LastTime.IsRunning And t = 0 Then Exit Sub
        LastTime.Reset()
        LastTime.Start()
        If t > 0 Then
            ' Cycles per second over the interval, smoothed: 50 cycles in 500 ms gives 100.
            SmoothValue_Pow_Adaptive(Stat_FPS, ExchangedFrames * 1000 / t, 10)
        End If
        ModBus.SentPackets = 0
        ModBus.ReceivedPackets = 0
        ExchangedFrames = 0
    End Sub

    '==============================================================================================
    '   PRECISION SCHEDULING
    '==============================================================================================

    Friend Stat_Working As Double
    ''' <summary>
    ''' Smoothed transfer cycles per second, computed in Statistics_Update.
    ''' </summary>
    Friend Stat_FPS As Double
    ''' <summary>
    ''' Completed cycles since the last Statistics_Update, incremented by ReadWriteRegisters and
    ''' cleared by Statistics_Update.
    ''' </summary>
    Private ExchangedFrames As Integer


    Private FastTimerThread As Thread
    ''' <summary>
    ''' Set by FastTimer_Stop and read by the transfer thread between cycles and inside the slot
    ''' loops.
    ''' </summary>
    Friend StopThreadFlag As Boolean

    ''' <summary>
    ''' Any previous thread is stopped first, so only one transfer thread runs; the flag is cleared
    ''' before Start so the new loop does not exit at once.
    ''' </summary>
    Friend Sub FastTimer_Start()
        FastTimer_Stop()
        SchedulerMaxPrecision()
        FastTimerThread = New Thread(AddressOf FastThread_Execute)
        ' As a background thread it does not keep the process alive when the application exits.
        FastTimerThread.IsBackground = True
        FastTimerThread.Priority = ThreadPriority.AboveNormal
        StopThreadFlag = False
        FastTimerThread.Start()
    End Sub
    ''' <summary>
    ''' Calling it with no live thread has no effect, and then timeEndPeriod is not called either.
    ''' </summary>
    Friend Sub FastTimer_Stop()
        If FastTimerThread Is Nothing Then Exit Sub
        If FastTimerThread.IsAlive = False Then Exit Sub

        COM_WaitDataReceived_Stop()

        StopThreadFlag = True
        ' After a short join, the loop keeps pumping window messages with DoEvents while it waits
        ' for the thread to end, so the UI keeps responding meanwhile.
        FastTimerThread.Join(10)
        Try
            Do While FastTimerThread.IsAlive
                Thread.Sleep(10)
                Application.DoEvents()
            Loop
            If FastTimerThread.IsAlive Then
                MessageBox.Show("ExecutionThread not closed correctly.", "Message from Pribevel-ModBus", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                FastTimerThread.Abort()
            End If
        Catch
            Try
                FastTimerThread.Abort()
            Catch

            End Try
        End Try
        FastTimerThread = Nothing
        ' Pairs with the SchedulerMaxPrecision call made in FastTimer_Start.
        SchedulerDefaultPrecision()
    End Sub

    ''' <summary>
    ''' Runs at least one cycle; StopThreadFlag is checked after each sleep.
    ''' </summary>
    Private Sub FastThread_Execute()
        Do
            ReadWriteRegisters()
            Thread.Sleep(LoopTimeMillisec)
        Loop Until StopThreadFlag
    End Sub

    ''' <summary>
    ''' Windows multimedia timer calls: timeBeginPeriod(1) requests a 1 ms timer resolution, so
    ''' short waits such as Thread.Sleep(LoopTimeMillisec) last about that long. Each call must be
    ''' matched by timeEndPeriod with the same value.
    ''' </summary>
    <DllImport("winmm.dll", CharSet:=CharSet.Ansi, EntryPoint:="timeBeginPeriod", ExactSpelling:=True,
        SetLastError:=True)>
    Private Function timeBeginPeriod(uPeriod As Integer) As Integer
    End Function
    <DllImport("winmm.dll", CharSet:=CharSet.Ansi, EntryPoint:="timeEndPeriod", ExactSpelling:=True,
        SetLastError:=True)>
    Private Function timeEndPeriod(uPeriod As Integer) As Integer
    End Function
    ''' <summary>
    ''' The winmm calls are made only on the Windows NT family of platforms.
    ''' </summary>
    Friend OperatingSystemIsWindows As Boolean = (Environment.OSVersion.Platform = PlatformID.Win32NT)
    Private Sub SchedulerMaxPrecision()
        If OperatingSystemIsWindows Then
            timeBeginPeriod(1)
        End If
    End Sub
    Private Sub SchedulerDefaultPrecision()
        If OperatingSystemIsWindows Then
            timeEndPeriod(1)
        End If
    End Sub

End Module
End Namespace
