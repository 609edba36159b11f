''' <summary>
''' Enumeration with two values: ciUnknown as zero and ciMap as one.
''' </summary>
Public Enum TypeChallenge
    ciUnknown = 0
    ciMap = 1
End Enum
