''' <summary>
''' Runs a licence check through ActivationForm while loading, then reads jwc_temp.txt from the
''' program folder into CL, and closes on any failure. Buttons 1 and 2 fill the shared StbColumn and
''' StbBeam arrays and refresh the list. Button3 draws every loaded section in one row into the
''' output buffer, writes the buffer to temp.txt and closes. Both arrays are used from index 1, so
''' the list and drawing loops skip slot 0.
''' </summary>
Public Class Form1
    Public intUpDateMode As Integer = 0   '0:バージョン無視 1:バージョン対応（ライセンス確認）

    'フォームロード：ライセンス確認の後、jwc_temp.txtを読み込む
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim frmActivation As New ActivationForm
        frmActivation.GetCommand()
        '引数無しで起動された場合はApplication.Exit済み
        If Me.IsDisposed Then Exit Sub
        'Monoでは読込中のCloseでダイアログが閉じないため、表示後に閉じる（1:認証手続きを続ける）
        AddHandler frmActivation.Shown, Sub() If frmActivation.intActivationState <> 1 Then frmActivation.DialogResult = DialogResult.Cancel
        frmActivation.ShowDialog()
        ' Only state 884 lets loading continue; a cancelled dialog or any other state closes
        ' Form1.
        If frmActivation.intActivationState <> 884 Then
            Me.Close()
            Exit Sub
        End If
        ' The path ends with the separator, so file names such as temp.txt can be appended to it
        ' directly.
        strFoldName = Application.StartupPath & IO.Path.DirectorySeparatorChar
        Try
            CL.JwcTempRead(strFoldName & strFileName)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text)
            Me.Close()
        End Try
    End Sub

    '柱断面読込
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Only return values 0 and 3 refresh the list; any other value leaves it as it was.
        Select Case Stb_Open_Column()
            Case 0, 3
                ListShow()
        End Select
    End Sub

    '梁断面読込
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Select Case Stb_Open_Beam()
            Case 0, 3
                ListShow()
        End Select
    End Sub

    '読み込んだ断面の一覧
    Private Sub ListShow()
        ListBox1.Items.Clear()
        For i = 1 To UBound(StbColumn)
            ListBox1.Items.Add(StbColumn(i).strName & "  " & StbColumn(i).dblWide_x & " × " & StbColumn(i).dblWide_y)
        Next
        For i = 1 To UBound(StbBeam)
            ListBox1.Items.Add(StbBeam(i).strName & "  " & StbBeam(i).strPosition & "  " & StbBeam(i).dblWide & " × " & StbBeam(i).dblHight)
        Next
    End Sub

    '作図：読み込んだ断面を横に並べてtemp.txtに書き出し、終了する
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' dblX is passed ByRef, so each Sakuzu call places its section to the right of the
        ' previous one, columns first and then beams.
        Dim dblX As Double = 0
        For i = 1 To UBound(StbColumn)
            Sakuzu(dblX, StbColumn(i).strName, StbColumn(i).dblWide_x, StbColumn(i).dblWide_y)
        Next
        For i = 1 To UBound(StbBeam)
            Sakuzu(dblX, StbBeam(i).strName & " " & StbBeam(i).strPosition, StbBeam(i).dblWide, StbBeam(i).dblHight)
        Next
        Write_TempTextData()
        Me.Close()
    End Sub

    '断面1つ（外形・名称・幅の寸法）を作図し、作図位置を次へ進める
    Private Sub Sakuzu(ByRef dblX As Double, ByVal strName As String, ByVal dblWide As Double, ByVal dblDepth As Double)
        MakeLine(0, 0, {dblX, 0, dblX + dblWide, 0, dblX + dblWide, dblDepth, dblX, dblDepth, dblX, 0}, 1, 1)
        MakeText(0, 0, dblX, -300, 0, strName, 1, 0)
        MakeSunpo(0, 0, dblX, dblDepth, dblX + dblWide, dblDepth, 100, 200, "LR", "", "C", "LR", 0, 1, 1, 1)
        ' Example: with dblX 0, width 600 and depth 800, this draws the outline (0,0)-(600,800),
        ' the name at (0,-300) and a dimension along the top edge, then moves dblX to 1100.
        dblX = dblX + dblWide + 500
    End Sub
End Class
