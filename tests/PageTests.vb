''' <summary>
''' Each job of the page, over HTTP against the running site, with the test's own rows.
''' </summary>
Public Class PageTests
    ''' <summary>
    ''' The expected defaults are built from this machine's Date.Today, so the site must be on the
    ''' same calendar day when the tests run.
    ''' </summary>
    Private ReadOnly Today As Date = Date.Today

    ''' <summary>
    ''' Uses the dd/MM/yyyy form that the page's date boxes hold. The invariant culture keeps the
    ''' separators from following local settings.
    ''' </summary>
    Private Function Text(day As Date) As String
        Return day.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub WithoutASessionThePageSendsToTheSignIn()
        ' With redirects off, the 302 that CheckSession sends reaches the test instead of being
        ' followed to the sign-in page.
        Dim response As HttpResponseMessage = New Browser(followRedirects:=False).Client.GetAsync(Browser.PagePath & "LAB").Result
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Dim location As String = response.Headers.Location.OriginalString
        Assert.StartsWith("/Login.aspx?ReturnUrl=", location)
        ' Decoded, the ReturnUrl is the requested path with its module, which is where the sign-in
        ' page sends the browser back.
        Assert.Equal(Browser.PagePath & "LAB", HttpUtility.UrlDecode(location.Substring("/Login.aspx?ReturnUrl=".Length)))
    End Sub

    <Fact>
    Public Sub FirstLoadListsTheDefaultRangeAndTheModulesGroups()
        ' BackDays(3) makes the default range run from three days ago to today. W1, exactly three
        ' days back, is listed, and W0, four days back, is not.
        Dim ho As String = BackDays(3), moduleCode As String = NewCode(), pg As String = NewCode()
        AddTest(ho, Today.AddDays(-4), "W0")
        AddTest(ho, Today, "W2", "result", "<b>high</b>", "bmc_ipop", "I", "tsc_entered", "Y", "tsc_checked", "Y")
        AddTest(ho, Today.AddDays(-3), "W1", "ptc_name", "Johnathan Smithsonian", "pdc_desc", "Complete Blood Count Panel",
                "bmd_coll", New DateTime(2026, 3, 5, 14, 5, 0), "bmc_ipop", "O")
        AddGroup(pg & "U", "urine tests", moduleCode)
        AddGroup(pg & "B", "BLOOD", moduleCode)
        Dim page As New Browser
        page.Open(ho, moduleCode)

        Assert.Equal(Text(Today.AddDays(-3)), page.Value("txtFromDate"))
        Assert.Equal(Text(Today), page.Value("txtToDate"))
        Dim rows As String()() = page.Rows()
        ' The first cell numbers the rows from 1 in the list's work list order.
        Assert.Equal({"1", "2"}, rows.Select(Function(r) r(0)).ToArray())
        Assert.Equal("W1,W2", page.Listed())
        ' The collection time shows in 12-hour form. The name is cut to 15 characters and the test
        ' to 20, each followed by "...", while the full text stays in a title attribute.
        Assert.Equal({"05/03/2026 02:05 PM", "Johnathan Smith...", "Complete Blood Count..."}, {rows(0)(4), rows(0)(6), rows(0)(7)})
        Assert.Contains("title=""Johnathan Smithsonian""", page.Html)
        Assert.Contains("title=""Complete Blood Count Panel""", page.Html)
        ' W1 is outpatient with neither flag set, so it gets the OP badge and the RP badge.
        Assert.Equal("<div title='Out Patient' class='OP Legend LGShadow'>OP</div><div style='background-color:#D1008B;' title='Result Pending' class='Reserved Legend LGShadow'>RP</div>", rows(0)(12))
        ' The result is HTML-encoded, so markup stored in a result shows as text.
        Assert.Equal("&lt;b&gt;high&lt;/b&gt;", rows(1)(8))
        ' Only the start and end of the VD badge are checked, so its colour is not fixed by this
        ' test.
        Assert.StartsWith("<div title='In Patient' style='width:18px;' class='IP Legend LGShadow'>IP</div><div style='background-color:", rows(1)(12))
        Assert.EndsWith(";' title='Verified' class='Reserved Legend LGShadow'>VD</div>", rows(1)(12))
        Assert.DoesNotContain("No data exists", page.Html)
        ' The pattern takes each list item's data-Nscode and link text. The expected values show
        ' the descriptions recased, with "BLOOD" becoming "Blood", and B listed before U.
        Dim picked = Regex.Matches(page.Html, "<li data-Nscode=""([^""]*)"">.*?/>([^<]*)</a>").Cast(Of Match)().Select(Function(m) m.Groups(1).Value & " " & m.Groups(2).Value)
        Assert.Equal({pg & "B Blood", pg & "U Urine Tests"}, picked.ToArray())
    End Sub

    <Fact>
    Public Sub ShowListsTheChosenRangeAndEmptiesTheSearchBoxes()
        ' Four rows run from one day before to two days after day. The chosen range of day and the
        ' next day takes only W0 and W1.
        Dim ho As String = NewCode(), day As New Date(2025, 1, 10)
        For i As Integer = -1 To 2
            AddTest(ho, day.AddDays(i), "W" & i)
        Next
        Dim page As New Browser
        page.Open(ho)
        ' A patient name of "nobody" would match no row, so getting both rows back shows that Show
        ' ignores the search box, and the box is then emptied.
        page.PostBack("BTNshow", "txtFromDate", Text(day), "txtToDate", Text(day.AddDays(1)), "txtPatientName", "nobody")
        Assert.Equal("W0,W1", page.Listed())
        Assert.Equal("", page.Value("txtPatientName"))
    End Sub

    <Fact>
    Public Sub ABlankOrBadDateWarnsAndBuildsNoList()
        Dim ho As String = NewCode()
        AddTest(ho, Today, "W1")
        Dim page As New Browser
        page.Open(ho)
        ' Only the from date is blanked. The to date keeps its default, so one blank end is enough
        ' to warn.
        page.PostBack("BTNshow", "txtFromDate", "")
        Assert.Contains("ShowError('Warning','Date range cannot be blank!');", page.Html)
        Assert.Empty(page.Rows())
        ' An impossible day gets past the blank check but fails the exact parse of ConvertToDate.
        page.PostBack("BTNshow", "txtFromDate", "31/02/2026", "txtToDate", Text(Today))
        Assert.Contains("ShowError('Warning','From Date Not Valid!');", page.Html)
        Assert.Empty(page.Rows())
    End Sub

    <Fact>
    Public Sub SearchFiltersTheListAndSearchClearShowsAllAgain()
        Dim ho As String = NewCode()
        AddTest(ho, Today, "W1", "ptc_name", "John Smith")
        AddTest(ho, Today, "W2", "ptc_name", "Mary Jones")
        Dim page As New Browser
        page.Open(ho)
        ' The "btnSearch" prefix makes Browser send the target as a submit button name instead of
        ' in __EVENTTARGET.
        page.PostBack("btnSearchStatus", "txtPatientName", "smith")
        Assert.Equal("W1", page.Listed())
        Assert.Equal("smith", page.Value("txtPatientName"))
        page.PostBack("btnSearchClear")
        Assert.Equal("W1,W2", page.Listed())
        Assert.Equal("", page.Value("txtPatientName"))
    End Sub

    <Fact>
    Public Sub ClearRestoresTheDefaultDatesAndEmptiesTheFilters()
        Dim ho As String = BackDays(2)
        AddTest(ho, Today, "W1", "workgroup_code", "WG2", "patient_type", "PT2")
        Dim page As New Browser
        page.Open(ho)
        Dim filters() As String = {"txtWorkGroup", "hdnWorkGroup", "hdnSTRWorkGroup", "txtPatientType", "hdnPatientType", "hdnSTRPatientType"}
        ' Every filter is set to "X" and the dates are moved years back. Clear must restore the
        ' back-days-2 default range and blank every filter, or W1 (WG2, PT2) would not be listed.
        page.PostBack("BTNClear", filters.SelectMany(Function(f) {f, "X"}).Concat({"txtFromDate", "01/01/2020", "txtToDate", "02/01/2020"}).ToArray())
        Assert.Equal(Text(Today.AddDays(-2)), page.Value("txtFromDate"))
        Assert.Equal(Text(Today), page.Value("txtToDate"))
        Assert.All(filters, Sub(f) Assert.Equal("", page.Value(f)))
        Assert.Equal("W1", page.Listed())
    End Sub

    <Fact>
    Public Sub TheIPOPAndStatusFiltersNarrowTheListAndComeBackToTheirButtons()
        Dim ho As String = NewCode()
        AddTest(ho, Today, "W1", "bmc_ipop", "I", "tsc_entered", "Y", "tsc_checked", "Y")
        AddTest(ho, Today, "W2", "bmc_ipop", "I")
        AddTest(ho, Today, "W3", "bmc_ipop", "O", "tsc_entered", "Y", "tsc_checked", "Y")
        Dim page As New Browser
        page.Open(ho)
        ' The IP/OP type and status travel in hidden fields. W2, inpatient with no flags, is RP,
        ' and W3 is outpatient, so only W1 remains.
        page.PostBack("BTNshow", "hdnIPOPtype", "I", "hdnResultType", "VD")
        Assert.Equal("W1", page.Listed())
        Assert.Contains("FixActiveForIPOPALL('I');", page.Html)
        Assert.Contains("FixActiveForStatus('VD');", page.Html)
    End Sub

    <Fact>
    Public Sub NoRowsShowTheNoDataCell()
        Dim page As New Browser
        ' A fresh head office has no rows, so the list shows only its no-data cell.
        page.Open(NewCode())
        Assert.Contains("No data exists asper activated search", page.Html)
        Assert.Empty(page.Rows())
    End Sub
End Class
