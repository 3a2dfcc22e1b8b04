''' <summary>
''' Names three field choices, pinned to the integer values 0, 1 and 2.
''' </summary>
Public Enum MatchingField
    UPC = 0
    ALU = 1
    ItemNumber = 2
End Enum
