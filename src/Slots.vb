Imports System.IO
Imports System.IO.MemoryMappedFiles

Namespace TorviBex
''' <summary>
''' The slots: 1000 Single values (slots 0 to 999) that other programs on the machine share. They
''' live in a file mapped into memory, slot n at byte n * 4, so any program that maps the same file
''' sees them.
''' </summary>
Module Slots

    Friend Const SlotsCount As Integer = 1000
    Friend ReadOnly SlotsFile As String = Path.Combine(Path.GetTempPath(), "TorviBex_Slots.bin")
    Private ReadOnly View As MemoryMappedViewAccessor =
        MemoryMappedFile.CreateFromFile(SlotsFile, FileMode.OpenOrCreate, Nothing, SlotsCount * 4).CreateViewAccessor()

    Friend Function ReadSlot(n As Integer) As Single
        Return View.ReadSingle(n * 4)
    End Function

    ''' <summary>
    ''' A slot holding NaN reads as 0.
    ''' </summary>
    Friend Function ReadSlot_NoNan(n As Integer) As Single
        Dim v As Single = ReadSlot(n)
        If Single.IsNaN(v) Then Return 0
        Return v
    End Function

    Friend Sub WriteSlot(n As Integer, value As Single)
        View.Write(n * 4, value)
    End Sub

End Module
End Namespace
