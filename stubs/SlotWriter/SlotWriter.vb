' Stands in for the other programs that fill the slots that TeldeDor reads.
' `SlotWriter SLOT VALUE` writes VALUE, with "." as its decimal separator, into slot SLOT: the
' Single at byte 4*SLOT of the file "Slots" in the temp folder, mapped as TeldeDor maps it.
Imports System.Globalization
Imports System.IO
Imports System.IO.MemoryMappedFiles

Module SlotWriter

    Sub Main(ByVal args() As String)
        Using map As MemoryMappedFile = MemoryMappedFile.CreateFromFile(Path.Combine(Path.GetTempPath, "Slots"), FileMode.OpenOrCreate, Nothing, 4000),
              view As MemoryMappedViewAccessor = map.CreateViewAccessor()
            view.Write(4 * CInt(args(0)), Single.Parse(args(1), CultureInfo.InvariantCulture))
        End Using
    End Sub

End Module
