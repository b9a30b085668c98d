''' <summary>
''' Mirrors points and angles for a drawing model. Points are reflected about a horizontal or
''' vertical line through a pivot, or about the line through two given points, and angles are
''' remapped quadrant by quadrant. Target coordinates are passed ByRef and overwritten in place, so
''' callers read the result from the variables they passed. The two-point reflection handles
''' axis-parallel lines directly and otherwise works with angles measured from the first point,
''' handing the turn to Rotation.MojiRotation.
''' </summary>
Module Hanten
    ''-------------------------------------------------------------------------------
    ''指定位置を中心に反転するプロシージャー
    
    ''【使用方法】
    '' Call HantenModel(開始X座標, 開始Y座標　，反転X座標, 反転Y座標, 反転モード(X・Y中心))　

    ''【使用例】
    '' Call HantenModel(lblRect.Left, lblRect.Top, lblRect.Left + lblRect.Width, lblRect.Top, "X")
    '' X軸中心に反転
    ''-------------------------------------------------------------------------------
    Sub HantenModel(ByVal dblKitenX As Double, ByVal dblKitenY As Double, ByRef dblTarGetX As Double, ByRef dblTarGetY As Double, ByVal strMode As String)

        ' The mode is uppercased before matching, so "x" and "X" both reach the first branch; an
        ' unrecognised mode leaves the target unchanged.
        Select Case StrConv(strMode, VbStrConv.Uppercase)
            Case "X", "x"    ' X axis
                dblTarGetX = dblTarGetX
                ' Reflects about the horizontal line y = dblKitenY: with pivot Y 10 and target Y
                ' 15, the target becomes 5.
                dblTarGetY = dblKitenY - (dblTarGetY - dblKitenY)

            Case "Y", "y"    ' Y axis
                ' Reflects about the vertical line x = dblKitenX and keeps Y.
                dblTarGetX = dblKitenX - (dblTarGetX - dblKitenX)
                dblTarGetY = dblTarGetY

            Case "XY", "xy", "xY", "Xy"    ' X and Y axes at same time
                ' Applying both single-axis mirrors in turn reflects the point through the pivot:
                ' pivot (0,0) and target (3,4) end at (-3,-4).
                Call HantenModel(dblKitenX, dblKitenY, dblTarGetX, dblTarGetY, "X")
                Call HantenModel(dblKitenX, dblKitenY, dblTarGetX, dblTarGetY, "Y")
        End Select
    End Sub


    ''-------------------------------------------------------------------------------
    ''指定された2点を通る線を軸に反転するプロシージャー
    ''【使用方法】
    '' Call Hanten_Line(開始X座標, 開始Y座標, 終端X座標, 終端Y座標, 対象X座標, 対象Y座標)
    ''-------------------------------------------------------------------------------
    Sub Hanten_Line(ByVal dblX1 As Double, ByVal dblY1 As Double, ByVal dblX2 As Double, ByVal dblY2 As Double, ByRef dblTarGetX As Double, ByRef dblTarGetY As Double)
        Dim dblOldX As Double
        Dim dblOldY As Double
        Dim dblEndX As Double
        Dim dblEndY As Double
        Dim dblMoveX As Double
        Dim dblMoveY As Double
        Dim dblKaku As Double
        Dim dblAfterKaku As Double
        Dim dblMae_Angle As Double
        ' Vertical and horizontal lines are handled here because the angle route below divides by
        ' the X difference. When both differences are zero, Select Case takes the first matching
        ' case, so a single point acts as a vertical line.
        If dblX1 - dblX2 = 0 Or dblY1 - dblY2 = 0 Then
            Select Case 0
                Case dblX1 - dblX2    ' X coordinate same.
                    dblTarGetX = dblX1 - (dblTarGetX - dblX1)
                    dblTarGetY = dblTarGetY
                Case dblY1 - dblY2    ' Y coordinate same.
                    dblTarGetX = dblTarGetX
                    dblTarGetY = dblY1 - (dblTarGetY - dblY1)
            End Select
        Else
            dblOldX = dblX1
            dblOldY = dblY1
            ' Both the line direction and the target offset are measured from (dblX1, dblY1),
            ' which makes that point the origin for the turn.
            dblEndX = dblX2 - dblOldX
            dblEndY = dblY2 - dblOldY
            dblMoveX = dblTarGetX - dblOldX
            dblMoveY = dblTarGetY - dblOldY
            ' Atan yields only -90 to 90 degrees, so it cannot tell which half-plane a vector
            ' points into. The turn applied below is twice the difference of the two angles, so a
            ' 180 degree error in either angle becomes 360 and cancels.
            dblMae_Angle = Math.Atan(dblEndY / dblEndX) * 180 / Math.PI
            Debug.WriteLine("角度　" & dblMae_Angle)
            dblAfterKaku = Math.Atan(dblMoveY / dblMoveX) * 180 / Math.PI
            ' dblKaku is the target's angle mirrored about the line, so the target turns by its
            ' difference from the target's own angle.
            dblKaku = dblMae_Angle + (dblMae_Angle - dblAfterKaku)
            ' The turn equals 2 × (line angle − target angle). A line at 45° and a target offset
            ' of (1,0) at 0° give a mirrored angle of 90°, so the offset is turned by 90°. The
            ' result is read back from dblMoveX and dblMoveY.
            Rotation.MojiRotation(0, 0, dblMoveX, dblMoveY, dblKaku - dblAfterKaku)
            ' Adding the first point back moves the turned offset out of the local origin.
            dblTarGetX = dblOldX + dblMoveX
            dblTarGetY = dblOldY + dblMoveY
        End If
    End Sub

    ''-------------------------------------------------------------------------------
    ''貼り付け時に角度を変換するプロシージャー(縦)　→　(横)
    ''【使用方法】
    '' Call HantenAngle(開始角度, 終了角度, 変換軸指定)
    '' 変換軸指定はX・Y・XY・ｘ・ｙ・ｘｙ・Ｘｙ・ｘＹなどSelect Caseで指定されている文字列を使用
    ''-------------------------------------------------------------------------------
    Sub HantenAngle(ByVal dblStartKakudo As Double, ByVal dblEndKakudo As Double, ByVal strMode As String)
        ' The start and end angles are converted independently with the same mode.
        Calc(dblStartKakudo, strMode)
        Calc(dblEndKakudo, strMode)
    End Sub
    ''' <summary>
    ''' Converts one angle in the range -180 to 180 according to its quadrant. An angle outside that
    ''' range, or an unknown mode, leaves the return at the Double default of 0.
    ''' </summary>
    Private Function Calc(ByVal dblKakudo As Double, ByVal strMode As String) As Double
        Select Case StrConv(strMode, VbStrConv.Uppercase)
            Case "X", "x"
                Select Case dblKakudo
                    ' Adjacent ranges share their end points and the first match wins, so 0 and 90
                    ' both take this branch (90 becomes 180); 30 becomes 120.
                    Case 0 To 90
                        Calc = dblKakudo + 90
                    Case 90 To 180
                        Calc = -90 + dblKakudo
                    Case -180 To -90
                        Calc = 180 - dblKakudo
                    Case -90 To 0
                        Calc = dblKakudo - 90
                End Select

            Case "Y", "y"
                Select Case dblKakudo
                    Case 0 To 90
                        Calc = dblKakudo - 90
                    Case 90 To 180
                        Calc = -180 - (dblKakudo - 180)
                    Case -180 To -90
                        Calc = 180 - (dblKakudo + 180)
                    Case -90 To 0
                        Calc = -dblKakudo
                End Select

            Case "XY", "xy", "Xy", "xY"
                Select Case dblKakudo
                    Case 0 To 90
                        ' The XY mode moves the angle by 180 degrees: 30 becomes -150, -30 becomes
                        ' 150, and 120 becomes -60.
                        Calc = -180 + dblKakudo
                    Case 90 To 180
                        Calc = dblKakudo - 180
                    Case -180 To -90
                        Calc = dblKakudo + 180
                    Case -90 To 0
                        Calc = 180 + dblKakudo
                End Select

            Case Else
        End Select
    End Function
End Module
