Imports Xunit

''' <summary>Site.Master: the session check and the menu by security level.</summary>
Public Class MasterPageTests

    <Fact>
    Public Sub VisitorWithNoSessionGoesToSignIn()
        ' A browser with no session cookie is sent to the sign-in page.
        Assert.Equal("/Default.aspx", New Browser().Open("Profile.aspx").Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub MenuFollowsTheSecurityLevel()
        Dim pages As String() = {"Users.aspx", "Sites.aspx", "Tanks.aspx", "Valves.aspx", "Clients.aspx"}
        For level As Integer = 0 To 2
            Dim html As String = SignInNewUser(level, 0).Open("Profile.aspx").Html
            Assert.Contains("href=""Dashboard.aspx""", html)
            Assert.Contains("href=""Profile.aspx""", html)
            ' The pages are listed in menu order: level zero gets none, level one gets the first
            ' three, and level two gets all five. Dashboard and Profile appear at every level.
            Dim shown As Integer = If(level = 0, 0, If(level = 1, 3, 5))
            For i As Integer = 0 To pages.Length - 1
                Assert.Equal(i < shown, html.Contains("href=""" & pages(i) & """"))
            Next
        Next
    End Sub

    <Fact>
    Public Sub LogoIsTheClients()
        Dim logo As String = "Files/" & Unique("logo") & ".png"
        Dim clientId As Integer = CreateClient("LOGO", Unique("Client"), "", logo)
        ' A client user sees the client's stored logo path; a user with no client sees the default
        ' image.
        Assert.Contains("src=""" & logo & """", SignInNewUser(1, clientId).Open("Profile.aspx").Html)
        Assert.Contains("src=""Images/GARRITIXLogo.jpg""", SignInNewUser(2, 0).Open("Profile.aspx").Html)
    End Sub

End Class
