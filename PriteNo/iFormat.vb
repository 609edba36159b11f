''' <summary>
''' Enumeration stored as Long, with three members explicitly numbered zero through two.
''' </summary>
Public Enum iFormat As Long
    iFile = 0
    iZip = 1
    iCache = 2
End Enum
