''' <summary>
''' Overture Check, answered by stubs/StandInServers from stubs/keyword-counts.txt, which counts
''' shop.com and sop.com.
''' </summary>
Public Class OvertureTests

    ''' <summary>
    ''' Both typos of shop.com are avalible, so it shows 2/2.
    ''' </summary>
    Private ReadOnly Originals() As String = {
        "domains|shop.com|taken|1|0",
        "domains|freename.com|avalible|1|0",
        "tdomains|sop.com|avalible|0|shop.com|0002",
        "tdomains|shp.com|avalible|0|shop.com|0003"}

    <Fact>
    Public Sub OvertureCheckOnOriginalsStoresTheirSearchCounts()
        Using form As Form1 = OpenForm(Originals)
            SelectRows(form.ListView1, "shop.com", "freename.com")
            form.MenuItem5.PerformClick()
            ' shop.com gets its count, 12000, and the matched term; freename.com, with no entry,
            ' gets "no result", and 0/0 since it has no typos.
            Assert.Equal("shop.com taken 12000 shop.com 2/2" & vbLf & "freename.com avalible no result 0/0" & vbLf,
                         Rows(form.ListView1))
        End Using
    End Sub

    <Fact>
    Public Sub OvertureCheckOnTyposStoresTheirSearchCountsAndReloadsTheList()
        Using form As Form1 = OpenForm(Originals)
            SelectRows(form.ListView1, "shop.com")
            SelectRows(form.ListView2, "sop.com", "shp.com")
            form.MenuItem4.PerformClick()
            ' After the check, the typo list is reloaded with each count, and the first status
            ' panel is expected to be cleared.
            Assert.Equal("sop.com avalible 310 sop.com 0002" & vbLf & "shp.com avalible no result 0003" & vbLf,
                         Rows(form.ListView2))
            Assert.Equal("", form.StatusBar1.Panels(0).Text)
        End Using
    End Sub

End Class
