''' <summary>
''' Tests the mirror helpers: a point mirrored about a base in x, y or both, with mode letters in
''' either case; a point mirrored across the line through two points; the private Calc angle
''' conversion reached by reflection; and CalculateCount at its boundaries.
''' </summary>
Public Class HantenTests
    <Fact>
    Public Sub HantenModel_MirrorsAboutPointInXYAndBoth()
        Dim x As Double = 8, y As Double = 14
        ' "x" mirrors across the horizontal line y = 10, so y 14 becomes 6; "Y" mirrors across x =
        ' 5, so x 8 becomes 2; "XY" about the origin negates both.
        HantenModel(5, 10, x, y, "x")
        Assert.Equal({8.0, 6}, {x, y})
        HantenModel(5, 10, x, y, "Y")
        Assert.Equal({2.0, 6}, {x, y})
        HantenModel(0, 0, x, y, "XY")
        Assert.Equal({-2.0, -6}, {x, y})
    End Sub

    <Fact>
    Public Sub HantenLine_MirrorsAcrossVerticalHorizontalAndSlantedLines()
        Dim x As Double = 3, y As Double = 1
        ' The line x = 1 takes x 3 to -1 and y = 2 takes y 1 to 3; y = x takes (1,0) to (0,1); y =
        ' x + 2 takes (3,1) to (-1,5), rounded to remove float error.
        Hanten_Line(1, 0, 1, 5, x, y)
        Assert.Equal({-1.0, 1}, {x, y})
        Hanten_Line(0, 2, 5, 2, x, y)
        Assert.Equal({-1.0, 3}, {x, y})
        x = 1 : y = 0
        Hanten_Line(0, 0, 1, 1, x, y)
        Assert.Equal({0.0, 1}, {Math.Round(x, 9), Math.Round(y, 9)})
        x = 3 : y = 1
        Hanten_Line(0, 2, 2, 4, x, y)
        Assert.Equal({-1.0, 5}, {Math.Round(x, 9), Math.Round(y, 9)})
    End Sub

    <Fact>
    Public Sub HantenAngle_ConvertsPasteAnglesByMode()
        HantenAngle(30, 120, "X")
        Dim calc As Reflection.MethodInfo = GetType(LANRIRIX.jwc_temp_read).Assembly.GetType("LANRIRIX.Hanten").GetMethod("Calc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        ' For 30°, modes X, y and Xy give 120, -60 and -150, and the unknown mode Z gives 0.
        Assert.Equal({120.0, -60, -150, 0}, {"X", "y", "Xy", "Z"}.Select(Function(m) CDbl(calc.Invoke(Nothing, {30.0, m}))))
        '負の角度も範囲に入る
        Assert.Equal({-120.0, 300}, {-30.0, -120}.Select(Function(a) CDbl(calc.Invoke(Nothing, {a, "X"}))))
    End Sub

    <Fact>
    Public Sub CalculateCount_WebBarsRoundHalfUpFrom600()
        ' Heights 599, 600, 899 and 900 give 0, 1, 1 and 2.
        Assert.Equal({0, 1, 1, 2}, {599.0, 600, 899, 900}.Select(Function(h) CalculateCount(10, h)))
    End Sub
End Class
