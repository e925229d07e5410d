''' <summary>
''' Sealed class with no members; it cannot be inherited.
''' </summary>
Public NotInheritable Class ModuleHost

End Class
