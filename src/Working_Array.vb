Module Working_Array
    ''' <summary>
    ''' Module fields are shared project-wide, so text appended to either builder stays until some
    ''' caller clears it.
    ''' </summary>
    Public strWbuff As New System.Text.StringBuilder
    Public strWbuffSolid As New System.Text.StringBuilder
    ''' <summary>
    ''' An upper bound of 1 gives two elements, at indexes 0 and 1.
    ''' </summary>
    Public udtdblPoints(1) As Double
    ''' <summary>
    ''' Starts at 99, where the next three numbers start at the Integer default of 0.
    ''' </summary>
    Public udtGlayNo As Integer = 99
    Public udtLayNo As Integer = 99
    Public udtColorNo As Integer
    Public udtLineNo As Integer
    Public udtDotNo As Integer
    Public udtCnName As Integer

    Public BackColorType As Color
    ''' <summary>
    ''' An upper bound of 10 gives eleven entries, indexes 0 through 10.
    ''' </summary>
    Public ColorType(10) As Color
    Public blnCheckState As Boolean
    Public strFileName As String = "jwc_temp.txt"
    Public CL As New jwc_temp_read
    Public strFoldName As String

    '後のための予備
    Public JwwColor As New GetJwwRegistColor '実際に呼び出すJWW_COLORクラス
    Public JwwSunpo As New GetJwwRegistSunpo
    Public udtSunpoColorNo As Integer
    Public udtSnupoTenColorNo As Integer
    Public udtSunpoLineNo As Integer
    Public udtSunpoColorHikidashiNo As Integer
    Public udtSunpoCnName As Integer
    Public udtDotColor As Integer
    Public dblSunpoH As Double

End Module
