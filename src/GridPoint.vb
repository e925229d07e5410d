''' <summary>
''' Mutable integer X/Y pair; as a structure, it is copied by value on assignment.
''' </summary>
Friend Structure GridPoint

    Public X As Integer
    Public Y As Integer

End Structure
