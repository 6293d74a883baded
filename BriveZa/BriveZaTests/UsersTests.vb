Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>Users.aspx: list, client filter, search, add, edit, delete and export, for level 1 and up.</summary>
Public Class UsersTests

    <Fact>
    Public Sub SiteManagersGoToTheDashboard()
        ' The lowest level allowed on Users.aspx is 1: a level 0 user who opens it ends on
        ' Dashboard.aspx.
        Assert.Equal("/Dashboard.aspx", SignInNewUser(0, 0).Open("Users.aspx").Url.AbsolutePath)
        Assert.Equal("/Users.aspx", SignInNewUser(1, 0).Open("Users.aspx").Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub ClientFilterAndSearch()
        ' One user belongs to this client and the other to a second new client, so the filter has
        ' one user to keep and one to drop.
        Dim client As Integer = CreateClient("F", Unique("Client"))
        Dim user As String = Unique("user")
        Dim otherUser As String = Unique("user")
        CreateUser(user, "pw", 0, client)
        CreateUser(otherUser, "pw", 0, CreateClient("F", Unique("Client")))

        Dim browser As Browser = SignInNewUser(2, 0).Open("Users.aspx")
        Assert.Contains(">" & user & "<", browser.Html)
        Assert.Contains(">" & otherUser & "<", browser.Html)

        browser.SetField("ddClient", client.ToString()).Click("bttnUsersSearch")
        Assert.Contains(">" & user & "<", browser.Html)
        Assert.DoesNotContain(">" & otherUser & "<", browser.Html)

        ' With ddClient reset to "0", only the search text narrows the grid, and exactly one
        ' bttnUserDetails postback link must remain.
        browser.SetField("ddClient", "0").SetField("txtSearch", otherUser).Click("bttnUsersSearch")
        Assert.Single(Regex.Matches(browser.Html, "\$bttnUserDetails&#39;"))
        Assert.Contains(">" & otherUser & "<", browser.Html)
    End Sub

    <Fact>
    Public Sub AddEditDeleteAndExportAUser()
        ' The client name is kept so that the export can be checked for it.
        Dim clientName As String = Unique("Client")
        Dim client As Integer = CreateClient("U", clientName)
        Dim username As String = Unique("admin")
        Dim userId As Integer = CreateUser(username, "pw", 2, 0)
        Dim name As String = Unique("new")
        Dim browser As Browser = SignIn(username, "pw").Open("Users.aspx")

        browser.Click("bttnUsersAdd")
        Assert.True(PopupShown(browser, "PanelCompanyUser"))
        Assert.Equal("", browser.Value("txtUsername"))
        ' Options gives each option's value as Key and its text as Value. The list must be exactly
        ' levels 0, 1 and 2 in that order, with these labels.
        Assert.Equal({"0 Site Manager", "1 Client Manager", "2 Administrator"}, browser.Options("ddSecurityLevels").Select(Function(o) o.Key & " " & o.Value).ToArray())
        ' Saving with an empty username must fail with the message and keep PanelCompanyUser open.
        browser.Click("bttnCompanyUserAction")
        Assert.Equal("Please make sure you entered a valid Username!", browser.Text("lblMessage"))
        Assert.True(PopupShown(browser, "PanelCompanyUser"))

        ' The new user is made a level 1 user of the client, and the checks on the row confirm
        ' both the level and the client.
        browser.SetField("txtUsername", name).SetField("txtPassword", "Start1").SetField("ddSecurityLevels", "1").SetField("ddClients", client.ToString())
        browser.SetField("txtUser_Firstname", "Ann").Click("bttnCompanyUserAction")
        Assert.Contains(">" & name & "<", browser.Html)
        Dim row As DataRow = Query("SELECT * FROM Users WHERE Username='" & name & "'").Rows(0)
        Assert.Equal(client, row("Client_ID"))
        Assert.Equal(1, row("User_SecurityLevel"))
        Assert.Equal(userId, row("User_CreatedBy"))
        Assert.InRange(CDate(row("User_CreatedDate")), Date.Now.AddMinutes(-5), Date.Now.AddMinutes(5))
        ' The new user can sign in with the password set in the popup, which shows the password is
        ' stored as entered.
        Assert.Equal("/Dashboard.aspx", SignIn(name, "Start1").Url.AbsolutePath)

        browser.Open("Users.aspx").PostBack(browser.LinkInRow(">" & name & "<", "bttnUserDetails"))
        Assert.True(PopupShown(browser, "PanelCompanyUser"))
        Assert.Equal("Ann", browser.Value("txtUser_Firstname"))
        ' The edit popup shows the stored level as the selected value of ddSecurityLevels.
        Assert.Equal("1", browser.Value("ddSecurityLevels"))
        browser.SetField("txtUser_Lastname", "Lee").Click("bttnCompanyUserAction")
        Assert.Equal("Lee", Scalar("SELECT User_Lastname FROM Users WHERE Username='" & name & "'"))
        ' An edit that changes only the last name leaves the stored password at Start1.
        Assert.Equal("Start1", Scalar("SELECT Password FROM Users WHERE Username='" & name & "'"))

        ' Delete sets Deleted to 1, the grid drops the user, and sign-in then treats the name as
        ' unknown, so deleted users cannot sign in.
        browser.Open("Users.aspx").PostBack(browser.LinkInRow(">" & name & "<", "bttnUserDetails")).Click("bttnCompanyUserDelete")
        Assert.DoesNotContain(">" & name & "<", browser.Html)
        Assert.Equal(1, Scalar("SELECT Deleted FROM Users WHERE Username='" & name & "'"))
        Assert.Equal("The username you entered is not valid!", SignIn(name, "Start1").Text("lblMessage"))

        ' The export, searched by the name, still lists the deleted user, with the client's name
        ' and Yes in the Deleted column.
        browser.SetField("txtSearch", name).Click("bttnUsersExport")
        Assert.Contains("filename=Users.xls", browser.ContentDisposition)
        Dim sheet As String = Encoding.UTF8.GetString(browser.Body)
        Assert.Contains(">" & name & "<", sheet)
        Assert.Contains(">" & clientName & "<", sheet)
        Assert.Contains(">Yes<", sheet)
    End Sub

    <Fact>
    Public Sub ClientUsersAreHeldToTheirClient()
        Dim client As Integer = CreateClient("U", Unique("Client"))
        ' A level 1 user of a client opens the Add popup. The regex takes the first option marked
        ' selected after the ddClients select tag, with Singleline letting .*? cross lines, and it
        ' must be that client.
        Dim browser As Browser = SignInNewUser(1, client).Open("Users.aspx").Click("bttnUsersAdd")
        Assert.Equal(client.ToString(), Regex.Match(browser.Html, "<select[^>]*ddClients[^>]*>.*?<option selected=""selected"" value=""(\d+)""", RegexOptions.Singleline).Groups(1).Value)
        ' The ddClients select tag itself must carry disabled, so this user cannot pick another
        ' client.
        Assert.Contains("disabled=""disabled""", Regex.Match(browser.Html, "<select[^>]*ddClients[^>]*>").Value)
    End Sub

End Class
