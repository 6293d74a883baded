Imports Xunit

''' <summary>ForgotPassword.aspx mails the user's connection details, found by username or e-mail.</summary>
Public Class ForgotPasswordTests

    <Fact>
    Public Sub ByUsernameAndByEmailTheDetailsAreMailed()
        ' Both lookups run against a fresh user and e-mail address, so exactly one mail is
        ' expected each time.
        For Each byEmail As Boolean In {False, True}
            Dim username As String = Unique("forgot")
            Dim email As String = username & "@example.test"
            CreateUser(username, "Pass" & username, 1, 0, email)

            Dim browser As Browser = New Browser().Open("ForgotPassword.aspx")
            browser.SetField(If(byEmail, "txtEmail", "txtUsername"), If(byEmail, email, username)).Click("bttnForgotPassword")

            Assert.Equal("/Default.aspx?From=ForgotPassword", browser.Url.PathAndQuery)
            Assert.Equal("Please check your email for connection details!", browser.Text("lblMessage"))
            Dim mail As String = Assert.Single(MailTo(email))
            Assert.Contains(username, mail)
            ' The mail must carry both the username and the stored password.
            Assert.Contains("Pass" & username, mail)
        Next
    End Sub

    <Fact>
    Public Sub NeitherFieldGivenOrUnknownGivesItsMessage()
        Dim browser As Browser = New Browser().Open("ForgotPassword.aspx")
        ' The three checks run in order: both fields empty, an unknown username, then an unknown
        ' e-mail address.
        Assert.Equal("Please enter your username or email address!", browser.Click("bttnForgotPassword").Text("lblMessage"))
        Assert.Equal("The Username is invalid!", browser.SetField("txtUsername", Unique("nobody")).Click("bttnForgotPassword").Text("lblMessage"))
        ' The username is cleared first, in case the returned form carries the earlier one back,
        ' so that only the e-mail is judged.
        Assert.Equal("The Email is invalid!", browser.SetField("txtUsername", "").SetField("txtEmail", Unique("nobody")).Click("bttnForgotPassword").Text("lblMessage"))
    End Sub

    <Fact>
    Public Sub CancelReturnsToSignIn()
        Assert.Equal("/Default.aspx", New Browser().Open("ForgotPassword.aspx").Click("bttnCancel").Url.AbsolutePath)
    End Sub

End Class
