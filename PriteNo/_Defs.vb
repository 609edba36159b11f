''' <summary>
''' Two enumerations whose members get implicit values counting up from zero in declaration order.
''' </summary>
Public Enum DLType
    Image
    File
    XML
End Enum
Public Enum DepPresence
    ciNoPresent
    ciFolder
    ciCache
End Enum
