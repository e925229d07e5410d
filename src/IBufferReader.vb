' Contract for a disposable byte buffer that offers a position, indexed reads and updates by
' reference, a reset, and slicing into another reader.
Imports System.Runtime.InteropServices

Friend Interface IBufferReader
    Inherits IDisposable
    Function GetPosition() As Integer
    Sub TryReadByte(ByVal index As Integer, <Out()> ByRef value As Byte)
    Sub UpdateByte(ByVal index As Integer, ByRef value As Byte)
    Sub Reset()
    Function Slice() As IBufferReader

End Interface
