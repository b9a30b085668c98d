'RC梁断面（Stb.Stb_Open_Beamが読み込む）
Module RC_Beam_Array
    Public Structure RC_Beam
        Dim strName As String               '階＋梁名称
        Dim strPosition As String           '位置（端部_1・中央・端部_2・全断面）
        Dim strFundation As String          '基礎梁（TRUE・FALSE）
        Dim strStrength_concrete As String  'コンクリート強度
        Dim strSyukin_Kind As String        '主筋強度
        Dim strStirrup_Kind As String       'スターラップ強度
        Dim strHara_Kind As String          '腹筋強度
        Dim strHabatome_Kind As String      '幅止め筋強度
        Dim intUR_Diameter As Integer       '上端筋径
        Dim intUR_Sub_Diameter As Integer   '上端2段筋径
        Dim intUR_Sub3_Diameter As Integer  '上端3段筋径
        Dim intBR_Diameter As Integer       '下端筋径
        Dim intBR_Sub_Diameter As Integer   '下端2段筋径
        Dim intBR_Sub3_Diameter As Integer  '下端3段筋径
        Dim intUR_Number As Integer         '上端筋本数
        Dim intUR_Sub_Number As Integer     '上端2段筋本数
        Dim intUR_Sub3_Number As Integer    '上端3段筋本数
        Dim intBR_Number As Integer         '下端筋本数
        Dim intBR_Sub_Number As Integer     '下端2段筋本数
        Dim intBR_Sub3_Number As Integer    '下端3段筋本数
        Dim intStirrup_Diameter As Integer  'スターラップ径
        Dim intStirrup_Pitch As Integer     'スターラップピッチ
        Dim intSub_Stirrup_Number As Integer '中子スターラップ本数
        Dim intWeb_Diameter As Integer      '腹筋径
        Dim intWeb As Integer               '腹筋段数
        Dim intBar_spacing_Diameter As Integer '幅止め筋径
        Dim intBar_spacing_Pitch As Integer '幅止め筋ピッチ
        Dim dblWide As Double               '幅
        Dim dblHight As Double              '成
        Dim dblKaburi_L As Double           'かぶり厚 左
        Dim dblKaburi_R As Double           'かぶり厚 右
        Dim dblKaburi_Top As Double         'かぶり厚 上
        Dim dblKaburi_Botom As Double       'かぶり厚 下
    End Structure
End Module
