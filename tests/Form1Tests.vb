Imports Newtonsoft.Json.Linq
Imports Xunit

Public Class Form1Tests

    <Fact>
    Public Sub OpensWithDefaultsFromLoad()
        Using form As New Form1()
            ' Show raises Load, where these defaults are expected to be set; PerformClick only
            ' clicks a visible, enabled button, so both tests show the form first.
            form.Show()
            Assert.Equal("https://demo-server.example:4071", form.tbURL.Text)
            Assert.Equal("<API-TOKEN>", form.tbAPI.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Button5FillsOutputWithOrderJson()
        Using form As New Form1()
            form.Show()
            ' Button5 needs no server; it writes the order JSON that the server tests later post.
            form.Button5.PerformClick()
            Assert.Equal("TESTAB123", JObject.Parse(form.tbAusgabe.Text)("reference").ToString())
        End Using
    End Sub
End Class
