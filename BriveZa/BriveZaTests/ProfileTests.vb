Imports Xunit

''' <summary>Profile.aspx shows and updates the signed-in user.</summary>
Public Class ProfileTests

    <Fact>
    Public Sub ShowsTheSignedInUser()
        Dim username As String = Unique("profile")
        CreateUser(username, "pw", 1, 0, username & "@example.test")
        Dim browser As Browser = SignIn(username, "pw").Open("Profile.aspx")
        ' The form shows the signed-in user's stored details.
        Assert.Equal(username, browser.Value("txtUsername"))
        Assert.Equal("First" & username, browser.Value("txtUser_Firstname"))
        Assert.Equal(username & "@example.test", browser.Value("txtUser_Email"))
    End Sub

    <Fact>
    Public Sub UpdateStoresTheDetailsWithOrWithoutANewPassword()
        Dim username As String = Unique("profile")
        Dim id As Integer = CreateUser(username, "pw", 1, 0)

        Dim browser As Browser = SignIn(username, "pw").Open("Profile.aspx")
        browser.SetField("txtUser_Firstname", "Anna").SetField("txtUser_Mobile", "0123").Click("bttnUpdate")
        Assert.Equal("/Dashboard.aspx", browser.Url.AbsolutePath)
        Dim row As DataRow = Query("SELECT * FROM Users WHERE User_ID=" & id).Rows(0)
        Assert.Equal("Anna", row("User_Firstname"))
        Assert.Equal("0123", row("User_Mobile"))
        ' An update with the password field left empty keeps the stored password.
        Assert.Equal("pw", row("Password"))

        browser.Open("Profile.aspx").SetField("txtPassword", "NewSecret").Click("bttnUpdate")
        Assert.Equal("/Dashboard.aspx", browser.Url.AbsolutePath)
        ' After the password change, the new password signs in and the old one is refused with a
        ' message.
        Assert.Equal("/Dashboard.aspx", SignIn(username, "NewSecret").Url.AbsolutePath)
        Assert.Equal("The password you entered is not valid!", SignIn(username, "pw").Text("lblMessage"))
    End Sub

End Class
