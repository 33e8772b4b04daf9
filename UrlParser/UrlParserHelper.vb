Imports NetTools

Public Class UrlParserHelper
    Public Shared Function ParseUrl(fullurl As String) As UrlConstruct
        Dim UrlOBJ As New UrlConstruct("", "", "", "", "", "")
        Dim urlLen As Integer = Len(fullurl)
        Dim i As Integer
        Dim x As Integer
        Dim found As String
        Dim temp1 As String = ""
        Dim seperator As String = "://"
        Dim length As Integer = 3
        Dim protocol As String = ""
        Dim username As String = ""
        Dim password As String

        'scan for protocol
        For i = 1 To urlLen
            ' This bound means '://' is only matched when at least one character follows it.
            If (urlLen - i) >= length Then
                found = Mid(fullurl, i, length)
                If seperator = found Then
                    For x = 1 To i - 1
                        protocol = protocol & Mid(fullurl, x, 1)
                    Next
                    seperator = "/"
                    length = 1
                    For x = i + 3 To urlLen
                        found = Mid(fullurl, x, 1)
                        If found = seperator Then
                            For y = x + 1 To urlLen
                                temp1 = temp1 & Mid(fullurl, y, 1)
                            Next
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            End If
            If protocol <> "" Then
                GoTo prot_pass
            End If
        Next
prot_pass:
        ' A loop that found no '://' ends with i = urlLen + 1, so later scans start at 1;
        ' otherwise i moves past the three separator characters, so 5 becomes 8 in the example.
        If i = urlLen + 1 Then
            i = 1
        Else
            i = i + 3
        End If
        Dim prot_stop As Integer = i
        'no protocol defined detect local path
        If temp1 = "" And UrlOBJ.protocol = "" Then
            seperator = "/"
            length = 1
            For x = i To urlLen
                found = Mid(fullurl, x, 1)
                If found = seperator Then
                    For y = x + 1 To urlLen
                        temp1 = temp1 & Mid(fullurl, y, 1)
                    Next
                    Exit For
                End If
            Next
        End If
        UrlOBJ.protocol = protocol
        UrlOBJ.path = temp1
        If UrlOBJ.path <> "" Then
            'remove path
            temp1 = ""
            For x = 1 To urlLen - Len(UrlOBJ.path)
                temp1 = temp1 & Mid(fullurl, x, 1)
            Next
            fullurl = temp1
            urlLen = Len(fullurl)
        End If
        'remove any furher '/'
        If Right(fullurl, 1) = "/" Then
            temp1 = ""
            For x = 1 To Len(fullurl) - 1
                temp1 = temp1 & Mid(fullurl, x, 1)
            Next
            fullurl = temp1
            urlLen = Len(fullurl)
        End If

        'scan for username:password combo
        username = ""
        temp1 = ""
        seperator = "@"
        length = 1
        password = ""
        For i = prot_stop To urlLen
            ' An '@' in the last place is not matched.
            If (urlLen - i) >= length Then
                found = Mid(fullurl, i, length)
                If seperator = found Then
                    ' The username stops at the first ':' or at '@'; the password is what lies
                    ' between that ':' and '@', and is empty when there is no ':'.
                    For x = prot_stop To i - 1
                        If Mid(fullurl, x, 1) = ":" Then
                            GoTo endofname
                        End If
                        username = username & Mid(fullurl, x, 1)
                    Next
endofname:          seperator = ":"
                    length = 1
                    For x = prot_stop To i - 1
                        found = Mid(fullurl, x, 1)
                        If found = seperator Then
                            temp1 = ""
                            For y = x + 1 To i - 1
                                temp1 = temp1 & Mid(fullurl, y, 1)
                            Next
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            End If
            If username <> "" Then
                GoTo userpass
            End If
        Next
userpass:
        UrlOBJ.username = username
        ' temp1 was reset before the scan, so the password is empty when no '@' was found.
        UrlOBJ.password = temp1

        ' An empty username, as in ':pw@host', also takes the else branch, so those characters
        ' stay in the string that later becomes the address.
        If UrlOBJ.username <> "" Then
            'remove username:password
            temp1 = ""
            ' i still holds the position of '@', so this keeps host:8080.
            For x = i + 1 To urlLen
                temp1 = temp1 & Mid(fullurl, x, 1)
            Next
            fullurl = temp1
            urlLen = Len(fullurl)
        Else
            'no username password combo remove trailer
            temp1 = ""
            ' This drops the protocol and '://', or keeps the whole string when prot_stop is 1.
            For x = prot_stop To urlLen
                temp1 = temp1 & Mid(fullurl, x, 1)
            Next
            fullurl = temp1
            urlLen = Len(fullurl)
        End If

        username = ""
        temp1 = ""
        seperator = ":"
        length = 1
        Dim addr As String = ""
        Dim port As String = ""
        'detect address:port
        For i = 1 To urlLen
            found = Mid(fullurl, i, length)
            If seperator = found Then
                For x = 1 To i - 1
                    addr = addr & Mid(fullurl, x, 1)
                Next
                For x = i + 1 To urlLen
                    port = port & Mid(fullurl, x, 1)
                Next
                Exit For
            End If
            If addr <> "" Then
                GoTo addrport
            End If
        Next
addrport:
        If addr = "" Then
            UrlOBJ.address = fullurl
        Else
            UrlOBJ.address = addr
            UrlOBJ.port = port
        End If
        Return UrlOBJ
    End Function
End Class
