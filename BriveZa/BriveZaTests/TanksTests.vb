Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>Tanks.aspx: list, client filter, search, add, edit, delete and export, for level 1 and up.</summary>
Public Class TanksTests

    ''' <summary>
    ''' The lowest level allowed on Tanks.aspx is 1: a level 0 user who opens it ends on
    ''' Dashboard.aspx.
    ''' </summary>
    <Fact>
    Public Sub SiteManagersGoToTheDashboard()
        Assert.Equal("/Dashboard.aspx", SignInNewUser(0, 0).Open("Tanks.aspx").Url.AbsolutePath)
        Assert.Equal("/Tanks.aspx", SignInNewUser(1, 0).Open("Tanks.aspx").Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub ClientFilterAndSearch()
        ' Each client gets its own site and one tank, so the client filter has one tank to keep
        ' and one to drop.
        Dim client As Integer = CreateClient("F", Unique("Client"))
        Dim other As Integer = CreateClient("F", Unique("Client"))
        Dim tank As String = Unique("Tank")
        Dim otherTank As String = Unique("Tank")
        CreateTank(client, CreateSite(client, Unique("Site")), tank)
        CreateTank(other, CreateSite(other, Unique("Site")), otherTank)

        Dim browser As Browser = SignInNewUser(2, 0).Open("Tanks.aspx")
        Assert.Contains(">" & tank & "<", browser.Html)
        Assert.Contains(">" & otherTank & "<", browser.Html)

        browser.SetField("ddClient", client.ToString()).Click("bttnTanksSearch")
        Assert.Contains(">" & tank & "<", browser.Html)
        Assert.DoesNotContain(">" & otherTank & "<", browser.Html)

        ' With ddClient reset to "0", only the search text narrows the grid, and exactly one
        ' bttnTankDetails postback link, and so one row, must remain.
        browser.SetField("ddClient", "0").SetField("txtSearch", otherTank).Click("bttnTanksSearch")
        Assert.Single(Regex.Matches(browser.Html, "\$bttnTankDetails&#39;"))
        Assert.Contains(">" & otherTank & "<", browser.Html)
    End Sub

    <Fact>
    Public Sub AddEditDeleteAndExportATank()
        Dim client As Integer = CreateClient("T", Unique("Client"))
        ' The Add popup preselects the first client by name: this one sorts before the client the test chooses.
        CreateClient("T", Unique("A"))
        Dim siteName As String = Unique("Site")
        ' The site exists before the popup opens, so the ddClients postback can list it in
        ' ddSites.
        Dim site As Integer = CreateSite(client, siteName)
        Dim username As String = Unique("admin")
        Dim userId As Integer = CreateUser(username, "pw", 2, 0)
        Dim name As String = Unique("Tank")
        Dim browser As Browser = SignIn(username, "pw").Open("Tanks.aspx")

        ' Saving with an empty name must fail with the message and keep PanelCompanyTank open.
        browser.Click("bttnTanksAdd")
        Assert.True(PopupShown(browser, "PanelCompanyTank"))
        Assert.Equal("", browser.Value("txtTank_Name"))
        browser.Click("bttnCompanyTankAction")
        Assert.Equal("Please make sure you entered a valid Tank name!", browser.Text("lblMessage"))
        Assert.True(PopupShown(browser, "PanelCompanyTank"))

        ' After ddClients posts back, ddSites holds only this client's one site, so the new
        ' client's tank cannot be placed at another client's site.
        browser.SetField("ddClients", client.ToString()).PostBack("ddClients")
        Assert.True(PopupShown(browser, "PanelCompanyTank"))
        Assert.Equal({site.ToString()}, browser.Options("ddSites").Select(Function(o) o.Key).ToArray())
        browser.SetField("txtTank_Name", name).SetField("txtTank_Reference", "R1").SetField("ddSites", site.ToString()).Click("bttnCompanyTankAction")
        Assert.Contains(">" & name & "<", browser.Html)
        ' The row is found by its unique name. It must carry the chosen client and site, the admin
        ' as creator and modifier, and a created date within five minutes of now.
        Dim row As DataRow = Query("SELECT * FROM Tanks WHERE Tank_Name='" & name & "'").Rows(0)
        Assert.Equal(client, row("Client_ID"))
        Assert.Equal(site, row("Site_ID"))
        Assert.Equal(userId, row("Tank_CreatedBy"))
        Assert.Equal(userId, row("Tank_ModifiedBy"))
        Assert.InRange(CDate(row("Tank_CreatedDate")), Date.Now.AddMinutes(-5), Date.Now.AddMinutes(5))

        ' The edit keeps a site that is not the first listed.
        siteName = Unique("Site")
        ' The new site is written straight into the tank row, so the edit must keep the stored
        ' site rather than the first one listed.
        site = CreateSite(client, siteName)
        Datalayer.SQLServer.ExecuteDDL(Login(), "UPDATE Tanks SET Site_ID=" & site & " WHERE Tank_Name='" & name & "'")
        browser.Open("Tanks.aspx").PostBack(browser.LinkInRow(">" & name & "<", "bttnTankDetails"))
        Assert.True(PopupShown(browser, "PanelCompanyTank"))
        Assert.Equal("R1", browser.Value("txtTank_Reference"))
        ' Renaming the tank shows that the edit updates the existing row. The query that follows
        ' requires exactly one row with the new name, and that row must still have the second
        ' site.
        browser.SetField("txtTank_Name", name & "X").Click("bttnCompanyTankAction")
        Assert.Equal(1, Query("SELECT * FROM Tanks WHERE Tank_Name='" & name & "X' AND Site_ID=" & site).Rows.Count)

        ' The renamed tank is opened and deleted. It disappears from the grid, but its row stays
        ' with Deleted set to 1.
        browser.Open("Tanks.aspx").PostBack(browser.LinkInRow(">" & name & "X<", "bttnTankDetails")).Click("bttnCompanyTankDelete")
        Assert.DoesNotContain(">" & name & "X<", browser.Html)
        Assert.Equal(1, Scalar("SELECT Deleted FROM Tanks WHERE Tank_Name='" & name & "X'"))

        ' Searching for the original name still finds the renamed tank, since that name is a
        ' prefix of the new one. The export lists the tank's site by name and shows Yes in its
        ' Deleted column.
        browser.SetField("txtSearch", name).Click("bttnTanksExport")
        Assert.Contains("filename=Tanks.xls", browser.ContentDisposition)
        Dim sheet As String = Encoding.UTF8.GetString(browser.Body)
        Assert.Contains(">" & name & "X<", sheet)
        Assert.Contains(">" & siteName & "<", sheet)
        Assert.Contains(">Yes<", sheet)
    End Sub

End Class
