'後のための予備：JWWの色設定を読むクラス（Working_Array.JwwColor）
Public Class GetJwwRegistColor
End Class
