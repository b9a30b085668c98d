''' <summary>
''' Estimates the drawn length of a string from its Shift_JIS byte count, using a single function
''' with no shared state.
''' </summary>
Module Moji_Wide_Module
    ''' <summary>
    ''' ホストが配置する文字列の長さ。全角文字は文字幅、半角文字はその半分、文字間に間隔を加える。
    ''' </summary>
    Function Moji_Wide(ByVal strText As String, ByVal dblWide As Double, ByVal dblKankaku As Double) As Double
        Dim intLen As Integer = Len(strText)
        ' Empty text returns 0 instead of a negative gap term. Example: "ab漢" has 4 bytes, so
        ' width 3 and gap 0.5 give 4×3/2 + 2×0.5 = 7.
        If intLen = 0 Then Return 0
        'Shift_JISのバイト数で全角(2)・半角(1)を数える
        Return System.Text.Encoding.GetEncoding("shift_jis").GetByteCount(strText) * dblWide / 2 + (intLen - 1) * dblKankaku
    End Function
End Module
