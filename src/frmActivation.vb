''' <summary>
''' A Windows form that checks a hex activation code against the serial number the user typed and,
''' if it passes, records licence state in the registry. The code is turned into bytes, written to a
''' temp file, and read back through a Rijndael decryptor into four comma-separated fields: a
''' month/year, the serial, a day limit and a mode value. The mode value picks either a timed mode
''' or a full mode, and some full-mode codes are re-encrypted as a new code that is shown and copied
''' for the user. Callers read DialogResult after the form is hidden.
''' </summary>
Public Class frmActivation
    Dim buildyear As Short
    Dim buildmonth As Short
    Dim rmEncrypt As Security.Cryptography.Rijndael
    ''' <summary>
    ''' A 32-byte key used with rgIV both to decrypt entered codes and to encrypt the reissued code,
    ''' so codes only decrypt if they were made with this same pair.
    ''' </summary>
    Dim rgKey() As Byte = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, _
                                  11, 12, 13, 14, 15, 16, _
                                  17, 18, 19, 20, 21, 22, _
                                  23, 24, 25, 26, 27, 28, _
                                  29, 30, 31, 32}

    Dim rgIV() As Byte = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16}
    Dim rgKeyNew() As Byte = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16}

    Public Sub New()
        InitializeComponent()
        Try
            Me.DialogResult = Windows.Forms.DialogResult.None
            ' PKCS7 padding must match the padding used when codes are generated, or the final
            ' block fails to decrypt and the entered code is rejected.
            rmEncrypt = Security.Cryptography.Rijndael.Create
            rmEncrypt.Padding = Security.Cryptography.PaddingMode.PKCS7
        Catch ex As Exception
            RegistryHelper.ShowError(Me.Name, ex)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub cmdActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivate.Click
        Dim ascii As New System.Text.ASCIIEncoding
        Dim dtExpire As DateTime
        Dim provider As New System.Globalization.CultureInfo("en-US")
        Dim ActInfo() As String
        Dim strData As String
        Dim function1 As Short
        Dim function2 As Short
        Dim ActCode As Integer
        Dim strTemp As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\12345.txt"
        Try
            If Not IsNumeric(tbSerial.Text) Then
                MessageBox.Show("Please enter a valid serial number", "Try again", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' Spaces are removed so that codes entered in the grouped form produced below parse
            ' the same as unbroken hex.
            Dim tbText As String = tbActivate.Text.Replace(" ", String.Empty)
            Dim fsOut As System.IO.FileStream = System.IO.File.Open(strTemp, IO.FileMode.Create, IO.FileAccess.Write)
            ' VB sizes the array by its upper bound, so an even-length text gets one spare slot.
            ' For example, "A10F" gives 3 slots holding 0xA1, 0x0F and 0, and only the first 2 are
            ' written.
            Dim bytStuff(tbText.Length \ 2) As Byte
            Dim X As Short
            For X = 0 To tbText.Length - 1 Step 2
                ' An odd-length text makes Substring run past the end and throw, which the Catch
                ' below reports as an invalid code.
                bytStuff(X \ 2) += Convert.ToByte(tbText.Substring(X, 2), 16)
            Next
            fsOut.Write(bytStuff, 0, bytStuff.Length - 1)
            fsOut.Close()
            fsOut = System.IO.File.Open(strTemp, IO.FileMode.OpenOrCreate, IO.FileAccess.Read)
            Dim csIn As New Security.Cryptography.CryptoStream(fsOut, rmEncrypt.CreateDecryptor(rgKey, rgIV), Security.Cryptography.CryptoStreamMode.Read)
            Dim srIn As New System.IO.StreamReader(csIn)
            strData = srIn.ReadToEnd
            ActInfo = strData.Split(","c)
            srIn.Close()
            csIn.Close()
            fsOut.Close()

            ' Anything other than exactly four fields is rejected, including plaintext that
            ' contains extra commas.
            If ActInfo.Length <> 4 Then
                MessageBox.Show("That is not a valid product activation code.  Please re-try.", "Try again", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' If parsing fails, dtExpire is left at DateTime.MinValue, so any day limit other than
            ' -1 counts as expired.
            Date.TryParseExact(ActInfo(0), "MM/yyyy", provider, Globalization.DateTimeStyles.AssumeUniversal, dtExpire)
            ' These implicit conversions throw on non-numeric fields, and the Catch handles them
            ' like any other bad code.
            ActCode = ActInfo(1)
            function1 = ActInfo(2)
            function2 = ActInfo(3)
            If ActCode <> tbSerial.Text Then
                MessageBox.Show("Sorry, that is not valid for this product", "Try again", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
                Exit Sub
            End If
            If function1 <> -1 Then
                ' The day count runs from the parsed month/year. If the limit is 30 and 45 days
                ' have passed since then, 45 >= 30 and the code is refused.
                If Now.Date.Subtract(dtExpire).Days >= function1 Then
                    MessageBox.Show("Your activation code has expired." & Chr(13) & "Please contact sales@contoso.example and request a new code.", "Try again", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
                    Exit Sub
                End If
            End If
            If function2 <> -1 Then
                Select Case function2
                    ' Only these four day counts are accepted for a timed mode, and each also sets
                    ' how far ahead the stored end time lies.
                    Case 7, 21, 30, 90
                        RegistryHelper.WriteIntSetting(ResourceStrings.GetString(1106044191), 202)
                        RegistryHelper.WriteIntSetting("CurMode", 199)
                        ' Two 16-digit values are stored together: now and now plus function2
                        ' days, both as DateTime.ToBinary.
                        RegistryHelper.WriteStringSetting(ResourceStrings.GetString(1106044218), Format(Now.ToBinary, "0000000000000000") _
                            & Format(Now.AddDays(function2).ToBinary, "0000000000000000"))
                        LicenseCheck.WriteStringToLocalReg(strData)
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Case Else
                        MessageBox.Show("Activation code error (Function 2)", "Try again", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
                        Exit Sub
                End Select
            Else
                RegistryHelper.WriteIntSetting(ResourceStrings.GetString(1106044191), 205)
                LicenseCheck.WriteStringToLocalReg(strData)
                If function1 <> -1 Then
                    ' The fresh plaintext carries the current month/year and -1 in both numeric
                    ' fields, so when it is entered here it skips the expiry check and takes this
                    ' full-mode branch.
                    strData = Format(Now, "MM/yyyy") & "," & tbSerial.Text & "," & -1 & "," & -1

                    fsOut = System.IO.File.Open(strTemp, IO.FileMode.Create, IO.FileAccess.Write)
                    csIn = New Security.Cryptography.CryptoStream(fsOut, rmEncrypt.CreateEncryptor(rgKey, rgIV), Security.Cryptography.CryptoStreamMode.Write)
                    Dim srOut As New System.IO.StreamWriter(csIn)
                    srOut.Write(strData)
                    srOut.Flush()
                    srOut.Close()
                    csIn.Close()
                    fsOut.Close()

                    fsOut = System.IO.File.Open(strTemp, IO.FileMode.Open, IO.FileAccess.Read)
                    ' The array gets one more slot than the file has bytes, and only the file's
                    ' bytes are read and then printed by the loop.
                    ReDim bytStuff(fsOut.Length)
                    fsOut.Read(bytStuff, 0, bytStuff.Length - 1)
                    Dim sb As New System.Text.StringBuilder
                    For X = 0 To bytStuff.Length - 2
                        ' A space goes in before every even index except 0. For example, bytes 0A
                        ' 1B 2C become "0a1b 2c", which the parser above accepts once the spaces
                        ' are stripped.
                        If X > 0 And ((X And 1) = 0) Then sb.Append(" ")
                        sb.Append(bytStuff(X).ToString("x2"))
                    Next
                    tbActivate.Text = sb.ToString
                    Clipboard.Clear()
                    Clipboard.SetText(tbActivate.Text, TextDataFormat.Text)
                    fsOut.Close()
                    fsOut.Dispose()
                End If
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If

        Catch ex As Exception
            MessageBox.Show("An invalid activation code has been entered.  Please re-try.", "Try again", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
            Exit Sub
        Finally
            ' Finally runs on every Exit Sub path too, so the temp file holding plaintext or
            ' ciphertext is removed whether or not activation succeeds.
            If My.Computer.FileSystem.FileExists(strTemp) Then My.Computer.FileSystem.DeleteFile(strTemp)
        End Try

    End Sub

    Private Sub tbSerial_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSerial.TextChanged
        ' The button is enabled once both boxes have text, and nothing in this form disables it
        ' again.
        If tbActivate.Text <> String.Empty And tbSerial.Text <> String.Empty Then cmdActivate.Enabled = True
    End Sub

    Private Sub tbActivate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbActivate.TextChanged
        If tbActivate.Text <> String.Empty And tbSerial.Text <> String.Empty Then cmdActivate.Enabled = True
    End Sub

    Private Sub lblVisit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVisit.Click
        Dim p As New Process
        With p.StartInfo
            ' A relative path opened through the shell, so it resolves against the process's
            ' current directory.
            .FileName = "help\register.htm"
            .UseShellExecute = True
            .RedirectStandardOutput = False
            .RedirectStandardError = False
            .CreateNoWindow = False
        End With
        p.Start()
        p.Close()
    End Sub
End Class
