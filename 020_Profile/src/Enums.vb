''' <summary>
''' Ground entry types; the value is gndType (1..4).
''' </summary>
Public Enum GroundTypes As Short
    Case1 = 1
    Case2 = 2
    Case3 = 3
    Case4 = 4
End Enum

''' <summary>
''' gndType values of the ground types whose wire line is drawn from the ground (3 and 4).
''' </summary>
Public Enum PartType As Short
    SECTIONCHECK = 3
    ATGND = 4
End Enum
