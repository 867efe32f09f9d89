Public Class DataArray

    ' ------------------------------------------------------- 
    '  Create arrays of values to hold LDR values
    ' ------------------------------------------------------- 
    Friend Structure DataSample
        Public LAI As Single
        Public LAF As Single
        Public LAS As Single
        Public Time As DateTime
        Public Sub New(ByVal _LAI As Single, ByVal _LAF As Single, ByVal _LAS As Single, ByVal _time As DateTime)
            LAI = _LAI
            LAF = _LAF
            LAS = _LAS
            Time = _time
        End Sub
    End Structure

    Private m_ArrayMaxLength As Integer
    Private m_WriteIndex As Integer
    Private m_DataArray() As DataSample

    ' ---------------------------------------------------------------------------- 
    '   Initialize Array to Start Collecting Data
    ' ---------------------------------------------------------------------------- 
    Private m_NumEntries As Integer


    Friend Sub New(ByVal ArrayMaxLength As Integer)
        'Create DataArray instance to hold Array
        m_ArrayMaxLength = ArrayMaxLength
        ' Create Data Arrays
        ReDim m_DataArray(0 To m_ArrayMaxLength - 1)
        Flush()
    End Sub

    Friend Sub Flush()
        ' Only the counters reset; old samples stay in the array until they are overwritten.
        m_WriteIndex = 0
        m_NumEntries = 0
    End Sub

    Friend Function GetWriteIndex() As Integer
        Return m_WriteIndex
    End Function


    Friend Sub SetWriteIndex(ByVal WriteIndex As Integer)
        'Set the Index Position of the Next Write
        If WriteIndex < 0 Then WriteIndex = 0
        If WriteIndex > m_ArrayMaxLength - 1 Then WriteIndex = m_ArrayMaxLength - 1
        m_WriteIndex = WriteIndex
    End Sub

    Friend Sub SetNumEntries(ByVal n As Integer)
        If n < 0 Then n = 0
        If n > m_ArrayMaxLength Then n = m_ArrayMaxLength
        m_NumEntries = n
    End Sub
    Friend Function GetNumEntries() As Integer
        Return m_NumEntries
    End Function

    Friend Function GetBuffer() As DataSample()
        'Provide a reference to the contained array (not good programming)
        Return m_DataArray
    End Function


    Friend Sub AddElement(ByVal LAI As Double, ByVal LAF As Double, ByVal LAS As Double, ByVal Time As Date)
        ' The Double arguments are narrowed to Single when stored.
        Dim DataSample As New DataSample(LAI, LAF, LAS, Time)
        m_DataArray(m_WriteIndex) = DataSample
        m_WriteIndex += 1
        ' Once full, the write index stays on the last slot, so every later sample overwrites that
        ' slot instead of wrapping to the start.
        If m_WriteIndex > m_ArrayMaxLength - 1 Then
            'Don't let revision go beyond the MaxRange
            m_WriteIndex = m_ArrayMaxLength - 1
        End If
        m_NumEntries += 1
        If m_NumEntries > m_ArrayMaxLength Then
            'Don't let the number of entries go beyond the MaxRange
            m_NumEntries = m_ArrayMaxLength
        End If
    End Sub


    Friend Sub FillWithInvalidData()
        ' Fill Array with Data which indicates that there is no data
        Dim DataSample As New DataSample(-999, -999, -999, Nothing)
        For i As Integer = 0 To m_ArrayMaxLength - 1
            m_DataArray(i) = DataSample
        Next
    End Sub


    Friend Function GetElement(ByVal Index As Integer) As DataSample
        ' Out-of-range indexes are clamped to the first or last slot instead of throwing.
        If Index < 0 Then Index = 0
        If Index > m_ArrayMaxLength - 1 Then Index = m_ArrayMaxLength - 1
        Return m_DataArray(Index)
    End Function

End Class
