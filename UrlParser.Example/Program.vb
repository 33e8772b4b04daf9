Module Program
    ' Parses each argument and prints its parts.
    Sub Main(args As String())
        For Each url As String In args
            Console.WriteLine(UrlParserHelper.ParseUrl(url).ToString())
            Console.WriteLine()
        Next
    End Sub
End Module
