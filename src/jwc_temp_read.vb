''' <summary>
''' ホストが書き出したjwc_temp.txt（Shift_JIS）を読み込み、JwcTempDataに格納するクラス。
''' 要素の配列は添字1から入り、添字0は常に空。
''' </summary>
Public Class jwc_temp_read
    'ヘッダー
    Public Structure P_Header
        ''' <summary>
        ''' The constructor sizes this array 0 to 16 and the character arrays 0 to 10, so header
        ''' values sit from index 1.
        ''' </summary>
        Dim strHs() As String       'レイヤグループ0～Fの縮尺 (1～16)
        Dim strHcw() As String      '文字種1～10の幅
        Dim strHcd() As String      '文字種1～10の間隔
        Dim strDefGlay As String    '最初のレイヤグループ(16進1桁)
    End Structure
    '線
    Public Structure P_Sen
        Dim dblX1 As Double, dblY1 As Double
        Dim dblX2 As Double, dblY2 As Double
        Dim shtPenColor As String   '線色（Element_Data_Setが文字列で比較する）
        Dim shtType As String       '線種
        Dim strZukeiZokusei As String
    End Structure
    '円・円弧
    Public Structure P_Enko
        Dim dblX1 As Double, dblY1 As Double
        Dim dblHankei As Double
        Dim dblS_kaku As Double, dblE_kaku As Double
        Dim dblHenpei As Double
        Dim dblKatamuki As Double
        ''' <summary>
        ''' Set only when a ci line has fewer than seven values after the keyword.
        ''' </summary>
        Dim bytZenenFlag As Byte    '1:全円
        Dim shtPenColor As String
        Dim shtType As String
    End Structure
    '文字
    Public Structure P_Moji
        Dim dblX1 As Double, dblY1 As Double
        Dim dbl_LX As Double, dbl_LY As Double
        ''' <summary>
        ''' For ordinary text this holds the cn type; for dimension text the reader puts the line's
        ''' first token here instead.
        ''' </summary>
        Dim strType As String       '文字種
        Dim dblWide As Double, dblHight As Double, dblKankaku As Double
        Dim shtColor As Short
        Dim intKiten As Integer
        Dim strMojiZokusei As String
        Dim strString As String
    End Structure
    'ソリッド
    Public Structure P_Solid
        Dim strSolidType As String
        Dim intPenColor As Integer
        Dim dblX1 As Double, dblY1 As Double
        Dim dblX2 As Double, dblY2 As Double
        Dim dblX3 As Double, dblY3 As Double
        Dim dblX4 As Double, dblY4 As Double
    End Structure
    '点
    Public Structure P_Ten
        Dim dblX1 As Double, dblY1 As Double
        Dim shtPenColor As String
        Dim strZukeiZokusei As String
    End Structure
    '寸法
    Public Structure P_Sunpou
        ''' <summary>
        ''' One dimension pairs the line and the text read between msg and #.
        ''' </summary>
        Dim SudtSen As P_Sen
        Dim SudtMoji As P_Moji
    End Structure
    Public Structure JwcData
        Dim SudtHeader As P_Header
        Dim SudtSen() As P_Sen
        Dim SudtEnko() As P_Enko
        Dim SudtMoji() As P_Moji
        Dim SudtSolid() As P_Solid
        Dim Sudtten() As P_Ten
        Dim SudtSunpou() As P_Sunpou
    End Structure

    ''' <summary>
    ''' Replaced wholesale on each read, so callers must read it again after JwcTempRead.
    ''' </summary>
    Public JwcTempData As JwcData

    Public Sub New()
        With JwcTempData
            ReDim .SudtHeader.strHs(16), .SudtHeader.strHcw(10), .SudtHeader.strHcd(10)
            ' Kept as "0" when the file has no lg line.
            .SudtHeader.strDefGlay = "0"
            ' Each element array starts with slot 0 only, so the first element added lands at
            ' index 1.
            ReDim .SudtSen(0), .SudtEnko(0), .SudtMoji(0), .SudtSolid(0), .Sudtten(0), .SudtSunpou(0)
        End With
    End Sub

    'jwc_temp.txtを読み込む
    Public Sub JwcTempRead(ByVal strFile As String)
        ' The whole file is read at once; a missing or unreadable file throws to the caller, and
        ' Form1 catches it.
        Dim strLines() As String = IO.File.ReadAllLines(strFile, System.Text.Encoding.GetEncoding("shift_jis"))
        Dim strToken() As String
        Dim dbl(8) As Double
        ' Pen colour, line type and point colour carry over from line to line until a new lc, lt
        ' or pn changes them.
        Dim shtPenColor, shtType, shtTenColor As Short
        Dim intSolidColor As Integer
        Dim blnSolid, blnGlay As Boolean
        ' An attribute from a z line applies to the next line segment or point only and is then
        ' cleared.
        Dim strZokusei As String = ""
        ' Holds the cn and cc settings that are copied into every following text.
        Dim udtMoji As New P_Moji       '文字種・基点の状態
        Dim udtSunpou As New P_Sunpou
        Dim intSunpou As Integer    '1:msgの後 2:寸法線の後 3:寸法文字の後

        ' Starting from a fresh instance means a second read replaces the earlier elements instead
        ' of appending to them.
        JwcTempData = New jwc_temp_read().JwcTempData
        For Each strLine As String In strLines
            ' Only the part before the first double quote is split, so spaces inside text are
            ' kept; the filter removes empty tokens left by repeated spaces.
            strToken = Split(Trim(Split(strLine, """")(0)))
            strToken = Array.FindAll(strToken, Function(s) s <> "")
            If strToken.Length = 0 Then Continue For
            ' Missing tokens become 0. Example: "ci 10 20 250" gives dbl(1..3) = 10, 20, 250 and
            ' dbl(4..8) = 0.
            For i = 1 To 8
                dbl(i) = If(i <= UBound(strToken), Val(strToken(i)), 0)
            Next
            ' Any line containing a quote is text, whatever its first token.
            If InStr(strLine, """") > 0 Then
                '文字 <属性> x y dx dy "文字列
                Dim udtText As P_Moji = udtMoji
                udtText.dblX1 = dbl(1) : udtText.dblY1 = dbl(2)
                udtText.dbl_LX = dbl(3) : udtText.dbl_LY = dbl(4)
                ' The string runs from after the first quote to the end of the line, so a later
                ' quote stays in it.
                udtText.strString = Mid(strLine, InStr(strLine, """") + 1)
                ' In state 2 (right after the dimension line), the text becomes the dimension text
                ' and its first token is stored as strType, for example "cs".
                If intSunpou = 2 Then
                    udtText.strType = strToken(0)
                    udtSunpou.SudtMoji = udtText
                    intSunpou = 3
                Else
                    udtText.strMojiZokusei = strToken(0)
                    Add_Moji(JwcTempData, udtText)
                End If
            ElseIf IsNumeric(strToken(0)) Then
                '線 x1 y1 x2 y2
                Dim udtSen As P_Sen
                udtSen.dblX1 = Val(strToken(0)) : udtSen.dblY1 = dbl(1)
                udtSen.dblX2 = dbl(2) : udtSen.dblY2 = dbl(3)
                udtSen.shtPenColor = shtPenColor : udtSen.shtType = shtType
                udtSen.strZukeiZokusei = strZokusei
                strZokusei = ""
                ' After msg, the first segment becomes the dimension line rather than an ordinary
                ' line.
                If intSunpou = 1 Then
                    udtSunpou.SudtSen = udtSen
                    intSunpou = 2
                Else
                    Add_Sen(JwcTempData, udtSen)
                End If
            ElseIf blnSolid Or strToken(0) = "sl" Then
                'ソリッド
                Dim udtSolid As P_Solid
                udtSolid.strSolidType = strToken(0)
                ' The "sl" type name gets the number of point pairs. Example: "sl 0 0 100 0 100
                ' 100" has UBound 6, which gives "sl3".
                If strToken(0) = "sl" Then udtSolid.strSolidType = "sl" & UBound(strToken) \ 2
                udtSolid.intPenColor = intSolidColor
                udtSolid.dblX1 = dbl(1) : udtSolid.dblY1 = dbl(2)
                udtSolid.dblX2 = dbl(3) : udtSolid.dblY2 = dbl(4)
                udtSolid.dblX3 = dbl(5) : udtSolid.dblY3 = dbl(6)
                udtSolid.dblX4 = dbl(7) : udtSolid.dblY4 = dbl(8)
                Add_Solid(JwcTempData, udtSolid)
                ' Only the one line after "lc10 <colour>" is read as a solid.
                blnSolid = False
            Else
                Select Case strToken(0)
                    Case "hs", "hcw", "hcd"
                        ' strHeader refers to the header's own array, so the assignments below
                        ' fill the header directly.
                        Dim strHeader() As String = JwcTempData.SudtHeader.strHs
                        If strToken(0) = "hcw" Then strHeader = JwcTempData.SudtHeader.strHcw
                        If strToken(0) = "hcd" Then strHeader = JwcTempData.SudtHeader.strHcd
                        ' Math.Min drops values past the array's bound, for example a seventeenth
                        ' value after hs.
                        For i = 1 To Math.Min(UBound(strToken), UBound(strHeader))
                            strHeader(i) = strToken(i)
                        Next
                    Case "ci"
                        '円・円弧 x y r [開始角 終了角 扁平率 傾き]
                        Dim udtEnko As New P_Enko
                        udtEnko.dblX1 = dbl(1) : udtEnko.dblY1 = dbl(2) : udtEnko.dblHankei = dbl(3)
                        ' With at least seven values after ci the element is an arc; with fewer it
                        ' is a full circle with zero angles.
                        If UBound(strToken) >= 7 Then
                            udtEnko.dblS_kaku = dbl(4) : udtEnko.dblE_kaku = dbl(5)
                            udtEnko.dblHenpei = dbl(6) : udtEnko.dblKatamuki = dbl(7)
                        Else
                            udtEnko.bytZenenFlag = 1
                        End If
                        udtEnko.shtPenColor = shtPenColor : udtEnko.shtType = shtType
                        Add_Enko(JwcTempData, udtEnko)
                    Case "pt"
                        Dim udtTen As P_Ten
                        udtTen.dblX1 = dbl(1) : udtTen.dblY1 = dbl(2)
                        ' Points take the pn colour, not the lc pen colour.
                        udtTen.shtPenColor = shtTenColor
                        udtTen.strZukeiZokusei = strZokusei
                        strZokusei = ""
                        Add_Ten(JwcTempData, udtTen)
                    Case "msg"
                        udtSunpou = New P_Sunpou
                        intSunpou = 1
                    Case "#"
                        ' A dimension is stored only when both its line and its text arrived; #
                        ' always resets the state, so an incomplete dimension is dropped.
                        If intSunpou = 3 Then Add_Sunpou(JwcTempData, udtSunpou)
                        intSunpou = 0
                    Case Else
                        ' The part after the two-letter key, so "lc10" gives "10" and "lg2" gives
                        ' "2".
                        Dim strValue As String = Mid(strToken(0), 3)
                        Select Case Left(strToken(0), 2)
                            Case "lg"
                                ' Only the first lg in the file sets the default group; later ones
                                ' are ignored.
                                If Not blnGlay Then JwcTempData.SudtHeader.strDefGlay = strValue
                                blnGlay = True
                            Case "lc"
                                ' "lc10 5" sets solid colour 5 for the next line, while "lc10"
                                ' with no value is ordinary pen colour 10.
                                If strValue = "10" And UBound(strToken) >= 1 Then
                                    'ソリッド色 次の1行がソリッド
                                    intSolidColor = dbl(1)
                                    blnSolid = True
                                Else
                                    shtPenColor = Val(strValue)
                                End If
                            Case "lt"
                                shtType = Val(strValue)
                            Case "pn"
                                shtTenColor = Val(strValue)
                            Case "cn"
                                udtMoji.strType = strValue
                                ' Only "cn0" with at least four values sets an explicit width,
                                ' height, gap and colour; other cn lines change the type and keep
                                ' the earlier size values.
                                If strValue = "0" And UBound(strToken) >= 4 Then
                                    udtMoji.dblWide = dbl(1) : udtMoji.dblHight = dbl(2)
                                    udtMoji.dblKankaku = dbl(3) : udtMoji.shtColor = dbl(4)
                                End If
                            Case "cc"
                                udtMoji.intKiten = Val(strValue)
                            Case Else
                                ' Tokens starting with z are held as the pending attribute; any
                                ' other unknown keyword is ignored.
                                If Left(strToken(0), 1) = "z" Then strZokusei = strToken(0)
                        End Select
                End Select
            End If
        Next
    End Sub
End Class
