' Stand-in for the two outside services that Form1 asks, run on this machine by stubs/typosoft.sh,
' which points their names at 127.0.0.1:
' - a whois server on 127.0.0.1:43 that answers from a registry file, one registered name a line;
' - the keyword-count page on 127.0.0.1:80 that lists each entry of a counts file ("count term" a
'   line) whose term contains the asked term.
' Usage: StandInServers.exe REGISTRY-FILE COUNTS-FILE
Module StandInServers

    Private registryFile, countsFile As String

    Sub Main(ByVal args() As String)
        registryFile = args(0)
        countsFile = args(1)
        Dim whois As New TcpListener(IPAddress.Loopback, 43)
        Dim web As New TcpListener(IPAddress.Loopback, 80)
        whois.Start()
        web.Start()
        Dim webThread As New Thread(Sub() Serve(web, AddressOf KeywordPage))
        webThread.Start()
        Serve(whois, AddressOf WhoisReply)
    End Sub

    ''' <summary>
    ''' Answers one connection after the other: the answer reads the request and gives the reply,
    ''' which is sent before the connection is closed.
    ''' </summary>
    Private Sub Serve(ByVal listener As TcpListener, ByVal answer As Func(Of StreamReader, String))
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Try
                    client.ReceiveTimeout = 5000
                    Dim stream As NetworkStream = client.GetStream()
                    Dim reply() As Byte = Text.Encoding.UTF8.GetBytes(answer(New StreamReader(stream, Text.Encoding.ASCII)))
                    stream.Write(reply, 0, reply.Length)
                Catch err As Exception
                    Console.WriteLine(err.Message)
                End Try
            End Using
        Loop
    End Sub

    ''' <summary>
    ''' The request is the bare name and CRLF. A registered name gets its record; any other name
    ''' gets a header line followed by "No match for", as whois servers answer.
    ''' </summary>
    Private Function WhoisReply(ByVal request As StreamReader) As String
        Dim name As String = request.ReadLine().Trim()
        For Each registered As String In File.ReadAllLines(registryFile)
            If String.Equals(registered.Trim(), name, StringComparison.OrdinalIgnoreCase) Then
                Return "Domain Name: " & name.ToUpper() & vbCrLf & "Status: registered" & vbCrLf
            End If
        Next
        Return "Whois stand-in registry" & vbCrLf & "No match for """ & name.ToUpper() & """." & vbCrLf
    End Function

    ''' <summary>
    ''' GET /d/searchinventory/suggestion/?...&amp;term=NAME gives a page with a table row for each
    ''' matching entry, the count and the term each in a cell on a line of its own.
    ''' </summary>
    Private Function KeywordPage(ByVal request As StreamReader) As String
        Dim target As String = request.ReadLine().Split(" "c)(1)
        Do Until String.IsNullOrEmpty(request.ReadLine())
        Loop
        If Not target.StartsWith("/d/searchinventory/suggestion/?") Then
            Return "HTTP/1.0 404 Not Found" & vbCrLf & vbCrLf
        End If

        Dim term As String = ""
        For Each pair As String In target.Substring(target.IndexOf("?") + 1).Split("&"c)
            If pair.StartsWith("term=") Then
                term = Uri.UnescapeDataString(pair.Substring(5))
            End If
        Next

        Dim page As String = "<html><head><title>Keyword search counts of last month</title></head><body>" & vbLf & "<table>" & vbLf
        For Each line As String In File.ReadAllLines(countsFile)
            Dim entry() As String = line.Trim().Split({" "c}, 2)
            If entry.Length = 2 AndAlso entry(1).Contains(term) Then
                page &= "<tr>" & vbLf & "<td>" & entry(0) & "</td>" & vbLf & "<td>" & entry(1) & "</td>" & vbLf & "</tr>" & vbLf
            End If
        Next
        page &= "</table>" & vbLf & "</body></html>" & vbLf

        Return "HTTP/1.0 200 OK" & vbCrLf & "Content-Type: text/html; charset=utf-8" & vbCrLf &
            "Content-Length: " & Text.Encoding.UTF8.GetByteCount(page) & vbCrLf & vbCrLf & page
    End Function

End Module
