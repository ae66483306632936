''' <summary>
''' Holds the start and end coordinates of a line.
''' </summary>
Class WpLineZahyouVo
    Friend Property BeginX As Double
    Friend Property BeginY As Double
    Friend Property EndX As Double
    Friend Property EndY As Double
End Class
