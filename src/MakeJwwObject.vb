''' <summary>
''' Builds text command lines in string buffers, one item per line ended by CRLF: "lc" for colour,
''' "lt" for line type, "ci" for circles, "pt" for points, "ly"/"lg" for layers, and bare
''' four-number lines for segments. Element_Data_Set walks the entity arrays of a loaded data set
''' and writes each entity after moving, offsetting and turning it. The Make methods write shapes
''' from flat x,y arrays after optional mirroring and then rotation about a base point. The trackers
''' udtColorNo, udtLineNo, udtDotNo, udtLayNo, udtGLayNo and udtCnName keep the last value written
''' across calls, so colour, line type, point colour, layer and font lines appear only when the
''' value changes. MakeSunpo builds a dimension from MakeLine, MakeDot and MakeSunpoText; the Add_
''' and Del_ methods grow and shrink the entity arrays, and Write_TempTextData saves the buffer to
''' temp.txt.
''' </summary>
Module MakeJwwObject

    ''' <summary>
    ''' Writes every entity of Data in a fixed order: lines, arcs and circles, text, solids, points,
    ''' then dimensions. Each stored coordinate gets the insertion point (dbl_X, dbl_Y) plus
    ''' (dblOffSetX, dblOffSetY) added, and is then passed to MojiRotation with pivot (dbl_X, dbl_Y)
    ''' and angle dbl_Kakudo, so the offset shifts the shape relative to the pivot before it is
    ''' turned. A non-zero intLineColor or intLineType replaces the stored value in the lc and lt
    ''' lines of lines, arcs, points and dimensions. Every section reads from index 1 upward.
    ''' </summary>
    Public Function Element_Data_Set(Data As LANRIRIX.jwc_temp_read, ByVal dbl_X As Double, ByVal dbl_Y As Double, _
    ByVal dbl_Kakudo As Double, Optional ByVal dblOffSetX As Double = 0, Optional ByVal dblOffSetY As Double = 0, _
    Optional ByVal intLineType As Integer = 0, Optional ByVal intLineColor As Integer = 0) As Boolean
        Dim dblGX1 As Double, dblGY1 As Double          '始点
        Dim dblGX2 As Double, dblGY2 As Double          '終点
        ' These coordinate variables are reused from section to section for unrelated values
        ' (dblESK and dblEEK hold a solid's fourth corner), so each section sets them before it
        ' uses them.
        Dim dblEX1 As Double, dblEY1 As Double          '始点
        Dim dblEX2 As Double, dblEY2 As Double
        Dim dblESK As Double, dblEEK As Double
        Dim dblEHankei As Double
        ' The last colour and line type written are kept as strings and start empty, so the first
        ' entity writes its lc and lt. Both carry over from one section to the next, so an arc in
        ' the same colour as the last line writes no new lc.
        Dim udtPrevColor As String
        Dim udtPrevtype As String
        Dim intPoint As Integer
        Dim intCirclePoint As Integer
        Dim intMojiPoint As Integer
        Dim intSolidPoint As Integer
        Dim intTenPoint As Integer
        Dim intSunpouPoint As Integer
        udtPrevColor = ""
        udtPrevtype = ""
        With StrWBuff
            '線種の指定が有る場合はそちらを出力する
            If intLineType > 2 Then
                ' Values 1 and 2 write no header line here but still override each entity's type
                ' below. This header goes to StrWBuff, while the entity lines go to
                ' Working_Array.strWbuff.
                .Append("lt")
                .Append(intLineType)
                .Append(vbCrLf)
            End If
        End With
        With Data
            ' The line loop has no UBound guard like the later sections; with UBound 0 the range 1
            ' To 0 is empty and nothing is written.
            For intPoint = 1 To UBound(.JwcTempData.SudtSen)
                ' Translation comes before rotation. A stored point (10, 0) with insertion point
                ' (100, 50) and offset (5, 0) becomes (115, 50), and is then turned about (100,
                ' 50) by dbl_Kakudo.
                dblGX1 = .JwcTempData.SudtSen(intPoint).dblX1 + dbl_X + dblOffSetX
                dblGY1 = .JwcTempData.SudtSen(intPoint).dblY1 + dbl_Y + dblOffSetY
                dblGX2 = .JwcTempData.SudtSen(intPoint).dblX2 + dbl_X + dblOffSetX
                dblGY2 = .JwcTempData.SudtSen(intPoint).dblY2 + dbl_Y + dblOffSetY
                MojiRotation(dbl_X, dbl_Y, dblGX1, dblGY1, dbl_Kakudo)
                MojiRotation(dbl_X, dbl_Y, dblGX2, dblGY2, dbl_Kakudo)
                '線色が異なる場合色を出力
                If udtPrevColor <> .JwcTempData.SudtSen(intPoint).shtPenColor Then
                    udtPrevColor = .JwcTempData.SudtSen(intPoint).shtPenColor
                    ' A change is detected on the stored colour even when intLineColor overrides
                    ' it. With intLineColor 3 and stored colours 1, 1, 2, the output gets lc3
                    ' twice: once before the first line and once before the third.
                    If intLineColor = 0 Then
                        Working_Array.strWbuff.Append("lc")
                        Working_Array.strWbuff.Append(udtPrevColor)
                        Working_Array.strWbuff.Append(vbCrLf)
                    Else
                        Working_Array.strWbuff.Append("lc")
                        Working_Array.strWbuff.Append(intLineColor)
                        Working_Array.strWbuff.Append(vbCrLf)
                    End If
                End If
                '----------------------------------------------------------------------------------------------------------
                '線種と異なる場合出力
                If udtPrevtype <> .JwcTempData.SudtSen(intPoint).shtType Then
                    udtPrevtype = .JwcTempData.SudtSen(intPoint).shtType
                    ' Types follow the same rule: a type change in the data writes lt again, even
                    ' when intLineType makes both lines carry the same number.
                    If intLineType = 0 Then
                        Working_Array.strWbuff.Append("lt")
                        Working_Array.strWbuff.Append(udtPrevtype)
                        Working_Array.strWbuff.Append(vbCrLf)
                    Else
                        Working_Array.strWbuff.Append("lt")
                        Working_Array.strWbuff.Append(intLineType)
                        Working_Array.strWbuff.Append(vbCrLf)
                    End If
                End If
                ' A line segment is a bare line of four numbers, start x y then end x y, with no
                ' command word in front.
                Working_Array.strWbuff.Append(dblGX1)
                Working_Array.strWbuff.Append(" ")
                Working_Array.strWbuff.Append(dblGY1)
                Working_Array.strWbuff.Append(" ")
                Working_Array.strWbuff.Append(dblGX2)
                Working_Array.strWbuff.Append(" ")
                Working_Array.strWbuff.Append(dblGY2)
                Working_Array.strWbuff.Append(vbCrLf)
            Next intPoint

            '########################################################################################################################
            If UBound(.JwcTempData.SudtEnko) <> 0 Then
                ' Arcs, text, solids, points and dimensions are skipped when UBound is 0, because
                ' entities are read from index 1 upward.
                For intCirclePoint = 1 To UBound(.JwcTempData.SudtEnko)
                    dblEX1 = .JwcTempData.SudtEnko(intCirclePoint).dblX1 + dbl_X + dblOffSetX
                    dblEY1 = .JwcTempData.SudtEnko(intCirclePoint).dblY1 + dbl_Y + dblOffSetY
                    ' dblEHankei holds the stored dblKatamuki plus the rotation angle, so turning
                    ' the group also adds dbl_Kakudo to the tilt in the same units. It is written
                    ' last, on partial-arc lines only.
                    dblEHankei = .JwcTempData.SudtEnko(intCirclePoint).dblKatamuki + dbl_Kakudo
                    ' Only the centre is moved and turned. The radius, dblS_kaku and dblE_kaku are
                    ' written as stored, unchanged by dbl_Kakudo.
                    MojiRotation(dbl_X, dbl_Y, dblEX1, dblEY1, dbl_Kakudo)
                    '線色が異なる場合色を出力
                    If udtPrevColor <> .JwcTempData.SudtEnko(intCirclePoint).shtPenColor Then
                        udtPrevColor = .JwcTempData.SudtEnko(intCirclePoint).shtPenColor
                        If intLineColor = 0 Then
                            Working_Array.strWbuff.Append("lc")
                            Working_Array.strWbuff.Append(udtPrevColor)
                            Working_Array.strWbuff.Append(vbCrLf)
                        Else
                            Working_Array.strWbuff.Append("lc")
                            Working_Array.strWbuff.Append(intLineColor)
                            Working_Array.strWbuff.Append(vbCrLf)
                        End If
                    End If
                    '----------------------------------------------------------------------------------------------------------
                    '線種と異なる場合出力
                    If udtPrevtype <> .JwcTempData.SudtEnko(intCirclePoint).shtType Then
                        udtPrevtype = .JwcTempData.SudtEnko(intCirclePoint).shtType
                        If intLineType = 0 Then
                            Working_Array.strWbuff.Append("lt")
                            Working_Array.strWbuff.Append(udtPrevtype)
                            Working_Array.strWbuff.Append(vbCrLf)
                        Else
                            Working_Array.strWbuff.Append("lt")
                            Working_Array.strWbuff.Append(intLineType)
                            Working_Array.strWbuff.Append(vbCrLf)
                        End If
                    End If
                    ' Circle lines start "ci x y r". A bytZenenFlag of 1 ends the line there; any
                    ' other value adds start angle, end angle, dblHenpei and the adjusted tilt.
                    Working_Array.strWbuff.Append("ci ")
                    Working_Array.strWbuff.Append(dblEX1)
                    Working_Array.strWbuff.Append(" ")
                    Working_Array.strWbuff.Append(dblEY1)
                    Working_Array.strWbuff.Append(" ")
                    Working_Array.strWbuff.Append(.JwcTempData.SudtEnko(intCirclePoint).dblHankei)
                    If .JwcTempData.SudtEnko(intCirclePoint).bytZenenFlag = 1 Then
                        '全円の場合改行
                        Working_Array.strWbuff.Append(vbCrLf)
                    Else
                        Working_Array.strWbuff.Append(" ")
                        Working_Array.strWbuff.Append(.JwcTempData.SudtEnko(intCirclePoint).dblS_kaku)
                        Working_Array.strWbuff.Append(" ")
                        Working_Array.strWbuff.Append(.JwcTempData.SudtEnko(intCirclePoint).dblE_kaku)
                        Working_Array.strWbuff.Append(" ")
                        Working_Array.strWbuff.Append(.JwcTempData.SudtEnko(intCirclePoint).dblHenpei)
                        Working_Array.strWbuff.Append(" ")
                        Working_Array.strWbuff.Append(dblEHankei)
                        Working_Array.strWbuff.Append(vbCrLf)
                    End If
                Next intCirclePoint
            End If

            '################################################################################################################
            '文字を描く
            If UBound(.JwcTempData.SudtMoji) <> 0 Then
                ' Text writes no lc or lt and leaves both trackers as they were, so the next
                ' section compares against the last line, arc or dimension colour seen.
                For intMojiPoint = 1 To UBound(.JwcTempData.SudtMoji)
                    ' The text reference point gets the same offset and turn as line ends.
                    dblEX1 = .JwcTempData.SudtMoji(intMojiPoint).dblX1 + dbl_X + dblOffSetX
                    dblEY1 = .JwcTempData.SudtMoji(intMojiPoint).dblY1 + dbl_Y + dblOffSetY
                    MojiRotation(dbl_X, dbl_Y, dblEX1, dblEY1, dbl_Kakudo)
                    ' Type "0" writes an explicit spec "cn0 width height spacing colour"; any
                    ' other type writes only "cn" followed by that type.
                    If .JwcTempData.SudtMoji(intMojiPoint).strType = "0" Then
                        Working_Array.strWbuff.Append("cn0 ")
                        Working_Array.strWbuff.Append(.JwcTempData.SudtMoji(intMojiPoint).dblWide)
                        Working_Array.strWbuff.Append(" ")
                        Working_Array.strWbuff.Append(.JwcTempData.SudtMoji(intMojiPoint).dblHight)
                        Working_Array.strWbuff.Append(" ")
                        Working_Array.strWbuff.Append(.JwcTempData.SudtMoji(intMojiPoint).dblKankaku)
                        Working_Array.strWbuff.Append(" ")
                        Working_Array.strWbuff.Append(.JwcTempData.SudtMoji(intMojiPoint).shtColor)
                        Working_Array.strWbuff.Append(vbCrLf)
                    Else
                        Working_Array.strWbuff.Append("cn")
                        Working_Array.strWbuff.Append(.JwcTempData.SudtMoji(intMojiPoint).strType)
                        Working_Array.strWbuff.Append(vbCrLf)
                    End If
                    ' dbl_LX and dbl_LY form a vector, not a position. They are turned about (0,
                    ' 0) with no insertion point or offset added, so only their direction changes.
                    dblGX2 = .JwcTempData.SudtMoji(intMojiPoint).dbl_LX
                    dblGY2 = .JwcTempData.SudtMoji(intMojiPoint).dbl_LY
                    MojiRotation(0, 0, dblGX2, dblGY2, dbl_Kakudo)
                    ' Each text item writes its stored intKiten on a "cc" line before the
                    ' attribute line that carries the text.
                    Working_Array.strWbuff.Append("cc")
                    Working_Array.strWbuff.Append(.JwcTempData.SudtMoji(intMojiPoint).intKiten)
                    Working_Array.strWbuff.Append(vbCrLf)
                    Working_Array.strWbuff.Append(.JwcTempData.SudtMoji(intMojiPoint).strMojiZokusei)
                    Working_Array.strWbuff.Append(" ")
                    Working_Array.strWbuff.Append(dblEX1)
                    Working_Array.strWbuff.Append(" ")
                    Working_Array.strWbuff.Append(dblEY1)
                    Working_Array.strWbuff.Append(" ")
                    Working_Array.strWbuff.Append(dblGX2)
                    Working_Array.strWbuff.Append(" ")
                    Working_Array.strWbuff.Append(dblGY2)
                    Working_Array.strWbuff.Append(" ")
                    ' Only an opening double quote is written; the text runs from it to the end of
                    ' the line.
                    Working_Array.strWbuff.Append(""""c)
                    Working_Array.strWbuff.Append(.JwcTempData.SudtMoji(intMojiPoint).strString)
                    Working_Array.strWbuff.Append(vbCrLf)
                Next intMojiPoint
            End If

            '####################################################################################################################################################################################
            If UBound(.JwcTempData.SudtSolid) <> 0 Then
                For intSolidPoint = 1 To UBound(.JwcTempData.SudtSolid)
                    ' Every solid writes its own lc10 colour line, whether or not the colour
                    ' matches the solid before it. udtPrevColor is cleared, so the next line,
                    ' point or dimension writes its own lc again.
                    Working_Array.strWbuff.Append("lc10 " & .JwcTempData.SudtSolid(intSolidPoint).intPenColor & vbCrLf)
                    udtPrevColor = ""
                    ' The type string decides how many corners are moved and turned. sl2, sl3 and
                    ' sl4 move two, three and four points, and each writes the command word sl.
                    Select Case .JwcTempData.SudtSolid(intSolidPoint).strSolidType
                        Case "sl2"
                            ' For sl2 both corners are moved and turned and written as "sl x1 y1
                            ' x2 y2".
                            dblEX1 = .JwcTempData.SudtSolid(intSolidPoint).dblX1 + dbl_X + dblOffSetX
                            dblEY1 = .JwcTempData.SudtSolid(intSolidPoint).dblY1 + dbl_Y + dblOffSetY
                            dblGX2 = .JwcTempData.SudtSolid(intSolidPoint).dblX2 + dbl_X + dblOffSetX
                            dblGY2 = .JwcTempData.SudtSolid(intSolidPoint).dblY2 + dbl_Y + dblOffSetY
                            MojiRotation(dbl_X, dbl_Y, dblEX1, dblEY1, dbl_Kakudo)
                            MojiRotation(dbl_X, dbl_Y, dblGX2, dblGY2, dbl_Kakudo)
                            Working_Array.strWbuff.Append("sl ")
                            Working_Array.strWbuff.Append(dblEX1)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblEY1)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblGX2)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblGY2)
                            Working_Array.strWbuff.Append(vbCrLf)
                        Case "sl3"
                            dblEX1 = .JwcTempData.SudtSolid(intSolidPoint).dblX1 + dbl_X + dblOffSetX
                            dblEY1 = .JwcTempData.SudtSolid(intSolidPoint).dblY1 + dbl_Y + dblOffSetY
                            dblGX2 = .JwcTempData.SudtSolid(intSolidPoint).dblX2 + dbl_X + dblOffSetX
                            dblGY2 = .JwcTempData.SudtSolid(intSolidPoint).dblY2 + dbl_Y + dblOffSetY
                            dblEX2 = .JwcTempData.SudtSolid(intSolidPoint).dblX3 + dbl_X + dblOffSetX
                            dblEY2 = .JwcTempData.SudtSolid(intSolidPoint).dblY3 + dbl_Y + dblOffSetY
                            MojiRotation(dbl_X, dbl_Y, dblEX1, dblEY1, dbl_Kakudo)
                            MojiRotation(dbl_X, dbl_Y, dblGX2, dblGY2, dbl_Kakudo)
                            MojiRotation(dbl_X, dbl_Y, dblEX2, dblEY2, dbl_Kakudo)
                            Working_Array.strWbuff.Append("sl ")
                            Working_Array.strWbuff.Append(dblEX1)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblEY1)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblGX2)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblGY2)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblEX2)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblEY2)
                            Working_Array.strWbuff.Append(vbCrLf)
                        Case "sl4"
                            dblEX1 = .JwcTempData.SudtSolid(intSolidPoint).dblX1 + dbl_X + dblOffSetX
                            dblEY1 = .JwcTempData.SudtSolid(intSolidPoint).dblY1 + dbl_Y + dblOffSetY
                            dblGX2 = .JwcTempData.SudtSolid(intSolidPoint).dblX2 + dbl_X + dblOffSetX
                            dblGY2 = .JwcTempData.SudtSolid(intSolidPoint).dblY2 + dbl_Y + dblOffSetY
                            dblEX2 = .JwcTempData.SudtSolid(intSolidPoint).dblX3 + dbl_X + dblOffSetX
                            dblEY2 = .JwcTempData.SudtSolid(intSolidPoint).dblY3 + dbl_Y + dblOffSetY
                            dblESK = .JwcTempData.SudtSolid(intSolidPoint).dblX4 + dbl_X + dblOffSetX
                            dblEEK = .JwcTempData.SudtSolid(intSolidPoint).dblY4 + dbl_Y + dblOffSetY
                            MojiRotation(dbl_X, dbl_Y, dblEX1, dblEY1, dbl_Kakudo)
                            MojiRotation(dbl_X, dbl_Y, dblGX2, dblGY2, dbl_Kakudo)
                            MojiRotation(dbl_X, dbl_Y, dblEX2, dblEY2, dbl_Kakudo)
                            MojiRotation(dbl_X, dbl_Y, dblESK, dblEEK, dbl_Kakudo)
                            Working_Array.strWbuff.Append("sl ")
                            Working_Array.strWbuff.Append(dblEX1)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblEY1)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblGX2)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblGY2)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblEX2)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblEY2)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblESK)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblEEK)
                            Working_Array.strWbuff.Append(vbCrLf)
                        ' Other solid types translate and rotate only the first point, and
                        ' add the rotation (in radians) to the start angle. The other five
                        ' values are written exactly as stored.
                        Case Else
                            dblEX1 = .JwcTempData.SudtSolid(intSolidPoint).dblX1 + dbl_X + dblOffSetX
                            dblEY1 = .JwcTempData.SudtSolid(intSolidPoint).dblY1 + dbl_Y + dblOffSetY
                            dblGX2 = .JwcTempData.SudtSolid(intSolidPoint).dblX2
                            dblGY2 = .JwcTempData.SudtSolid(intSolidPoint).dblY2
                            dblEX2 = .JwcTempData.SudtSolid(intSolidPoint).dblX3
                            dblEY2 = .JwcTempData.SudtSolid(intSolidPoint).dblY3
                            dblESK = .JwcTempData.SudtSolid(intSolidPoint).dblX4
                            dblEEK = .JwcTempData.SudtSolid(intSolidPoint).dblY4
                            MojiRotation(dbl_X, dbl_Y, dblEX1, dblEY1, dbl_Kakudo)
                            ' dbl_Kakudo is taken as degrees and converted to radians before it is
                            ' added, so 90 adds about 1.5708 to the stored third value.
                            dblEX2 = dblEX2 + (dbl_Kakudo * Math.PI / 180)
                            ' Unlike the sl cases, the stored type string itself becomes the
                            ' command word of the line.
                            Working_Array.strWbuff.Append(.JwcTempData.SudtSolid(intSolidPoint).strSolidType)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblEX1)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblEY1)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblGX2)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblGY2)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblEX2)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblEY2)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblESK)
                            Working_Array.strWbuff.Append(" ")
                            Working_Array.strWbuff.Append(dblEEK)
                            Working_Array.strWbuff.Append(vbCrLf)
                    End Select
                Next intSolidPoint
            End If

            '####################################################################################################################################################################################
            If UBound(.JwcTempData.Sudtten) <> 0 Then
                For intTenPoint = 1 To UBound(.JwcTempData.Sudtten)
                    dblEX1 = .JwcTempData.Sudtten(intTenPoint).dblX1 + dbl_X + dblOffSetX
                    dblEY1 = .JwcTempData.Sudtten(intTenPoint).dblY1 + dbl_Y + dblOffSetY
                    MojiRotation(dbl_X, dbl_Y, dblEX1, dblEY1, dbl_Kakudo)
                    '線色が異なる場合色を出力
                    If udtPrevColor <> .JwcTempData.Sudtten(intTenPoint).shtPenColor Then
                        udtPrevColor = .JwcTempData.Sudtten(intTenPoint).shtPenColor
                        If intLineColor = 0 Then
                            Working_Array.strWbuff.Append("lc")
                            Working_Array.strWbuff.Append(udtPrevColor)
                            Working_Array.strWbuff.Append(vbCrLf)
                        Else
                            Working_Array.strWbuff.Append("lc")
                            Working_Array.strWbuff.Append(intLineColor)
                            Working_Array.strWbuff.Append(vbCrLf)
                        End If
                    End If
                    ' pn always carries the stored pen colour, even when intLineColor has
                    ' overridden the lc value just above.
                    Working_Array.strWbuff.Append("pn")
                    Working_Array.strWbuff.Append(.JwcTempData.Sudtten(intTenPoint).shtPenColor)
                    Working_Array.strWbuff.Append(vbCrLf)
                    ' z3 is copied as its own line only when the stored attribute is exactly "z3";
                    ' any other attribute is left out.
                    If .JwcTempData.Sudtten(intTenPoint).strZukeiZokusei = "z3" Then
                        Working_Array.strWbuff.Append(.JwcTempData.Sudtten(intTenPoint).strZukeiZokusei)
                        Working_Array.strWbuff.Append(vbCrLf)
                    End If
                    Working_Array.strWbuff.Append("pt ")
                    Working_Array.strWbuff.Append(dblEX1)
                    Working_Array.strWbuff.Append(" ")
                    Working_Array.strWbuff.Append(dblEY1)
                    Working_Array.strWbuff.Append(vbCrLf)
                Next intTenPoint
            End If

            '####################################################################################################################################################################################
            If UBound(.JwcTempData.SudtSunpou) <> 0 Then
                For intSunpouPoint = 1 To UBound(.JwcTempData.SudtSunpou)
                    ' A dimension holds an embedded line (SudtSen) and text (SudtMoji). The line
                    ' ends get the same move and turn as ordinary lines and share the colour and
                    ' type trackers.
                    dblEX1 = .JwcTempData.SudtSunpou(intSunpouPoint).SudtSen.dblX1 + dbl_X + dblOffSetX
                    dblEY1 = .JwcTempData.SudtSunpou(intSunpouPoint).SudtSen.dblY1 + dbl_Y + dblOffSetY
                    dblGX2 = .JwcTempData.SudtSunpou(intSunpouPoint).SudtSen.dblX2 + dbl_X + dblOffSetX
                    dblGY2 = .JwcTempData.SudtSunpou(intSunpouPoint).SudtSen.dblY2 + dbl_Y + dblOffSetY
                    MojiRotation(dbl_X, dbl_Y, dblEX1, dblEY1, dbl_Kakudo)
                    MojiRotation(dbl_X, dbl_Y, dblGX2, dblGY2, dbl_Kakudo)
                    '線色が異なる場合色を出力
                    If udtPrevColor <> .JwcTempData.SudtSunpou(intSunpouPoint).SudtSen.shtPenColor Then
                        udtPrevColor = .JwcTempData.SudtSunpou(intSunpouPoint).SudtSen.shtPenColor
                        If intLineColor = 0 Then
                            Working_Array.strWbuff.Append("lc")
                            Working_Array.strWbuff.Append(udtPrevColor)
                            Working_Array.strWbuff.Append(vbCrLf)
                        Else
                            Working_Array.strWbuff.Append("lc")
                            Working_Array.strWbuff.Append(intLineColor)
                            Working_Array.strWbuff.Append(vbCrLf)
                        End If
                    End If
                    '----------------------------------------------------------------------------------------------------------
                    '線種と異なる場合出力
                    If udtPrevtype <> .JwcTempData.SudtSunpou(intSunpouPoint).SudtSen.shtType Then
                        udtPrevtype = .JwcTempData.SudtSunpou(intSunpouPoint).SudtSen.shtType
                        If intLineType = 0 Then
                            Working_Array.strWbuff.Append("lt")
                            Working_Array.strWbuff.Append(udtPrevtype)
                            Working_Array.strWbuff.Append(vbCrLf)
                        Else
                            Working_Array.strWbuff.Append("lt")
                            Working_Array.strWbuff.Append(intLineType)
                            Working_Array.strWbuff.Append(vbCrLf)
                        End If
                    End If
                    ' Each dimension writes msg, the line's four numbers, a text line and a
                    ' closing "#" line, in that order.
                    Working_Array.strWbuff.Append("msg")
                    Working_Array.strWbuff.Append(vbCrLf)
                    Working_Array.strWbuff.Append(dblEX1)
                    Working_Array.strWbuff.Append(" ")
                    Working_Array.strWbuff.Append(dblEY1)
                    Working_Array.strWbuff.Append(" ")
                    Working_Array.strWbuff.Append(dblGX2)
                    Working_Array.strWbuff.Append(" ")
                    Working_Array.strWbuff.Append(dblGY2)
                    Working_Array.strWbuff.Append(vbCrLf)
                    ' The dimension text reuses dblEX1 and dblEY1, which were already written for
                    ' the line above.
                    dblEX1 = .JwcTempData.SudtSunpou(intSunpouPoint).SudtMoji.dblX1 + dbl_X + dblOffSetX
                    dblEY1 = .JwcTempData.SudtSunpou(intSunpouPoint).SudtMoji.dblY1 + dbl_Y + dblOffSetY
                    MojiRotation(dbl_X, dbl_Y, dblEX1, dblEY1, dbl_Kakudo)
                    ' The text line starts with SudtMoji.strType as its command word. Its
                    ' reference point is moved and turned, but dbl_LX and dbl_LY are written as
                    ' stored, without the rotation that the plain text section applies to them.
                    Working_Array.strWbuff.Append(.JwcTempData.SudtSunpou(intSunpouPoint).SudtMoji.strType)
                    Working_Array.strWbuff.Append(" ")
                    Working_Array.strWbuff.Append(dblEX1)
                    Working_Array.strWbuff.Append(" ")
                    Working_Array.strWbuff.Append(dblEY1)
                    Working_Array.strWbuff.Append(" ")
                    Working_Array.strWbuff.Append(.JwcTempData.SudtSunpou(intSunpouPoint).SudtMoji.dbl_LX)
                    Working_Array.strWbuff.Append(" ")
                    Working_Array.strWbuff.Append(.JwcTempData.SudtSunpou(intSunpouPoint).SudtMoji.dbl_LY)
                    Working_Array.strWbuff.Append(" ")
                    Working_Array.strWbuff.Append(""""c)
                    Working_Array.strWbuff.Append(.JwcTempData.SudtSunpou(intSunpouPoint).SudtMoji.strString)
                    Working_Array.strWbuff.Append(vbCrLf)
                    Working_Array.strWbuff.Append("#")
                    Working_Array.strWbuff.Append(vbCrLf)
                Next intSunpouPoint
            End If
        End With

        ' Always True; no path reports a failure.
        Return True
    End Function

    ''' <summary>
    ''' Writes one sl solid from a flat array of x,y pairs: 4 values for type "2", 6 for "3" and 8
    ''' for "4". Colour and line type share udtColorNo and udtLineNo with MakeLine, MakeCircle and
    ''' MakeEnSolid, so each line is written only when the value is 1 or more and differs from the
    ''' last value any of them wrote. Points are mirrored first and rotated second, both about
    ''' (dblKitenX, dblKitenY). The function has no declared return type and returns True.
    ''' </summary>
    Public Function MakeSolid(SolidType As String, ByVal dblKitenX As Double, ByVal dblKitenY As Double, ByVal dblPoints() As Double,
                                       Optional ByVal intColorNo As Integer = 1, Optional ByVal intLineNo As Integer = 1,
                                       Optional ByVal dblKakudo As Double = 0, Optional ByVal intMode As Integer = 0)

        With Working_Array.strWbuff
            '------------------------------------------------------------------------
            '色番号が有る場合は色番号を指定
            If intColorNo >= 1 Then
                If intColorNo <> udtColorNo Then
                    .Append("lc")
                    .Append(intColorNo)
                    .Append(vbCrLf)
                    udtColorNo = intColorNo
                End If
            End If
            '------------------------------------------------------------------------
            '線種が有る場合は線種を指定
            If intLineNo >= 1 Then
                If intLineNo <> udtLineNo Then
                    .Append("lt")
                    .Append(intLineNo)
                    .Append(vbCrLf)
                    udtLineNo = intLineNo
                End If
            End If
        End With
        '------------------------------------------------------------------------
        '反転有の場合反転する
        Select Case intMode
            Case -1
            Case 0
            Case 1 '上下反転
                ' Pairs are visited while bytY is at most Count-2, so an odd trailing value is
                ' skipped. With 5 values, pairs (0,1) and (2,3) are changed and index 4 is not.
                For bytY = 0 To dblPoints.Count - 2 Step 2
                    HantenModel(dblKitenX, dblKitenY, dblPoints(bytY), dblPoints(bytY + 1), "X")
                Next
            Case 2 '左右反転
                For bytY = 0 To dblPoints.Count - 2 Step 2
                    HantenModel(dblKitenX, dblKitenY, dblPoints(bytY), dblPoints(bytY + 1), "Y")
                Next
        End Select
        '------------------------------------------------------------------------
        '回転有りの場合回転する
        Select Case dblKakudo
            Case 0
            Case Else
                For bytY = 0 To dblPoints.Count - 2 Step 2
                    Rotation.MojiRotation(dblKitenX, dblKitenY, dblPoints(bytY), dblPoints(bytY + 1), dblKakudo)
                Next
        End Select
        '------------------------------------------------------------------------
        With Working_Array.strWbuff
            ' Types other than "2", "3" and "4", including "solid", append nothing here, though
            ' colour and type lines may already have been written above.
            Select Case SolidType
                Case "2", "3", "4"
                    ' All three types share the start "sl x0 y0 x1 y1"; the inner select adds the
                    ' third pair, or the third and fourth pairs.
                    .Append("sl ")
                    .Append(dblPoints(0))
                    .Append(" ")
                    .Append(dblPoints(1))
                    .Append(" ")
                    .Append(dblPoints(2))
                    .Append(" ")
                    .Append(dblPoints(3))
                    Select Case SolidType
                        Case "2"
                            .Append(vbCrLf)
                        Case "3"
                            .Append(" ")
                            .Append(dblPoints(4))
                            .Append(" ")
                            .Append(dblPoints(5))
                            .Append(vbCrLf)
                        Case "4"
                            .Append(" ")
                            .Append(dblPoints(4))
                            .Append(" ")
                            .Append(dblPoints(5))
                            .Append(" ")
                            .Append(dblPoints(6))
                            .Append(" ")
                            .Append(dblPoints(7))
                            .Append(vbCrLf)
                    End Select
                Case "solid"
            End Select
        End With

        Return True
    End Function

    ''' <summary>
    ''' Writes one line whose command word is SolidType itself. It carries only the first
    ''' transformed point (indexes 0 and 1), followed by dblHankei, dblHenpei, dblStartAngle,
    ''' dblEnkoAngle and dblFlag. Any further pairs in dblPoints are mirrored and rotated like the
    ''' first but are not written. The angles go out as passed, unchanged by mirroring or dblKakudo,
    ''' and dblFlag defaults to 100.
    ''' </summary>
    Public Function MakeEnSolid(SolidType As String, ByVal dblKitenX As Double, ByVal dblKitenY As Double, ByVal dblHankei As Double, ByVal dblPoints() As Double, _
                                       Optional ByVal dblHenpei As Double = 0, Optional ByVal dblStartAngle As Double = 0, Optional ByVal dblEnkoAngle As Double = 0, _
                                       Optional ByVal dblFlag As Double = 100, Optional ByVal intColorNo As Integer = 1, Optional ByVal intLineNo As Integer = 1, _
                                       Optional ByVal dblKakudo As Double = 0, Optional ByVal intMode As Integer = 0)
        With Working_Array.strWbuff
            '------------------------------------------------------------------------
            '色番号が有る場合は色番号を指定
            If intColorNo >= 1 Then
                ' Same colour rule as MakeSolid, checked against the shared udtColorNo.
                If intColorNo <> udtColorNo Then
                    .Append("lc")
                    .Append(intColorNo)
                    .Append(vbCrLf)
                    udtColorNo = intColorNo
                End If
            End If
            '------------------------------------------------------------------------
            '線種が有る場合は線種を指定
            If intLineNo >= 1 Then
                If intLineNo <> udtLineNo Then
                    .Append("lt")
                    .Append(intLineNo)
                    .Append(vbCrLf)
                    udtLineNo = intLineNo
                End If
            End If
        End With
        '------------------------------------------------------------------------
        '反転有の場合反転する
        Select Case intMode
            Case -1
            Case 0
            Case 1 '上下反転
                For bytY = 0 To dblPoints.Count - 2 Step 2
                    HantenModel(dblKitenX, dblKitenY, dblPoints(bytY), dblPoints(bytY + 1), "X")
                Next
            Case 2 '左右反転
                For bytY = 0 To dblPoints.Count - 2 Step 2
                    HantenModel(dblKitenX, dblKitenY, dblPoints(bytY), dblPoints(bytY + 1), "Y")
                Next
        End Select
        '------------------------------------------------------------------------
        '回転有りの場合回転する
        Select Case dblKakudo
            Case 0
            Case Else
                For bytY = 0 To dblPoints.Count - 2 Step 2
                    Rotation.MojiRotation(dblKitenX, dblKitenY, dblPoints(bytY), dblPoints(bytY + 1), dblKakudo)
                Next
        End Select
        '------------------------------------------------------------------------
        With Working_Array.strWbuff
            ' Example: point (10, 20), radius 5 and all defaults give SolidType followed by 10 20
            ' 5 0 0 0 100.
            .Append(SolidType)
            .Append(" ")
            .Append(dblPoints(0))
            .Append(" ")
            .Append(dblPoints(1))
            .Append(" ")
            .Append(dblHankei)
            .Append(" ")
            .Append(dblHenpei)
            .Append(" ")
            .Append(dblStartAngle)
            .Append(" ")
            .Append(dblEnkoAngle)
            .Append(" ")
            .Append(dblFlag)
            .Append(vbCrLf)
        End With
        Return True
    End Function

    '************************************************************************************************
    Public Function MakeCircle(ByVal dblKitenX As Double, ByVal dblKitenY As Double, ByVal dblPoints() As Double, _
                               ByVal dblHankei As Double, Optional ByVal dblStartAngle As Double = 0, _
                               Optional ByVal dblEndAngle As Double = 0, Optional ByVal dblHenpei As Double = 0, _
                               Optional ByVal dblZikuAngel As Double = 0, Optional ByVal intColorNo As Integer = 1, Optional ByVal intLineNo As Integer = 1, _
                               Optional ByVal dblKakudo As Double = 0, Optional ByVal intMode As Integer = 0)

        '===========================================================================================
        With Working_Array.strWbuff
            '------------------------------------------------------------------------
            '色番号が有る場合は色番号を指定
            If intColorNo >= 1 Then
                ' Circles follow the same colour and line-type rules as MakeSolid, sharing
                ' udtColorNo and udtLineNo.
                If intColorNo <> udtColorNo Then
                    .Append("lc")
                    .Append(intColorNo)
                    .Append(vbCrLf)
                    udtColorNo = intColorNo
                End If
            End If
            '------------------------------------------------------------------------
            '線種が有る場合は線種を指定
            If intLineNo >= 1 Then
                If intLineNo <> udtLineNo Then
                    .Append("lt")
                    .Append(intLineNo)
                    .Append(vbCrLf)
                    udtLineNo = intLineNo
                End If
            End If
        End With
        '------------------------------------------------------------------------
        '反転有の場合反転する
        Select Case intMode
            Case -1
            Case 0
            ' Mirroring here also passes the start and end angles to HantenAngle with the same
            ' axis letter used for the centres.
            Case 1 '上下反転
                For bytY = 0 To dblPoints.Count - 2 Step 2
                    HantenModel(dblKitenX, dblKitenY, dblPoints(bytY), dblPoints(bytY + 1), "X")
                Next
                '角度反転用
                Call HantenAngle(dblStartAngle, dblEndAngle, "X")
            Case 2 '左右反転
                For bytY = 0 To dblPoints.Count - 2 Step 2
                    HantenModel(dblKitenX, dblKitenY, dblPoints(bytY), dblPoints(bytY + 1), "Y")
                Next
                '角度反転用
                Call HantenAngle(dblStartAngle, dblEndAngle, "Y")
        End Select
        '------------------------------------------------------------------------
        '回転有りの場合回転する
        Select Case dblKakudo
            Case 0
            Case Else
                For bytY = 0 To dblPoints.Count - 2 Step 2
                    Rotation.MojiRotation(dblKitenX, dblKitenY, dblPoints(bytY), dblPoints(bytY + 1), dblKakudo)
                Next
        End Select
        '------------------------------------------------------------------------
        With Working_Array.strWbuff
            ' Each pair in dblPoints becomes its own ci line with the same radius and angles, so
            ' one call can place several equal circles.
            For bytY = 0 To dblPoints.Count - 1 Step 2
                ' The test is made after any HantenAngle call. Both angles at 0 give the short
                ' form "ci x y r"; otherwise the line also carries start, end, dblHenpei and the
                ' tilt.
                If dblStartAngle = 0 And dblEndAngle = 0 Then
                    .Append("ci ")
                    .Append(dblPoints(bytY))
                    .Append(" ")
                    .Append(dblPoints(bytY + 1))
                    .Append(" ")
                    .Append(dblHankei)
                    .Append(vbCrLf)
                Else
                    .Append("ci ")
                    .Append(dblPoints(bytY))
                    .Append(" ")
                    .Append(dblPoints(bytY + 1))
                    .Append(" ")
                    .Append(dblHankei)
                    .Append(" ")
                    .Append(dblStartAngle)
                    .Append(" ")
                    .Append(dblEndAngle)
                    .Append(" ")
                    .Append(dblHenpei)
                    .Append(" ")
                    ' The tilt written is dblZikuAngel plus dblKakudo, so the rotation applied to
                    ' the centres is also added to the axis angle: 10 and 30 give 40.
                    .Append(dblZikuAngel + dblKakudo)
                    .Append(vbCrLf)
                End If
            Next
        End With
        Return True
    End Function

    ''' <summary>
    ''' Writes one pt line per x,y pair, after the same mirror-then-rotate step as the other Make
    ''' methods. The point colour goes out as pn and is tracked in udtDotNo, apart from the lc
    ''' tracker, so an lc written by a line call does not stop a pn here.
    ''' </summary>
    Public Function MakeDot(ByVal dblKitenX As Double, ByVal dblKitenY As Double, ByVal dblPoints() As Double, _
                               ByVal intColorNo As Integer, ByVal intMarkerCode As Integer, Optional ByVal dblKakudo As Double = 0, _
                               Optional ByVal dblBairitsu As Double = 1, Optional ByVal dblMarkerKakudo As Double = 0, Optional ByVal intMode As Integer = 0) As Boolean

        '===========================================================================================
        With Working_Array.strWbuff
            '------------------------------------------------------------------------
            '色番号が有る場合は色番号を指定
            If intColorNo >= 1 Then
                ' A colour of 0 or below writes no pn; repeated calls with the same colour write
                ' it only once.
                If intColorNo <> udtDotNo Then
                    .Append("pn")
                    .Append(intColorNo)
                    .Append(vbCrLf)
                    udtDotNo = intColorNo
                End If
            End If
        End With
        '------------------------------------------------------------------------
        '反転有の場合反転する
        Select Case intMode
            Case -1
            Case 0
            Case 1 '上下反転
                For bytY = 0 To dblPoints.Count - 2 Step 2
                    HantenModel(dblKitenX, dblKitenY, dblPoints(bytY), dblPoints(bytY + 1), "X")
                Next
            Case 2 '左右反転
                For bytY = 0 To dblPoints.Count - 2 Step 2
                    HantenModel(dblKitenX, dblKitenY, dblPoints(bytY), dblPoints(bytY + 1), "Y")
                Next
        End Select
        '------------------------------------------------------------------------
        '回転有りの場合回転する
        Select Case dblKakudo
            Case 0
            Case Else
                For bytY = 0 To dblPoints.Count - 2 Step 2
                    Rotation.MojiRotation(dblKitenX, dblKitenY, dblPoints(bytY), dblPoints(bytY + 1), dblKakudo)
                Next
        End Select
        '------------------------------------------------------------------------
        With Working_Array.strWbuff
            ' Unlike MakeLine, every pair here is a separate point.
            For bytY = 0 To dblPoints.Count - 1 Step 2
                ' A dblBairitsu of 0 writes just "pt x y". Any other value, including the default
                ' 1, adds the scale, the marker angle plus dblKakudo, and intMarkerCode: scale 1,
                ' marker angle 15, rotation 30 and code 2 give "pt x y 1 45 2".
                Select Case dblBairitsu
                    Case 0
                        .Append("pt ")
                        .Append(dblPoints(bytY))
                        .Append(" ")
                        .Append(dblPoints(bytY + 1))
                        .Append(vbCrLf)
                    Case Else
                        .Append("pt ")
                        .Append(dblPoints(bytY))
                        .Append(" ")
                        .Append(dblPoints(bytY + 1))
                        .Append(" ")
                        .Append(dblBairitsu)
                        .Append(" ")
                        .Append(dblMarkerKakudo + dblKakudo)
                        .Append(" ")
                        .Append(intMarkerCode)
                        .Append(vbCrLf)
                End Select
            Next
        End With
        Return True
    End Function

    ''' <summary>
    ''' Writes a polyline as separate segments: consecutive pairs in dblPoints are joined, so n
    ''' points give n-1 bare lines of four numbers. Colour and line type go through the shared
    ''' udtColorNo and udtLineNo trackers, and points are mirrored and then rotated about the base
    ''' point like the other Make methods.
    ''' </summary>
    Public Function MakeLine(ByVal dblKitenX As Double, ByVal dblKitenY As Double, ByVal dblPoints() As Double, _
                             ByVal intColorNo As Integer, ByVal intLineNo As Integer, Optional ByVal dblKakudo As Double = 0, _
                             Optional ByVal intMode As Integer = 0) As Boolean
        Dim bytY As Long
        '===========================================================================================
        With Working_Array.strWbuff
            '------------------------------------------------------------------------
            '色番号が有る場合は色番号を指定
            If intColorNo >= 1 Then
                If intColorNo <> udtColorNo Then
                    .Append("lc")
                    .Append(intColorNo)
                    .Append(vbCrLf)
                    udtColorNo = intColorNo
                End If
            End If
            '------------------------------------------------------------------------
            '線種が有る場合は線種を指定
            If intLineNo >= 1 Then
                If intLineNo <> udtLineNo Then
                    .Append("lt")
                    .Append(intLineNo)
                    .Append(vbCrLf)
                    udtLineNo = intLineNo
                End If
            End If
        End With
        '------------------------------------------------------------------------
        '反転有の場合反転する
        Select Case intMode
            Case -1
            Case 0
            Case 1 '上下反転
                For bytY = 0 To dblPoints.Count - 2 Step 2
                    HantenModel(dblKitenX, dblKitenY, dblPoints(bytY), dblPoints(bytY + 1), "X")
                Next
            Case 2 '左右反転
                For bytY = 0 To dblPoints.Count - 2 Step 2
                    HantenModel(dblKitenX, dblKitenY, dblPoints(bytY), dblPoints(bytY + 1), "Y")
                Next
        End Select
        '------------------------------------------------------------------------
        '回転有りの場合回転する
        Select Case dblKakudo
            Case 0
            Case Else
                For bytY = 0 To dblPoints.Count - 2 Step 2
                    Rotation.MojiRotation(dblKitenX, dblKitenY, dblPoints(bytY), dblPoints(bytY + 1), dblKakudo)
                Next
        End Select
        '------------------------------------------------------------------------
        With Working_Array.strWbuff
            ' Stopping at Count-4 makes the last segment end at the final pair. 8 values (4
            ' points) give bytY 0, 2 and 4, which is three segments; fewer than 4 values give
            ' none.
            For bytY = 0 To dblPoints.Count - 4 Step 2
                .Append(dblPoints(bytY))
                .Append(" ")
                .Append(dblPoints(bytY + 1))
                .Append(" ")
                .Append(dblPoints(bytY + 2))
                .Append(" ")
                .Append(dblPoints(bytY + 3))
                .Append(vbCrLf)
            Next
        End With
        Return True
    End Function

    '########################################################################
    Public Function MakeText(ByVal dblkitenX As Double, ByVal dblKitenY As Double, ByVal dblXp As Double, _
      ByVal dblYp As Double, ByVal dblKakudo As Double, ByVal strText As String, _
      ByVal dblMojiType As Double, ByVal intKiten As Integer, Optional intMode As Integer = 0) As Boolean

        ' The text's direction vector dblHabaP is its width from Moji_Wide turned by dblKakudo.
        ' (dblXp, dblYp) is the reference point, mirrored and then rotated about (dblkitenX,
        ' dblKitenY).
        Dim dblMojilong As Double
        Dim dblHabaP(0 To 1) As Double
        Dim blnHantenFlg As Boolean

        '********************************************************
        With Working_Array.strWbuff
            ' The cc line with the base-point code comes first; cn and ch follow once the point
            ' has been placed.
            .Append("cc")
            .Append(intKiten)
            .Append(vbCrLf)
        End With

        '文字列の長さを求める
        dblMojilong = Moji_Wide(strText, Working_Array.CL.JwcTempData.SudtHeader.strHcw(dblMojiType), Working_Array.CL.JwcTempData.SudtHeader.strHcd(dblMojiType))
        ' Example: length 10 at 30 degrees gives (8.660..., 5); at 0 degrees it gives (10, 0).
        dblHabaP(0) = dblMojilong * Math.Cos(dblKakudo * Math.PI / 180)
        dblHabaP(1) = dblMojilong * Math.Sin(dblKakudo * Math.PI / 180)
        Select Case intMode
            Case -1
            Case 0
            Case 1 '上下反転
                Hanten.HantenModel(dblkitenX, dblKitenY, dblXp, dblYp, "X")
                '------------------------------------------------------------------------
                dblHabaP(0) = -dblHabaP(0)
                dblHabaP(1) = -dblHabaP(1)
                '------------------------------------------------------------------------
            Case 2 '左右反転
                Hanten.HantenModel(dblkitenX, dblKitenY, dblXp, dblYp, "Y")
                ' Mode 2 swaps the codes 0 and 2, 3 and 5, 6 and 8, and leaves others such as 1, 4
                ' and 7 as they are. The vector is not negated in this mode.
                Select Case intKiten
                    Case 0
                        intKiten = 2
                    Case 3
                        intKiten = 5
                    Case 6
                        intKiten = 8
                    Case 2
                        intKiten = 0
                    Case 5
                        intKiten = 3
                    Case 8
                        intKiten = 6
                End Select
            Case Else

        End Select
        ' Only the reference point is turned here, because the vector already carries the angle
        ' from the cos and sin above.
        Select Case dblKakudo
            Case 0

            Case Else
                Rotation.MojiRotation(dblkitenX, dblKitenY, dblXp, dblYp, dblKakudo)
        End Select
        With Working_Array.strWbuff
            ' Output is cn with the type, then "ch x y dx dy" and the text after a single opening
            ' quote.
            .Append("cn")
            .Append(dblMojiType)
            .Append(vbCrLf)
            .Append("ch ")
            .Append(dblXp)
            .Append(" ")
            .Append(dblYp)
            .Append(" ")
            .Append(dblHabaP(0))
            .Append(" ")
            .Append(dblHabaP(1))
            .Append(" ")
            .Append(""""c)
            .Append(strText)
            .Append(vbCrLf)
        End With
        Return blnHantenFlg
    End Function

    '************************************************************************************************************************************
    Public Sub MakeSunpo(ByVal dblKitenX As Double, ByVal dblKitenY As Double, ByVal dblTargetX1 As Double, ByVal dblTargetY1 As Double, _
                     ByVal dblTargetX2 As Double, ByVal dblTargetY2 As Double, ByVal dblHanare As Double, ByVal dblHikidashiNagasa As Double, _
                     ByVal strHikidasiDrawMode As String, ByVal strString As String, ByVal strSunpoMojiKitenMode As String, ByVal strDotMode As String, ByVal dblKakudo As Double, _
                     Optional ByVal intDotColor As Integer = 0, Optional ByVal intSunpoColorNo As Integer = 0, Optional ByVal intSunpoColorHikidashiNo As Integer = 0)

        ' lngSL holds extension- or dimension-line coordinates as x,y,x,y and lngPT holds the dot
        ' position. Both are cleared between uses because MakeLine and MakeDot read the whole
        ' list; leftover left-side values would add an extra segment or dot on the right.
        Dim lngSL As List(Of Double) = New List(Of Double)
        Dim lngPT As List(Of Double) = New List(Of Double)

        ' The dimension is written in this order: left extension line, left dot, right extension
        ' line, right dot, dimension line, then its text. An angle of exactly 0 builds everything
        ' above the targets; any other angle builds it toward -X. The lt, lc, z3, cn and msg lines
        ' here go to StrWBuff, while MakeLine, MakeDot and MakeSunpoText write to
        ' Working_Array.strWbuff.
        With StrWBuff
            '-------------------------------------------------------------------------------------------------------------------
            '左の引き出し線の作成
            '左を表示の場合は左から作成
            If strHikidasiDrawMode = "LR" Or strHikidasiDrawMode = "L" Then
                ' 角度が0のときの座標作成(左の引き出し線)
                If dblKakudo = 0 Then
                    '引き出し線の座標を計算し配列に追加
                    lngSL.Add(dblTargetX1)
                    ' Example at angle 0: target (100, 0), dblHanare 2 and dblHikidashiNagasa 5
                    ' give an extension line from (100, 2) to (100, 7).
                    lngSL.Add(dblTargetY1 + dblHanare)
                    lngSL.Add(dblTargetX1)
                    lngSL.Add(dblTargetY1 + dblHanare + dblHikidashiNagasa)
                Else
                    '引き出し線の座標を計算し配列に追加
                    lngSL.Add(dblTargetX1 - dblHanare)
                    ' At other angles the same numbers give a line from (98, 0) to (93, 0),
                    ' running toward -X from the target.
                    lngSL.Add(dblTargetY1)
                    lngSL.Add(dblTargetX1 - dblHanare - dblHikidashiNagasa)
                    lngSL.Add(dblTargetY1)
                End If
                '引き出し線の長さが有る場合
                If dblHikidashiNagasa <> 0 Then
                    '線の太さ
                    If udtLineNo <> 1 Then
                        ' The extension uses line type 1. Setting udtLineNo here means MakeLine's
                        ' own lt check finds 1 and writes nothing more. A length of 0 skips this
                        ' block and draws no extension.
                        .Append("lt1")
                        .Append(vbCrLf)
                        udtLineNo = 1
                    End If
                    '色の設定
                    If udtColorNo <> intSunpoColorHikidashiNo Then
                        ' Writing lc here and updating udtColorNo makes MakeLine's colour check
                        ' find the same value, so the colour is not written twice. With the
                        ' default colour 0, lc0 is written here and MakeLine writes none, because
                        ' 0 is below 1.
                        .Append("lc")
                        .Append(intSunpoColorHikidashiNo)
                        .Append(vbCrLf)
                        udtColorNo = intSunpoColorHikidashiNo
                    End If
                    '線種
                    .Append("z3")
                    .Append(vbCrLf)
                    '引き出し線の描画
                    MakeLine(dblKitenX, dblKitenY, lngSL.ToArray, intSunpoColorHikidashiNo, 1, 0)
                End If
            End If
            '-------------------------------------------------------------------------------------------------------------------
            '六角点の作成
            If strDotMode = "LR" Or strDotMode = "L" Then
                ' The dot sits at the outer end of the extension, hanare + nagasa from the target:
                ' (100, 7) at angle 0 in the example above, (93, 0) otherwise. It is placed even
                ' when the extension length is 0.
                If dblKakudo = 0 Then
                    lngPT.Add(dblTargetX1)
                    lngPT.Add(dblTargetY1 + dblHanare + dblHikidashiNagasa)
                Else
                    lngPT.Add(dblTargetX1 - dblHanare - dblHikidashiNagasa)
                    lngPT.Add(dblTargetY1)
                End If

                .Append("z3")
                .Append(vbCrLf)
                ' MakeDot gets marker code 0, rotation 0, the default scale 1 and marker angle 0,
                ' so its line reads "pt x y 1 0 0".
                MakeDot(dblKitenX, dblKitenY, lngPT.ToArray, intDotColor, 0, 0)

            End If

            lngSL.Clear()
            lngPT.Clear()
            '----------------------------------------------------------------------------------------------------------------------------------
            '右の引き出し線作成
            '------------------------------------------------------------------------------
            '右を表示の場合は右から作成
            If strHikidasiDrawMode = "LR" Or strHikidasiDrawMode = "R" Then
                ' 角度が0のときの座標作成
                If dblKakudo = 0 Then

                    '引き出し線の座標を計算し配列に追加
                    lngSL.Add(dblTargetX2)
                    ' The right side repeats the left using the second target. At non-zero angles
                    ' it also runs toward -X from that target.
                    lngSL.Add(dblTargetY2 + dblHanare)
                    lngSL.Add(dblTargetX2)
                    lngSL.Add(dblTargetY2 + dblHanare + dblHikidashiNagasa)
                Else
                    '引き出し線の座標を計算し配列に追加
                    lngSL.Add(dblTargetX2 - dblHanare)
                    lngSL.Add(dblTargetY2)
                    lngSL.Add(dblTargetX2 - dblHanare - dblHikidashiNagasa)
                    lngSL.Add(dblTargetY2)
                End If
                '引き出し線の長さが有る場合
                If dblHikidashiNagasa <> 0 Then
                    '線の太さ
                    If udtLineNo <> 1 Then
                        .Append("lt1")
                        .Append(vbCrLf)
                        udtLineNo = 1
                    End If
                    '色の設定
                    If udtColorNo <> intSunpoColorHikidashiNo Then
                        .Append("lc")
                        .Append(intSunpoColorHikidashiNo)
                        .Append(vbCrLf)
                        udtColorNo = intSunpoColorHikidashiNo
                    End If
                    '線種
                    .Append("z3")
                    .Append(vbCrLf)
                    '引き出し線の描画
                    MakeLine(dblKitenX, dblKitenY, lngSL.ToArray, intSunpoColorHikidashiNo, 1, 0)
                End If
            End If
            '-------------------------------------------------------------------------------------------------------------------
            '六角点の作成
            If strDotMode = "LR" Or strDotMode = "R" Then
                If dblKakudo = 0 Then
                    lngPT.Add(dblTargetX2)
                    lngPT.Add(dblTargetY2 + dblHanare + dblHikidashiNagasa)
                Else
                    lngPT.Add(dblTargetX2 - dblHanare - dblHikidashiNagasa)
                    lngPT.Add(dblTargetY2)
                End If

                .Append("z3")
                .Append(vbCrLf)
                MakeDot(dblKitenX, dblKitenY, lngPT.ToArray, intDotColor, 0, 0)

            End If
            '####################################################################################################################################################################################
            '寸法線
            lngSL.Clear()
            lngPT.Clear()
            ' The dimension line joins the two outer ends. Targets (100, 0) and (400, 0) with
            ' offsets 2 and 5 give (100, 7) to (400, 7) at angle 0.
            If dblKakudo = 0 Then
                '寸法線の座標を計算し配列に追加
                lngSL.Add(dblTargetX1)
                lngSL.Add(dblTargetY1 + dblHanare + dblHikidashiNagasa)
                lngSL.Add(dblTargetX2)
                lngSL.Add(dblTargetY2 + dblHanare + dblHikidashiNagasa)
            Else
                lngSL.Add(dblTargetX1 - dblHanare - dblHikidashiNagasa)
                lngSL.Add(dblTargetY1)
                lngSL.Add(dblTargetX2 - dblHanare - dblHikidashiNagasa)
                lngSL.Add(dblTargetY2)
            End If
            '色設定
            If udtColorNo <> intSunpoColorNo Then        '色
                ' The dimension colour is tracked in udtColorNo like any other lc, so the MakeLine
                ' call below, with the same number, writes no lc.
                .Append("lc")
                .Append(intSunpoColorNo)
                .Append(vbCrLf)
                udtColorNo = intSunpoColorNo
            End If
            If udtCnName <> udtSunpoCnName Then       '文字フォント名
                .Append("cn")
                .Append(udtSunpoCnName)
                .Append(vbCrLf)
                ' udtCnName records the font written here, so a later call with an unchanged
                ' udtSunpoCnName writes no cn.
                udtCnName = udtSunpoCnName
            End If
            If udtLineNo <> udtSunpoLineNo Then         '線の太さ
                .Append("lt1")
                .Append(vbCrLf)
                udtLineNo = 1
            End If

            ' msg comes just before the dimension line. MakeLine gets angle 0 and mode 0, so the
            ' computed points are written unchanged.
            .Append("msg")
            .Append(vbCrLf)

            MakeLine(dblKitenX, dblKitenY, lngSL.ToArray, intSunpoColorNo, 1, 0)
            lngSL.Clear()
            lngPT.Clear()
            '----------------------------------------------------------------------------------------
            '距離取得
            Dim d As Double
            ' "0" rounds to a whole number: a distance of 1234.6 becomes "1235", and
            ' MakeSunpoText adds the thousands separators when the comma setting is on.
            d = kyori.Kyori(dblTargetX1, dblTargetY1, dblTargetX2, dblTargetY2)
            ' The distance between the two targets becomes the text. The text type comes from
            ' JwwSunpoState.intMOJINO, and mode 0 means MakeSunpoText does no mirroring.
            MakeSunpoText(dblTargetX1, dblTargetY1, dblTargetX2, dblTargetY2, dblKitenX, dblKitenY, dblKakudo, _
                          d.ToString("0"), Working_Array.JwwSunpo.JwwSunpoState.intMOJINO, strSunpoMojiKitenMode, _
                          0, dblHanare, dblHikidashiNagasa)

            '----------------------------------------------------------------------------------------
            lngSL.Clear()
            lngPT.Clear()
        End With
    End Sub

    '************************************************************************************************************************************************************
    Public Sub MakeSunpoText(ByVal dblTargetX1 As Double, ByVal dblTargetY1 As Double, ByVal dblTargetX2 As Double, ByVal dblTargetY2 As Double, ByVal dblXp As Double, ByVal dblYp As Double, ByVal dblKakudo As Double, _
                    ByVal strText As String, ByVal dblMojiType As Double, ByVal strKitenMode As String, _
                    ByVal intMode As Integer, ByVal dblHanare As Double, ByVal dblHikidashiNagasa As Double)

        ' Places the dimension text. Its length comes from Moji_Wide times the header text size,
        ' its direction vector dblHabaP follows dblKakudo, and its start point is chosen from
        ' strKitenMode along the dimension line. The targets are first moved out by dblHanare +
        ' dblHikidashiNagasa, the same way MakeSunpo moves its dimension line, so the text lines
        ' up with that line. The result is one "cs x y dx dy" line with the text after a single
        ' opening quote.
        Dim dblMojilong As Double
        Dim dblHabaP(0 To 1) As Double
        Dim dblMojiSize As Double
        Dim dblTempDouble As Double
        Dim dblTempDoubleY As Double
        Dim dblYeni As Double
        '----------------------------------------------------------------------------------------------------------------

        dblYeni = 0.00001                                       '比較用

        '------------------------------------------------------------------------------------------------------------------------
        '３桁区切りの場合の処理
        If Working_Array.JwwSunpo.JwwSunpoState.intShowComma = 1 Then
            ' CInt parses the rounded distance text, so "1234567" becomes "1,234,567". Text that
            ' is not a number within Integer range makes CInt throw here.
            strText = Format(CInt(strText), "#,0")
        End If
        '文字サイズを取り出す
        dblMojiSize = Val(Working_Array.CL.JwcTempData.SudtHeader.strHs(("&H" & Working_Array.CL.JwcTempData.SudtHeader.strDefGlay) + 1))
        ' dblMojiSize above is read with Val from strHs at index hex(strDefGlay)+1: "a" gives
        ' "&Ha", which converts to 10, so entry 11 is read. The Moji_Wide width is multiplied by
        ' it, so width 2.5 and size 4 give a length of 10.
        dblMojilong = Moji_Wide(strText, Working_Array.CL.JwcTempData.SudtHeader.strHcw(dblMojiType), Working_Array.CL.JwcTempData.SudtHeader.strHcd(dblMojiType)) * dblMojiSize
        '文字間隔
        dblHabaP(0) = dblMojilong * Math.Cos(dblKakudo * Math.PI / 180)
        ' Length 300 at 90 degrees gives about (1.8e-14, 300), which the test below trims to (0,
        ' 300).
        dblHabaP(1) = dblMojilong * Math.Sin(dblKakudo * Math.PI / 180)
        ' Any component within 0.00001 of 0 is written as 0. This removes residue such as
        ' cos 90 degrees, which comes out near 6e-17 rather than 0.
        If Math.Abs(dblHabaP(0)) < dblYeni Then
            dblHabaP(0) = 0
        End If
        If Math.Abs(dblHabaP(1)) < dblYeni Then
            dblHabaP(1) = 0
        End If

        '--------------------------------------------------------------------------------------------------------------------
        Select Case dblKakudo
            ' At angle 0 the targets are raised by hanare + nagasa; at any other angle they are
            ' moved toward -X by the same amount, matching MakeSunpo's dimension line.
            Case 0
                dblTargetY1 = dblTargetY1 + dblHanare + dblHikidashiNagasa
                dblTargetY2 = dblTargetY2 + dblHanare + dblHikidashiNagasa
            Case Else
                dblTargetX1 = dblTargetX1 - dblHanare - dblHikidashiNagasa
                dblTargetX2 = dblTargetX2 - dblHanare - dblHikidashiNagasa
        End Select
        '------------------------------------------------------------------------
        '反転有の場合反転する
        Select Case intMode
            Case -1
            Case 0
            Case 1 '上下反転
                Hanten.HantenModel((dblTargetX1 + dblTargetX2) / 2, (dblTargetY1 + dblTargetY2) / 2, dblXp, dblYp, "X")
                '------------------------------------------------------------------------
                dblHabaP(0) = -dblHabaP(0)
                dblHabaP(1) = -dblHabaP(1)
                '------------------------------------------------------------------------
            Case 2 '左右反転
                Hanten.HantenModel((dblTargetX1 + dblTargetX2) / 2, (dblTargetY1 + dblTargetY2) / 2, dblXp, dblYp, "Y")
        End Select
        Select Case dblKakudo
            Case 0
                ' Example at angle 0 with target x values 0 and 1000 and length 300: "L" starts at
                ' 1000, "C" at 500 - 150 = 350, "R" at -300. y is the raised first target. Any
                ' other mode string leaves x at its initial 0.
                Select Case strKitenMode
                    Case "L"
                        dblTempDouble = dblTargetX2
                    Case "C"
                        dblTempDouble = (dblTargetX1 + dblTargetX2) / 2 - (dblMojilong / 2)
                    Case "R"
                        dblTempDouble = dblTargetX1 - dblMojilong
                End Select
                dblTempDoubleY = dblTargetY1
            Case Else
                Rotation.MojiRotation((dblTargetX1 + dblTargetX2) / 2, (dblTargetY1 + dblTargetY2) / 2, dblXp, dblYp, dblKakudo)
                ' At other angles x is the moved second target and y is the one chosen. "C"
                ' subtracts half the length times the sine of the angle from the midpoint, so at
                ' 90 degrees, with y values 0 and 1000 and length 300, it is 350; "R" gives 0 -
                ' 300 = -300.
                Select Case strKitenMode
                    Case "L"
                        dblTempDoubleY = dblTargetY2
                    Case "C"
                        dblTempDoubleY = (dblTargetY1 + dblTargetY2) / 2 - (dblMojilong / 2) * Math.Sin(dblKakudo * Math.PI / 180)
                    Case "R"
                        dblTempDoubleY = dblTargetY1 - (dblMojilong * Math.Sin(dblKakudo * Math.PI / 180))
                End Select
                dblTempDouble = dblTargetX2
        End Select
        With Working_Array.strWbuff
            ' cs is the command word for dimension text here, where MakeText uses ch.
            .Append("cs ")
            .Append(dblTempDouble)
            .Append(" ")
            .Append(dblTempDoubleY)
            .Append(" ")
            .Append(dblHabaP(0))
            .Append(" ")
            .Append(dblHabaP(1))
            .Append(" ")
            .Append(""""c)
            .Append(strText)
            .Append(vbCrLf)
        End With
    End Sub

    ''' <summary>
    ''' Removes element lngTaegetNo from Data.Sudtten by copying each later element down one slot
    ''' and then shrinking the array by one with ReDim Preserve. Example: UBound 5 and target 2 copy
    ''' 3 to 2, 4 to 3 and 5 to 4, leaving UBound 4. A negative target counts as 0. Data is ByRef,
    ''' so the caller's structure receives the shortened array.
    ''' </summary>
    Public Sub Del_Dot(ByRef Data As LANRIRIX.jwc_temp_read.JwcData, ByVal lngTaegetNo As Long)
        Dim lngLoopPoint As Long            '現在の点

        For lngLoopPoint = Math.Max(lngTaegetNo, 0) + 1 To UBound(Data.Sudtten)
            Data.Sudtten(lngLoopPoint - 1) = Data.Sudtten(lngLoopPoint)
        Next lngLoopPoint
        '配列の最後を削る
        ReDim Preserve Data.Sudtten(UBound(Data.Sudtten) - 1)
    End Sub

    ''' <summary>
    ''' Same shift-and-shrink removal as Del_Dot, on SudtEnko. Later arcs move to lower indexes, so
    ''' any index kept elsewhere for them is one too high afterwards.
    ''' </summary>
    Public Sub Del_Enko(ByRef Data As LANRIRIX.jwc_temp_read.JwcData, ByVal lngTaegetNo As Long)
        Dim lngLoopPoint As Long            '現在の点

        For lngLoopPoint = Math.Max(lngTaegetNo, 0) + 1 To UBound(Data.SudtEnko)
            Data.SudtEnko(lngLoopPoint - 1) = Data.SudtEnko(lngLoopPoint)
        Next lngLoopPoint
        '配列の最後を削る
        ReDim Preserve Data.SudtEnko(UBound(Data.SudtEnko) - 1)
    End Sub

    ''' <summary>
    ''' Same removal as Del_Dot, on SudtSen; each line after the target moves down one index.
    ''' </summary>
    Public Sub Del_Sen(ByRef Data As LANRIRIX.jwc_temp_read.JwcData, ByVal lngTaegetNo As Long)
        Dim lngLoopPoint As Long            '現在の点

        For lngLoopPoint = Math.Max(lngTaegetNo, 0) + 1 To UBound(Data.SudtSen)
            Data.SudtSen(lngLoopPoint - 1) = Data.SudtSen(lngLoopPoint)
        Next lngLoopPoint
        '配列の最後を削る
        ReDim Preserve Data.SudtSen(UBound(Data.SudtSen) - 1)
    End Sub

    ''' <summary>
    ''' Same removal as Del_Dot, on SudtMoji; each text item after the target moves down one index.
    ''' </summary>
    Public Sub Del_Moji(ByRef Data As LANRIRIX.jwc_temp_read.JwcData, ByVal lngTaegetNo As Long)
        Dim lngLoopPoint As Long            '現在の点

        For lngLoopPoint = Math.Max(lngTaegetNo, 0) + 1 To UBound(Data.SudtMoji)
            Data.SudtMoji(lngLoopPoint - 1) = Data.SudtMoji(lngLoopPoint)
        Next lngLoopPoint
        '配列の最後を削る
        ReDim Preserve Data.SudtMoji(UBound(Data.SudtMoji) - 1)
    End Sub

    ''' <summary>
    ''' Same removal as Del_Dot, on SudtSolid; each solid after the target moves down one index.
    ''' </summary>
    Public Sub Del_Solid(ByRef Data As LANRIRIX.jwc_temp_read.JwcData, ByVal lngTaegetNo As Long)
        Dim lngLoopPoint As Long            '現在の点

        For lngLoopPoint = Math.Max(lngTaegetNo, 0) + 1 To UBound(Data.SudtSolid)
            Data.SudtSolid(lngLoopPoint - 1) = Data.SudtSolid(lngLoopPoint)
        Next lngLoopPoint
        '配列の最後を削る
        ReDim Preserve Data.SudtSolid(UBound(Data.SudtSolid) - 1)
    End Sub

    ''' <summary>
    ''' Same removal as Del_Dot, on SudtSunpou; each dimension moves as a whole, with its embedded
    ''' line and text.
    ''' </summary>
    Public Sub Del_Sunpou(ByRef Data As LANRIRIX.jwc_temp_read.JwcData, ByVal lngTaegetNo As Long)
        Dim lngLoopPoint As Long            '現在の点

        For lngLoopPoint = Math.Max(lngTaegetNo, 0) + 1 To UBound(Data.SudtSunpou)
            Data.SudtSunpou(lngLoopPoint - 1) = Data.SudtSunpou(lngLoopPoint)
        Next lngLoopPoint
        '配列の最後を削る
        ReDim Preserve Data.SudtSunpou(UBound(Data.SudtSunpou) - 1)
    End Sub


    ''' <summary>
    ''' Grows SudtEnko by one with ReDim Preserve and stores Enko in the new last slot. Since the
    ''' output loops start at 1, the first add to an array with UBound 0 lands at index 1 and is the
    ''' first one written.
    ''' </summary>
    Public Sub Add_Enko(ByRef Data As LANRIRIX.jwc_temp_read.JwcData, ByVal Enko As LANRIRIX.jwc_temp_read.P_Enko)
        '配列を一つ広げる
        ReDim Preserve Data.SudtEnko(UBound(Data.SudtEnko) + 1)
        Data.SudtEnko(UBound(Data.SudtEnko)) = Enko
    End Sub

    ''' <summary>
    ''' Same append as Add_Enko, for SudtSen.
    ''' </summary>
    Public Sub Add_Sen(ByRef Data As LANRIRIX.jwc_temp_read.JwcData, ByVal Sen As LANRIRIX.jwc_temp_read.P_Sen)
        '配列を一つ広げる
        ReDim Preserve Data.SudtSen(UBound(Data.SudtSen) + 1)
        Data.SudtSen(UBound(Data.SudtSen)) = Sen
    End Sub

    ''' <summary>
    ''' Same append as Add_Enko, for SudtMoji.
    ''' </summary>
    Public Sub Add_Moji(ByRef Data As LANRIRIX.jwc_temp_read.JwcData, ByVal Moji As LANRIRIX.jwc_temp_read.P_Moji)
        '配列を一つ広げる
        ReDim Preserve Data.SudtMoji(UBound(Data.SudtMoji) + 1)
        Data.SudtMoji(UBound(Data.SudtMoji)) = Moji
    End Sub
    ''' <summary>
    ''' Same append as Add_Enko, for Sudtten.
    ''' </summary>
    Public Sub Add_Ten(ByRef Data As LANRIRIX.jwc_temp_read.JwcData, ByVal Ten As LANRIRIX.jwc_temp_read.P_Ten)
        '配列を一つ広げる
        ReDim Preserve Data.Sudtten(UBound(Data.Sudtten) + 1)
        Data.Sudtten(UBound(Data.Sudtten)) = Ten
    End Sub
    ''' <summary>
    ''' Same append as Add_Enko, for SudtSunpou.
    ''' </summary>
    Public Sub Add_Sunpou(ByRef Data As LANRIRIX.jwc_temp_read.JwcData, ByVal Sunpou As LANRIRIX.jwc_temp_read.P_Sunpou)
        '配列を一つ広げる
        ReDim Preserve Data.SudtSunpou(UBound(Data.SudtSunpou) + 1)
        Data.SudtSunpou(UBound(Data.SudtSunpou)) = Sunpou
    End Sub
    ''' <summary>
    ''' Same append as Add_Enko, for SudtSolid.
    ''' </summary>
    Public Sub Add_Solid(ByRef Data As LANRIRIX.jwc_temp_read.JwcData, ByVal Solid As LANRIRIX.jwc_temp_read.P_Solid)
        '配列を一つ広げる
        ReDim Preserve Data.SudtSolid(UBound(Data.SudtSolid) + 1)
        Data.SudtSolid(UBound(Data.SudtSolid)) = Solid
    End Sub

    '###############################################################################################################################
    Public Sub WriteLay(ByVal intLayNo As Integer)
        ' -1 means keep the current layer and writes nothing.
        If intLayNo = -1 Then
            Exit Sub
        End If
        ' Layer numbers go out as lowercase hexadecimal after ly, and only on change, tracked in
        ' udtLayNo: 10 gives lya, 15 lyf, 16 ly10.
        If udtLayNo <> intLayNo Then
            With Working_Array.strWbuff
                .Append("ly")
                .Append(StrConv(Hex(intLayNo), vbLowerCase))
                .Append(vbCrLf)
                udtLayNo = intLayNo
            End With
        End If
    End Sub
    Public Sub WriteGLay(ByVal intGlayNo As Integer)
        ' -1 means keep the current group layer and writes nothing.
        If intGlayNo = -1 Then
            Exit Sub
        End If
        ' Same rule as WriteLay with lg and udtGLayNo: 11 gives lgb.
        If udtGLayNo <> intGlayNo Then
            With Working_Array.strWbuff
                .Append("lg")
                .Append(StrConv(Hex(intGlayNo), vbLowerCase))
                .Append(vbCrLf)
                udtGLayNo = intGlayNo
            End With
        End If
    End Sub
    ''' <summary>
    ''' Writes the whole strWbuff text to temp.txt in strFoldName. OpenMode.Output creates or
    ''' replaces the file, and OpenShare.LockWrite stops others from writing to it while it is open.
    ''' </summary>
    Public Sub Write_TempTextData()
        Dim intFileNo As Integer


        ' FreeFile supplies an unused file number for the FileOpen, Print and FileClose calls that
        ' follow.
        intFileNo = FreeFile()
        FileOpen(intFileNo, strFoldName & "temp.txt", OpenMode.Output, , OpenShare.LockWrite)
        ' The buffer is left as it is after saving.
        Print(intFileNo, strWbuff.ToString)
        FileClose(intFileNo)
    End Sub

End Module
