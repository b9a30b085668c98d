'JWWの寸法設定をレジストリから読むクラス
Public Class GetJwwRegistSunpo
    Public Structure SunpoState
        Dim intMOJINO As Integer        '寸法文字の文字種(1～10)
        Dim intShowComma As Integer     '1:3桁区切り
    End Structure
    Public JwwSunpoState As SunpoState

    'レジストリから読み込み、無い場合は文字種1・区切り無し
    Public Sub New()
        Dim regKey As Microsoft.Win32.RegistryKey
        ' The defaults are set before the key is opened, so a missing key leaves character type 1
        ' and no separators.
        JwwSunpoState.intMOJINO = 1
        JwwSunpoState.intShowComma = 0
        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Jwtool\Sunpo", False)
        If regKey Is Nothing Then Exit Sub
        ' The GetValue defaults cover missing value names, and Val turns a non-numeric value into
        ' 0.
        JwwSunpoState.intMOJINO = Val(regKey.GetValue("MOJINO", 1))
        JwwSunpoState.intShowComma = Val(regKey.GetValue("ShowComma", 0))
        regKey.Close()
    End Sub
End Class
