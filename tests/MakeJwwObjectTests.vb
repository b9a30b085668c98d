''' <summary>
''' Checks the JWW text writers by calling each Make routine with fixed arguments and comparing the
''' lines read back through Lines() with exact command strings. Each test starts from state cleared
''' by Reset. The strings cover transformed coordinates, layer and colour switches, dimension
''' leaders and comma grouping of numbers.
''' </summary>
Public Class MakeJwwObjectTests
    Public Sub New()
        ' xUnit builds a new instance for every test, so this Reset runs before each test and
        ' keeps buffer contents and settings from leaking between them.
        Reset()
    End Sub

    <Fact>
    Public Sub MakeShapes_MirrorThenRotateAboutBasePoint()
        MakeLine(0, 0, {10, 0, 20, 0, 20, 10}, 2, 1, 90, 1)
        MakeCircle(0, 0, {5, 5}, 3, 10, 80, 1, 30, 2, 1, 90, 2)
        MakeDot(0, 0, {1, 2}, 4, 3, 0, 2, 15)
        MakeSolid("3", 0, 0, {0, 0, 10, 0, 10, 10}, 5, 1, 0, 2)
        MakeEnSolid("sc", 0, 0, 5, {10, 4}, 1, 0, 360, 100, 5, 1, 0, 1)
        MakeText(0, 0, 10, 0, 0, "AB", 1, 0, 2)
        ' The expected points show the transforms: the solid's (10,0) and (10,10) become (-10,0)
        ' and (-10,10), and the circle centre (5,5) ends at (-5,-5).
        Assert.Equal({"lc2", "lt1", "0 10 0 20", "0 20 10 20",
                      "ci -5 -5 3 10 80 1 120",
                      "pn4", "pt 1 2 2 15 3",
                      "lc5", "sl 0 0 -10 0 -10 10",
                      "sc 10 -4 5 1 0 360 100",
                      "cc0", "cn1", "ch -10 0 2.5 0 ""AB"}, Lines().Select(AddressOf Tidy))
    End Sub

    <Fact>
    Public Sub MakeSunpo_WritesLeadersDotsLineAndCentredDistance()
        MakeSunpo(0, 0, 0, 0, 100, 0, 2, 10, "LR", "", "C", "LR", 0, 3, 4, 5)
        '文字長さ: (3文字×幅2/2＋間隔0.5×2)×レイヤグループ2の縮尺2 = 8
        Assert.Equal({"lt1", "lc5", "z3", "0 2 0 12", "z3", "pn3", "pt 0 12 1 0 0",
                      "z3", "100 2 100 12", "z3", "pt 100 12 1 0 0",
                      "lc4", "lt1", "msg", "0 12 100 12", "cs 46 12 8 0 ""100"}, Lines())
        '3桁区切りの設定が無ければ区切らない
        strWbuff.Clear()
        MakeSunpo(0, 0, 0, 0, 1234, 0, 2, 10, "LR", "", "C", "LR", 0, 3, 4, 5)
        Assert.EndsWith("""1234", Lines().Last())
    End Sub

    <Fact>
    Public Sub MakeSunpoText_CommaRuleAndRightPlacement()
        ' The comma flag is shared state, so it is set to 1 only around this call and put back to
        ' 0 before the assertion.
        JwwSunpo.JwwSunpoState.intShowComma = 1
        MakeSunpoText(0, 0, 1000, 0, 0, 0, 0, "1234", 1, "R", 0, 0, 0)
        JwwSunpo.JwwSunpoState.intShowComma = 0
        ' With the flag on, the digits "1234" come out as "1,234".
        Assert.Equal({"cs -14 0 14 0 ""1,234"}, Lines())
    End Sub
End Class
