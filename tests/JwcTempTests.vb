Imports LANRIRIX.jwc_temp_read

''' <summary>
''' xUnit creates a new instance for each test, so the constructor's Reset gives every test an empty
''' buffer and freshly read data.
''' </summary>
Public Class JwcTempTests
    Public Sub New()
        Reset()
    End Sub

    <Fact>
    Public Sub Read_HeaderAndEveryElementKind()
        With CL.JwcTempData
            Assert.Equal("2", .SudtHeader.strHs(3))
            Assert.Equal("100", .SudtHeader.strHs(16))
            Assert.Equal("2", .SudtHeader.strHcw(1))
            Assert.Equal("0.25", .SudtHeader.strHcd(10))
            Assert.Equal("2", .SudtHeader.strDefGlay)
            Assert.Equal(2, UBound(.SudtSen))
            ' Slot 0 stays at the default value.
            Assert.Equal(New P_Sen, .SudtSen(0))
            Assert.Equal({1000.0, 0, 1000, 500}, {.SudtSen(2).dblX1, .SudtSen(2).dblY1, .SudtSen(2).dblX2, .SudtSen(2).dblY2})
            ' Colour and line type are compared as text because the fields are strings.
            Assert.Equal({"3", "2"}, {.SudtSen(2).shtPenColor, .SudtSen(2).shtType})
            Assert.Equal(2, UBound(.SudtEnko))
            Assert.Equal(1, .SudtEnko(1).bytZenenFlag)
            Assert.Equal(250.0, .SudtEnko(1).dblHankei)
            Assert.Equal("4", .SudtEnko(1).shtPenColor)
            Assert.Equal({0.0, 90, 1, 30, 0}, {.SudtEnko(2).dblS_kaku, .SudtEnko(2).dblE_kaku, .SudtEnko(2).dblHenpei, .SudtEnko(2).dblKatamuki, .SudtEnko(2).bytZenenFlag})
            Dim moji As P_Moji = .SudtMoji(1)
            ' The text carries the cn0 size values, the cc base point, its attribute token and the
            ' string after the quote.
            Assert.Equal("0 3 3 0.5 2 1 ch 柱 C1", String.Join(" ", moji.strType, moji.dblWide, moji.dblHight, moji.dblKankaku, moji.shtColor, moji.intKiten, moji.strMojiZokusei, moji.strString))
            Assert.Equal({10.0, 20, 1, 0}, {moji.dblX1, moji.dblY1, moji.dbl_LX, moji.dbl_LY})
            ' Three point pairs give "sl3", and the colour comes from the preceding lc10 line.
            Assert.Equal("sl3", .SudtSolid(1).strSolidType)
            Assert.Equal(5, .SudtSolid(1).intPenColor)
            Assert.Equal({100.0, 100}, {.SudtSolid(1).dblX3, .SudtSolid(1).dblY3})
            Assert.Equal("z3", .Sudtten(1).strZukeiZokusei)
            Assert.Equal("6", .Sudtten(1).shtPenColor)
            Assert.Equal(-100.0, .SudtSunpou(1).SudtSen.dblY2)
            ' The dimension text keeps its first token as its type, and its string keeps the
            ' comma.
            Assert.Equal("cs", .SudtSunpou(1).SudtMoji.strType)
            Assert.Equal("1,000", .SudtSunpou(1).SudtMoji.strString)
        End With
    End Sub

    <Fact>
    Public Sub ElementDataSet_WritesWhatWasReadSoItReadsBackTheSame()
        ' With no offset or rotation, the written buffer saved in Shift_JIS must read back element
        ' for element, which shows that writer and reader agree on the format.
        Element_Data_Set(CL, 0, 0, 0)
        Dim strFile As String = Path.GetTempFileName()
        File.WriteAllText(strFile, strWbuff.ToString(), Text.Encoding.GetEncoding("shift_jis"))
        Dim back As New LANRIRIX.jwc_temp_read
        back.JwcTempRead(strFile)
        File.Delete(strFile)
        Assert.Equal(CL.JwcTempData.SudtSen, back.JwcTempData.SudtSen)
        Assert.Equal(CL.JwcTempData.SudtEnko, back.JwcTempData.SudtEnko)
        Assert.Equal(CL.JwcTempData.SudtMoji, back.JwcTempData.SudtMoji)
        Assert.Equal(CL.JwcTempData.SudtSolid, back.JwcTempData.SudtSolid)
        Assert.Equal(CL.JwcTempData.Sudtten, back.JwcTempData.Sudtten)
        Assert.Equal(CL.JwcTempData.SudtSunpou, back.JwcTempData.SudtSunpou)
    End Sub

    <Fact>
    Public Sub ElementDataSet_PlacesAtPointWithOffsetRotationAndForcedLine()
        Element_Data_Set(CL, 100, 0, 90, 0, 10, 5, 7)
        Dim strLines() As String = Lines()
        Assert.Equal({"lt5", "lc7", "lt5"}, strLines.Take(3))
        '(0,0)-(1000,0)を(100,10)へ移動し、(100,0)を中心に90度回転
        Assert.Equal("90 0 90 1000", Tidy(strLines(3)))
    End Sub

    <Fact>
    Public Sub ElementDataSet_PointsWithoutLinesKeepTheirOwnAttribute()
        Dim strFile As String = Path.GetTempFileName()
        ' The z3 attribute comes out only before the first point, because the reader clears it
        ' after one use.
        File.WriteAllLines(strFile, {"pn2", "z3", "pt 1 2", "pt 3 4"})
        CL.JwcTempRead(strFile)
        File.Delete(strFile)
        Assert.Equal(0, UBound(CL.JwcTempData.SudtSen))
        Element_Data_Set(CL, 0, 0, 0)
        Assert.Equal({"lc2", "pn2", "z3", "pt 1 2", "pn2", "pt 3 4"}, Lines())
    End Sub

    <Fact>
    Public Sub ElementDataSet_RotatesSolidAngleWithoutChangingDataAndWritesColourAfterSolid()
        Dim strFile As String = Path.GetTempFileName()
        ' The solid's fifth value gains 90° as 1.570796 radians, (1,0) rotates to (0,1), and the
        ' point (1,2) to (-2,1); lc6 is written again after the solid.
        File.WriteAllLines(strFile, {"lc6", " 0 0 1 0", "lc10 5", "sc 0 0 5 1 0 360 100", "pn6", "pt 1 2"})
        CL.JwcTempRead(strFile)
        File.Delete(strFile)
        Element_Data_Set(CL, 0, 0, 90)
        Element_Data_Set(CL, 0, 0, 90)
        Dim strLines() As String = Lines().Select(AddressOf Tidy).ToArray()
        Assert.Equal({"lc6", "lt0", "0 0 0 1", "lc10 5", "sc 0 0 5 1 1.570796 360 100 0", "lc6", "pn6", "pt -2 1"}, strLines.Take(8))
        ' A second run gives identical lines, so writing does not change the stored data.
        Assert.Equal(strLines.Take(8), strLines.Skip(8))
    End Sub

    <Fact>
    Public Sub AddAndDelete_KeepOrderAndIndexZeroEmpty()
        Dim data As JwcData = New LANRIRIX.jwc_temp_read().JwcTempData
        For i = 1 To 4
            Add_Sen(data, New P_Sen With {.dblX1 = i})
            Add_Ten(data, New P_Ten With {.dblX1 = i})
        Next
        ' Removing index 2 moves the later elements down by one.
        Del_Sen(data, 2)
        Assert.Equal({0.0, 1, 3, 4}, data.SudtSen.Select(Function(s) s.dblX1))
        '添字がUBound以上なら最後だけ削る
        Del_Dot(data, 9)
        Assert.Equal({0.0, 1, 2, 3}, data.Sudtten.Select(Function(s) s.dblX1))
        Add_Moji(data, New P_Moji With {.strString = "A"})
        ' Deleting the only element leaves slot 0 alone.
        Del_Moji(data, 1)
        Assert.Equal(0, UBound(data.SudtMoji))
    End Sub

    <Fact>
    Public Sub WriteTempText_WritesBufferToTempTxtInToolFolder()
        ' The separator is added because Write_TempTextData appends "temp.txt" directly.
        strFoldName = Path.GetTempPath()
        If Not strFoldName.EndsWith(Path.DirectorySeparatorChar) Then strFoldName &= Path.DirectorySeparatorChar
        ' The earlier content must be fully replaced.
        File.WriteAllText(strFoldName & "temp.txt", "old old old old")
        ' Layer 10 is written as "lya", and the second WriteLay(10) after lg3 adds no line.
        WriteLay(10)
        WriteGLay(3)
        WriteLay(10)
        Write_TempTextData()
        Assert.Equal("lya" & vbCrLf & "lg3" & vbCrLf, File.ReadAllText(strFoldName & "temp.txt"))
        File.Delete(strFoldName & "temp.txt")
    End Sub
End Class
