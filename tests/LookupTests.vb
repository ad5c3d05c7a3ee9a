''' <summary>
''' Whois lookups, answered by stubs/StandInServers from stubs/whois-registry.txt, where shop.com,
''' hop.com and sho.com are registered.
''' </summary>
Public Class LookupTests

    ''' <summary>
    ''' All four typos start as "not known", so any other status afterwards comes from a lookup.
    ''' </summary>
    Private ReadOnly Shop() As String = {
        "domains|shop.com|taken|1|0",
        "tdomains|hop.com|not known|0|shop.com|0001",
        "tdomains|sop.com|not known|0|shop.com|0002",
        "tdomains|shp.com|not known|0|shop.com|0003",
        "tdomains|sho.com|not known|0|shop.com|0004"}

    <Fact>
    Public Sub AddStoresTakenForARegisteredNameAndAvalibleForAFreeOne()
        Using form As Form1 = OpenForm()
            form.TextBox1.Text = "shop.com" & vbCrLf & "freename.com"
            form.Button1.PerformClick()
            ' freename.com is not in the registry, so it is stored as avalible; its 0/8 counts the
            ' eight typos made from its eight letters, none yet avalible.
            Assert.Equal("shop.com taken 0 0/4" & vbLf & "freename.com avalible 0 0/8" & vbLf, Rows(form.ListView1))
        End Using
    End Sub

    <Fact>
    Public Sub LookupSelectedOnAnOriginalLooksUpAllItsTypos()
        Using form As Form1 = OpenForm(Shop)
            SelectRows(form.ListView1, "shop.com")
            form.MenuItem2.PerformClick()
            ' Right after the click, the third list is expected to hold all four typos waiting to
            ' be looked up.
            Assert.Equal("hop.com" & vbLf & "sop.com" & vbLf & "shp.com" & vbLf & "sho.com" & vbLf, Rows(form.ListView3))

            Dim busiest As Integer = 0
            WaitFor(Function()
                        ' Val reads the leading number of the "N threads running." text, so the
                        ' highest count seen while waiting is kept.
                        busiest = Math.Max(busiest, CInt(Val(form.StatusBar1.Panels(1).Text)))
                        Return form.ListView1.Items(0).SubItems(3).Text = "2/4"
                    End Function)
            ' At least one lookup thread is expected to have been seen, and never more than nine.
            Assert.InRange(busiest, 1, 9)
            Assert.Equal("0 threads running.", form.StatusBar1.Panels(1).Text)
            Assert.Equal(0, form.ListView3.Items.Count)
            Assert.Equal("hop.com taken 0 0001" & vbLf & "sop.com avalible 0 0002" & vbLf &
                         "shp.com avalible 0 0003" & vbLf & "sho.com taken 0 0004" & vbLf, Rows(form.ListView2))
        End Using
    End Sub

    <Fact>
    Public Sub LookupSelectedOnTyposLooksUpOnlyTheSelected()
        Using form As Form1 = OpenForm(Shop)
            SelectRows(form.ListView1, "shop.com")
            SelectRows(form.ListView2, "sop.com", "sho.com")
            form.MenuItem3.PerformClick()
            Assert.Equal("sop.com" & vbLf & "sho.com" & vbLf, Rows(form.ListView3))

            ' Of the two looked up, only sop.com is free, giving 1/4; hop.com and shp.com keep
            ' "not known".
            WaitFor(Function() form.ListView1.Items(0).SubItems(3).Text = "1/4")
            Assert.Equal("hop.com not known,sop.com avalible,shp.com not known,sho.com taken",
                         Query("SELECT group_concat(tdomain || ' ' || status, ',') FROM tdomains"))
        End Using
    End Sub

    <Fact>
    Public Sub AddAndLookupStoreErrorWhenTheWhoisServerCannotBeReached()
        Using form As Form1 = OpenForm(Shop)
            WithoutWhois(Sub()
                             form.TextBox1.Text = "freename.com"
                             form.Button1.PerformClick()
                             SelectRows(form.ListView1, "shop.com")
                             form.MenuItem2.PerformClick()
                             ' The wait runs inside WithoutWhois, so the hosts file is restored
                             ' only after every lookup has finished.
                             WaitFor(Function() form.ListView3.Items.Count = 0 AndAlso form.StatusBar1.Panels(1).Text = "0 threads running.")
                         End Sub)
            ' ORDER BY in the subquery fixes the order group_concat joins in; shop.com keeps the
            ' taken it was given by the fixture.
            Assert.Equal("freename.com error,shop.com taken", Query("SELECT group_concat(domain || ' ' || status, ',') FROM (SELECT * FROM domains ORDER BY domain)"))
            Assert.Equal("error", Query("SELECT group_concat(DISTINCT status) FROM tdomains WHERE org=?", "shop.com"))
        End Using
    End Sub

End Class
