''' <summary>
''' What stands on a square. Form1 keeps a player's colour as 1 for black and 2 for white and
''' compares it with these values directly.
''' </summary>
Public Enum CellStatus
    [Nothing] = 0
    Black = 1
    White = 2
End Enum
