''' <summary>
''' Builds a random string of digits and ASCII letters, with its length taken from TextBox1;
''' Button1_Click shows it in TextBox2 and copies it to the clipboard unless it is empty.
''' </summary>
Public Class Form1

    Function generate() As String
        ' Val reads only the leading number, so "12ab" gives 12 and "abc" gives 0; a negative count gives 0.
        Dim num As Integer = Math.Max(0, Val(TextBox1.Text))
        ' Indices 0–9 hold digits, 10–35 uppercase letters and 36–61 lowercase letters.
        Dim c(0 To 61) As String
        Dim digit_start As Integer = 48
        Dim upper_start As Integer = 65
        Dim lower_start As Integer = 97
        '生成可以随机得到的字符串
        For i As Integer = 0 To 9
            c(i) = Chr(digit_start)
            digit_start += 1
        Next
        For i As Integer = 10 To 35
            c(i) = Chr(upper_start)
            upper_start += 1
        Next
        For i As Integer = 36 To 61
            c(i) = Chr(lower_start)
            lower_start += 1
        Next
        ' A count of 0 leaves this array empty and code stays Nothing.
        Dim all_code(0 To (num - 1)) As String
        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
            Dim buf(3) As Byte
            For j As Integer = 0 To num - 1
                rng.GetBytes(buf) '取安全随机数
                ' Four random bytes form an unsigned integer, and Mod 62 maps it to an index, e.g.
                ' 100 Mod 62 = 38 gives "c".
                all_code(j) = c(CInt(BitConverter.ToUInt32(buf, 0) Mod 62UI))
            Next
        End Using
        Dim code As String
        For z As Integer = 0 To num - 1
            ' A Nothing string concatenates as empty, so the first piece starts the result.
            code += all_code(z)
        Next
        Return code
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        TextBox2.Text = generate()
        ' An empty result means a count of 0, so the clipboard and Label2 stay untouched.
        If TextBox2.Text = "" Then Exit Sub
        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(TextBox2.Text)
        Label2.Text = "已复制字符到剪贴板，按Ctrl+V粘贴"
    End Sub
End Class
