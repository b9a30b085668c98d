''' <summary>
''' Rotates one point counterclockwise about a base point in place, with the angle given in degrees.
''' </summary>
Module Rotation
    ''-------------------------------------------------------------------------------
    ''基点を中心に座標を反時計回りに回転するプロシージャー
    ''【使用方法】
    '' Call MojiRotation(基点X座標, 基点Y座標, 対象X座標, 対象Y座標, 回転角度(度))
    ''-------------------------------------------------------------------------------
    Sub MojiRotation(ByVal dblKitenX As Double, ByVal dblKitenY As Double, ByRef dblTarGetX As Double, ByRef dblTarGetY As Double, ByVal dblKakudo As Double)
        ' The offsets are taken before dblTarGetX is overwritten, so the Y formula still uses the
        ' original X.
        Dim dblMoveX As Double = dblTarGetX - dblKitenX
        Dim dblMoveY As Double = dblTarGetY - dblKitenY
        Dim dblRad As Double = dblKakudo * Math.PI / 180
        ' Example: base (0,0), target (1,0) and 90° give roughly (0,1); Cos of 90° in radians is
        ' not exactly 0, so tiny residues remain.
        dblTarGetX = dblKitenX + dblMoveX * Math.Cos(dblRad) - dblMoveY * Math.Sin(dblRad)
        dblTarGetY = dblKitenY + dblMoveX * Math.Sin(dblRad) + dblMoveY * Math.Cos(dblRad)
    End Sub
End Module
