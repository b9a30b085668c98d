''' <summary>
''' Converts a height into a count of 600-unit steps, rounded to the nearest.
''' </summary>
Module Harakin_Diameter
    Function CalculateCount(ByVal intDiameter As Integer, ByVal dblHight As Double) As Integer
        If dblHight < 600 Then Return 0
        ' Adding 0.5 before Int rounds halves up, so 1500 gives 2.5 + 0.5 = 3.
        Return Int(dblHight / 600 + 0.5)
    End Function
End Module
