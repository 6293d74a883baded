Imports Xunit

''' <summary>Default.aspx: username, password and captcha, and the message of each failure.</summary>
Public Class SignInTests

    <Fact>
    Public Sub GoodDetailsReachTheDashboardWithTheSessionSet()
        ' Unique adds eight hex characters of a new GUID to the prefix, so the user never collides
        ' with one left by an earlier run, and CreateUser can find its User_ID by name.
        Dim username As String = Unique("signin")
        CreateUser(username, "Secret1", 2, 0)

        Dim browser As Browser = SignIn(username, "Secret1")

        Assert.Equal("/Dashboard.aspx", browser.Url.AbsolutePath)
        ' Reading the username back from Profile.aspx shows that the session holds the signed-in
        ' user, not only that the redirect happened.
        Assert.Equal(username, browser.Open("Profile.aspx").Value("txtUsername"))
    End Sub

    <Fact>
    Public Sub EachFailureGivesItsMessage()
        Dim username As String = Unique("signin")
        CreateUser(username, "Secret1", 2, 0)

        ' Each SignIn uses a new Browser and the captcha it was shown, so only the field under
        ' test is wrong: an empty password, an unknown name and a wrong password each give their
        ' own message.
        Assert.Equal("Please enter a valid username or password!", SignIn(username, "").Text("lblMessage"))
        Assert.Equal("The username you entered is not valid!", SignIn(Unique("nobody"), "Secret1").Text("lblMessage"))
        Assert.Equal("The password you entered is not valid!", SignIn(username, "Wrong").Text("lblMessage"))

        Dim browser As New Browser
        browser.Open("Default.aspx").SetField("txtUsername", username).SetField("txtPassword", "Secret1")
        ' Appending X to the captcha text makes only the captcha wrong, so the security message
        ' comes from that check alone, and the page stays on Default.aspx.
        browser.SetField("txtCaptcha", browser.Text("ccJoin") & "X").Click("bttnLogin")
        Assert.Equal("Your security validation failed. Please try again.", browser.Text("lblMessage"))
        Assert.Equal("/Default.aspx", browser.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub ForgotPasswordButtonOpensItsPage()
        Assert.Equal("/ForgotPassword.aspx", New Browser().Open("Default.aspx").Click("bttnForgotPassword").Url.AbsolutePath)
    End Sub

End Class
