''' <summary>
''' Checks Form1's random-string generator by typing a count into TextBox1, clicking Button1, then
''' reading TextBox2, the clipboard and Label2; the last test instead launches the built program
''' under mono.
''' </summary>
Public Class Form1Tests

    <Fact>
    Public Sub GenerateFillsTheBoxAndTheClipboard()
        Using form As New Form1()
            form.Show()
            form.Controls("TextBox1").Text = "16"
            CType(form.Controls("Button1"), Button).PerformClick()
            Dim result As String = form.Controls("TextBox2").Text
            Assert.Matches("^[0-9A-Za-z]{16}$", result)
            Assert.Equal(result, Clipboard.GetText())
            Assert.Equal("已复制字符到剪贴板，按Ctrl+V粘贴", form.Controls("Label2").Text)
            form.Controls("TextBox1").Text = "2000"
            CType(form.Controls("Button1"), Button).PerformClick()
            result = form.Controls("TextBox2").Text
            ' With 2000 characters drawn from letters and digits, all 62 are expected to appear at
            ' least once.
            Assert.Equal(62, result.Distinct().Count())
            ' An empty count must clear TextBox2 but leave the clipboard holding the previous
            ' result.
            form.Controls("TextBox1").Text = ""
            CType(form.Controls("Button1"), Button).PerformClick()
            Assert.Equal("", form.Controls("TextBox2").Text)
            Assert.Equal(result, Clipboard.GetText())
        End Using
    End Sub

    <Fact>
    Public Sub CountIsReadWithVal()
        Using form As New Form1()
            form.Controls("TextBox1").Text = "12ab"
            ' "12ab" is read as 12 from its leading digits; text with no leading number, or a
            ' negative count, yields an empty string.
            Assert.Equal(12, Len(form.generate()))
            form.Controls("TextBox1").Text = "abc"
            Assert.Equal(0, Len(form.generate()))
            form.Controls("TextBox1").Text = ""
            Assert.Equal(0, Len(form.generate()))
            form.Controls("TextBox1").Text = "-3"
            Assert.Equal(0, Len(form.generate()))
        End Using
    End Sub

    <Fact>
    Public Sub ProgramStaysRunning()
        Using program As Process = Process.Start("mono", """" & GetType(Form1).Assembly.Location & """")
            Dim ended As Boolean = program.WaitForExit(5000)
            ' The process is killed only if still running after five seconds; exiting earlier
            ' fails the test.
            If Not ended Then program.Kill()
            Assert.False(ended)
        End Using
    End Sub
End Class
