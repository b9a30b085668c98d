Option Explicit On

Imports System.ComponentModel
Imports System.Text
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Management


''' <summary>
''' Gates the application behind a machine-bound license: at load it reads a stored license from the
''' current user's registry, decrypts it and checks it against this PC, the Windows user, the C:
''' volume serial, the license period and the application name. If no valid license exists, the user
''' fills in their details and gets an encrypted request code, optionally opened in the default mail
''' program. The code that comes back is pasted into TextBox2, where its first five characters act
''' as the decryption password and the rest as the ciphertext, and both are written to the registry
''' when they verify. The outcome is reported to the caller through intActivationState, while shared
''' fields such as udtstrPassword and the strString builder carry state between handlers, so the
''' password must be set before ActivationSet runs.
''' </summary>
Public Class ActivationForm
    '起動方法取得
    Public Function GetCommand() As Integer
        ' The first command-line argument selects the start mode. Val turns non-numeric text into
        ' 0, so "abc" is accepted while "12" sets intActivationState to 1 and returns 1.
        Dim strArgs() As String '引数
        Try '引数が無かったら？
            strArgs = System.Environment.GetCommandLineArgs()
            ' A missing argument throws IndexOutOfRangeException here, which shows the error and
            ' exits the application.
            intComadState = Val(strArgs(1))
            Select Case intComadState
                ' Values 0 to 10 fall through to the end of the function, which then returns the
                ' Integer default of 0.
                Case 0 To 10
                Case Else
                    intActivationState = 1
                    Return 1
            End Select
        Catch ex As System.IndexOutOfRangeException
            MsgBox("不正な起動方法です。" & vbCrLf & vbCrLf & "直接起動したか、BATファイルが改変されていますので、終了します。", MsgBoxStyle.Critical, Form1.Text)
            Application.Exit()
        End Try
    End Function
    'フォームロード
    Private Sub Activation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        udtstrAppName = Form1.Text
        ' Only the first space-separated word of the caption is used as the registry and license
        ' name, so a caption of "Tool 2.1" gives "Tool".
        strArray = Split(udtstrAppName, " ")
        sbAppName = strArray(0)

        intUpDateMode = Form1.intUpDateMode
        If StartUp(sbAppName, intUpDateMode) Then
            ' 884 signals to the caller that a stored license verified at startup.
            intActivationState = 884
            Me.Close()
        Else
            If MessageBox.Show(Me, "このアプリケーションは、認証されていません。" & vbCrLf & "認証手続き（有料）をしますか？。", _
            Form1.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' The form stays open so the user can request and enter a license. Declining sets
                ' 2 and closes the form.
                intActivationState = 1
            Else
                intActivationState = 2
                Me.Close()
            End If
        End If
    End Sub

    '入力確認
    Private Function InputCheck() As Boolean
        ' Each required box is checked in turn, and focus goes to the first empty one.
        If TextBox3.Text = "" Then
            TextBox3.Focus()
            Return False
        End If
        If TextBox4.Text = "" Then
            TextBox4.Focus()
            Return False
        End If
        If TextBox5.Text = "" Then
            TextBox5.Focus()
            Return False
        End If
        Return True
    End Function
    '認証依頼コードの発行
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If InputCheck() = False Then Exit Sub
        TextBox1.Text = ""
        ' strString is a shared field, so it is cleared to stop a second click from appending onto
        ' the previous request.
        strString.Clear()
        Button3.Enabled = False
        'PCのシステム情報を取得
        GetSystemIformation()

        '---------------------
        ' コンピュータ名,Windows ログオン名,ハードディスクのシリアル番号,ユーザー情報：苗字,名前,電話番号,FAX番号,E-mail
        ',アプリケーション名
        strString.Append("///")
        strString.Append(VolumeSerialNumber)
        strString.Append("///")
        strString.Append(TextBox3.Text)
        strString.Append("///")
        strString.Append(TextBox4.Text)
        strString.Append("///")
        strString.Append(TextBox5.Text)
        strString.Append("///")
        ' An empty optional field is replaced with "-" in both the request and the box itself.
        If TextBox6.Text = "" Then TextBox6.Text = "-"
        strString.Append(TextBox6.Text)
        strString.Append("///")
        strString.Append(TextBox7.Text)
        strString.Append("///")
        strString.Append(udtstrAppName)
        '----------------
        If MsgBox("この情報は次のライセンスコード（有料）の入力内容と同じでなければ認証されません。" & vbCrLf & vbCrLf & _
                  "正確にメモを取るなど記録してください。" & vbCrLf & vbCrLf & "この内容で認証依頼コードを作成して宜しいか？。", MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes Then
            ' The request is encrypted with the fixed udtstrPassword_2, not with the per-license
            ' password used for decryption.
            TextBox1.Text = EncryptString(strString.ToString, udtstrPassword_2)
            If MessageBox.Show(Me, "メールソフトを起動しますか？。", _
                               Form1.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ActionSendMail()
            End If
        End If
        Button3.Enabled = True
    End Sub
    'WINDOWSメールソフトを起動する
    Private Sub ActionSendMail()
        Dim sendMailStr As String
        ' Subject and body are URL-encoded as Shift_JIS bytes before they are placed in the mailto
        ' link.
        Dim encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
        Dim to_email As String = "author@mail.example"      '送信先E-mailアドレス
        Dim strTitle As String = "認証依頼コード送付"         'メール件名
        'メールタイトルの設定
        strTitle = System.Web.HttpUtility.UrlEncode(strTitle, encoding)
        'メール本文の設定
        sendMailStr = TextBox1.Text & vbCrLf & "依頼者" & vbCrLf + "氏名　:" & vbCrLf + "e-mail:"
        sendMailStr = System.Web.HttpUtility.UrlEncode(sendMailStr, encoding)
        ' Starting a mailto URL hands the message to whatever program is registered for mailto,
        ' which fills in the recipient, subject and body.
        System.Diagnostics.Process.Start(String.Format("mailto:{0}?subject={1}&body={2}", to_email, strTitle, sendMailStr))
    End Sub
    'PCのシステム情報を取得
    Private Sub GetSystemIformation()
        strString.Append(SystemInformation.ComputerName)
        strString.Append("///")
        strString.Append(SystemInformation.UserName)
    End Sub
    'ネットワークサーバーから取得NIC
    ' IPAddress
    ' IPSubnet
    Private Sub EnumNetworkAdapters()
        Dim searcher As New ManagementObjectSearcher( _
            "SELECT * FROM Win32_NetworkAdapterConfiguration " _
            & "WHERE MACAddress is not null")
        Dim objects As ManagementObjectCollection = searcher.Get()
        For Each obj As ManagementObject In objects
            If CBool(obj("IPEnabled")) Then
                Dim address As String
                For Each address In CType(obj("IPAddress"), String())
                Next
                Dim subnet As String
                For Each subnet In CType(obj("IPSubnet"), String())
                Next
            End If
        Next obj
    End Sub
    'PCのハードディスクのシリアル番号を取得
    Public Function VolumeSerialNumber() As String
        ' Reads the C: drive through WMI. If no VolumeSerialNumber property is found, the function
        ' returns Nothing.
        Dim objVolume As New ManagementObject( _
           "Win32_LogicalDisk.DeviceID=""" & "C:" & """")
        For Each objProperty As PropertyData In objVolume.Properties
            If objProperty.Name = "VolumeSerialNumber" _
            Then Return objProperty.Value.ToString
        Next
        Return Nothing
    End Function
    'Rijndaelマネージを文字列暗号化
    Public Shared Function EncryptString(ByVal sourceString As String, ByVal password As String) As String
        Dim rijndael As RijndaelManaged = New RijndaelManaged()
        Dim key As Byte()
        Dim iv As Byte()
        ' パスワードからキーと初期化ベクタを作成する
        GenerateKeyFromPassword(password, rijndael.KeySize, key, rijndael.BlockSize, iv)
        rijndael.Key = key
        rijndael.IV = iv
        ' 暗号化する文字列をバイト型配列に変換する
        Dim strBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(sourceString)
        ' 文字列を暗号化する
        Dim encryptor As ICryptoTransform = rijndael.CreateEncryptor()
        ' RijndaelManaged uses CBC mode with PKCS7 padding by default, so the output is padded to
        ' whole 16-byte blocks before Base64 encoding.
        Dim encBytes As Byte() = encryptor.TransformFinalBlock(strBytes, 0, strBytes.Length)
        encryptor.Dispose()
        ' 暗号化されたデータをBase64形式でエンコードする
        Return Convert.ToBase64String(encBytes)
    End Function
    'Rijndaelマネージを文字列復号化
    Public Shared Function DecryptString(ByVal sourceString As String, ByVal password As String) As String
        Dim rijndael As RijndaelManaged = New RijndaelManaged()
        Dim key As Byte()
        Dim iv As Byte()
        ' パスワードからキーと初期化ベクタを作成する
        GenerateKeyFromPassword(password, rijndael.KeySize, key, rijndael.BlockSize, iv)
        rijndael.Key = key
        rijndael.IV = iv
        ' 復号化する文字列をバイト型配列に変換する
        Try
            ' Bad Base64 or a wrong password lands in the empty Catch blocks, so the function
            ' returns Nothing. ActivationSet then rejects that result because it does not split
            ' into 11 fields.
            Dim decBytes As Byte() = Convert.FromBase64String(sourceString)
            ' 文字列を復号化する
            Dim decryptor As ICryptoTransform = rijndael.CreateDecryptor()
            Dim strBytes As Byte() = decryptor.TransformFinalBlock(decBytes, 0, decBytes.Length)
            decryptor.Dispose()
            ' 復号化されたデータを文字列にする
            Return System.Text.Encoding.UTF8.GetString(strBytes)
        Catch ex As System.FormatException
        Catch ex2 As CryptographicException
        End Try
    End Function
    'Rijndaelマネージのキーを生成する
    Private Shared Sub GenerateKeyFromPassword(ByVal password As String, _
                                               ByVal keySize As Integer, _
                                               ByRef key As Byte(), _
                                               ByVal blockSize As Integer, _
                                               ByRef iv As Byte())
        ' The salt and the iteration count are fixed. Changing either changes every derived key,
        ' so existing request and license codes would no longer decrypt.
        Dim salt As Byte() = System.Text.Encoding.UTF8.GetBytes("strTarget-http://author.example/")
        ' パスワードからキーを生成する
        Dim deriveBytes As Rfc2898DeriveBytes = New Rfc2898DeriveBytes(password, salt)
        deriveBytes.IterationCount = 1000
        ' With RijndaelManaged's default sizes of 256 and 128 bits, this takes 32 key bytes and
        ' then the next 16 bytes from the same stream for the IV.
        key = deriveBytes.GetBytes(keySize \ 8)
        iv = deriveBytes.GetBytes(blockSize \ 8)
    End Sub
    '閉じる
    Private Sub Button1_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles Button1.Click
        Me.Hide()
        Me.Close()
    End Sub
    '受付テキスト確認
    Private Sub TextBox3_Validating(ByVal sender As Object, _
                           ByVal e As CancelEventArgs) _
                           Handles TextBox3.Validating, TextBox4.Validating, _
                                     TextBox5.Validating, _
                                     TextBox7.Validating


        Select Case (CType(sender, Windows.Forms.TextBox).Name)
            '必須　空チェック
            Case "TextBox3", "TextBox4"
                ' Setting Cancel keeps focus in the empty box and beeps.
                If (CType(sender, Windows.Forms.TextBox).Text = "") Then
                    e.Cancel = True
                    Beep()
                End If
            Case "TextBox5"
                ' Requires a hyphenated number that starts with 0, with two groups of 1 to 4
                ' digits and a final group of 4, as in 03-1234-5678.
                If Not System.Text.RegularExpressions.Regex.IsMatch( _
                        TextBox5.Text, _
                        "^0\d{1,4}-\d{1,4}-\d{4}$") Then
                    e.Cancel = True
                    Beep()
                End If
            Case "TextBox7"
                If (CType(sender, Windows.Forms.TextBox).Text = "") Then
                    e.Cancel = True
                    Beep()
                End If
                ' This runs even when the empty check has already cancelled, and requires
                ' text@domain ending in a 2 to 4 letter suffix, ignoring case.
                If Not System.Text.RegularExpressions.Regex.IsMatch( _
                        TextBox7.Text, _
                        "^[A-Z0-9._%+-]+@[A-Z0-9.-]+\.[A-Z]{2,4}$", _
                        System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                    e.Cancel = True
                    Beep()
                End If
        End Select
    End Sub
    'レジストリから読み込み
    Public Function RegistryRead(ByVal strAppName As String, ByVal strSubkey As String) As String
        Dim regKey As RegistryKey
        Dim subKey As String
        ' The key is opened read-only under HKEY_CURRENT_USER. A missing key yields Nothing, which
        ' StartUp treats as not activated.
        regKey = Registry.CurrentUser.OpenSubKey(strRegistryFold & strAppName, False)
        If regKey Is Nothing Then
            Return Nothing
        Else
            subKey = CStr(regKey.GetValue(strSubkey))
            regKey.Close()
            Return subKey
        End If
    End Function
    'レジストリへ書き込み
    Public Function RegistryWite(ByVal strAppName As String, ByVal StringValue As String)
        Dim regKey As RegistryKey
        regKey = Registry.CurrentUser.CreateSubKey(strRegistryFold & strAppName)
        ' CODE holds the Base64 license and ID holds the five-character password, and StartUp
        ' reads both back on the next launch.
        regKey.SetValue("CODE", StringValue)
        regKey.SetValue("ID", udtstrPassword)
        regKey.Close()
    End Function
    'レジストリ削除
    Public Function RegistryDelete(ByVal strAppName As String)
        ' The subkey tree is deleted only when intActivationState is 0, and any error during the
        ' delete is ignored.
        If intActivationState = 0 Then
            Try
                Registry.CurrentUser.DeleteSubKeyTree(strRegistryFold & strAppName)
            Catch ex As ArgumentException
            Catch ex2 As Exception
            End Try
        Else
        End If
    End Function
    '認証処理
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Button2.Enabled = False
        ' Entry format is a password prefix followed by the ciphertext. For "ABCDExyz", "ABCDE"
        ' becomes udtstrPassword and "xyz" is decrypted. Mode 0 ignores version differences in the
        ' name check.
        udtstrPassword = Microsoft.VisualBasic.Left(TextBox2.Text, 5)
        If Not ActivationSet(Mid(TextBox2.Text, 6), sbAppName, 0) Then
            MsgBox("登録情報が異なります。再度登録情報を入れ直すか、作者からの認証コードが必要です。", MsgBoxStyle.Critical, Form1.Text)
            ' Clearing the box also fires TextChanged, which disables the button.
            TextBox2.Text = ""
            Button2.Enabled = False
        Else
            'ライセンス情報が一致した
            'レジストリに登録
            RegistryWite(sbAppName, Mid(TextBox2.Text, 6))
            MsgBox("正常に認証出来ました。" & vbCrLf & vbCrLf & "アプリケーションを再起動してください。", MsgBoxStyle.Information, Form1.Text)
            Button2.Enabled = True
        End If
    End Sub
    '起動認証検証
    Public Function StartUp(ByVal strAppName As String, ByVal strVerUpMode As String) As Boolean
        Dim strString As String
        ' Nothing compares equal to "" in VB, so a missing key or value counts as not activated.
        strString = RegistryRead(strAppName, "CODE")
        udtstrPassword = RegistryRead(strAppName, "ID")
        '未認証？
        If strString = "" Then
            Return False
        Else
            'レジストリ情報有り
            Return ActivationSet(strString, strAppName, strVerUpMode)
        End If
    End Function
    '認証処理
    Private Function ActivationSet(ByVal strString As String, ByVal strAppName As String, ByVal strVerUpMode As String) As Boolean
        Dim intPeriod As Integer
        Dim dtStartDate As Date
        Dim dtConstStartDate As Date
        ' Filled from the decrypted license, which lists its fields in reverse of the request,
        ' followed by a start date and a period in days.
        Dim strBroadcast() As String
        '期間設定比較作成
        dtConstStartDate = Date.Today
        '----------------
        strString = DecryptString(strString, udtstrPassword)
        'レジストリの内容を分解
        '[0]アプリケーション名,[1]メールアドレス,
        '[2]FAX番号,[3]電話番号,[4]名前,[5]苗字,[6]ハードディスク番号,[7]Windowsログオン名,[8]コンピュータ名,[9]日付,[10]動作期間
        strBroadcast = Split(strString, "///")
        'レジストリの内容による認証分岐
        If UBound(strBroadcast) <> 10 Then
            Return False
        Else
            '動作期間をチェック
            intPeriod = Val(strBroadcast(10))
            ' A period of 0 skips both date checks, giving an unlimited license.
            Select Case intPeriod
                Case Is <> 0
                    dtStartDate = Date.Parse(strBroadcast(9))
                    ' A start date later than today is rejected.
                    If dtConstStartDate < dtStartDate Then
                        MsgBox("不正な日付を設定していますので認証できません。", MsgBoxStyle.Critical, Form1.Text)
                        Return False
                    End If
                    ' With period 30, the license passes up to and including 30 days after the
                    ' start date and fails from day 31.
                    If dtStartDate.AddDays(Val(strBroadcast(10))) < dtConstStartDate Then
                        MsgBox("ライセンス期間を過ぎていますので認証できません。", MsgBoxStyle.Critical, Form1.Text)
                        Return False
                    End If
            End Select
        End If
        'コンピュータ名をチェック
        If SystemInformation.ComputerName <> strBroadcast(8) Then
            Return False
        Else
            'Windows ログオン名をチェック
            If SystemInformation.UserName <> strBroadcast(7) Then
                Return False
            Else
                'PCシリアル番号をチェック
                If VolumeSerialNumber() <> strBroadcast(6) Then
                    Return False
                End If
                '--------------
                ' メールアドレス，FAX番号，電話番号,名前,苗字,
                'バージョン制限によるアプリケーション名チェック
                '　strVerUpMode = 0 バージョン無視、１：対応
                Dim strBroadcast_2() As String
                ' The decoded user details are shown in the read-only display boxes.
                TextBox12.Text = strBroadcast(5)
                TextBox11.Text = strBroadcast(4)
                TextBox10.Text = strBroadcast(3)
                TextBox9.Text = strBroadcast(2)
                TextBox8.Text = strBroadcast(1)
                Select Case strVerUpMode
                    Case 0
                        ' Mode 0 checks that the license name's first word occurs in strAppName,
                        ' so a license for "Tool 1.0" passes for "Tool".
                        strBroadcast_2 = Split(strBroadcast(0), " ")
                        If InStr(strAppName, strBroadcast_2(0)) = 0 Then
                            Return False
                        End If
                    Case 1
                        ' Mode 1 needs an exact match, so "Tool" fails against a stored "Tool
                        ' 1.0". Any other mode skips the name check.
                        If strAppName <> strBroadcast(0) Then
                            Return False
                        End If
                End Select

                '--------------
                Return True
            End If
        End If
    End Function
    'ツールチップ再表示
    Private Sub ActivationForm_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        ' Toggling Active resets the tooltip so it can appear again after the pointer returns.
        ToolTip1.Active = False
        ToolTip1.Active = True
    End Sub
    '認証ボタン制御
    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        If TextBox2.Text = "" Then
            Button2.Enabled = False
        Else
            Button2.Enabled = True
        End If
    End Sub

    '認証依頼ボタン制御
    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged, TextBox4.TextChanged, TextBox5.TextChanged, TextBox7.TextChanged
        Dim intCheckCnt As Integer
        intCheckCnt = 0
        ' Each filled box adds to a different decimal digit, so the total reaches 1111 only when
        ' all four required boxes are non-empty.
        If TextBox3.Text <> "" Then intCheckCnt = intCheckCnt + 1
        If TextBox4.Text <> "" Then intCheckCnt = intCheckCnt + 10
        If TextBox5.Text <> "" Then intCheckCnt = intCheckCnt + 100
        If TextBox7.Text <> "" Then intCheckCnt = intCheckCnt + 1000
        If intCheckCnt = 1111 Then
            Button3.Enabled = True
        Else
            Button3.Enabled = False
        End If
    End Sub


    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    ''' <summary>
    ''' Shared request builder written by Button3_Click and GetSystemIformation. StartUp and
    ''' ActivationSet use a local strString that shadows it.
    ''' </summary>
    Private strString As New System.Text.StringBuilder
    Dim strArray() As String
    Dim udtstrAppName, sbAppName As String
    ''' <summary>
    ''' Decryption password set by StartUp or Button2_Click, and read by ActivationSet and
    ''' RegistryWite.
    ''' </summary>
    Public udtstrPassword As String
    Public udtstrPassword_2 As String = "author@mail.example"
    Public strRegistryFold As String = "Software\Jwtool\"
    Private udtstrSubKey As String
    Private intUpDateMode As Integer = 0
    ''' <summary>
    ''' Result for the caller: 0 is the initial value, 1 means an activation is wanted or the start
    ''' argument was out of range, 2 means declined, and 884 means a valid license.
    ''' </summary>
    Public intActivationState As Integer
    Public intComadState As Integer


    'すべての項目を全選択する
    Private Sub TextBox1_KeyDown(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles TextBox1.KeyDown
        'Ctrl + Aキーを検出する
        If e.KeyCode = Keys.A AndAlso e.Control Then
            '全選択する
            CType(sender, System.Windows.Forms.TextBox).SelectAll()
        End If
    End Sub

End Class
