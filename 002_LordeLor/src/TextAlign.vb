''' <summary>
''' Text alignment choices, numbered from one, so zero matches none of them.
''' </summary>
Public Enum TextAlign
    Left = 1
    Right = 2
    Center = 3
    Justify = 4
End Enum
