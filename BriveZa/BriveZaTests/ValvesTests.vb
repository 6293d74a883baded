Imports System.Text
Imports Xunit

''' <summary>Valves.aspx: list, filters, search, add and edit with the calibration status, delete and export.</summary>
Public Class ValvesTests

    <Fact>
    Public Sub UsersBelowLevelTwoGoToTheDashboard()
        ' Valves.aspx needs level 2, unlike the other list pages: a level 1 user ends on
        ' Dashboard.aspx.
        Assert.Equal("/Dashboard.aspx", SignInNewUser(1, 0).Open("Valves.aspx").Url.AbsolutePath)
        Assert.Equal("/Valves.aspx", SignInNewUser(2, 0).Open("Valves.aspx").Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub AnAdministratorOfAClientSeesOnlyThatClientsValves()
        ' Two fixtures hold eight valves each. Shown returns the site letter and status of each of
        ' a fixture's references found in the grid, in the order A0 to B3, so an empty string
        ' means none of them is listed.
        Dim fixture As New ValveFixture
        fixture.AddValves()
        Dim other As New ValveFixture
        other.AddValves()
        ' An administrator tied to fixture.Client must see all eight of that client's valves and
        ' none of the other fixture's.
        Dim browser As Browser = SignInNewUser(2, fixture.Client).Open("Valves.aspx")
        Assert.Equal(200, browser.StatusCode)
        Assert.Equal("A0 A1 A2 A3 B0 B1 B2 B3", fixture.Shown(browser))
        Assert.Equal("", other.Shown(browser))
    End Sub

    <Fact>
    Public Sub FiltersAndStatusButtonsListOnlyTheirValves()
        Dim fixture As New ValveFixture
        fixture.AddValves()
        ' The buttons are ordered by status, so buttons(status) must list exactly the valves
        ' stored with that status. Every fixture valve carries today's calibration date, so these
        ' lists follow the stored Valve_Status.
        Dim buttons As String() = {"bttnRecentlyCalibrated", "bttnCalibratedLongAgo", "bttnDueIn30days", "bttnOverdue"}
        Dim browser As Browser = SignInNewUser(2, 0).Open("Valves.aspx")
        Assert.Equal("A0 A1 A2 A3 B0 B1 B2 B3", fixture.Shown(browser))

        For status As Integer = 0 To 3
            Assert.Equal("A" & status & " B" & status, fixture.Shown(browser.PostBack(buttons(status))))
        Next
        ' Posting back the chosen client fills ddSite, and each status button is then combined
        ' with SiteA, so only that site's valve of the status remains.
        browser.SetField("ddClient", fixture.Client.ToString()).PostBack("ddClient")
        For status As Integer = 0 To 3
            Assert.Equal("A" & status, fixture.Shown(browser.SetField("ddSite", fixture.SiteA.ToString()).PostBack(buttons(status))))
        Next
        ' bttnShowAll drops the status filter but keeps the site filter, and setting ddSite to "0"
        ' removes the site filter too.
        Assert.Equal("B0 B1 B2 B3", fixture.Shown(browser.SetField("ddSite", fixture.SiteB.ToString()).PostBack("bttnShowAll")))
        Assert.Equal("A0 A1 A2 A3 B0 B1 B2 B3", fixture.Shown(browser.SetField("ddSite", "0").PostBack("bttnShowAll")))

        Dim reference As String = fixture.Prefix & "B2"
        ' CreateValve builds the description, model, type, tank number ("T"), certificate, set
        ' pressure and set vacuum from the reference, so each prefix here searches one of those
        ' columns. The empty prefix searches the reference itself, and every search must find only
        ' B2.
        For Each value As String In {"Description", "", "Model", "Type", "T", "Cert", "Pres", "Vac"}
            Assert.Equal("B2", fixture.Shown(browser.SetField("txtSearch", value & reference).Click("bttnValvesSearch")))
        Next
    End Sub

    ''' <summary>Opens Valves.aspx?ID=0, picks the fixture's client, site and second tank, and saves.</summary>
    Private Shared Function CreateThroughThePopup(browser As Browser, fixture As ValveFixture, tank As Integer, reference As String, calibrated As String, Optional size As String = "2.5") As Browser
        ' ID=0 opens the popup in Add mode. The ddClients postback fills the lists that depend on
        ' the client before ddTanks is set.
        browser.Open("Valves.aspx?ID=0").SetField("ddClients", fixture.Client.ToString()).PostBack("ddClients")
        browser.SetField("ddTanks", tank.ToString())
        ' The calibration date is passed as text, so that callers can also send empty or
        ' unparseable values.
        Return browser.SetField("txtValve_Reference", reference).SetField("txtValve_Size", size).SetField("txtValve_CalibrationDate", calibrated).Click("bttnCompanyValveAction")
    End Function

    <Fact>
    Public Sub CreateAndUpdateComputeTheStatusOfEachBranch()
        Dim fixture As New ValveFixture
        CreateTank(fixture.Client, fixture.SiteA, "A" & fixture.Prefix)
        ' SiteA gets two tanks, so the check on Tank_ID shows that the chosen tank was stored, not
        ' another tank of the site.
        Dim tank As Integer = CreateTank(fixture.Client, fixture.SiteA, "B" & fixture.Prefix)
        Dim username As String = Unique("admin")
        Dim userId As Integer = CreateUser(username, "pw", 2, 0)
        Dim browser As Browser = SignIn(username, "pw")

        ' Opening ID=0 directly shows the popup with an empty reference and the header Add.
        Assert.Equal("", browser.Open("Valves.aspx?ID=0").Value("txtValve_Reference"))
        Assert.True(PopupShown(browser, "PanelCompanyValve"))
        Assert.Equal("Add", browser.Text("lblHeader"))

        ' Calibrated 10 days ago, 6 months ago, 355 days ago (due in 10 days) and 370 days ago.
        Dim cases = {New With {.Calibrated = Date.Today.AddDays(-10), .Status = 0},
                     New With {.Calibrated = Date.Today.AddMonths(-6), .Status = 1},
                     New With {.Calibrated = Date.Today.AddYears(-1).AddDays(10), .Status = 2},
                     New With {.Calibrated = Date.Today.AddYears(-1).AddDays(-5), .Status = 3}}
        For Each c In cases
            Dim reference As String = Unique("C")
            ' Each case saves a new valve through the popup, sending its calibration date with the
            ' time of day.
            CreateThroughThePopup(browser, fixture, tank, reference, c.Calibrated.ToString("yyyy-MM-dd HH:mm:ss"))
            Dim row As DataRow = Query("SELECT * FROM Valves WHERE Valve_Reference='" & reference & "'").Rows(0)
            Assert.Equal(c.Status, row("Valve_Status"))
            ' The due date is exactly one year after the calibration date.
            Assert.Equal(c.Calibrated.AddYears(1), CDate(row("Valve_DueDate")))
            ' Whole days from now to the due date, counted back: positive once overdue.
            Assert.Equal(-CInt(Fix((c.Calibrated.AddYears(1) - Date.Now).TotalDays)), row("Valve_DaysOverdue"))
            Assert.Equal(tank, row("Tank_ID"))
            ' Site_ID must be SiteA even though only the client and tank were chosen, so the site
            ' follows the chosen tank.
            Assert.Equal(fixture.SiteA, row("Site_ID"))
            Assert.Equal(userId, row("Valve_CreatedBy"))
        Next

        ' A valve created as recently calibrated, with status 0, is then edited to a date two
        ' years back, so the update must recompute the status, to 3.
        Dim last As String = Unique("C")
        CreateThroughThePopup(browser, fixture, tank, last, Date.Today.AddDays(-10).ToString("yyyy-MM-dd HH:mm:ss"))
        Dim id As Integer = CInt(Scalar("SELECT Valve_ID FROM Valves WHERE Valve_Reference='" & last & "'"))
        browser.Open("Valves.aspx?ID=" & id)
        Assert.True(PopupShown(browser, "PanelCompanyValve"))
        Assert.Equal(last, browser.Value("txtValve_Reference"))
        ' The edit popup preselects the stored tank, and the checks after the save show the tank
        ' is kept.
        Assert.Equal(tank.ToString(), browser.Value("ddTanks"))
        browser.SetField("txtValve_CalibrationDate", Date.Today.AddYears(-2).ToString("yyyy-MM-dd HH:mm:ss")).SetField("txtValve_Notes", "Replaced").Click("bttnCompanyValveAction")
        Dim updated As DataRow = Query("SELECT * FROM Valves WHERE Valve_ID=" & id).Rows(0)
        Assert.Equal(3, updated("Valve_Status"))
        Assert.Equal("Replaced", updated("Valve_Notes"))
        Assert.Equal(tank, updated("Tank_ID"))
        Assert.Equal(userId, updated("Valve_ModifiedBy"))
    End Sub

    <Fact>
    Public Sub TheSiteChosenInThePopupListsItsTanksAndIsStoredWithOne()
        Dim fixture As New ValveFixture
        CreateTank(fixture.Client, fixture.SiteA, "A" & fixture.Prefix)
        Dim tank As Integer = CreateTank(fixture.Client, fixture.SiteB, "B" & fixture.Prefix)
        Dim browser As Browser = SignInNewUser(2, 0).Open("Valves.aspx?ID=0").SetField("ddClients", fixture.Client.ToString()).PostBack("ddClients")
        ' ddSites must carry an onchange attribute, so that choosing a site posts back and refills
        ' ddTanks.
        Assert.Matches("<select[^>]*ddSites""[^>]*onchange=", browser.Html)

        ' After SiteB is chosen, ddTanks lists only SiteB's tank and not SiteA's, and the popup
        ' stays open.
        browser.SetField("ddSites", fixture.SiteB.ToString()).PostBack("ddSites")
        Assert.True(PopupShown(browser, "PanelCompanyValve"))
        Assert.Equal({tank.ToString()}, browser.Options("ddTanks").Select(Function(o) o.Key))
        Dim reference As String = Unique("C")
        ' ddTanks is never set here, so the save stores the only tank listed, together with SiteB.
        browser.SetField("txtValve_Reference", reference).SetField("txtValve_CalibrationDate", Date.Today.ToString("yyyy-MM-dd HH:mm:ss")).Click("bttnCompanyValveAction")
        Dim row As DataRow = Query("SELECT * FROM Valves WHERE Valve_Reference='" & reference & "'").Rows(0)
        Assert.Equal(fixture.SiteB, row("Site_ID"))
        Assert.Equal(tank, row("Tank_ID"))
    End Sub

    <Fact>
    Public Sub ABadSizeOrCalibrationDateKeepsThePopupOpen()
        Dim fixture As New ValveFixture
        Dim tank As Integer = CreateTank(fixture.Client, fixture.SiteA, "T" & fixture.Prefix)
        Dim browser As Browser = SignInNewUser(2, 0)
        Dim reference As String = Unique("C")

        ' The calibration date is valid here, so "big" tests the size check alone: it fails with
        ' the numeric message and keeps the popup open.
        CreateThroughThePopup(browser, fixture, tank, reference, "2024-01-01 00:00:00", "big")
        Assert.Equal("Please make sure size is a valid numeric number!", browser.Text("lblMessage"))
        Assert.True(PopupShown(browser, "PanelCompanyValve"))
        ' An empty date and an unparseable date both fail with the calibration message and keep
        ' the popup open.
        For Each calibrated As String In {"", "not a date"}
            CreateThroughThePopup(browser, fixture, tank, reference, calibrated)
            Assert.Equal("Please make sure you selected a valid Calibration Date!", browser.Text("lblMessage"))
            Assert.True(PopupShown(browser, "PanelCompanyValve"))
        Next
        ' None of the three failed saves may have stored a row under the reference.
        Assert.Equal(0, Query("SELECT * FROM Valves WHERE Valve_Reference='" & reference & "'").Rows.Count)
    End Sub

    <Fact>
    Public Sub DeleteAndExport()
        Dim fixture As New ValveFixture
        fixture.AddValves()
        Dim id As Integer = CInt(Scalar("SELECT Valve_ID FROM Valves WHERE Valve_Reference='" & fixture.Prefix & "A1'"))
        ' Opening a valve by ID shows its popup directly, and its delete button returns to the
        ' grid without that valve.
        Dim browser As Browser = SignInNewUser(2, 0).Open("Valves.aspx?ID=" & id).Click("bttnCompanyValveDelete")
        Assert.Equal("A0 A2 A3 B0 B1 B2 B3", fixture.Shown(browser))
        Assert.Equal(1, Scalar("SELECT Deleted FROM Valves WHERE Valve_ID=" & id))

        ' The export, searched by the fixture's prefix, lists its valves with the client's name. A
        ' status 3 valve appears there with the text Calibration Overdue.
        browser.SetField("txtSearch", fixture.Prefix).Click("bttnValvesExport")
        Assert.Contains("filename=Valves.xls", browser.ContentDisposition)
        Dim sheet As String = Encoding.UTF8.GetString(browser.Body)
        Assert.Contains(">" & fixture.Prefix & "B3<", sheet)
        Assert.Contains(">" & fixture.ClientName & "<", sheet)
        Assert.Contains(">Calibration Overdue<", sheet)
    End Sub

End Class
