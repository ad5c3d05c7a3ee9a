''' <summary>
''' The jobs that need only the database: the lists, Add, the views, the categories, Delete,
''' Export Selected and the column sort.
''' </summary>
Public Class DomainViewTests

    ''' <summary>
    ''' The first field names the table. Domains rows mark new.com as new (1) and old.com as old
    ''' (2), as the view tests show; tdomains rows end with their original and a variation number
    ''' and are inserted out of variation order.
    ''' </summary>
    Private ReadOnly Originals() As String = {
        "domains|new.com|taken|1|0",
        "domains|old.com|avalible|2|0",
        "tdomains|ne.com|avalible|0|new.com|0003",
        "tdomains|ew.com|avalible|0|new.com|0001",
        "tdomains|nw.com|taken|0|new.com|0002",
        "tdomains|od.com|avalible|0|old.com|0001"}

    <Fact>
    Public Sub LoadShowsTheNewOriginalsWithTheirAvailableTypoCounts()
        Using form As Form1 = OpenForm(Originals)
            ' Only new.com shows, with 2/3: ne.com and ew.com are avalible and nw.com is taken.
            Assert.Equal("new.com taken 0 2/3" & vbLf, Rows(form.ListView1))
        End Using
    End Sub

    <Fact>
    Public Sub AddStoresNewNamesWithTheirDeletionTypos()
        Using form As Form1 = OpenForm(Originals)
            ' Lines end in CRLF or LF, shop.com comes twice and new.com is already stored; the
            ' assertions expect one row each for shop.com and book.com, new.com kept with its
            ' typos, the box emptied and nothing stored for ab.co.
            form.TextBox1.Text = "shop.com" & vbCrLf & "ab.co" & vbCrLf & "new.com" & vbLf & "book.com" & vbLf & "shop.com" & vbCrLf
            form.Button1.PerformClick()

            Assert.Equal("", form.TextBox1.Text)
            Assert.Equal("new.com 2/3,shop.com 0/4,book.com 0/4", String.Join(",",
                From item As ListViewItem In form.ListView1.Items Select item.Text & " " & item.SubItems(3).Text))
            ' Each typo drops one letter before the dot and is numbered by that letter's position:
            ' dropping s (1) gives hop.com, dropping p (4) gives sho.com.
            Assert.Equal("hop.com 0001,sop.com 0002,shp.com 0003,sho.com 0004",
                Query("SELECT group_concat(tdomain || ' ' || variation, ',') FROM tdomains WHERE org=?", "shop.com"))
            Assert.Equal("0", Query("SELECT count(*) FROM domains WHERE domain=?", "ab.co"))
        End Using
    End Sub

    <Fact>
    Public Sub AddKeepsAWholeSuffixAndGoesOnPastANameWithoutADot()
        Using form As Form1 = OpenForm()
            form.TextBox1.Text = "shop.co.uk" & vbLf & "server" & vbLf & "book.com"
            form.Button1.PerformClick()

            ' The whole suffix .co.uk is kept, and only the four letters of shop are dropped.
            Assert.Equal("hop.co.uk,sop.co.uk,shp.co.uk,sho.co.uk",
                Query("SELECT group_concat(tdomain) FROM tdomains WHERE org=?", "shop.co.uk"))
            ' A name without a dot gets one typo for each of its six letters, and book.com after
            ' it is still added.
            Assert.Equal("erver,srver,sever,serer,servr,serve",
                Query("SELECT group_concat(tdomain) FROM tdomains WHERE org=?", "server"))
            Assert.Equal("shop.co.uk,server,book.com", Query("SELECT group_concat(domain) FROM domains"))
        End Using
    End Sub

    <Fact>
    Public Sub SelectingAnOriginalListsItsTyposInVariationOrder()
        Using form As Form1 = OpenForm(Originals)
            SelectRows(form.ListView1, "new.com")
            ' Rows follow the variation numbers 0001 to 0003, not the order the fixture inserted
            ' them in.
            Assert.Equal("ew.com avalible 0 0001" & vbLf & "nw.com taken 0 0002" & vbLf & "ne.com avalible 0 0003" & vbLf,
                         Rows(form.ListView2))
        End Using
    End Sub

    <Fact>
    Public Sub ShowButtonsListNewOldAndAllOriginals()
        Using form As Form1 = OpenForm(Originals)
            ' Button3 is expected to list only the old originals, Button4 all of them, and Button2
            ' the new ones again.
            form.Button3.PerformClick()
            Assert.Equal("old.com avalible 0 1/1" & vbLf, Rows(form.ListView1))
            form.Button4.PerformClick()
            Assert.Equal("new.com taken 0 2/3" & vbLf & "old.com avalible 0 1/1" & vbLf, Rows(form.ListView1))
            form.Button2.PerformClick()
            Assert.Equal("new.com taken 0 2/3" & vbLf, Rows(form.ListView1))
        End Using
    End Sub

    <Fact>
    Public Sub SetAsOldAndSetAsNewMoveOriginalsBetweenTheViews()
        Using form As Form1 = OpenForm(Originals)
            SelectRows(form.ListView1, "new.com")
            ' After MenuItem6, new.com is expected to leave the new list; it then shows in the old
            ' one alongside old.com.
            form.MenuItem6.PerformClick()
            Assert.Equal("", Rows(form.ListView1))

            form.Button3.PerformClick()
            SelectRows(form.ListView1, "new.com", "old.com")
            ' After MenuItem7 on both, the list is expected to hold both rows.
            form.MenuItem7.PerformClick()
            Assert.Equal("new.com taken 0 2/3" & vbLf & "old.com avalible 0 1/1" & vbLf, Rows(form.ListView1))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectedOriginalsAndTheirTypos()
        Using form As Form1 = OpenForm(Originals)
            form.Button4.PerformClick()
            SelectRows(form.ListView1, "new.com")
            form.MenuItem1.PerformClick()

            Assert.Equal("", Rows(form.ListView1))
            ' The typo list of the deleted original is expected to empty, as well as its rows in
            ' both tables.
            Assert.Equal(0, form.ListView2.Items.Count)
            Assert.Equal("old.com", Query("SELECT group_concat(domain) FROM domains"))
            Assert.Equal("od.com", Query("SELECT group_concat(tdomain) FROM tdomains"))
        End Using
    End Sub

    <Fact>
    Public Sub ExportSelectedWritesTheSelectedNamesOfEitherList()
        Using form As Form1 = OpenForm(Originals)
            form.Button4.PerformClick()
            SelectRows(form.ListView1, "new.com", "old.com")
            form.MenuItem11.PerformClick()
            Assert.Equal("new.com" & vbCrLf & "old.com" & vbCrLf, form.TextBox1.Text)

            SelectRows(form.ListView1, "new.com")
            SelectRows(form.ListView2, "ew.com", "ne.com")
            ' The second export replaces the first text and takes the selection of ListView2, not
            ' that of ListView1.
            form.MenuItem12.PerformClick()
            Assert.Equal("ew.com" & vbCrLf & "ne.com" & vbCrLf, form.TextBox1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AColumnClickSortsByThatColumnAndASecondClickReverses()
        Using form As Form1 = OpenForm(Originals)
            SelectRows(form.ListView1, "new.com")
            ' Column 0 sorts the typos by name ascending; a second click on the same column
            ' reverses the order.
            ClickColumn(form.ListView2, 0)
            Assert.Equal("ew.com,ne.com,nw.com", Names(form.ListView2))
            ClickColumn(form.ListView2, 0)
            Assert.Equal("nw.com,ne.com,ew.com", Names(form.ListView2))

            form.Button4.PerformClick()
            ' Column 1 holds the status: avalible sorts before taken, so old.com comes first.
            ClickColumn(form.ListView1, 1)
            Assert.Equal("old.com,new.com", Names(form.ListView1))
            ClickColumn(form.ListView1, 1)
            Assert.Equal("new.com,old.com", Names(form.ListView1))
        End Using
    End Sub

    Private Shared Sub ClickColumn(ByVal list As ListView, ByVal column As Integer)
        ' OnColumnClick is protected, so reflection raises the ColumnClick event that a header
        ' click would raise.
        GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {New ColumnClickEventArgs(column)})
    End Sub

    Private Shared Function Names(ByVal list As ListView) As String
        Return String.Join(",", From item As ListViewItem In list.Items Select item.Text)
    End Function

End Class
