''' <summary>
''' Enumeration of four named values, explicitly numbered 0 to 3, inside a Shared region.
''' </summary>
Public Enum RankEnv
#Region "Shared"
    iGen = 0
    iIsland = 1
    iCoast = 2
    iBay = 3
#End Region
End Enum
