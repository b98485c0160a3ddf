Option Explicit On

Imports System.IO
Imports System.IO.MemoryMappedFiles

Module Module_Slots

    ''' <summary>
    ''' The slot that the program listens to.
    ''' </summary>
    Friend InputSlot As Integer
    Dim OldValue As Single

    ''' <summary>
    ''' 1000 Single slots, slot N at byte 4*N. Every program on the machine that reads or writes them
    ''' maps the same file, "Slots" in the temp folder, so the map is shared under Mono too.
    ''' </summary>
    Dim Slots As MemoryMappedViewAccessor = MemoryMappedFile.CreateFromFile(Path.Combine(Path.GetTempPath, "Slots"), FileMode.OpenOrCreate, Nothing, 4000).CreateViewAccessor()

    Private Function SlotValue() As Single
        ' A slot number outside 0 to 999 has no slot and reads as 0.
        If InputSlot < 0 OrElse InputSlot > 999 Then Return 0
        Return Slots.ReadSingle(4 * InputSlot)
    End Function

    ''' <summary>
    ''' Remembers the slot's current value, so that a value already there when the program starts or
    ''' the slot changes is not spoken.
    ''' </summary>
    Friend Sub InitOldValue()
        OldValue = SlotValue()
    End Sub

    ''' <summary>
    ''' Speaks the slot's value when it differs from the one remembered.
    ''' </summary>
    Friend Sub TestSlot()
        Dim NewValue As Single = SlotValue()
        If NewValue = OldValue Then Exit Sub
        OldValue = NewValue
        TTS_Speak(CStr(NewValue))
    End Sub

End Module
