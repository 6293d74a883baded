Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>Clients.aspx: list, search, add with a logo, edit, delete and export, for level 2 and up.</summary>
Public Class ClientsTests

    <Fact>
    Public Sub UsersBelowLevelTwoGoToTheDashboard()
        ' Levels zero and one end on the dashboard after the redirect that Browser follows, while
        ' level two stays on the clients page.
        Assert.Equal("/Dashboard.aspx", SignInNewUser(0, 0).Open("Clients.aspx").Url.AbsolutePath)
        Assert.Equal("/Dashboard.aspx", SignInNewUser(1, 0).Open("Clients.aspx").Url.AbsolutePath)
        Assert.Equal("/Clients.aspx", SignInNewUser(2, 0).Open("Clients.aspx").Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub AddEditAndDeleteAClient()
        Dim username As String = Unique("admin")
        ' The returned ID is later compared with the record's creator and modifier columns.
        Dim userId As Integer = CreateUser(username, "pw", 2, 0)
        Dim name As String = Unique("Client")
        Dim browser As Browser = SignIn(username, "pw").Open("Clients.aspx")

        browser.Click("bttnClientsAdd")
        Assert.True(PopupShown(browser, "PanelCompanyClient"))
        Assert.Equal("Add", browser.Text("lblHeader"))
        Assert.Equal("", browser.Value("txtClient_Name"))
        ' Saving with a reference but no name fails the name check, so the popup stays open
        ' showing the message.
        browser.SetField("txtClient_Reference", "REF1").Click("bttnCompanyClientAction")
        Assert.Equal("Please make sure you entered a valid client name!", browser.Text("lblMessage"))
        Assert.True(PopupShown(browser, "PanelCompanyClient"))

        browser.SetField("txtClient_Name", name).SetField("txtClient_ContactEmail", "c@example.test").Click("bttnCompanyClientAction")
        ' Searching for ">name<" checks that the name is shown as a whole cell's text in the list.
        Assert.Contains(">" & name & "<", browser.Html)
        Dim row As DataRow = Query("SELECT * FROM Clients WHERE Client_Name='" & name & "'").Rows(0)
        Assert.Equal("REF1", row("Client_Reference"))
        Assert.Equal(userId, row("Client_CreatedBy"))
        Assert.Equal(userId, row("Client_ModifiedBy"))
        ' Both timestamps must fall within five minutes either side of the test machine's clock.
        Assert.InRange(CDate(row("Client_CreatedDate")), Date.Now.AddMinutes(-5), Date.Now.AddMinutes(5))
        Assert.InRange(CDate(row("Client_ModifiedDate")), Date.Now.AddMinutes(-5), Date.Now.AddMinutes(5))

        ' Open runs before its argument is evaluated, so LinkInRow reads the freshly loaded list
        ' and hands PostBack the full name of that row's link.
        browser.Open("Clients.aspx").PostBack(browser.LinkInRow(">" & name & "<", "bttnClientDetails"))
        Assert.True(PopupShown(browser, "PanelCompanyClient"))
        Assert.Equal("Edit", browser.Text("lblHeader"))
        ' The edit popup reloads the stored e-mail into the form that Value reads.
        Assert.Equal("c@example.test", browser.Value("txtClient_ContactEmail"))
        browser.SetField("txtClient_ContactPerson", "Jane").Click("bttnCompanyClientAction")
        Assert.Equal("Jane", Scalar("SELECT Client_ContactPerson FROM Clients WHERE Client_Name='" & name & "'"))

        ' Deleting goes through the same details popup, through its delete button.
        browser.Open("Clients.aspx").PostBack(browser.LinkInRow(">" & name & "<", "bttnClientDetails")).Click("bttnCompanyClientDelete")
        Assert.DoesNotContain(">" & name & "<", browser.Html)
        ' The row disappears from the list, but the record stays in the table, flagged with
        ' Deleted set to 1.
        Assert.Equal(1, Scalar("SELECT Deleted FROM Clients WHERE Client_Name='" & name & "'"))
    End Sub

    <Fact>
    Public Sub SearchAndExport()
        Dim name As String = Unique("Client")
        CreateClient("SRCH", name)
        Dim browser As Browser = SignInNewUser(2, 0).Open("Clients.aspx")

        browser.SetField("txtSearch", name).Click("bttnClientsSearch")
        Assert.Contains(">" & name & "<", browser.Html)
        ' Exactly one encoded details link means the search narrowed the list to the one matching
        ' client.
        Assert.Single(Regex.Matches(browser.Html, "\$bttnClientDetails&#39;"))

        browser.Click("bttnClientsExport")
        Assert.Contains("filename=Clients.xls", browser.ContentDisposition)
        ' The export is read as UTF-8 text; the checks cover a column header, placeholder cells,
        ' and the absence of any Logo column.
        Dim sheet As String = Encoding.UTF8.GetString(browser.Body)
        Assert.Contains(">" & name & "<", sheet)
        Assert.Contains(">Contact Person<", sheet)
        Assert.Contains(">N/A<", sheet)
        Assert.Contains(">No<", sheet)
        Assert.DoesNotContain(">Logo<", sheet)
    End Sub

    <Fact>
    Public Sub LogoIsSavedUnderFilesAndShown()
        Dim name As String = Unique("Client")
        Dim browser As Browser = SignInNewUser(2, 0).Open("Clients.aspx").Click("bttnClientsAdd")
        ' Four bytes that form no real PNG are accepted under a .png name, while the .aspx name
        ' below is refused, so the check these tests expect goes by the file name.
        browser.SetField("txtClient_Name", name).ClickWithFile("bttnCompanyClientAction", "FileUpload1", "logo.png", {1, 2, 3, 4})

        Dim logo As String = CStr(Scalar("SELECT Client_Logo FROM Clients WHERE Client_Name='" & name & "'"))
        ' The stored path is Files/ plus a 36-character GUID and the .png extension, so the
        ' uploaded name "logo" is not kept.
        Assert.Matches("^Files/[0-9a-f-]{36}\.png$", logo)
        ' Fetching the stored path from the site returns the uploaded bytes unchanged.
        Assert.Equal(New Byte() {1, 2, 3, 4}, browser.Open(logo).Body)
        browser.Open("Clients.aspx").PostBack(browser.LinkInRow(">" & name & "<", "bttnClientDetails"))
        ' The edit popup shows the stored path as the image source.
        Assert.Contains("src=""" & logo & """", browser.Html)

        ' A file that is no image is refused, and the client is not saved without it.
        Dim refused As String = Unique("Client")
        browser.Open("Clients.aspx").Click("bttnClientsAdd").SetField("txtClient_Name", refused).ClickWithFile("bttnCompanyClientAction", "FileUpload1", "logo.aspx", Encoding.ASCII.GetBytes("<% %>"))
        Assert.Equal("Please make sure the logo is a JPG, PNG, GIF or BMP image!", browser.Text("lblMessage"))
        Assert.True(PopupShown(browser, "PanelCompanyClient"))
        ' Zero rows proves the refused upload did not save the client.
        Assert.Equal(0, Query("SELECT * FROM Clients WHERE Client_Name='" & refused & "'").Rows.Count)
    End Sub

End Class
