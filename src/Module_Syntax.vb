Imports System.Text.RegularExpressions

Namespace TorviBex
''' <summary>
''' The script syntax. A validator accepts a line only when its words are in place and every number
''' fits what the parse converts it to and the cycle can carry, so an invalid line adds nothing and
''' throws nothing.
''' </summary>
Module Module_Syntax

    Friend Function ReplaceMultipleSpacesAndTabAndTrim(s As String) As String
        Return Regex.Replace(s, "[ \t]+", " ").Trim()
    End Function

    ' baudrates 9600,19200,38400
    Friend Function ValidLine_BaudRates(laa As String()) As Boolean
        Return laa(1).Split(","c).All(Function(b) IsNumberInRange(b, 1, Integer.MaxValue))
    End Function

    Friend Function GetBaudRatesArray(laa As String()) As Integer()
        Return laa(1).Split(","c).Select(Function(b) StringToInt32(b)).ToArray()
    End Function

    ' baudrateregister N
    Friend Function ValidLine_BaudRateRegister(laa As String()) As Boolean
        Return IsNumberInRange(laa(1), 0, UShort.MaxValue)
    End Function

    Friend Function ValidSectionSelectionSlot(s As String) As Boolean
        Return IsSlot(s)
    End Function

    Friend Function ValidLoopTimeMillisec(s As String) As Boolean
        Return IsNumberInRange(s, 0, Integer.MaxValue)
    End Function

    ' V to mbus D A
    Friend Function ValidLine_ImmediateToModBus(laa As String()) As Boolean
        Return IsNumberInRange(laa(0), Short.MinValue, Short.MaxValue) AndAlso IsToModBus(laa, 1)
    End Function

    ' slot S to mbus D A
    Friend Function ValidLine_SlotToModBus(laa As String()) As Boolean
        Return IsSlot(laa(1)) AndAlso IsToModBus(laa, 2)
    End Function

    ' slot S1 S2 to mbus D A
    Friend Function ValidLine_SlotToModBus_Multiple(laa As String()) As Boolean
        Return IsSlotRange(laa(1), laa(2)) AndAlso IsToModBus(laa, 3)
    End Function

    ' mbus D A to slot S
    Friend Function ValidLine_ModBusToSlot(laa As String()) As Boolean
        Return IsDeviceAndAddress(laa(1), laa(2)) AndAlso laa(3) = "to" AndAlso laa(4) = "slot" AndAlso IsSlot(laa(5))
    End Function

    ' mbus D A to slot S1 S2
    Friend Function ValidLine_ModBusToSlot_Multiple(laa As String()) As Boolean
        Return IsDeviceAndAddress(laa(1), laa(2)) AndAlso laa(3) = "to" AndAlso laa(4) = "slot" AndAlso IsSlotRange(laa(5), laa(6))
    End Function

    ' "to mbus D A" from token i on.
    Private Function IsToModBus(laa As String(), i As Integer) As Boolean
        Return laa(i) = "to" AndAlso (laa(i + 1) = "mbus" OrElse laa(i + 1) = "modbus") AndAlso IsDeviceAndAddress(laa(i + 2), laa(i + 3))
    End Function

    ' Device 0..255. The address is a first digit 0, 1, 3 or 4 and a register number 1..65536, as
    ' DecodeAddress reads it.
    Private Function IsDeviceAndAddress(d As String, a As String) As Boolean
        Return IsNumberInRange(d, 0, Byte.MaxValue) AndAlso "0134".Contains(a(0)) AndAlso IsNumberInRange(a.Substring(1), 1, 65536)
    End Function

    Private Function IsSlot(s As String) As Boolean
        Return IsNumberInRange(s, 0, SlotsCount - 1)
    End Function

    ' A range counted inclusively, its last slot not below its first.
    Private Function IsSlotRange(s1 As String, s2 As String) As Boolean
        Return IsSlot(s1) AndAlso IsSlot(s2) AndAlso StringToInt32(s2) >= StringToInt32(s1)
    End Function

    Private Function IsNumberInRange(s As String, min As Integer, max As Integer) As Boolean
        Dim v As Integer
        Return Integer.TryParse(s, v) AndAlso v >= min AndAlso v <= max
    End Function

End Module
End Namespace
