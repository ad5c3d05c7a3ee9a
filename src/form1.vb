Imports System.Data.OleDb
Imports System.Net    ' WebRequest
Imports System.Net.Sockets    'TCP

Imports System.Threading
Imports System.Text.RegularExpressions 'Regex
Imports System.Text 'Encoding

''' <summary>
''' Main form. ListView1 shows originals from the domains table, ListView2 shows the tdomains typos
''' of the selected original, and ListView3 is the worklist the whois threads drain. Every database
''' method opens its own connection from connstring.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set in Form1_Load and used by every query, so no database access can happen earlier. The
    ''' relative Data Source is resolved against the process working directory.
    ''' </summary>
    Private connstring As String

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Declare a string for the connection settings for the DB
        ' These can be stored as a setting so they can be change later.
        connstring = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=domains.MDB"

        ' Update the domain views
        UpdateDomainview(1)
        ' The 500 ms timer hands worklist items to the worker threads from here until the process
        ' exits.
        Timer1.Start()

    End Sub

#Region "Confirmation and Preperation"
    ''' <summary>
    ''' Returns True only when both "domains" and "tdomains" are read back. Any error while opening
    ''' or reading is swallowed and gives False.
    ''' </summary>
    Private Function VerifyDatabase() As Boolean
        ' First all tables to be use is extracted from the database.

        Dim sql As String = "show tables"
        Dim connection As New OleDbConnection(connstring)
        Dim command As New OleDbCommand(sql, connection)

        Dim tablefound As Integer
        Dim tabletfound As Integer

        ' Clear the view for any old entrys
        ListView2.Items.Clear()
        Try
            connection.Open()
            Dim myrecord As OleDbDataReader = command.ExecuteReader()


            ' Read each row and look for the tables
            ListView2.Sorting = SortOrder.None
            ListView2.BeginUpdate()
            Do While myrecord.Read()
                If myrecord.GetString(0) = "domains" Then
                    tablefound = 1
                End If
                If myrecord.GetString(0) = "tdomains" Then
                    tabletfound = 1
                End If
            Loop
            ListView2.EndUpdate()

            myrecord.Close()
            connection.Close()

        Catch err As Exception
        End Try

        ' Prints the two flags followed by "test", e.g. "11test" when both tables were found.
        Console.Write(tablefound.ToString & tabletfound.ToString & "test")

        If tablefound = 0 Or tabletfound = 0 Then
            Return False
        Else
            Return True
        End If

    End Function
#End Region

#Region "Checks and NS lookups"

    ''' <summary>
    ''' Returns the matched "count term" text, or "no result" when the page has no such line. It
    ''' returns "please retry" when the page is 100 characters or shorter, which includes the ""
    ''' that GetPageHTML returns on any failure.
    ''' </summary>
    Private Function OvertureCheck(ByVal url As String) As String
        ' Used to check the keyword search potential of a domain.
        ' The function loads the important part from the webpage and filter out the garbage untill it've got a certian numbers of deltions and only relevant info left.

        ' Fetch the html
        Dim htmlpage As String = GetPageHTML("http://inventory.overture.com/d/searchinventory/suggestion/?mkt=us&lang=en_US&term=" & url, 8)
        Dim filteredpage As String
        If htmlpage.Length > 100 Then

            ' Fetch the part of the webpage we are intressted in
            filteredpage = Regex.Replace(htmlpage, "<(.|\n)+?>", "")
            filteredpage = filteredpage.Replace("&nbsp;", "")
            ' Keeps only the first number that ends a line directly followed by the term. The term
            ' goes into the pattern as is, so a dot in it matches any character.
            filteredpage = Regex.Match(filteredpage, "[0-9]+\n" & url).ToString
            ' Example: "1234\nshop.com" becomes "1234 shop.com".
            filteredpage = Regex.Replace(filteredpage, "\n", " ")

            ' Check if we got anything from the webpage
            If filteredpage.Length > 5 Then
                Return filteredpage
            Else
                Return "no result"
            End If

        Else
            ' Something was wrong with the webpage ass for a second chance. :)
            Return "please retry"
        End If

    End Function
    ''' <summary>
    ''' Returns the whole body decoded as UTF-8, or "" on any failure, timeouts included.
    ''' TimeoutSeconds is converted to the milliseconds WebRequest expects, so 8 gives 8000.
    ''' </summary>
    Public Function GetPageHTML(ByVal URL As String, Optional ByVal TimeoutSeconds As Integer = 10) As String
        ' Fetch the html from overture.com that gives us the Monthly searches
        Dim wresp As WebResponse = Nothing
        Try


            ' Prepare the WebRequest 
            Dim wreq As WebRequest = WebRequest.Create(URL)
            ' Timeout is each second * 1000
            wreq.Timeout = TimeoutSeconds * 1000
            ' Send the request
            wresp = wreq.GetResponse
            ' Create a stream and read
            Dim sr As System.IO.StreamReader _
                  = New System.IO.StreamReader _
                (wresp.GetResponseStream _
                , System.Text.Encoding.GetEncoding("utf-8") _
                )
            ' Return the html string
            Return sr.ReadToEnd
        Catch ex As Exception
            ' Mast be a timeout error or something if reach here.
            Return ""
        Finally
            ' Close the wresp object to preven memory leaks, after a failed read too
            If Not wresp Is Nothing Then
                wresp.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Runs on a worker thread started by Timer1_Tick and handles exactly one worklist item. The
    ''' row is matched by the exact tdomain text.
    ''' </summary>
    Private Sub WhoisThread()
        ' This is the fuction for the background thread 
        ' It fetch a url and the next that have a questatus that not is 'checked'
        Dim status As String
        Dim domain As String = FetchFromQue()
        If domain <> "" Then


            ' Check the avalibility of the domain
            status = CheckUrl(domain)

            ' Set the commands ready for the DB
            Dim connection As New OleDbConnection(connstring)
            Dim command As OleDbCommand

            Dim r As Integer, Buffer() As Byte
            Dim sServer As String = "whois.internic.net", nPort As Integer = 43
            ' A whois query is the bare name followed by CRLF, sent as ASCII to port 43.
            Dim sDomain As String = domain & vbCrLf, tcpClient As New TcpClient()

            ' Encode ascii
            Buffer = System.Text.Encoding.ASCII.GetBytes(sDomain)

            ' Start building the whois record
            Dim s As String = String.Empty

            Try
                ' Connecting to host
                tcpClient.Connect(sServer, nPort)
                ' Sets timeout after 5 seconds
                tcpClient.SendTimeout = 5000
                tcpClient.ReceiveTimeout = 5000

                ' Sends and receives data
                Dim ns As Net.Sockets.NetworkStream = tcpClient.GetStream
                ns.Write(Buffer, 0, Buffer.Length)

                ' New Byte(256) has upper bound 256, so the buffer holds 257 bytes. The reply is
                ' read in chunks of that size and appended.
                Buffer = New Byte(256) {}
                ' DataAvailable only reports bytes already received. The pause gives the server
                ' time to send the next part before the check; without it, a reply split across
                ' packets can end early.
                Do
                    r = ns.Read(Buffer, 0, Buffer.Length)
                    s &= System.Text.Encoding.ASCII.GetString(Buffer, 0, r)

                    ' not nessesary to sleep, but seems to work better withit.
                    Thread.Sleep(100)
                Loop While ns.DataAvailable

                ' Assigning 47 stores "47". A reply over 20 characters turns it into "0". Then "1"
                ' is set whenever "No match" is absent or at index 0, since IndexOf gives -1 or 0
                ' there. So "0" means a long reply with "No match" after its first character. 47
                ' survives only for a reply of 20 characters or fewer with "No match" after its
                ' first character. An empty reply ends as "1".
                status = 47
                If s.Length > 20 Then
                    status = "0"
                End If

                If s.IndexOf("No match") < 1 Then
                    status = "1"
                End If

            Catch err As Exception
                ' The exception is only logged, and status keeps CheckUrl's value, so the branches
                ' below still act on it.
                Console.Write(err.ToString)
            Finally
                tcpClient.Close()
            End Try


            ' If the domain is avalible
            If status = 0 Then
                command = New OleDbCommand("", connection)
                connection.Open()

                Try
                    command.CommandText = "UPDATE tdomains SET status='avalible' where tdomain=?"
                    command.Parameters.AddWithValue("?", domain)
                    command.ExecuteNonQuery()
                Catch err As Exception
                    Console.Write(err.ToString)
                End Try

                connection.Close()
            End If

            ' If the domain is tacan
            If status = 1 Then
                command = New OleDbCommand("", connection)
                connection.Open()

                Try
                    command.CommandText = "UPDATE tdomains SET status='taken' WHERE tdomain=?"
                    command.Parameters.AddWithValue("?", domain)
                    command.ExecuteNonQuery()
                Catch err As Exception
                    Console.Write(err.ToString(), err.Message)
                End Try

                connection.Close()
            End If

            ' If an error
            If status = 47 Then
                command = New OleDbCommand("", connection)
                connection.Open()

                Try
                    command.CommandText = "UPDATE tdomains SET status='error' WHERE tdomain=?"
                    command.Parameters.AddWithValue("?", domain)
                    command.ExecuteNonQuery()
                Catch err As Exception
                    Console.Write(err.ToString, err.Message)
                End Try

                connection.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' No duplicate check is made, so a name queued twice is looked up twice.
    ''' </summary>
    Private Sub AddToQue(ByVal domain As String)
        ' This is to add items to the PC list
        ListView3.Items.Add(domain)

    End Sub
    Private Function FetchFromQue() As String
        ' Function for the Whois thread that fetches the first item from the "to" list
        Dim domain As String
        ' A worker hands the call to the UI thread, which alone reads and changes the worklist, so
        ' two threads never get the same entry and no add from the menus is lost.
        ' An empty worklist returns "", which WhoisThread treats as nothing to do.
        If InvokeRequired Then Return Invoke(New Func(Of String)(AddressOf FetchFromQue))
        SyncLock ListView3
            If ListView3.Items.Count > 0 Then
                domain = ListView3.Items(0).Text
                ListView3.Items(0).Remove()
            Else
                domain = ""
            End If
            Return domain
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns "0" when the reply has "No match" after its first character, and "1" for any other
    ''' reply. It returns "47", the error status of WhoisThread, if connecting or reading throws.
    ''' </summary>
    Private Function CheckUrl(ByVal url As String) As String
        ' Check whois to see if the domain is regged or not 
        ' Returns 0 if avail and 1 if not
        Dim check As String
        Dim r As Integer

        ' Vars to connect to the whois db 
        Dim sServer As String = "whois.internic.net", nPort As Integer = 43
        Dim Buffer() As Byte, sDomain As String = url & vbCrLf, tcpClient As New TcpClient()

        ' Encode ascii
        Buffer = System.Text.Encoding.ASCII.GetBytes(sDomain)

        ' Start building the whois record
        Dim s As String = String.Empty

        Try
            ' Connecting to host
            tcpClient.Connect(sServer, nPort)


            ' Sends and receives data
            Dim ns As Net.Sockets.NetworkStream = tcpClient.GetStream
            ns.Write(Buffer, 0, Buffer.Length)

            Buffer = New Byte(256) {}
            Do
                r = ns.Read(Buffer, 0, Buffer.Length)
                s &= System.Text.Encoding.ASCII.GetString(Buffer, 0, r)

                ' not nessesary to sleep, but seems to work better withit.
                Thread.Sleep(100)
            Loop While ns.DataAvailable

            check = "0"
            If s.IndexOf("No match") < 1 Then
                check = "1"
            End If


        Catch err As Exception
            check = "47"
        Finally
            tcpClient.Close()
        End Try
        Return check

    End Function

#End Region

#Region "Domain View"
    ''' <summary>
    ''' CR is stripped and the text is split on LF, so CRLF and LF input both work, and text from
    ''' the export menus can be added back.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim amount, i As Integer
        ' Gets the content from the textbox 
        Dim domains As String = TextBox1.Text.Replace(vbCr, "")
        ' Splits the textbox to a array
        Dim domainarray() As String = domains.Split(vbLf)
        amount = domainarray.GetLength(0)

        For i = 0 To amount - 1
            ' Lines of five characters or fewer are skipped: "a.com" is dropped, "ab.com" is kept.
            ' This also drops the empty entry after a trailing newline.
            If domainarray(i).Length > 5 Then
                ' Names already in domains are skipped, so typos are generated only once per
                ' original. A repeated line in the same input is caught too, because the first
                ' copy is inserted before the second is checked.
                If Not DomainExists(domainarray(i)) Then
                    AddDomainToDatabase(domainarray(i))
                    CreateTypos(domainarray(i))
                End If
            End If
        Next

        TextBox1.Text = ""
        UpdateDomainview(1)

    End Sub
    ''' <summary>
    ''' Builds one typo per character of the host part by deleting that character, numbered from 1
    ''' in position order. Example: "shop.com" gives "hop.com" 0001, "sop.com" 0002, "shp.com" 0003
    ''' and "sho.com" 0004.
    ''' </summary>
    Private Sub CreateTypos(ByVal domain As String)

        Dim tld, alteredhost, host As String
        Dim counter, t As Integer
        Dim possiblefaults(163, 1) As String

        ' the possibletypos array is used to hold chars that are simular to each other

        possiblefaults(0, 0) = "a"
        possiblefaults(0, 1) = "s"
        possiblefaults(1, 0) = "b"
        possiblefaults(1, 1) = "v"
        possiblefaults(2, 0) = "b"
        possiblefaults(2, 1) = "n"
        possiblefaults(3, 0) = "c"
        possiblefaults(3, 1) = "x"
        possiblefaults(4, 0) = "c"
        possiblefaults(4, 1) = "v"
        possiblefaults(5, 0) = "d"
        possiblefaults(5, 1) = "s"
        possiblefaults(6, 0) = "d"
        possiblefaults(6, 1) = "f"
        possiblefaults(7, 0) = "e"
        possiblefaults(7, 1) = "w"
        possiblefaults(8, 0) = "e"
        possiblefaults(8, 1) = "r"
        possiblefaults(9, 0) = "f"
        possiblefaults(9, 1) = "d"
        possiblefaults(10, 0) = "f"
        possiblefaults(10, 1) = "g"
        possiblefaults(11, 0) = "g"
        possiblefaults(11, 1) = "f"
        possiblefaults(12, 0) = "g"
        possiblefaults(12, 1) = "h"
        possiblefaults(13, 0) = "h"
        possiblefaults(13, 1) = "g"
        possiblefaults(14, 0) = "h"
        possiblefaults(14, 1) = "j"
        possiblefaults(15, 0) = "i"
        possiblefaults(15, 1) = "u"
        possiblefaults(16, 0) = "i"
        possiblefaults(16, 1) = "o"
        possiblefaults(17, 0) = "j"
        possiblefaults(17, 1) = "h"
        possiblefaults(18, 0) = "j"
        possiblefaults(18, 1) = "k"
        possiblefaults(19, 0) = "k"
        possiblefaults(19, 1) = "j"
        possiblefaults(20, 0) = "k"
        possiblefaults(20, 1) = "l"
        possiblefaults(21, 0) = "l"
        possiblefaults(21, 1) = "k"
        possiblefaults(22, 0) = "m"
        possiblefaults(22, 1) = "n"
        possiblefaults(23, 0) = "n"
        possiblefaults(23, 1) = "b"
        possiblefaults(24, 0) = "n"
        possiblefaults(24, 1) = "m"
        possiblefaults(25, 0) = "o"
        possiblefaults(25, 1) = "i"
        possiblefaults(26, 0) = "o"
        possiblefaults(26, 1) = "p"
        possiblefaults(27, 0) = "p"
        possiblefaults(27, 1) = "o"
        possiblefaults(28, 0) = "q"
        possiblefaults(28, 1) = "w"
        possiblefaults(29, 0) = "r"
        possiblefaults(29, 1) = "e"
        possiblefaults(30, 0) = "r"
        possiblefaults(30, 1) = "t"
        possiblefaults(31, 0) = "s"
        possiblefaults(31, 1) = "a"
        possiblefaults(32, 0) = "s"
        possiblefaults(32, 1) = "d"
        possiblefaults(33, 0) = "t"
        possiblefaults(33, 1) = "r"
        possiblefaults(34, 0) = "t"
        possiblefaults(34, 1) = "y"
        possiblefaults(35, 0) = "u"
        possiblefaults(35, 1) = "y"
        possiblefaults(36, 0) = "u"
        possiblefaults(36, 1) = "i"
        possiblefaults(37, 0) = "v"
        possiblefaults(37, 1) = "c"
        possiblefaults(38, 0) = "v"
        possiblefaults(38, 1) = "b"
        possiblefaults(39, 0) = "x"
        possiblefaults(39, 1) = "z"
        possiblefaults(40, 0) = "x"
        possiblefaults(40, 1) = "c"
        possiblefaults(41, 0) = "y"
        possiblefaults(41, 1) = "t"
        possiblefaults(42, 0) = "y"
        possiblefaults(42, 1) = "u"
        possiblefaults(43, 0) = "z"
        possiblefaults(43, 1) = "x"
        possiblefaults(44, 0) = "c"
        possiblefaults(44, 1) = "k"
        possiblefaults(45, 0) = "k"
        possiblefaults(45, 1) = "c"
        possiblefaults(46, 0) = "n"
        possiblefaults(46, 1) = "mn"
        possiblefaults(47, 0) = "n"
        possiblefaults(47, 1) = "nm"
        possiblefaults(48, 0) = "f"
        possiblefaults(48, 1) = "ph"
        possiblefaults(49, 0) = "m"
        possiblefaults(49, 1) = "nm"
        possiblefaults(50, 0) = "m"
        possiblefaults(50, 1) = "mn"

        'doble boks clic
        possiblefaults(51, 0) = "a"
        possiblefaults(51, 1) = "aa"
        possiblefaults(52, 0) = "b"
        possiblefaults(52, 1) = "bb"
        possiblefaults(53, 0) = "c"
        possiblefaults(53, 1) = "cc"
        possiblefaults(54, 0) = "d"
        possiblefaults(54, 1) = "dd"
        possiblefaults(55, 0) = "e"
        possiblefaults(55, 1) = "ee"
        possiblefaults(56, 0) = "f"
        possiblefaults(56, 1) = "ff"
        possiblefaults(57, 0) = "g"
        possiblefaults(57, 1) = "gg"
        possiblefaults(58, 0) = "h"
        possiblefaults(58, 1) = "hh"
        possiblefaults(59, 0) = "i"
        possiblefaults(59, 1) = "ii"
        possiblefaults(60, 0) = "j"
        possiblefaults(60, 1) = "jj"
        possiblefaults(61, 0) = "k"
        possiblefaults(61, 1) = "kk"
        possiblefaults(62, 0) = "l"
        possiblefaults(62, 1) = "ll"
        possiblefaults(63, 0) = "m"
        possiblefaults(63, 1) = "mm"
        possiblefaults(64, 0) = "n"
        possiblefaults(64, 1) = "nn"
        possiblefaults(65, 0) = "o"
        possiblefaults(65, 1) = "oo"
        possiblefaults(66, 0) = "p"
        possiblefaults(66, 1) = "pp"
        possiblefaults(67, 0) = "q"
        possiblefaults(67, 1) = "qq"
        possiblefaults(68, 0) = "r"
        possiblefaults(68, 1) = "rr"
        possiblefaults(69, 0) = "s"
        possiblefaults(69, 1) = "ss"
        possiblefaults(70, 0) = "t"
        possiblefaults(70, 1) = "tt"
        possiblefaults(71, 0) = "u"
        possiblefaults(71, 1) = "uu"
        possiblefaults(72, 0) = "v"
        possiblefaults(72, 1) = "vv"
        possiblefaults(73, 0) = "x"
        possiblefaults(73, 1) = "xx"
        possiblefaults(74, 0) = "y"
        possiblefaults(74, 1) = "yy"
        possiblefaults(75, 0) = "z"
        possiblefaults(75, 1) = "zz"

        possiblefaults(76, 0) = "a"
        possiblefaults(76, 1) = "as"
        possiblefaults(77, 0) = "b"
        possiblefaults(77, 1) = "bv"
        possiblefaults(78, 0) = "b"
        possiblefaults(78, 1) = "bn"
        possiblefaults(79, 0) = "c"
        possiblefaults(79, 1) = "cx"
        possiblefaults(80, 0) = "c"
        possiblefaults(80, 1) = "cv"
        possiblefaults(81, 0) = "d"
        possiblefaults(81, 1) = "ds"
        possiblefaults(82, 0) = "d"
        possiblefaults(82, 1) = "df"
        possiblefaults(83, 0) = "e"
        possiblefaults(83, 1) = "ew"
        possiblefaults(84, 0) = "e"
        possiblefaults(84, 1) = "er"
        possiblefaults(85, 0) = "f"
        possiblefaults(85, 1) = "fd"
        possiblefaults(86, 0) = "f"
        possiblefaults(86, 1) = "fg"
        possiblefaults(87, 0) = "g"
        possiblefaults(87, 1) = "gf"
        possiblefaults(88, 0) = "g"
        possiblefaults(88, 1) = "gh"
        possiblefaults(89, 0) = "h"
        possiblefaults(89, 1) = "hg"
        possiblefaults(90, 0) = "h"
        possiblefaults(90, 1) = "hj"
        possiblefaults(91, 0) = "i"
        possiblefaults(91, 1) = "iu"
        possiblefaults(92, 0) = "i"
        possiblefaults(92, 1) = "io"
        possiblefaults(93, 0) = "j"
        possiblefaults(93, 1) = "jh"
        possiblefaults(94, 0) = "j"
        possiblefaults(94, 1) = "jk"
        possiblefaults(95, 0) = "k"
        possiblefaults(95, 1) = "kj"
        possiblefaults(96, 0) = "k"
        possiblefaults(96, 1) = "kl"
        possiblefaults(97, 0) = "l"
        possiblefaults(97, 1) = "lk"
        possiblefaults(98, 0) = "m"
        possiblefaults(98, 1) = "mn"
        possiblefaults(99, 0) = "n"
        possiblefaults(99, 1) = "nb"
        possiblefaults(100, 0) = "n"
        possiblefaults(100, 1) = "nm"
        possiblefaults(101, 0) = "o"
        possiblefaults(101, 1) = "oi"
        possiblefaults(102, 0) = "o"
        possiblefaults(102, 1) = "op"
        possiblefaults(103, 0) = "p"
        possiblefaults(103, 1) = "po"
        possiblefaults(104, 0) = "q"
        possiblefaults(104, 1) = "qw"
        possiblefaults(105, 0) = "r"
        possiblefaults(105, 1) = "re"
        possiblefaults(106, 0) = "r"
        possiblefaults(106, 1) = "rt"
        possiblefaults(107, 0) = "s"
        possiblefaults(107, 1) = "sa"
        possiblefaults(108, 0) = "s"
        possiblefaults(108, 1) = "sd"
        possiblefaults(109, 0) = "t"
        possiblefaults(109, 1) = "tr"
        possiblefaults(110, 0) = "t"
        possiblefaults(110, 1) = "ty"
        possiblefaults(111, 0) = "u"
        possiblefaults(111, 1) = "uy"
        possiblefaults(112, 0) = "u"
        possiblefaults(112, 1) = "ui"
        possiblefaults(113, 0) = "v"
        possiblefaults(113, 1) = "vc"
        possiblefaults(114, 0) = "v"
        possiblefaults(114, 1) = "vb"
        possiblefaults(115, 0) = "x"
        possiblefaults(115, 1) = "xz"
        possiblefaults(116, 0) = "x"
        possiblefaults(116, 1) = "xc"
        possiblefaults(117, 0) = "y"
        possiblefaults(117, 1) = "yt"
        possiblefaults(118, 0) = "y"
        possiblefaults(118, 1) = "yu"
        possiblefaults(119, 0) = "z"
        possiblefaults(119, 1) = "zx"

        possiblefaults(120, 0) = "a"
        possiblefaults(120, 1) = "sa"
        possiblefaults(121, 0) = "b"
        possiblefaults(121, 1) = "vb"
        possiblefaults(122, 0) = "b"
        possiblefaults(122, 1) = "nb"
        possiblefaults(123, 0) = "c"
        possiblefaults(123, 1) = "xc"
        possiblefaults(124, 0) = "c"
        possiblefaults(124, 1) = "vc"
        possiblefaults(125, 0) = "d"
        possiblefaults(125, 1) = "sd"
        possiblefaults(126, 0) = "d"
        possiblefaults(126, 1) = "fd"
        possiblefaults(127, 0) = "e"
        possiblefaults(127, 1) = "we"
        possiblefaults(128, 0) = "e"
        possiblefaults(128, 1) = "re"
        possiblefaults(129, 0) = "f"
        possiblefaults(129, 1) = "df"
        possiblefaults(130, 0) = "f"
        possiblefaults(130, 1) = "gf"
        possiblefaults(131, 0) = "g"
        possiblefaults(131, 1) = "fg"
        possiblefaults(132, 0) = "g"
        possiblefaults(132, 1) = "hg"
        possiblefaults(133, 0) = "h"
        possiblefaults(133, 1) = "gh"
        possiblefaults(134, 0) = "h"
        possiblefaults(134, 1) = "jh"
        possiblefaults(135, 0) = "i"
        possiblefaults(135, 1) = "ui"
        possiblefaults(136, 0) = "i"
        possiblefaults(136, 1) = "oi"
        possiblefaults(137, 0) = "j"
        possiblefaults(137, 1) = "hj"
        possiblefaults(138, 0) = "j"
        possiblefaults(138, 1) = "kj"
        possiblefaults(139, 0) = "k"
        possiblefaults(139, 1) = "jk"
        possiblefaults(140, 0) = "k"
        possiblefaults(140, 1) = "lk"
        possiblefaults(141, 0) = "l"
        possiblefaults(141, 1) = "kl"
        possiblefaults(142, 0) = "m"
        possiblefaults(142, 1) = "nm"
        possiblefaults(143, 0) = "n"
        possiblefaults(143, 1) = "bn"
        possiblefaults(144, 0) = "n"
        possiblefaults(144, 1) = "mn"
        possiblefaults(145, 0) = "o"
        possiblefaults(145, 1) = "io"
        possiblefaults(146, 0) = "o"
        possiblefaults(146, 1) = "po"
        possiblefaults(147, 0) = "p"
        possiblefaults(147, 1) = "op"
        possiblefaults(148, 0) = "q"
        possiblefaults(148, 1) = "wq"
        possiblefaults(149, 0) = "r"
        possiblefaults(149, 1) = "er"
        possiblefaults(150, 0) = "r"
        possiblefaults(150, 1) = "tr"
        possiblefaults(151, 0) = "s"
        possiblefaults(151, 1) = "as"
        possiblefaults(152, 0) = "s"
        possiblefaults(152, 1) = "ds"
        possiblefaults(153, 0) = "t"
        possiblefaults(153, 1) = "rt"
        possiblefaults(154, 0) = "t"
        possiblefaults(154, 1) = "yt"
        possiblefaults(155, 0) = "u"
        possiblefaults(155, 1) = "yu"
        possiblefaults(156, 0) = "u"
        possiblefaults(156, 1) = "iu"
        possiblefaults(157, 0) = "v"
        possiblefaults(157, 1) = "cv"
        possiblefaults(158, 0) = "v"
        possiblefaults(158, 1) = "bv"
        possiblefaults(159, 0) = "x"
        possiblefaults(159, 1) = "zx"
        possiblefaults(160, 0) = "x"
        possiblefaults(160, 1) = "cx"
        possiblefaults(161, 0) = "y"
        possiblefaults(161, 1) = "ty"
        possiblefaults(162, 0) = "y"
        possiblefaults(162, 1) = "uy"
        possiblefaults(163, 0) = "z"
        possiblefaults(163, 1) = "xz"

        t = 1

        ' Split the domain in a array whit the first element containing the hostname
        Dim domainparts() As String = domain.Split(".")

        ' Save the hostname and the suffix from its first dot on, ".co.uk" of "shop.co.uk" and ""
        ' of a name without a dot, in different vars
        host = domainparts(0)
        tld = domain.Substring(host.Length)

        ' Loops thru the host and remove one char    
        For counter = 0 To host.Length - 1
            alteredhost = host.Remove(counter, 1)
            ' A host with a doubled letter yields the same typo twice; "book.com" gives "bok.com"
            ' at 0002 and 0003. Both inserts are attempted, and a rejected one is only logged.
            InsertTypo(alteredhost & tld, domain, t)
            t = t + 1
        Next


    End Sub
    Private Sub InsertTypo(ByVal tdomain As String, ByVal org As String, ByVal prio As Integer)

        Dim sSQL As String

        ' New typos start as 'not known' with overture 0.
        sSQL = "INSERT INTO tdomains ([tdomain],[status],[overture],[org],[variation]) VALUES (?,'not known',0,?,?)"
        Dim connection As New OleDbConnection(connstring)
        Dim command As New OleDbCommand(sSQL, connection)
        ' Binding is positional, so these three calls must stay in the same order as the
        ' placeholders in VALUES.
        command.Parameters.AddWithValue("?", tdomain)
        command.Parameters.AddWithValue("?", org)
        ' The number is padded to four digits so the text sort of ORDER BY variation in
        ' UpdateTDomainview follows numeric order. Example: "0002" sorts before "0010", whereas
        ' "2" would sort after "10".
        command.Parameters.AddWithValue("?", Format(prio, "0000"))
        connection.Open()

        Try
            command.ExecuteNonQuery()
        Catch err As Exception
            Console.Write(err.ToString)
        End Try

        connection.Close()
    End Sub
    Private Sub AddDomainToDatabase(ByVal domain As String)
        Dim sSQL As String
        ' The lookup runs on the calling thread, so the form waits for it. A failed lookup is
        ' stored as "error", any other result than "1" as "avalible".
        Dim status As String = CheckUrl(domain)

        ' Set the avalibility variable
        If status = "1" Then
            status = "taken"

        ElseIf status = "47" Then
            status = "error"
        Else
            status = "avalible"
        End If

        ' Build the SQL
        sSQL = "INSERT INTO domains ([domain],[status],[category],[overture]) VALUES (?,?,1,'0')"

        ' Open the database
        Dim Connection As New OleDbConnection(connstring)
        Dim Command As New OleDbCommand(sSQL, Connection)
        ' OleDb binds ? placeholders by position: domain first, then status. New originals get
        ' category 1, which the "Show New" view lists.
        Command.Parameters.AddWithValue("?", domain)
        Command.Parameters.AddWithValue("?", status)

        ' Executes the code 
        Try
            Connection.Open()
            Command.ExecuteNonQuery()
        Catch myerror As Exception
            Console.WriteLine("Error:" & vbLf & "{0}", myerror.Message)
        End Try


        Connection.Close()
    End Sub
    ''' <summary>
    ''' Returns True if at least one row matches. A failing query leaves exist False, so the name is
    ''' treated as new. A failure to open the database is not caught here and reaches the caller.
    ''' </summary>
    Private Function DomainExists(ByVal domain As String) As Boolean
        ' Check if the domainname already exist
        Dim sql As String = "SELECT * FROM domains WHERE domain=?"

        Dim connection As New OleDbConnection(connstring)
        Dim command As New OleDbCommand(sql, connection)
        command.Parameters.AddWithValue("?", domain)

        Dim exist As Boolean

        Dim myrecord As OleDbDataReader
        connection.Open()
        Try
            myrecord = command.ExecuteReader()

            exist = False

            If myrecord.Read Then
                exist = True
            End If

        Catch err As Exception

        End Try
        connection.Close()

        Return exist

    End Function
    ''' <summary>
    ''' 0 lists every original, 1 the new ones and 2 the old ones. Any other value leaves sSQL
    ''' Nothing, so the command fails and the view stays empty.
    ''' </summary>
    Private Sub UpdateDomainview(Optional ByVal category As Integer = 1)
        Dim sSQL As String

        ' Select which category that shall be displaed
        If category = 0 Then sSQL = "SELECT * FROM domains"
        If category = 1 Then sSQL = "SELECT * FROM domains WHERE category=1"
        If category = 2 Then sSQL = "SELECT * FROM domains WHERE category=2"

        ' Connect to the database
        Dim connection As New OleDbConnection(connstring)
        Dim command As New OleDbCommand(sSQL, connection)

        ' Clear the view for any old entrys
        ListView1.Items.Clear()
        Try

            ' Opens the connection and read the data
            connection.Open()
            Dim myrecord As OleDbDataReader = command.ExecuteReader()
            Dim s As Integer
            ' The current sort order is saved and sorting is switched off while rows are added. It
            ' is restored afterwards, so the view is sorted once at the end.
            s = ListView1.Sorting
            ' Read each row and write the details to the ListView
            ListView1.Sorting = SortOrder.None
            Do While myrecord.Read()
                ' A DBNull in domain, status or overture cannot convert to String. The exception
                ' ends the loop, leaving the rows read so far and sorting still off.
                InsertIntoDomainView(myrecord.Item("domain"), myrecord.Item("status"), myrecord.Item("overture"))
            Loop
            ListView1.Sorting = s
            ' Close the connection and refrehs the listview
            myrecord.Close()
            connection.Close()

        Catch err As Exception
            Console.WriteLine("Error:" & vbLf & "{0}", err.Message)
        End Try
    End Sub
    Private Sub UpdateTDomainview(ByVal selecteddomain As String)
        Dim sSQL As String

        ' Build the sql that selects the typodomains
        sSQL = "SELECT * FROM tdomains WHERE org=? ORDER By variation"

        ' Connect to the database
        Dim connection As New OleDbConnection(connstring)
        Dim command As New OleDbCommand(sSQL, connection)
        command.Parameters.AddWithValue("?", selecteddomain)

        ' Clear the view for any old entrys
        ListView2.Items.Clear()
        Try

            ' Opens the connection and read the data
            connection.Open()
            Dim myrecord As OleDbDataReader = command.ExecuteReader()

            ' Read each row and write the details to the ListView
            ListView2.Sorting = SortOrder.None
            ' Sorting is off, so rows keep the variation order from the query. BeginUpdate and
            ' EndUpdate hold repainting until all rows are in.
            ListView2.BeginUpdate()
            Do While myrecord.Read()
                InsertIntoTDomainView(myrecord.Item("tdomain"), myrecord.Item("status"), myrecord.Item("overture"), myrecord.Item("variation"))
            Loop
            ListView2.EndUpdate()
            ' Close the connection and refrehs the listview
            myrecord.Close()
            connection.Close()

        Catch err As Exception
            Console.WriteLine("Error:" & vbLf & "{0}", err.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Runs once per original row and opens its own connection for two counts, so each domain costs
    ''' two extra queries. Only rows whose status is exactly 'avalible' count as available.
    ''' </summary>
    Private Sub InsertIntoDomainView(ByVal domain As String, ByVal status As String, ByVal overture As String)
        ' Insert the names into the MainView
        ' Get the avalible typos from the tdomaindatabase

        ' Declares some function variables
        Dim avalibletypos As Integer
        Dim totaltypos As Integer

        'Create a database connection to get the typo of the current orginal domain
        Dim connection As New OleDbConnection(connstring)
        Dim command As New OleDbCommand

        avalibletypos = 0
        totaltypos = 0
        Dim myrecord As OleDbDataReader
        Dim sqlcommand As String

        connection.Open()

        ' Build the command and fetch the amout of the "avalible" typos
        sqlcommand = "SELECT * FROM tdomains WHERE org=? AND status='avalible'"

        command.CommandText = sqlcommand
        command.Connection = connection
        command.Parameters.AddWithValue("?", domain)
        myrecord = command.ExecuteReader

        Do While myrecord.Read()
            avalibletypos = avalibletypos + 1
        Loop
        myrecord.Close()


        ' Build the command and fetch the overall number of typos
        sqlcommand = "SELECT * FROM tdomains WHERE org=?"

        ' The command keeps the parameter added above, so this query is bound to the same domain.
        command.CommandText = sqlcommand
        command.Connection = connection
        myrecord = command.ExecuteReader

        Do While myrecord.Read()
            totaltypos = totaltypos + 1
        Loop
        myrecord.Close()

        connection.Close()

        ' Add the domain to the listview 
        ListView1.Items.Add(domain)
        ' add the substitems that the extra objjects needs
        ListView1.Items(ListView1.Items.Count - 1).SubItems.Add(status)
        ListView1.Items(ListView1.Items.Count - 1).SubItems.Add(overture)
        ' The fourth column reads "available/total"; 2 of 7 typos gives "2/7".
        ListView1.Items(ListView1.Items.Count - 1).SubItems.Add(avalibletypos.ToString & "/" & totaltypos.ToString)

    End Sub
    ''' <summary>
    ''' The fourth column shows the variation value that UpdateTDomainview passes in.
    ''' </summary>
    Private Sub InsertIntoTDomainView(ByVal domain As String, ByVal status As String, ByVal overture As String, ByVal variation As String)
        ' Insert the typos into the TypoView

        ' Add the typo to the listview 
        ListView2.Items.Add(domain)

        ' add the substitems that the extra objjects needs
        ListView2.Items(ListView2.Items.Count - 1).SubItems.Add(status)
        ListView2.Items(ListView2.Items.Count - 1).SubItems.Add(overture)
        ListView2.Items(ListView2.Items.Count - 1).SubItems.Add(variation)

    End Sub
    ''' <summary>
    ''' The event also fires when the selection is cleared. With nothing selected, the typo list is
    ''' left as it was.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' Update the typodomains
        Dim count As Integer
        Dim selecteddomains As ListView.SelectedListViewItemCollection
        Dim domain As String

        selecteddomains = ListView1.SelectedItems
        count = selecteddomains.Count

        If count > 0 Then
            domain = selecteddomains(0).Text

            UpdateTDomainview(domain)


        End If
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        ' Delete all domains selected
        Dim selecteddomains As ListView.SelectedListViewItemCollection
        Dim i As Integer

        selecteddomains = ListView1.SelectedItems

        ' Deletes in selection order. The typo list is cleared afterwards because it may still
        ' show typos of a removed domain.
        For i = 0 To selecteddomains.Count - 1
            DeleteDomainRecords(selecteddomains(i).Text)

        Next
        ' clear the typoview 
        ListView2.Items.Clear()

        ' refresh the domainview
        UpdateDomainview(1)
    End Sub
    Private Sub DeleteDomainRecords(ByVal domain As String)
        ' Delete a domain and any typos
        Dim sql As String = "DELETE FROM domains where domain=?"

        Dim connection As New OleDbConnection(connstring)
        Dim command As New OleDbCommand(sql, connection)
        command.Parameters.AddWithValue("?", domain)

        connection.Open()

        Try
            command.ExecuteNonQuery()
            ' Delete the typos of the domain
            sql = "DELETE FROM tdomains where org=?"
            ' The command keeps its one parameter, so the typos removed are those whose org equals
            ' the deleted domain. If the first DELETE throws, this one is skipped.
            command.CommandText = sql
            command.ExecuteNonQuery()

        Catch err As Exception
            Console.Write(err.ToString)
        End Try

        connection.Close()

    End Sub
#End Region

    ''' <summary>
    ''' Queues every typo of each selected original, whatever its status.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Dim connection As New OleDbConnection(connstring)
        Dim command As New OleDbCommand
        Dim i As Integer

        Dim myrecord As OleDbDataReader
        Dim sqlcommand As String
        ' Get all selected items from the domain view
        Dim selecteditems As ListView.SelectedListViewItemCollection = ListView1.SelectedItems

        ' Add each one to the queu
        For i = 0 To selecteditems.Count - 1

            sqlcommand = "SELECT tdomain FROM tdomains WHERE org=?"

            ' Add the avalible typos to the "domains to look at" list

            command.CommandText = sqlcommand
            ' The command is reused across passes, so its parameters are cleared each time to bind
            ' only the current domain.
            command.Parameters.Clear()
            command.Parameters.AddWithValue("?", selecteditems(i).Text)
            command.Connection = connection
            connection.Open()
            myrecord = command.ExecuteReader

            Do While myrecord.Read()
                ' Add to the Que
                AddToQue(myrecord.GetString(0))
            Loop
            myrecord.Close()

            connection.Close()
        Next i

    End Sub


    ''' <summary>
    ''' As New applies to every variable in the list, so each field gets its own Thread bound to
    ''' WhoisThread. All of them stay Unstarted until the timer starts them.
    ''' </summary>
    Dim thread2, thread1, thread3, thread4, thread5, thread6, thread7, thread8, thread9, thread0 As New Thread(AddressOf WhoisThread)
    Dim previousThreadCount As Integer
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' The count starts at the number of thread fields and loses one for each that is Unstarted
        ' or Stopped. What remains is the threads still alive, including ones sleeping in the
        ' whois read loop. Example: three workers mid-lookup leave 3, and the status bar reads "3
        ' threads running."
        Dim ThreadCount As Integer = 10

        ' Threads are only started while the worklist has items. The count below still runs on an
        ' empty worklist, so finishing threads are tracked.
        If ListView3.Items.Count > 0 Then

            Try
                ' Start thread1
                If thread1.ThreadState = ThreadState.Unstarted Then
                    thread1.Start()
                End If
                ' A finished Thread cannot be restarted, so a new object is created for the next
                ' worklist item. Each run of WhoisThread handles one name, so each field takes at most
                ' one new name per 500 ms tick.
                If thread1.ThreadState = ThreadState.Stopped Then
                    thread1 = New Thread(AddressOf WhoisThread)

                    ' The typo list is refreshed each time thread1 is renewed, so partial results
                    ' show while the worklist drains.
                    thread1.Start()
                    ' Update the typodomains
                    Dim count As Integer
                    Dim selecteddomains As ListView.SelectedListViewItemCollection
                    Dim domain As String

                    selecteddomains = ListView1.SelectedItems
                    count = selecteddomains.Count

                    If count > 0 Then
                        domain = selecteddomains(0).Text

                        UpdateTDomainview(domain)


                    End If
                End If

                ' Start thread2
                If thread2.ThreadState = ThreadState.Unstarted Then
                    thread2.Start()
                End If
                If thread2.ThreadState = ThreadState.Stopped Then
                    thread2 = New Thread(AddressOf WhoisThread)
                    thread2.Start()
                End If

                ' Start thread3
                If thread3.ThreadState = ThreadState.Unstarted Then
                    thread3.Start()
                End If
                If thread3.ThreadState = ThreadState.Stopped Then
                    thread3 = New Thread(AddressOf WhoisThread)
                    thread3.Start()
                End If

                ' Start thread4
                If thread4.ThreadState = ThreadState.Unstarted Then
                    thread4.Start()
                End If
                If thread4.ThreadState = ThreadState.Stopped Then
                    thread4 = New Thread(AddressOf WhoisThread)
                    thread4.Start()
                End If

                ' Start thread5
                If thread5.ThreadState = ThreadState.Unstarted Then
                    thread5.Start()
                End If
                If thread5.ThreadState = ThreadState.Stopped Then
                    thread5 = New Thread(AddressOf WhoisThread)
                    thread5.Start()
                End If

                ' Start thread6
                If thread6.ThreadState = ThreadState.Unstarted Then
                    thread6.Start()
                End If
                If thread6.ThreadState = ThreadState.Stopped Then
                    thread6 = New Thread(AddressOf WhoisThread)
                    thread6.Start()
                End If

                ' Start thread7
                If thread7.ThreadState = ThreadState.Unstarted Then
                    thread7.Start()
                End If
                If thread7.ThreadState = ThreadState.Stopped Then
                    thread7 = New Thread(AddressOf WhoisThread)
                    thread7.Start()
                End If

                ' Start thread8
                If thread8.ThreadState = ThreadState.Unstarted Then
                    thread8.Start()
                End If
                If thread8.ThreadState = ThreadState.Stopped Then
                    thread8 = New Thread(AddressOf WhoisThread)
                    thread8.Start()
                End If

                ' Start thread9
                If thread9.ThreadState = ThreadState.Unstarted Then
                    thread9.Start()
                End If
                If thread9.ThreadState = ThreadState.Stopped Then
                    thread9 = New Thread(AddressOf WhoisThread)
                    thread9.Start()
                End If


            Catch e1 As Exception
                ' If any Start throws, the fields after it are skipped for this tick and tried
                ' again on the next one.
                Console.Write(e1.Message, e1.ToString)
            End Try

        End If

        ' Count the number of threads running
        If thread1.ThreadState = ThreadState.Unstarted Or thread1.ThreadState = ThreadState.Stopped Then ThreadCount = ThreadCount - 1
        If thread2.ThreadState = ThreadState.Unstarted Or thread2.ThreadState = ThreadState.Stopped Then ThreadCount = ThreadCount - 1
        If thread3.ThreadState = ThreadState.Unstarted Or thread3.ThreadState = ThreadState.Stopped Then ThreadCount = ThreadCount - 1
        If thread4.ThreadState = ThreadState.Unstarted Or thread4.ThreadState = ThreadState.Stopped Then ThreadCount = ThreadCount - 1
        If thread5.ThreadState = ThreadState.Unstarted Or thread5.ThreadState = ThreadState.Stopped Then ThreadCount = ThreadCount - 1
        If thread6.ThreadState = ThreadState.Unstarted Or thread6.ThreadState = ThreadState.Stopped Then ThreadCount = ThreadCount - 1
        If thread7.ThreadState = ThreadState.Unstarted Or thread7.ThreadState = ThreadState.Stopped Then ThreadCount = ThreadCount - 1
        If thread8.ThreadState = ThreadState.Unstarted Or thread8.ThreadState = ThreadState.Stopped Then ThreadCount = ThreadCount - 1
        If thread9.ThreadState = ThreadState.Unstarted Or thread9.ThreadState = ThreadState.Stopped Then ThreadCount = ThreadCount - 1
        If thread0.ThreadState = ThreadState.Unstarted Or thread0.ThreadState = ThreadState.Stopped Then ThreadCount = ThreadCount - 1

        ' previousThreadCount holds the previous tick's count, so the refresh runs once, on the tick
        ' where the count drops from above zero to zero. Example: ticks counting 3, 1, 0, 0 refresh
        ' only on the first 0.
        If previousThreadCount > 0 And ThreadCount = 0 Then
            ' All threads are done
            previousThreadCount = 0
            Dim count As Integer
            Dim selecteddomains As ListView.SelectedListViewItemCollection
            Dim domain As String

            selecteddomains = ListView1.SelectedItems
            count = selecteddomains.Count

            If count > 0 Then
                domain = selecteddomains(0).Text

                UpdateTDomainview(domain)


            End If
            UpdateDomainview()
        End If
        previousThreadCount = ThreadCount

        ' The statusbar 
        StatusBar1.Panels(1).Text = ThreadCount.ToString & " threads running."
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click

        Dim selecteditems As ListView.SelectedListViewItemCollection = ListView2.SelectedItems
        Dim i As Integer

        ' Add each one to the queu
        For i = 0 To selecteditems.Count - 1
            ' Add to the work que 
            AddToQue(selecteditems(i).Text)
        Next

    End Sub

    Private sortColumn1 As Integer = -1
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick

        ' sortColumn1 remembers the last clicked column. A new column sorts ascending, and a
        ' repeat click flips the direction.
        If e.Column <> sortColumn1 Then
            sortColumn1 = e.Column
            ListView1.Sorting = SortOrder.Ascending
        Else
            If ListView1.Sorting = SortOrder.Ascending Then
                ListView1.Sorting = SortOrder.Descending
            Else
                ListView1.Sorting = SortOrder.Ascending
            End If
        End If

        ' Sort it
        ListView1.ListViewItemSorter = New ListViewItemComparer(e.Column, ListView1.Sorting)
        ListView1.Sort()
        ListView1.ListViewItemSorter = Nothing

    End Sub

    Private sortColumn2 As Integer = -1
    Private Sub ListView2_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView2.ColumnClick

        ' Same toggle rule as ListView1, tracked in sortColumn2.
        If e.Column <> sortColumn2 Then
            sortColumn2 = e.Column
            ListView2.Sorting = SortOrder.Ascending
        Else
            If ListView2.Sorting = SortOrder.Ascending Then
                ListView2.Sorting = SortOrder.Descending
            Else
                ListView2.Sorting = SortOrder.Ascending
            End If
        End If

        ' Sort it
        ListView2.ListViewItemSorter = New ListViewItemComparer(e.Column, ListView2.Sorting)
        ListView2.Sort()
        ListView2.ListViewItemSorter = Nothing

    End Sub

    ''' <summary>
    ''' Works on the selected typos. All of them are assumed to share the original of the first one,
    ''' whose org picks the list reloaded at the end. With nothing selected, the exception is logged
    ''' and the loop does nothing.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        ' Overture check the variations

        Dim connection As New OleDbConnection(connstring)
        Dim command As New OleDbCommand("", connection)

        Dim myrecord As OleDbDataReader
        Dim sqlcommand As String
        Dim overture As String
        Dim org As String

        Dim selecteditems As ListView.SelectedListViewItemCollection = ListView2.SelectedItems
        Dim i As Integer

        ' gets the org from the first listitem
        Try
            connection.Open()
            sqlcommand = "SELECT * FROM tdomains WHERE [tdomain]=?"
            command.CommandText = sqlcommand
            command.Parameters.AddWithValue("?", selecteditems(0).Text)
            myrecord = command.ExecuteReader

            myrecord.Read()

            org = myrecord.Item("org")
        Catch errx As Exception
            Console.WriteLine(errx.Message)
        End Try
        connection.Close()

        ' The lists are disabled while the lookups run on this thread, so their menus cannot start
        ' other work mid-loop.
        ListView1.Enabled = False
        ListView2.Enabled = False
        ListView3.Enabled = False

        Threading.Thread.Sleep(100)
        For i = 0 To selecteditems.Count - 1


            ' Checks the url against overture
            StatusBar1.Panels(0).Text = "Checking Overture rating for " & selecteditems(i).Text & _
            " (" & i.ToString & "/" & selecteditems.Count.ToString & ")"
            ' Each call may wait up to the 8-second request timeout set in OvertureCheck. The
            ' counter is zero-based, so the first of three shows "(0/3)".
            overture = OvertureCheck(selecteditems(i).Text)

            If overture = "" Then
                overture = "0 for " & selecteditems(i).Text
            End If



            connection.Open()

            Try
                ' Build the command and saves the status
                sqlcommand = "UPDATE tdomains SET overture=? where tdomain=?"
                command.CommandText = sqlcommand
                ' The command still holds the parameter from the org lookup, so it is cleared
                ' first. The overture value must be added before the name to match the placeholder
                ' order.
                command.Parameters.Clear()
                command.Parameters.AddWithValue("?", overture)
                command.Parameters.AddWithValue("?", selecteditems(i).Text)

                ' Execute the command 
                command.ExecuteNonQuery()
            Catch errx As Exception
                Console.Write(errx.ToString)
            End Try

            connection.Close()

        Next

        ' Update the view
        ListView1.Enabled = True
        ListView2.Enabled = True
        ListView3.Enabled = True
        StatusBar1.Panels(0).Text = ""
        UpdateTDomainview(org)
    End Sub

    ''' <summary>
    ''' Same steps as MenuItem4, but for originals in the domains table. The view is reloaded with
    ''' the default category 1 afterwards.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        ' Overture check the original databases

        Dim connection As New OleDbConnection(connstring)
        Dim command As New OleDbCommand("", connection)

        Dim sqlcommand As String
        Dim overture As String

        Dim selecteditems As ListView.SelectedListViewItemCollection = ListView1.SelectedItems
        Dim i As Integer

        ListView1.Enabled = False
        ListView2.Enabled = False
        ListView3.Enabled = False

        Threading.Thread.Sleep(100)
        For i = 0 To selecteditems.Count - 1

            ' Checks the url against overture
            overture = OvertureCheck(selecteditems(i).Text)

            connection.Open()

            Try
                ' Build the command and saves the status
                sqlcommand = "UPDATE domains SET overture=? where domain=?"
                command.CommandText = sqlcommand
                command.Parameters.Clear()
                ' Placeholder order is overture first, then domain. Whatever OvertureCheck
                ' returns, "no result" and "please retry" included, is stored as is.
                command.Parameters.AddWithValue("?", overture)
                command.Parameters.AddWithValue("?", selecteditems(i).Text)

                ' Execute the command 
                command.ExecuteNonQuery()
            Catch errx As Exception
                Console.Write(errx.ToString)
            End Try

            connection.Close()

        Next

        ' Update the view
        ListView1.Enabled = True
        ListView2.Enabled = True
        ListView3.Enabled = True
        UpdateDomainview()

    End Sub


    ''' <summary>
    ''' Category 2 is what the "Show Old" view lists. The view then reloads category 1, so the
    ''' changed names leave the current list.
    ''' </summary>
    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click

        ' set the category to old
        Dim connection As New OleDbConnection(connstring)
        Dim command As New OleDbCommand("", connection)

        Dim sqlcommand As String

        Dim selecteditems As ListView.SelectedListViewItemCollection = ListView1.SelectedItems
        Dim i As Integer

        For i = 0 To selecteditems.Count - 1
            connection.Open()

            Try
                ' Build the command and saves the status
                sqlcommand = "UPDATE domains SET category=2 where domain=?"
                command.CommandText = sqlcommand
                command.Parameters.Clear()
                command.Parameters.AddWithValue("?", selecteditems(i).Text)

                ' Execute the command 
                command.ExecuteNonQuery()
            Catch errx As Exception
                Console.Write(errx.ToString)
            End Try

            connection.Close()

        Next

        ' Update the view
        UpdateDomainview()

    End Sub

#Region "Update View Buttons"
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        UpdateDomainview()
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        UpdateDomainview(2)
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        UpdateDomainview(0)
    End Sub
#End Region

    ''' <summary>
    ''' Category 1 puts names back in the "Show New" view.
    ''' </summary>
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        ' set the category to new
        Dim connection As New OleDbConnection(connstring)
        Dim command As New OleDbCommand("", connection)

        Dim sqlcommand As String

        Dim selecteditems As ListView.SelectedListViewItemCollection = ListView1.SelectedItems
        Dim i As Integer

        For i = 0 To selecteditems.Count - 1
            connection.Open()

            Try
                ' Build the command and saves the status
                sqlcommand = "UPDATE domains SET category=1 where domain=?"
                command.CommandText = sqlcommand
                command.Parameters.Clear()
                command.Parameters.AddWithValue("?", selecteditems(i).Text)

                ' Execute the command 
                command.ExecuteNonQuery()
            Catch errx As Exception
                Console.Write(errx.ToString)
            End Try

            connection.Close()

        Next

        ' Update the view
        UpdateDomainview()
    End Sub

    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Set avalibe
    End Sub
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'set taken
    End Sub

    ''' <summary>
    ''' End stops the process at once, including any whois threads still running, and no form
    ''' closing events run.
    ''' </summary>
    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        ' Exit
        End

    End Sub

    ''' <summary>
    ''' Replaces the textbox with the selected names, one per line with CRLF, in the format Button1
    ''' reads.
    ''' </summary>
    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        ' export the selected d
        Dim selecteditems As ListView.SelectedListViewItemCollection = ListView1.SelectedItems
        Dim i As Integer

        TextBox1.Text = ""
        For i = 0 To selecteditems.Count - 1
            ' Add to the textbox 
            TextBox1.Text = TextBox1.Text & selecteditems(i).Text & vbCrLf
        Next
    End Sub

    ''' <summary>
    ''' Same export for the selected typos.
    ''' </summary>
    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        ' export the selected d
        Dim selecteditems As ListView.SelectedListViewItemCollection = ListView2.SelectedItems
        Dim i As Integer

        TextBox1.Text = ""
        For i = 0 To selecteditems.Count - 1
            ' Add to the textbox 
            TextBox1.Text = TextBox1.Text & selecteditems(i).Text & vbCrLf
        Next
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.vendor.example/")
    End Sub
End Class
