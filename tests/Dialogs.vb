'モジュール共有の状態を使うため、テストは順に実行する
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Helpers shared by the test classes for scripted dialog answers, control search, data paths,
''' resetting module state, reading the buffer and calling private handlers.
''' </summary>
Module Dialogs
    ''' <summary>
    ''' 次に開くダイアログのボタンを順に押す。ファイル名を渡すとファイルダイアログに入力して「Open」を押す。
    ''' </summary>
    Public Sub Answer(ParamArray strAnswers() As String)
        Dim queue As New Queue(Of String)(strAnswers)
        ' A Windows Forms timer ticks on the UI thread, including inside a modal dialog's message
        ' loop, so it can press buttons while ShowDialog or MessageBox is blocking.
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                ' Peek leaves the answer queued until a matching button is found, so the ticks
                ' keep retrying until the dialog appears.
                Dim strAnswer As String = queue.Peek()
                ' An existing file path means a file dialog: the path is typed into the editable
                ' combo box and Open is pressed.
                Dim blnFile As Boolean = File.Exists(strAnswer)
                ' The list is copied because the click can close forms and change OpenForms.
                For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    Dim ctls As List(Of Control) = AllControls(frm)
                    Dim btn As Button = ctls.OfType(Of Button).FirstOrDefault(
                        Function(b) b.Visible AndAlso b.Text.Replace("&", "") = If(blnFile, "Open", strAnswer))
                    If btn Is Nothing Then Continue For
                    If blnFile Then ctls.First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown).Text = strAnswer
                    queue.Dequeue()
                    ' The timer is disposed before the click, because the click may start a nested
                    ' modal loop and a later tick would call Peek on an empty queue.
                    If queue.Count = 0 Then tmr.Dispose()
                    btn.PerformClick()
                    Exit For
                Next
            End Sub
        tmr.Start()
    End Sub

    Private Function AllControls(ByVal ctl As Control) As List(Of Control)
        Dim lst As New List(Of Control)
        ' Collects the nested controls depth-first, since dialog buttons often sit inside panels.
        For Each c As Control In ctl.Controls
            lst.Add(c)
            lst.AddRange(AllControls(c))
        Next
        Return lst
    End Function

    'テストデータのパス
    Public Function DataFile(ByVal strName As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", strName)
    End Function

    '共有の書出しバッファ・状態・読込データを起動直後に戻し、jwc_temp.txtを読み込む
    Public Sub Reset()
        strWbuff.Clear()
        udtColorNo = 0 : udtLineNo = 0 : udtDotNo = 0 : udtCnName = 0
        udtGlayNo = 99 : udtLayNo = 99
        ReDim StbColumn(0)
        ReDim StbBeam(0)
        ' A new reader is created for each call, so data left from earlier reads in a test never
        ' carries over.
        CL = New LANRIRIX.jwc_temp_read
        CL.JwcTempRead(DataFile("jwc_temp.txt"))
    End Sub

    '書出しバッファの行
    Public Function Lines() As String()
        ' Empty entries are dropped, so the final CRLF adds no empty line.
        Return strWbuff.ToString().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    '数値を小数6桁に丸めた行（回転の誤差を除く）
    Public Function Tidy(ByVal strLine As String) As String
        ' Example: 6.12323399573677E-17 rounds to 0; adding 0.0 turns a rounded -0 into 0, so "-0"
        ' is never printed.
        Return String.Join(" ", strLine.Split(" "c).Select(Function(s) If(IsNumeric(s), (Math.Round(Val(s), 6) + 0.0).ToString(), s)))
    End Function

    'フォームの非公開イベントハンドラーを呼ぶ
    Public Sub Handler(ByVal frm As Form, ByVal strName As String, Optional ByVal sender As Object = Nothing, Optional ByVal e As EventArgs = Nothing)
        ' Looks up private instance methods by name; e defaults to EventArgs.Empty and sender may
        ' be Nothing.
        frm.GetType().GetMethod(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {sender, If(e, EventArgs.Empty)})
    End Sub
End Module
