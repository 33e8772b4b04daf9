<TestClass>
Public Class ParseUrlTest
    Private Shared Sub Check(url As String, protocol As String, address As String, username As String, password As String, port As String, path As String)
        Assert.AreEqual(New UrlConstruct(protocol, address, username, password, port, path), UrlParserHelper.ParseUrl(url))
    End Sub

    <TestMethod>
    Public Sub FullUrl()
        Check("ftp://user:pass@host:21/a/b", "ftp", "host", "user", "pass", "21", "a/b")
    End Sub

    <TestMethod>
    Public Sub PartsLeftOut()
        Check("host/a", "", "host", "", "", "", "a")
        Check("host:80", "", "host", "", "", "80", "")
        Check("http://bob@host/x", "http", "host", "bob", "", "", "x")
        Check("http://host/", "http", "host", "", "", "", "")
        Check("", "", "", "", "", "", "")
    End Sub
End Class

<TestClass>
Public Class UrlConstructTest
    <TestMethod>
    Public Sub EqualsComparesEveryPartCaseSensitively()
        Dim url As New UrlConstruct("http", "host", "u", "p", "80", "a")
        Assert.IsTrue(url.Equals(New UrlConstruct("http", "host", "u", "p", "80", "a")))
        Assert.IsFalse(url.Equals(New UrlConstruct("HTTP", "host", "u", "p", "80", "a")))
    End Sub

    <TestMethod>
    Public Sub ToStringLabelsEachPartOnItsOwnLine()
        Assert.AreEqual("protocol:" & vbTab & "http" & vbLf & "user:" & vbTab & "u" & vbLf & "pass:" & vbTab & "p" & vbLf &
                        "address:" & vbTab & "host" & vbLf & "port:" & vbTab & "80" & vbLf & "path:" & vbTab & "a",
                        New UrlConstruct("http", "host", "u", "p", "80", "a").ToString())
    End Sub
End Class
