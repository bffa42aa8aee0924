' One test a job of ../shared/JOBS.md, through the form as the program runs it.
Public Class JobTests
    Implements IDisposable

    Private Shared ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "CryptAFile.Tests")).FullName
    Private ReadOnly Form As New frmCrypt ' reads its icon from the form's resources
    Private Const UsesKey = "Software\RenviTix\CryptAFile"

    ' The file dialogs open in the tests' folder, not in the last one a user saw: Mono's dialog can hang when
    ' it is answered while it still makes thumbnails of the pictures there.
    Sub New()
        Find("OpenFileDialog1").InitialDirectory = Folder
        Find("SaveFileDialog1").InitialDirectory = Folder
    End Sub

    Private Function Find(name As String) As Object
        Return Answers.Member(Form, name)
    End Function

    ' Shows the form, or clicks one of its controls, answering the dialogs that it opens.
    Private Function Answer(action As Action, ParamArray replies() As String) As List(Of String)
        Using answers As New Answers(replies)
            action()
            Return answers.Captions
        End Using
    End Function

    Private Function Press(control As Object, ParamArray replies() As String) As List(Of String)
        Return Answer(Sub() control.PerformClick(), replies)
    End Function

    ' Runs the program in a process of its own (see Program), and returns what it printed.
    Private Shared Function RunAlone(reply As String, quit As String) As String
        Dim start As New ProcessStartInfo("mono", String.Format("""{0}"" {1} {2}", New Uri(GetType(Program).Assembly.CodeBase).LocalPath, reply, quit)) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using child = Process.Start(start)
            Dim output = child.StandardOutput.ReadToEndAsync()
            If Not child.WaitForExit(60000) Then child.Kill()
            Return output.Result.Trim()
        End Using
    End Function

    Private Shared Function SetUses(uses As Byte()) As Byte()
        Using key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(UsesKey)
            SetUses = key.GetValue("Application")
            If uses Is Nothing Then key.DeleteValue("Application", False) Else key.SetValue("Application", uses)
            key.Flush()
        End Using
    End Function

    ' Encrypts Sample() through Go under "secret key", and returns the .crp file.
    Private Function Encrypt() As String
        Dim plain = Path.Combine(Folder, "plain.bin"), crypt = Path.Combine(Folder, "plain.crp")
        File.WriteAllBytes(plain, Sample())
        Find("txt1").Text = "secret key"
        Assert.Equal({"Open the file to be encrypted", "Save the encrypted file", "Save"}, Press(Find("btnGo"), plain, crypt, "OK"))
        Return crypt
    End Function

    Private Shared Function Sample() As Byte()
        Dim data(10000) As Byte ' more than one 4096-byte buffer
        Call New Random(7).NextBytes(data)
        Return data
    End Function

    <Fact> Sub Start_shows_the_form_and_asks_to_hide_the_key()
        Assert.Equal({"CryptAFile"}, Answer(AddressOf Form.Show, "No"))
        Assert.Equal("CryptAFile tripleDES", Form.Text)
        Assert.False(Find("HideKey"))
    End Sub

    <Theory, InlineData("Yes", "*"c), InlineData("No", ControlChars.NullChar)>
    Sub Key_box_clears_its_hint_and_masks_a_hidden_key(reply As String, mask As Char)
        Answer(AddressOf Form.Show, reply)
        Dim box As TextBox = Find("txt1")
        GetType(Control).GetMethod("OnMouseEnter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
        Assert.Equal("", box.Text)
        Assert.Equal(Color.Black, box.ForeColor)
        Assert.Equal(mask, box.PasswordChar)
    End Sub

    <Fact> Sub Go_with_a_short_key_only_warns()
        Answer(AddressOf Form.Show, "No")
        Find("txt1").Text = "abcde"
        Assert.Equal({"Crypto Key"}, Press(Find("btnGo"), "OK"))
        Assert.Equal("", Find("lblTally").Text)
    End Sub

    <Fact> Sub Encrypt_writes_TripleDES_under_the_key_made_from_SHA1()
        Answer(AddressOf Form.Show, "No")
        Dim crypt = Encrypt()
        Assert.Equal("1 processed", Find("lblTally").Text)
        ' a cancelled save leaves the earlier file as it was
        Find("txt1").Text = "another key"
        Assert.Equal({"Open the file to be encrypted", "Save the encrypted file"}, Press(Find("btnGo"), Path.Combine(Folder, "plain.bin"), "Cancel"))
        Assert.Equal("1 processed", Find("lblTally").Text)
        ' the key and IV as the program makes them, so that files encrypted before still decrypt
        Dim key = New Security.Cryptography.SHA1Managed().ComputeHash(Text.Encoding.ASCII.GetBytes("secret key"))
        ReDim Preserve key(23)
        For j = 0 To 22
            key(j) = key(j + 1) Xor key(j)
        Next
        Dim decryptor = Security.Cryptography.TripleDES.Create().CreateDecryptor(key, key.Take(8).ToArray())
        Dim encrypted = File.ReadAllBytes(crypt)
        Assert.Equal(Sample(), decryptor.TransformFinalBlock(encrypted, 0, encrypted.Length))
    End Sub

    <Fact> Sub Decrypt_gives_back_the_file_and_a_wrong_key_only_shows_the_error()
        Answer(AddressOf Form.Show, "No")
        Dim crypt = Encrypt(), back = Path.Combine(Folder, "back.bin")
        Find("radioDecrypt").Checked = True
        Assert.Equal(3, Press(Find("mnuGo"), crypt, back, "OK").Count)
        Assert.Equal(Sample(), File.ReadAllBytes(back))
        Assert.Equal("2 processed", Find("lblTally").Text)

        Find("txt1").Text = "another key"
        Assert.Equal(4, Press(Find("btnGo"), crypt, Path.Combine(Folder, "wrong.bin"), "OK", "OK").Count)
        Assert.Equal("2 processed", Find("lblTally").Text)
        Assert.True(Find("btnQuit").Enabled)
    End Sub

    <Theory, InlineData("btnQuit"), InlineData("mnuQuit")>
    Sub Quit_ends_the_program(control As String)
        Assert.Equal("CryptAFile", RunAlone("No", control))
    End Sub

    <Fact> Sub Help_file_named_by_the_form_is_beside_the_program()
        Dim help As String = Find("HelpProvider1").HelpNamespace
        Dim file = Path.Combine(Path.GetDirectoryName(New Uri(GetType(frmCrypt).Assembly.CodeBase).LocalPath), help)
        Assert.Equal("ITSF", Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(file), 0, 4)) ' compiled HTML help
    End Sub

    <Fact> Sub Free_uses_count_down_and_none_left_ends_the_program()
        Dim before = SetUses({2})
        Try
            Assert.Equal({"Free version", "CryptAFile"}, Answer(AddressOf Form.Show, "OK", "No"))
            Assert.Equal({CByte(1)}, SetUses({0}))
            Assert.Equal("Free version expired", RunAlone("OK", "btnQuit"))
            SetUses(Nothing)
            Using second As New frmCrypt ' the key without the value: it runs
                Assert.Equal({"CryptAFile"}, Answer(AddressOf second.Show, "No"))
            End Using
        Finally
            SetUses(before)
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        For Each name In Directory.GetFiles(Folder)
            File.Delete(name)
        Next
    End Sub
End Class
