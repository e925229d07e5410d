''' <summary>
''' Contract for a source read as byte chunks that reports its chunk count and its total size.
''' </summary>
Friend Interface IChunkSource
    Function GetChunkCount() As Integer
    Function ReadChunk() As Byte()
    Function GetTotalSize() As Long
End Interface
