Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>Sites.aspx: list, client filter, search, add, edit, delete and export, for level 1 and up.</summary>
Public Class SitesTests

    ''' <summary>
    ''' The lowest level allowed on Sites.aspx is 1: a level 0 user who opens it ends on
    ''' Dashboard.aspx.
    ''' </summary>
    <Fact>
    Public Sub SiteManagersGoToTheDashboard()
        Assert.Equal("/Dashboard.aspx", SignInNewUser(0, 0).Open("Sites.aspx").Url.AbsolutePath)
        Assert.Equal("/Sites.aspx", SignInNewUser(1, 0).Open("Sites.aspx").Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub ClientFilterAndSearch()
        ' There are two clients with one site each, so the filter can be shown both to keep one
        ' site and to drop the other.
        Dim client As Integer = CreateClient("F", Unique("Client"))
        Dim other As Integer = CreateClient("F", Unique("Client"))
        Dim site As String = Unique("Site")
        Dim otherSite As String = Unique("Site")
        CreateSite(client, site)
        CreateSite(other, otherSite)

        Dim browser As Browser = SignInNewUser(2, 0).Open("Sites.aspx")
        ' Matching ">name<" requires the name to be an element's whole text, so a longer name that
        ' only contains it does not count.
        Assert.Contains(">" & site & "<", browser.Html)
        Assert.Contains(">" & otherSite & "<", browser.Html)

        browser.SetField("ddClient", client.ToString()).Click("bttnSitesSearch")
        Assert.Contains(">" & site & "<", browser.Html)
        Assert.DoesNotContain(">" & otherSite & "<", browser.Html)

        ' Setting ddClient back to "0" lists every client again, so only the search text narrows
        ' the grid. The regex counts the details-button postback links, one per row, up to the
        ' encoded apostrophe, and exactly one must remain.
        browser.SetField("ddClient", "0").SetField("txtSearch", otherSite).Click("bttnSitesSearch")
        Assert.Single(Regex.Matches(browser.Html, "\$bttnSiteDetails&#39;"))
        Assert.Contains(">" & otherSite & "<", browser.Html)

        ' A level 1 user tied to the client sees only that client's sites, without choosing any
        ' filter.
        Dim clientUser As Browser = SignInNewUser(1, client).Open("Sites.aspx")
        Assert.Contains(">" & site & "<", clientUser.Html)
        Assert.DoesNotContain(">" & otherSite & "<", clientUser.Html)
    End Sub

    <Fact>
    Public Sub AddEditDeleteAndExportASite()
        Dim client As Integer = CreateClient("S", Unique("Client"))
        ' The Add popup preselects the first client by name: this one sorts before the client the test chooses.
        CreateClient("S", Unique("A"))
        Dim managerName As String = Unique("manager")
        Dim manager As Integer = CreateUser(managerName, "pw", 0, client)
        Dim username As String = Unique("admin")
        Dim userId As Integer = CreateUser(username, "pw", 2, 0)
        Dim name As String = Unique("Site")
        Dim browser As Browser = SignIn(username, "pw").Open("Sites.aspx")

        ' Saving with an empty name must fail with the message and keep PanelCompanySite open.
        browser.Click("bttnSitesAdd")
        Assert.True(PopupShown(browser, "PanelCompanySite"))
        Assert.Equal("", browser.Value("txtSite_Name"))
        browser.Click("bttnCompanySiteAction")
        Assert.Equal("Please make sure you entered a valid Site name!", browser.Text("lblMessage"))
        Assert.True(PopupShown(browser, "PanelCompanySite"))

        ' Posting back ddClients refills ddSiteManager with that client's users. The client is
        ' new, so the manager created for it is the only option.
        browser.SetField("ddClients", client.ToString()).PostBack("ddClients")
        Assert.True(PopupShown(browser, "PanelCompanySite"))
        Assert.Equal({manager.ToString()}, browser.Options("ddSiteManager").Select(Function(o) o.Key).ToArray())
        browser.SetField("txtSite_Name", name).SetField("txtSite_Reference", "R1").SetField("ddSiteManager", manager.ToString()).Click("bttnCompanySiteAction")
        Assert.Contains(">" & name & "<", browser.Html)
        ' The row is found by its unique name. Both CreatedBy and ModifiedBy must hold the
        ' signed-in admin's User_ID, and the created date must fall within five minutes of the
        ' test's clock.
        Dim row As DataRow = Query("SELECT * FROM Sites WHERE Site_Name='" & name & "'").Rows(0)
        Assert.Equal(client, row("Client_ID"))
        Assert.Equal(manager, row("User_ID"))
        Assert.Equal(userId, row("Site_CreatedBy"))
        Assert.Equal(userId, row("Site_ModifiedBy"))
        Assert.InRange(CDate(row("Site_CreatedDate")), Date.Now.AddMinutes(-5), Date.Now.AddMinutes(5))

        ' The edit keeps a manager who is not the first user listed.
        managerName = Unique("manager")
        ' The second manager is written straight into the row. The edit popup must then load and
        ' post back the stored manager rather than the first user listed, and the check on User_ID
        ' after the save confirms this.
        manager = CreateUser(managerName, "pw", 0, client)
        Datalayer.SQLServer.ExecuteDDL(Login(), "UPDATE Sites SET User_ID=" & manager & " WHERE Site_Name='" & name & "'")
        ' LinkInRow picks the bttnSiteDetails control in the row that shows this name, and its
        ' postback opens the edit popup filled from that row.
        browser.Open("Sites.aspx").PostBack(browser.LinkInRow(">" & name & "<", "bttnSiteDetails"))
        Assert.True(PopupShown(browser, "PanelCompanySite"))
        Assert.Equal("R1", browser.Value("txtSite_Reference"))
        browser.SetField("txtSite_Notes", "Gate code 42").Click("bttnCompanySiteAction")
        Assert.Equal("Gate code 42", Scalar("SELECT Site_Notes FROM Sites WHERE Site_Name='" & name & "'"))
        Assert.Equal(manager, Scalar("SELECT User_ID FROM Sites WHERE Site_Name='" & name & "'"))

        ' Delete sets Deleted to 1 instead of removing the row, and the grid leaves the row out
        ' afterwards.
        browser.Open("Sites.aspx").PostBack(browser.LinkInRow(">" & name & "<", "bttnSiteDetails")).Click("bttnCompanySiteDelete")
        Assert.DoesNotContain(">" & name & "<", browser.Html)
        Assert.Equal(1, Scalar("SELECT Deleted FROM Sites WHERE Site_Name='" & name & "'"))

        ' The export is searched by the name and still contains the deleted site, with Yes in its
        ' Deleted column. The manager appears as the first and last names CreateUser builds from
        ' the username, so the cell reads "First<name> Last<name>".
        browser.SetField("txtSearch", name).Click("bttnSitesExport")
        Assert.Contains("filename=Sites.xls", browser.ContentDisposition)
        Dim sheet As String = Encoding.UTF8.GetString(browser.Body)
        Assert.Contains(">" & name & "<", sheet)
        Assert.Contains(">First" & managerName & " Last" & managerName & "<", sheet)
        Assert.Contains(">Yes<", sheet)
    End Sub

End Class
