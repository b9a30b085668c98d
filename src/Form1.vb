Public Class Form1
    Public intUpDateMode As Integer = 0   '0:バージョン無視 1:バージョン対応（ライセンス確認）
End Class
