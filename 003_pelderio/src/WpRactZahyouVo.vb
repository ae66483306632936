''' <summary>
''' Holds a rectangle's position and size as four plain Double values, with no checks on them.
''' </summary>
Friend Class WpRactZahyouVo
    Friend Property Top() As Double
    Friend Property Left() As Double
    Friend Property Width() As Double
    Friend Property Height() As Double
End Class
