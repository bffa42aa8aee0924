Public Class frmCrypt

    Dim Key As String
    Dim HideKey As Boolean = True
    Dim ClearFileName As String
    Dim CryptFileName As String
    Dim Tally As Short = 0

    'Used for encrypt/decrypt
    Dim LUT(94, 126) As Char


    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New frmCrypt)
    End Sub


    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click, mnuQuit.Click
        End
    End Sub


    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click, mnuGo.Click
        Dim TripleDesKey(23) As Byte
        Dim TripleDesIV(23) As Byte
        Dim KeyString As String = "PLACEHOLDER_KEY_24_CHARS"

        TripleDesKey = System.Text.ASCIIEncoding.ASCII.GetBytes(KeyString)
        TripleDesIV = TripleDesKey

        If txt1.Text.Length < 6 Then
            MsgBox("Key must be six or more characters", MsgBoxStyle.Exclamation, "Crypto Key")

            Exit Sub
        End If

        Key = txt1.Text


        Dim KeyBytes(0 To Key.Length) As Byte
        Dim KeyHash() As Byte



        Dim SHAm As New System.Security.Cryptography.SHA1Managed()
        KeyBytes = System.Text.ASCIIEncoding.ASCII.GetBytes(Key)
        KeyHash = SHAm.ComputeHash(KeyBytes)
        ReDim Preserve KeyHash(23)


        TripleDesKey = KeyHash
        TripleDesIV = KeyHash


        'minimal IV protection

        Dim j As Integer
        For j = 0 To 22
            TripleDesIV(j) = TripleDesIV(j + 1) Xor TripleDesIV(j)
        Next

        btnQuit.Enabled = False

        If radioEncrypt.Checked = True Then
            Try
                OpenFileDialog1.Title = "Open the file to be encrypted"
                OpenFileDialog1.Filter = "All files|*.*"
                If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Try
                ClearFileName = OpenFileDialog1.FileName

                SaveFileDialog1.Title = "Save the encrypted file"
                SaveFileDialog1.DefaultExt = ".crp"
                SaveFileDialog1.Filter = "Crypto files|*.crp|All files|*.*"
                If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Try
                CryptFileName = SaveFileDialog1.FileName

                EncryptData(ClearFileName, CryptFileName, TripleDesKey, TripleDesIV)
                'tally is purely for my monitoring of what users are doing
                Tally = Tally + 1
            Catch ex1 As Exception
                MsgBox(ex1.Message)
            End Try

        Else
            Try

                OpenFileDialog1.Title = "Open the file to be decrypted"
                OpenFileDialog1.DefaultExt = ".crp"
                OpenFileDialog1.Filter = "Crypto files|*.crp|All files|*.*"
                If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Try
                ClearFileName = OpenFileDialog1.FileName

                SaveFileDialog1.Title = "Save the plain text file"
                SaveFileDialog1.Filter = "All files|*.*"
                If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Try
                CryptFileName = SaveFileDialog1.FileName

                DecryptData(ClearFileName, CryptFileName, TripleDesKey, TripleDesIV)
                'tally is purely for my monitoring of what users are doing
                Tally = Tally + 1
            Catch ex1 As Exception
                MsgBox(ex1.Message)
            End Try

        End If

        lblTally.Text = Tally & " processed"
        btnQuit.Enabled = True

    End Sub

    Private Sub frmCrypt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'load Look Up Table for Encrypt/ Decrypt

        'first set a flag
        Dim yourFree As Boolean = False

        txt1.ForeColor = Color.Red
        txt1.Text = "Be careful with your keys"

        For i As Integer = 0 To 94
            For j As Integer = 32 To 126
                Dim cc As Integer = j + i
                If cc > 126 Then cc = cc - 95
                LUT(i, j) = Chr(cc)
            Next
        Next

        'check to see if a registration file exists on the machine

        If System.IO.File.Exists("c:\program Files\CFKey.sys") Then
            Dim x As String
            Dim dikey, oeffle As String
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(System.IO.File.Open("c:\program Files\CFKey.sys", IO.FileMode.Open))
            x = sr.ReadLine()
            oeffle = sr.ReadToEnd()
            x = Mid(x, 5)
            Call decrypt(oeffle, x, dikey)

            If StrComp(dikey, "SSCF-001377-1") = 0 Then yourFree = True
            sr.Close()
        End If


        ' check the free uses left
        If Not yourFree Then

            Dim test As Microsoft.Win32.RegistryKey = _
        Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\RenviTix\CryptAFile", True)

            If Not test Is Nothing AndAlso Not test.GetValue("Application") Is Nothing Then
                Dim uses As Byte() = test.GetValue("Application", 0)

                If uses(0) = 0 Then
                    MsgBox("Free uses completed, please see Help for more information", MsgBoxStyle.Critical, "Free version expired")
                    End
                Else
                    MsgBox("You have " & uses(0) & " free usues left" & vbCrLf & _
                            "See the Help suite for more information", MsgBoxStyle.OkOnly, "Free version")

                    'write back to the registry
                    uses(0) = uses(0) - 1
                    test.SetValue("Application", uses)
                End If
            End If
        End If

        ' show hide main options
        If MsgBox("Do you want to hide your key?", MsgBoxStyle.YesNo, "CryptAFile") = MsgBoxResult.Yes Then
            HideKey = True
        Else
            HideKey = False
        End If


    End Sub


    'Encrypted version
    Private Shared Sub EncryptData(ByVal inName As String, ByVal outName As String, _
                    ByVal tdesKey() As Byte, ByVal tdesIV() As Byte)

        'Create the file streams to handle the input and output files.
        Dim fin As New System.IO.FileStream(inName, IO.FileMode.Open, IO.FileAccess.Read)
        Dim fout As New System.IO.FileStream(outName, IO.FileMode.OpenOrCreate, _
                                       IO.FileAccess.Write)
        fout.SetLength(0)


        'Create variables to help with read and write.
        Dim bin(4096) As Byte  'This is intermediate storage for the encryption.
        Dim rdlen As Long = 0              'This is the total number of bytes read.
        Dim totlen As Long = fin.Length      'This is the total length of the input file.
        Dim len As Integer                 'This is the number of bytes to be written at a time.

        Dim tdes As New System.Security.Cryptography.TripleDESCryptoServiceProvider()
        Dim encStream As New System.Security.Cryptography.CryptoStream(fout, _
            tdes.CreateEncryptor(tdesKey, tdesIV), _
            System.Security.Cryptography.CryptoStreamMode.Write)


        'Read from the input file, then encrypt and write to the output file.
        While rdlen < totlen
            len = fin.Read(bin, 0, 4096)
            encStream.Write(bin, 0, len)
            rdlen = rdlen + len
        End While

        encStream.Close()
        fin.Close()

    End Sub


    'decrypted version
    Private Shared Sub DecryptData(ByVal inName As String, ByVal outName As String, _
                    ByVal tdesKey() As Byte, ByVal tdesIV() As Byte)


        'Create the file streams to handle the input and output files.
        Dim fin As New System.IO.FileStream(inName, IO.FileMode.Open, IO.FileAccess.Read)
        Dim fout As New System.IO.FileStream(outName, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
        fout.SetLength(0)

        'Create variables to help with read and write.
        Dim bin(4096) As Byte   'This is intermediate storage for the decryption.
        Dim rdlen As Long = 0               'This is the total number of bytes read.
        Dim totlen As Long = fin.Length        'This is the total length of the input file.
        Dim len As Integer         'This is the number of bytes to be written at a time.

        Dim tdes As New System.Security.Cryptography.TripleDESCryptoServiceProvider()
        Dim encStream As New System.Security.Cryptography.CryptoStream(fout, _
           tdes.CreateDecryptor(tdesKey, tdesIV), System.Security.Cryptography.CryptoStreamMode.Write)


        'Read from the input file, then decrypt and write to the output file.
        While rdlen < totlen
            len = fin.Read(bin, 0, 4096)
            encStream.Write(bin, 0, len)
            rdlen = rdlen + len
        End While

        fin.Close()
        Try
            encStream.Close()
        Catch
            fout.Close()
            System.IO.File.Delete(outName)
            Throw
        End Try

    End Sub


    Private Sub mnuHelp1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp1.Click
        System.Windows.Forms.Help.ShowHelp(Me, HelpProvider1.HelpNamespace)
    End Sub

    Sub decrypt(ByVal Encrypted As String, ByVal Key As String, ByRef Clear As String)
        Dim ClearChar, KeyChar As Char
        Dim Count, LUTCount, LUTeyeCount As Short

        While Len(Key) < Len(Encrypted)
            Key = Key & Key
        End While

        Clear = ""
        For Count = 1 To Len(Encrypted)
            ClearChar = CType(Mid(Encrypted, Count, 1), Char)

            If ClearChar = Chr(127) Then ClearChar = Chr(34)

            LUTCount = 0
            While ClearChar <> LUT(LUTCount, 32)
                LUTCount = LUTCount + 1
            End While


            KeyChar = CType(Mid(Key, Count, 1), Char)

            LUTeyeCount = 32
            While KeyChar <> LUT(LUTCount, LUTeyeCount)
                LUTeyeCount = LUTeyeCount + 1
            End While

            Clear = Clear & LUT(0, LUTeyeCount)

        Next

    End Sub

    Private Sub txt1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt1.MouseEnter
        If txt1.ForeColor = Color.Red Then txt1.Text = ""
        If HideKey Then txt1.PasswordChar = "*"c
        txt1.ForeColor = Color.Black
        txt1.Focus()
    End Sub


End Class
