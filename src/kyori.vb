''' <summary>
''' Returns the Euclidean distance between two points; for example, (0,0) to (3,4) gives 5.
''' </summary>
Module kyori
    '2点間の距離を求める
    Function Kyori(ByVal dblX1 As Double, ByVal dblY1 As Double, ByVal dblX2 As Double, ByVal dblY2 As Double) As Double
        Return Math.Sqrt((dblX2 - dblX1) ^ 2 + (dblY2 - dblY1) ^ 2)
    End Function
End Module
