''' <summary>
''' Checks the STB readers, which fill the shared StbColumn and StbBeam arrays from file sections,
''' and the drawing handler that writes those records to temp.txt. Each test starts from state
''' cleared by Reset. Answer supplies the file path, or a Cancel or OK reply, before each open call.
''' The open calls are checked through their return codes and the arrays they fill. The last test
''' depends on both arrays being filled first, because the handler draws every record found there.
''' </summary>
Public Class StbTests
    Public Sub New()
        Reset()
    End Sub

    <Fact>
    Public Sub OpenColumn_ReadsEveryRcColumnSection()
        Answer(DataFile("sample.stb"))
        Assert.Equal(0, Stb_Open_Column())
        ' Records start at index 1, so an upper bound of 2 means exactly two column sections were
        ' read.
        Assert.Equal(2, UBound(StbColumn))
        With StbColumn(1)
            Assert.Equal({"1C1", "Fc24", "SD345", "SD295", "SD295"}, {.strName, .strStrength_concrete, .strSyukin_Kind, .strHoop_Kind, .strSubHoop_Kind})
            Assert.Equal({25, 25, 13, 4, 5, 100, 2, 1}, {.intDiameter_X, .intDiameter_Y, .intHoop_Diameter, .intX_Number, .intY_Number, .intHoop_Pitch, .intNakago_Number_x, .intNakago_Number_y})
            Assert.Equal({600.0, 700, 40, 45, 50, 55}, {.dblWide_x, .dblWide_y, .dblKaburi_L, .dblKaburi_R, .dblKaburi_Top, .dblKaburi_Botom})
        End With
        Assert.Equal("2C2", StbColumn(2).strName)
        ' A successful open also records the chosen path in strAttachiFileName.
        Assert.Equal(DataFile("sample.stb"), strAttachiFileName)
    End Sub

    <Fact>
    Public Sub OpenColumn_CancelGivesTwoAndUnreadableValueGivesOne()
        Answer("Cancel")
        Assert.Equal(2, Stb_Open_Column())
        Dim strFile As String = Path.GetTempFileName()
        ' The only tag gives D_reinforcement_main as "D" with no number after it, which makes the
        ' read return 1.
        File.WriteAllLines(strFile, {"<StbSecColumn_RC id=""9"" name=""C9"" D_reinforcement_main=""D"">"})
        Answer(strFile, "OK")
        Assert.Equal(1, Stb_Open_Column())
        File.Delete(strFile)
        ' After the failed read the array still reaches index 1, so one record is left in place.
        Assert.Equal(1, UBound(StbColumn))
    End Sub

    <Fact>
    Public Sub OpenBeam_StartCenterEndSameAndNoMainBarSections()
        Dim strFile As String = Path.GetTempFileName()
        ' Joining the two files' text lets a single open see both the normal beams and the section
        ' that has no main bars.
        File.WriteAllText(strFile, File.ReadAllText(DataFile("sample.stb")) & File.ReadAllText(DataFile("beam_no_main_bar.stb")))
        Answer(strFile)
        Assert.Equal(3, Stb_Open_Beam())
        File.Delete(strFile)
        '梁G1は端部・中央・端部の3件、FG1は全断面の1件、主筋径の無いB1は残らない
        Assert.Equal(4, UBound(StbBeam))
        ' The two end pieces share the 450×800 size and 5 top bars, while the centre piece is
        ' 400×700 with 3.
        Assert.Equal({"2G1 端部_1 450 800 5 2 3", "2G1 中央 400 700 3 0 4", "2G1 端部_2 450 800 5 0 3", "1FG1 全断面 300 600 3 0 3"},
                     StbBeam.Skip(1).Select(Function(b) String.Join(" ", b.strName, b.strPosition, b.dblWide, b.dblHight, b.intUR_Number, b.intUR_Sub_Number, b.intBR_Number)))
        With StbBeam(1)
            Assert.Equal({25, 25, 13, 10, 2, 100, 1}, {.intUR_Diameter, .intBR_Diameter, .intStirrup_Diameter, .intWeb_Diameter, .intSub_Stirrup_Number, .intStirrup_Pitch, .intWeb})
            'かぶり厚は最小30
            Assert.Equal({40.0, 40, 30, 40}, {.dblKaburi_L, .dblKaburi_R, .dblKaburi_Top, .dblKaburi_Botom})
        End With
        '基礎梁は最小40、腹筋3は2段
        Assert.Equal({40.0, 50, 40, 60}, {StbBeam(4).dblKaburi_L, StbBeam(4).dblKaburi_R, StbBeam(4).dblKaburi_Top, StbBeam(4).dblKaburi_Botom})
        Assert.Equal(2, StbBeam(4).intWeb)
    End Sub

    <Fact>
    Public Sub Sakuzu_WritesEveryRecordSideBySideToTempTxt()
        Answer(DataFile("sample.stb"))
        Stb_Open_Column()
        Answer(DataFile("sample.stb"))
        Stb_Open_Beam()
        ' The folder path is built to end in exactly one separator, because the handler joins
        ' "temp.txt" straight onto it.
        strFoldName = Path.GetTempPath().TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim frm As New Form1
        Handler(frm, "Button3_Click")
        Dim strLines() As String = File.ReadAllLines(strFoldName & "temp.txt")
        File.Delete(strFoldName & "temp.txt")
        '柱1C1 600×700の外形・名称・幅寸法、次の柱は600＋500の位置から
        Assert.Equal({"0 0 600 0", "600 0 600 700", "600 700 0 700", "0 700 0 0"}, strLines.Skip(2).Take(4))
        Assert.Contains("ch 0 -300 4 0 ""1C1", strLines)
        Assert.Contains("0 1000 600 1000", strLines)
        Assert.Contains(strLines, Function(s) s.StartsWith("cs ") And s.EndsWith("""600"))
        Assert.Contains("1100 0 1600 0", strLines)
        Assert.Contains(strLines, Function(s) s.EndsWith("""1FG1 全断面"))
        ' Two columns plus four beam records give six records, and the file has one "msg" line for
        ' each.
        Assert.Equal(6, strLines.Count(Function(s) s = "msg"))
        ' The click handler is expected to close and dispose the form once the file is written.
        Assert.True(frm.IsDisposed)
    End Sub
End Class
