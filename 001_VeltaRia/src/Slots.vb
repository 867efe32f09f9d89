' The slots shared with the hardware program (the HAL) and the other programs: 1000 Single
' values, slot n at byte n * 4 of one memory-mapped file in the temp folder. A map on a file is
' used because Mono does not share a named map between processes.
Namespace Global.Pribevel

    Friend Module Slots

        Friend Const SlotCount As Integer = 1000
        Private View As IO.MemoryMappedFiles.MemoryMappedViewAccessor

        Private Function Accessor() As IO.MemoryMappedFiles.MemoryMappedViewAccessor
            If View Is Nothing Then
                Dim fs As New IO.FileStream(IO.Path.Combine(IO.Path.GetTempPath(), "Pribevel_Slots.bin"),
                                            IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
                If fs.Length < SlotCount * 4 Then fs.SetLength(SlotCount * 4)
                View = IO.MemoryMappedFiles.MemoryMappedFile.CreateFromFile(fs, Nothing, SlotCount * 4,
                           IO.MemoryMappedFiles.MemoryMappedFileAccess.ReadWrite, Nothing,
                           IO.HandleInheritability.None, False).CreateViewAccessor()
            End If
            Return View
        End Function

        Friend Function ReadSlot(ByVal n As Integer) As Single
            Return Accessor.ReadSingle(n * 4)
        End Function

        ' A NaN in the slot reads as 0.
        Friend Function ReadSlot_NoNan(ByVal n As Integer) As Single
            Dim v As Single = ReadSlot(n)
            If Single.IsNaN(v) Then Return 0
            Return v
        End Function

        Friend Sub WriteSlot(ByVal n As Integer, ByVal value As Single)
            Accessor.Write(n * 4, value)
        End Sub

    End Module

End Namespace
