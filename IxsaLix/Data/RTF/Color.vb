Namespace Data.RTF
  ''' <summary>
  ''' Text colours; the value is the entry in the colour table every Document writes.
  ''' </summary>
  Public Enum Color
    Auto = 0
    Black = 1
    Red = 2
    Green = 3
    Blue = 4
  End Enum
End Namespace
