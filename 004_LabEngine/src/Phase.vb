''' <summary>
''' Names five consecutive integer steps, numbered zero through four.
''' </summary>
Friend Enum Phase
    Zero = 0
    One = 1
    Two = 2
    Three = 3
    Four = 4
End Enum
