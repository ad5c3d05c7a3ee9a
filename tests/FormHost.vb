<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: each test gets a fresh domains.MDB, made from src/domains.sql in a folder of its
''' own that becomes the working directory, and a shown Form1 working on it.
''' </summary>
Friend Module FormHost

    ''' <summary>Each row is its table's name and the values of its columns, split by "|".</summary>
    Function OpenForm(ByVal ParamArray rows() As String) As Form1
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Query(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "domains.sql")))
        For Each row As String In rows
            Dim values() As String = row.Split("|"c)
            Query("INSERT INTO " & values(0) & " VALUES (" & String.Join(",", Enumerable.Repeat("?", values.Length - 1)) & ")", values.Skip(1).ToArray())
        Next
        ' As under a debugger on Windows, a control touched from a thread other than its own throws.
        Control.CheckForIllegalCrossThreadCalls = True
        Dim form As New Form1
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As String
        Using connection As New SqliteConnection("Data Source=domains.MDB")
            connection.Open()
            Using command As New SqliteCommand(sql, connection)
                For Each value As Object In values
                    command.Parameters.Add(New SqliteParameter() With {.Value = value})
                Next
                Return Convert.ToString(command.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>The texts of a list's rows, one row a line, its cells joined by spaces.</summary>
    Function Rows(ByVal list As ListView) As String
        Dim text As String = ""
        For Each item As ListViewItem In list.Items
            Dim cells As New List(Of String)
            For Each cell As ListViewItem.ListViewSubItem In item.SubItems
                cells.Add(cell.Text)
            Next
            text &= String.Join(" ", cells) & vbLf
        Next
        Return text
    End Function

    Sub SelectRows(ByVal list As ListView, ByVal ParamArray names() As String)
        For Each item As ListViewItem In list.Items
            item.Selected = Array.IndexOf(names, item.Text) >= 0
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>Runs the form's messages, its timer among them, until the condition holds.</summary>
    Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim deadline As Date = Date.Now.AddSeconds(30)
        Do Until condition()
            Assert.True(Date.Now < deadline, "timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Runs the action while whois.internic.net points at 127.0.0.2, where nothing answers, as when
    ''' the whois server cannot be reached. The /etc/hosts changed is the one stubs/typosoft.sh
    ''' mounts for the tests.
    ''' </summary>
    Sub WithoutWhois(ByVal action As Action)
        Dim hosts As String = File.ReadAllText("/etc/hosts")
        File.WriteAllText("/etc/hosts", hosts.Replace("127.0.0.1 whois.internic.net", "127.0.0.2 whois.internic.net"))
        Try
            action()
        Finally
            File.WriteAllText("/etc/hosts", hosts)
        End Try
    End Sub

End Module
