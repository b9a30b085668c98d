'RC柱断面（Stb.Stb_Open_Columnが読み込む）
Module RC_Column_array
    Public Structure RC_Column
        Dim strName As String               '階＋柱名称
        Dim strStrength_concrete As String  'コンクリート強度
        Dim strSyukin_Kind As String        '主筋強度
        Dim strHoop_Kind As String          'フープ強度
        Dim strSubHoop_Kind As String       '間隔筋強度
        Dim intDiameter_X As Integer        '主筋径 X方向
        Dim intDiameter_Y As Integer        '主筋径 Y方向
        Dim intDiameter_X_Second As Integer '2段筋径 X方向
        Dim intDiameter_Y_Second As Integer '2段筋径 Y方向
        Dim intHoop_Diameter As Integer     'フープ径
        Dim intHoop_Pitch As Integer        'フープピッチ
        Dim intX_Number As Integer          '主筋本数 X方向
        Dim intY_Number As Integer          '主筋本数 Y方向
        Dim intNakago_Number_x As Integer   '中子本数 X方向
        Dim intNakago_Number_y As Integer   '中子本数 Y方向
        Dim dblWide_x As Double             '幅 X方向
        Dim dblWide_y As Double             '幅 Y方向
        Dim dblKaburi_L As Double           'かぶり厚 左
        Dim dblKaburi_R As Double           'かぶり厚 右
        Dim dblKaburi_Top As Double         'かぶり厚 上
        Dim dblKaburi_Botom As Double       'かぶり厚 下
    End Structure
End Module
