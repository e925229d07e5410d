' Contract for a block transform. It reports its IV and output block sizes, and transforms a slice
' of input into an output buffer at an offset, using a supplied cryptographic random number
' generator.
Imports System.Security.Cryptography

Friend Interface IBlockTransform
    Function GetIVSize() As Integer
    Function GetOutputBlockSize() As Integer
    Function TransformBlock(ByVal input As Byte(),
                            ByVal inputOffset As Integer,
                            ByVal inputLength As Integer,
                            ByVal output As Byte(),
                            ByVal outputOffset As Integer,
                            ByVal crng As RandomNumberGenerator) As Integer
End Interface
