Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>Dashboard.aspx: the valves by client and site, filters, search, notes, export and report.</summary>
Public Class DashboardTests

    <Fact>
    Public Sub ListFollowsTheUsersClientAndSites()
        ' Each fixture's references encode a site and a status, so "B2" is the site B valve with
        ' status 2; Shown lists those of the fixture that the page displays.
        Dim staffFixture As New ValveFixture
        staffFixture.AddValves()
        Dim other As New ValveFixture
        other.AddValves()

        Dim staff As Browser = SignInNewUser(2, 0)
        ' A level-two user with no client sees the valves of both fixtures.
        Assert.Equal("A0 A1 A2 A3 B0 B1 B2 B3", staffFixture.Shown(staff))
        Assert.Equal("A0 A1 A2 A3 B0 B1 B2 B3", other.Shown(staff))

        Dim clientUser As Browser = SignInNewUser(1, staffFixture.Client)
        ' Captures the client dropdown's opening tag and the value of its selected option.
        Dim clientList As Match = Regex.Match(clientUser.Html, "(<select[^>]*ddClient""[^>]*>).*?<option selected=""selected"" value=""(\d+)""", RegexOptions.Singleline)
        ' A client user cannot change the client: the dropdown is disabled and preset to the
        ' user's own client.
        Assert.Contains("disabled=""disabled""", clientList.Groups(1).Value)
        Assert.Equal(staffFixture.Client.ToString(), clientList.Groups(2).Value)
        Assert.Equal("A0 A1 A2 A3 B0 B1 B2 B3", staffFixture.Shown(clientUser))
        ' Another client's valves never appear for this user.
        Assert.Equal("", other.Shown(clientUser))

        Dim username As String = Unique("manager")
        Dim managerId As Integer = CreateUser(username, "pw", 0, 0)
        Dim managed As New ValveFixture
        managed.AddValves()
        ' The manager's own site sorts after another user's site.
        Datalayer.SQLServer.ExecuteDDL(Login(), "UPDATE Sites SET User_ID=" & managerId & " WHERE Site_ID=" & managed.SiteB)
        Datalayer.SQLServer.ExecuteDDL(Login(), "UPDATE Users SET Client_ID=" & managed.Client & " WHERE User_ID=" & managerId)
        Dim manager As Browser = SignIn(username, "pw")
        ' A level-zero user with a site of its own sees only that site's valves, and gets no
        ' option covering all sites.
        Assert.Equal("B0 B1 B2 B3", managed.Shown(manager))
        Assert.DoesNotContain(">All Sites<", manager.Html)
    End Sub

    <Fact>
    Public Sub ASiteManagerWithNoSiteOfItsOwnSeesNoValves()
        Dim fixture As New ValveFixture
        fixture.AddValves()
        Dim unassigned As Browser = SignInNewUser(0, fixture.Client)
        ' A user with a client but no site of its own sees nothing, both in the first list and
        ' after the overdue filter.
        Assert.Equal("", fixture.Shown(unassigned))
        Assert.Equal("", fixture.Shown(unassigned.PostBack("bttnOverdue")))

        Dim clientWithoutSites As Browser = SignInNewUser(0, CreateClient("N", Unique("Client")))
        Assert.Equal("/Dashboard.aspx", clientWithoutSites.Url.AbsolutePath)
        ' A client with no sites at all still gets the dashboard with status 200; Request captures
        ' error responses instead of throwing, so a failing page would show up here as another
        ' code.
        Assert.Equal(200, clientWithoutSites.StatusCode)
        Assert.Equal(200, clientWithoutSites.PostBack("bttnShowAll").StatusCode)
    End Sub

    <Fact>
    Public Sub AValveWithNoDatesIsListed()
        Dim fixture As New ValveFixture
        Dim id As Integer = CreateValve(fixture.Client, fixture.SiteA, fixture.Prefix & "A1", 1)
        ' Clearing both dates leaves a valve that must still be listed on both pages.
        Datalayer.SQLServer.ExecuteDDL(Login(), "UPDATE Valves SET Valve_CalibrationDate=NULL, Valve_DueDate=NULL WHERE Valve_ID=" & id)
        Dim browser As Browser = SignInNewUser(2, 0)
        Assert.Equal("A1", fixture.Shown(browser))
        Assert.Equal("A1", fixture.Shown(browser.Open("Valves.aspx")))
    End Sub

    <Fact>
    Public Sub EachStatusButtonListsOnlyItsValves()
        Dim fixture As New ValveFixture
        fixture.AddValves()
        ' The index of each button equals the status digit in the references, so buttons(3), the
        ' overdue button, is expected to show A3 and B3.
        Dim buttons As String() = {"bttnRecentlyCalibrated", "bttnCalibratedLongAgo", "bttnDueIn30days", "bttnOverdue"}

        Dim browser As Browser = SignInNewUser(2, 0)
        For status As Integer = 0 To 3
            Assert.Equal("A" & status & " B" & status, fixture.Shown(browser.PostBack(buttons(status))))
        Next
        Assert.Equal("A0 A1 A2 A3 B0 B1 B2 B3", fixture.Shown(browser.PostBack("bttnShowAll")))

        ' Setting the client and posting back through the dropdown reloads the site list for that
        ' client.
        browser.SetField("ddClient", fixture.Client.ToString()).PostBack("ddClient")
        ' The site choice survives Show All, and combining it with the overdue filter leaves only
        ' B3.
        Assert.Equal("B3", fixture.Shown(browser.PostBack("bttnShowAll").SetField("ddSite", fixture.SiteB.ToString()).PostBack("bttnOverdue")))
        For status As Integer = 0 To 3
            Assert.Equal("A" & status, fixture.Shown(browser.SetField("ddSite", fixture.SiteA.ToString()).PostBack(buttons(status))))
            ' A site value of "0" covers all of the chosen client's sites.
            Assert.Equal("A" & status & " B" & status, fixture.Shown(browser.SetField("ddSite", "0").PostBack(buttons(status))))
        Next
        ' Show All keeps the chosen site, so only site A's four valves remain.
        Assert.Equal("A0 A1 A2 A3", fixture.Shown(browser.SetField("ddSite", fixture.SiteA.ToString()).PostBack("bttnShowAll")))
    End Sub

    <Fact>
    Public Sub SearchFindsValvesByEachField()
        Dim fixture As New ValveFixture
        Dim reference As String = fixture.Prefix & "A1"
        CreateValve(fixture.Client, fixture.SiteA, reference, 1, Date.Today, "Notes" & reference)
        Dim browser As Browser = SignInNewUser(2, 0)

        ' Each prefix joined to the reference is expected to match one of the valve's fields as
        ' the fixture fills them; the empty prefix searches by the reference alone.
        For Each value As String In {"Description", "Notes", "", "Model", "Type", "T", "Cert", "Pres", "Vac"}
            Assert.Equal("A1", fixture.Shown(browser.SetField("txtSearch", value & reference).Click("bttnValvesSearch")))
        Next
        Assert.Equal("", fixture.Shown(browser.SetField("txtSearch", Unique("none")).Click("bttnValvesSearch")))
    End Sub

    <Fact>
    Public Sub NotesLinkOpensThePopupWithTheNotesEncoded()
        Dim fixture As New ValveFixture
        Dim reference As String = fixture.Prefix & "A0"
        CreateValve(fixture.Client, fixture.SiteA, reference, 0, Date.Today, "Check <b>seal</b> & spring")
        Dim browser As Browser = SignInNewUser(2, 0)
        ' The notes popup starts hidden by an inline display:none.
        Assert.Contains("display:none", Regex.Match(browser.Html, "<div[^>]*PanelCompanySite""[^>]*>").Value)

        browser.PostBack(browser.LinkInRow(">" & reference & "<", "bttnValveNotes"))

        ' The notes reach the markup encoded twice, so "<" appears as "&amp;lt;" and "&" as
        ' "&amp;amp;".
        Assert.Contains("Check &amp;lt;b&amp;gt;seal&amp;lt;/b&amp;gt; &amp;amp; spring", browser.Html)
        Assert.DoesNotContain("display:none", Regex.Match(browser.Html, "<div[^>]*PanelCompanySite""[^>]*>").Value)
    End Sub

    <Fact>
    Public Sub DetailsAndAddGoToTheValvePage()
        Dim fixture As New ValveFixture
        Dim id As Integer = CreateValve(fixture.Client, fixture.SiteA, fixture.Prefix & "A0", 0)
        Dim browser As Browser = SignInNewUser(2, 0)
        browser.PostBack(browser.LinkInRow(">" & fixture.Prefix & "A0<", "bttnValveDetails"))
        ' Details redirects to the valve page with the valve's ID, and Add redirects with ID=0.
        Assert.Equal("/Valves.aspx?ID=" & id, browser.Url.PathAndQuery)
        Assert.Equal("/Valves.aspx?ID=0", SignInNewUser(2, 0).Click("bttnValvesAdd").Url.PathAndQuery)
        ' A level-one client user gets no Add button at all.
        Assert.DoesNotContain("bttnValvesAdd", SignInNewUser(1, fixture.Client).Html)
    End Sub

    <Fact>
    Public Sub ExportListsTheValvesWithNames()
        Dim fixture As New ValveFixture
        fixture.AddValves()
        Dim browser As Browser = SignInNewUser(2, 0)
        ' The export follows the current filters, so only the chosen client's overdue valves, A3
        ' and B3, are in the sheet and A2 is not.
        browser.SetField("ddClient", fixture.Client.ToString()).PostBack("ddClient").PostBack("bttnOverdue").Click("bttnValvesExport")

        Assert.Contains("filename=Valves.xls", browser.ContentDisposition)
        Dim sheet As String = Encoding.UTF8.GetString(browser.Body)
        Assert.Contains(">" & fixture.Prefix & "A3<", sheet)
        Assert.Contains(">" & fixture.Prefix & "B3<", sheet)
        Assert.DoesNotContain(">" & fixture.Prefix & "A2<", sheet)
        Assert.Contains(">" & fixture.ClientName & "<", sheet)
        Assert.Contains(">Calibration Overdue<", sheet)
        Assert.Contains(">System Reference<", sheet)
    End Sub

    <Fact>
    Public Sub ReportIsAPdfForAllClientsOneClientAndOneSite()
        Dim fixture As New ValveFixture
        fixture.AddValves()
        Dim browser As Browser = SignInNewUser(2, 0)

        browser.Click("bttnValvesEmail")
        ' With no client chosen, the report is a PDF attachment whose file name ends in fourteen
        ' digits.
        Assert.Equal("application/pdf", browser.ContentType)
        Assert.Matches("attachment; filename=GARRITIXCLIENTS_\d{14}\.pdf", browser.ContentDisposition)
        Assert.StartsWith("%PDF", Encoding.ASCII.GetString(browser.Body, 0, 4))
        ' Reading the PDF as ASCII finds the report definition's name in its bytes.
        Assert.Contains("ReportGARRITIX", Encoding.ASCII.GetString(browser.Body))

        browser.Open("Dashboard.aspx").SetField("ddClient", fixture.Client.ToString()).PostBack("ddClient").Click("bttnValvesEmail")
        ' With a client chosen, the file name adds the upper-cased client name.
        Assert.Matches("filename=GARRITIX" & fixture.ClientName.ToUpper() & "_\d{14}\.pdf", browser.ContentDisposition)
        Dim pdf As String = Encoding.ASCII.GetString(browser.Body)
        Assert.Contains("ReportClientACME", pdf)
        Assert.Contains(fixture.Prefix & "B3", pdf)

        browser.Open("Dashboard.aspx").SetField("ddClient", fixture.Client.ToString()).PostBack("ddClient")
        browser.SetField("ddSite", fixture.SiteA.ToString()).Click("bttnValvesEmail")
        ' With a site chosen as well, the name adds the site name, and only site A's valves appear
        ' in the PDF.
        Assert.Matches("filename=GARRITIX" & (fixture.ClientName & fixture.SiteAName).ToUpper() & "_\d{14}\.pdf", browser.ContentDisposition)
        pdf = Encoding.ASCII.GetString(browser.Body)
        Assert.Contains("ReportACMESiteManager", pdf)
        Assert.Contains(fixture.Prefix & "A3", pdf)
        Assert.DoesNotContain(fixture.Prefix & "B3", pdf)

        ' A client with no report definition of its own gets the failure shown.
        Dim unknown As Integer = CreateClient("NODEFINITION", Unique("Client"))
        ' When a client's report definition is missing, the response is an HTML page, and the
        ' message names the missing definition file.
        browser.Open("Dashboard.aspx").SetField("ddClient", unknown.ToString()).PostBack("ddClient").Click("bttnValvesEmail")
        Assert.StartsWith("text/html", browser.ContentType)
        Assert.Contains("ReportClientNODEFINITION.rdlc", browser.Text("lblMessage"))
    End Sub

End Class
