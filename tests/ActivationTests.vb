''' <summary>
''' Tests ActivationForm for a start without arguments, the content of the request code, field
''' validation, the stored-code checks at start-up and the refusal of a wrong licence code. They
''' drive real dialogs through Answer and call private handlers through Handler, both from Dialogs.
''' Registry entries written under the test name are deleted at the end of the test.
''' </summary>
Public Class ActivationTests
    ''' <summary>
    ''' Keeps the test's registry entries apart from the application's own CODE value, which is
    ''' checked in the last test.
    ''' </summary>
    Const strApp As String = "LANRIRIX_TEST"

    '認証されていない起動で「認証手続きをしますか？」にYesと答え、ダイアログを開いたままにする
    Private Function OpenDialog() As ActivationForm
        Dim frm As New ActivationForm
        ' The answer is queued before Show because the question box opened during Show blocks
        ' until the timer clicks Yes.
        Answer("Yes")
        frm.Show()
        ' State 1 is the one in which the dialog stays open for input.
        Assert.Equal(1, frm.intActivationState)
        frm.TextBox3.Text = "山田"
        frm.TextBox4.Text = "太郎"
        frm.TextBox5.Text = "03-1234-5678"
        frm.TextBox7.Text = "taro@example.com"
        Return frm
    End Function

    <Fact>
    Public Sub Start_WithoutArgumentShowsMessageAndEndsQuietly()
        ' Starts the built program in its own Mono process, so the program's Application.Exit
        ' cannot end the test run.
        Dim psi As New ProcessStartInfo("mono", """" & GetType(Form1).Assembly.Location & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p As Process = Process.Start(psi)
            '「不正な起動方法です」の窓（題名はForm1.Text）をEnterで閉じる
            Process.Start("xdotool", "search --sync --name ""LANRIRIX"" key Return").WaitForExit(30000)
            Assert.True(p.WaitForExit(30000))
            ' Exit code 0 and no "Exception" text in either output stream show that the program
            ' ended normally.
            Assert.Equal(0, p.ExitCode)
            Assert.DoesNotContain("Exception", p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd())
        End Using
    End Sub

    <Fact>
    Public Sub RequestCode_DecryptsToMachineUserAndFieldsInOrder()
        Dim frm As ActivationForm = OpenDialog()
        Assert.True(frm.Button3.Enabled)
        ' Two message boxes follow the click, and they are answered Yes and then No.
        Answer("Yes", "No")
        frm.Button3.PerformClick()
        ' The decrypted code is the fields joined by "///": machine name, user name, volume
        ' serial, the entered fields with "-" between phone and mail, and the main form's title.
        Assert.Equal(String.Join("///", SystemInformation.ComputerName, SystemInformation.UserName, frm.VolumeSerialNumber(),
                                 "山田", "太郎", "03-1234-5678", "-", "taro@example.com", New Form1().Text),
                     ActivationForm.DecryptString(frm.TextBox1.Text, frm.udtstrPassword_2))
        frm.Close()
    End Sub

    <Fact>
    Public Sub RequestCode_EmptyRequiredFieldLeavesCodeEmpty()
        Dim frm As ActivationForm = OpenDialog()
        ' Clearing a required field disables Button3; calling the handler directly shows that the
        ' handler itself also produces no code.
        frm.TextBox4.Text = ""
        Assert.False(frm.Button3.Enabled)
        Handler(frm, "Button3_Click")
        Assert.Equal("", frm.TextBox1.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Validating_RefusesBadPhoneAndMail()
        Dim frm As New ActivationForm
        ' Runs the shared validating handler on the given box and returns whether it cancelled.
        ' Nine digits, a missing leading zero, a mail address without a dot after @ and an empty
        ' name are all refused.
        Dim Check = Function(box As TextBox, strText As String) As Boolean
                        box.Text = strText
                        Dim e As New ComponentModel.CancelEventArgs
                        Handler(frm, "TextBox3_Validating", box, e)
                        Return e.Cancel
                    End Function
        Assert.False(Check(frm.TextBox5, "03-1234-5678"))
        Assert.True(Check(frm.TextBox5, "03-1234-567"))
        Assert.True(Check(frm.TextBox5, "3-1234-5678"))
        Assert.False(Check(frm.TextBox7, "taro@example.com"))
        Assert.True(Check(frm.TextBox7, "taro@example"))
        Assert.True(Check(frm.TextBox3, ""))
    End Sub

    <Fact>
    Public Sub StartUp_RefusesNothingStoredAndCodesThatDoNotFit()
        Dim frm As New ActivationForm
        frm.RegistryDelete(strApp)
        ' With nothing stored, start-up fails.
        Assert.False(frm.StartUp(strApp, 0))
        frm.udtstrPassword = "abcde"
        ' A stored value that does not decrypt with the password is refused.
        frm.RegistryWite(strApp, "not a code")
        Assert.False(frm.StartUp(strApp, 0))
        '復号できても別のコンピュータ名なら認証しない
        Dim strCode As String = String.Join("///", strApp, "m", "-", "p", "n", "s", frm.VolumeSerialNumber(), SystemInformation.UserName, "other-pc", "", "0")
        frm.RegistryWite(strApp, ActivationForm.EncryptString(strCode, "abcde"))
        Assert.False(frm.StartUp(strApp, 0))
        frm.RegistryDelete(strApp)
    End Sub

    <Fact>
    Public Sub LicenceCode_WrongCodeIsRefusedAndNotStored()
        Dim frm As ActivationForm = OpenDialog()
        ' A wrong code clears the box, disables Button2 and writes nothing to CODE, and the OK
        ' answer closes the error box.
        frm.TextBox2.Text = "abcdeXYZ"
        Answer("OK")
        Handler(frm, "Button2_Click")
        Assert.Equal("", frm.TextBox2.Text)
        Assert.False(frm.Button2.Enabled)
        Assert.Null(frm.RegistryRead("LANRIRIX", "CODE"))
        frm.Close()
    End Sub
End Class
