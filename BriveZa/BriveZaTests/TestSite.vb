Imports System.Configuration
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' What the tests share: the site's database through the data layer, users made for a test, the
''' sign-in a browser does, and the mail that the mail stand-in stores.
''' </summary>
Public Module TestSite

    Public Function Login() As Datalayer.SQLLogin
        Return New Datalayer.SQLLogin With {
            .Server = ConfigurationManager.AppSettings("Servername"),
            .Database = ConfigurationManager.AppSettings("Databasename"),
            .UserName = ConfigurationManager.AppSettings("SQLUsername"),
            .PassWord = ConfigurationManager.AppSettings("SQLPassword")}
    End Function

    Public Function Query(sql As String) As DataTable
        Return Datalayer.SQLServer.ExecuteDataTable(Login(), sql)
    End Function

    Public Function Scalar(sql As String) As Object
        Return Query(sql).Rows(0)(0)
    End Function

    ''' <summary>A name that no other test or run uses.</summary>
    Public Function Unique(prefix As String) As String
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>Adds a user and returns its User_ID.</summary>
    Public Function CreateUser(username As String, password As String, level As Integer, clientId As Integer, Optional email As String = "") As Integer
        Datalayer.SQLServer.ExecuteDDL(Login(), "INSERT INTO Users (Username, Password, User_SecurityLevel, Client_ID, User_Firstname, User_Lastname, User_Mobile, User_Email, User_CreatedDate, User_CreatedBy, User_Notes, Deleted) " &
            "VALUES ('" & username & "', '" & password & "', " & level & ", " & clientId & ", 'First" & username & "', 'Last" & username & "', '555', '" & email & "', NOW(), 0, '', 0)")
        Return CInt(Scalar("SELECT User_ID FROM Users WHERE Username='" & username & "'"))
    End Function

    ''' <summary>Adds a client and returns its Client_ID.</summary>
    Public Function CreateClient(reference As String, name As String, Optional email As String = "", Optional logo As String = "Images/GARRITIXLogo.jpg") As Integer
        Datalayer.SQLServer.ExecuteDDL(Login(), "INSERT INTO Clients (Client_Reference, Client_Name, Client_ContactPerson, Client_ContactMobile, Client_ContactEmail, Client_Logo, Client_CreatedDate, Client_CreatedBy, Client_ModifiedDate, Client_ModifiedBy, Client_Notes, Deleted) " &
            "VALUES ('" & reference & "', '" & name & "', 'Contact', '555', '" & email & "', '" & logo & "', NOW(), 0, NOW(), 0, '', 0)")
        Return CInt(Scalar("SELECT MAX(Client_ID) FROM Clients WHERE Client_Name='" & name & "'"))
    End Function

    ''' <summary>Adds a site of the client, managed by the user, and returns its Site_ID.</summary>
    Public Function CreateSite(clientId As Integer, name As String, Optional userId As Integer = 0) As Integer
        Datalayer.SQLServer.ExecuteDDL(Login(), "INSERT INTO Sites (Site_Reference, Site_Name, Client_ID, User_ID, Site_CreatedDate, Site_CreatedBy, Site_ModifiedDate, Site_ModifiedBy, Site_Notes, Deleted) " &
            "VALUES ('REF" & name & "', '" & name & "', " & clientId & ", " & userId & ", NOW(), 0, NOW(), 0, '', 0)")
        Return CInt(Scalar("SELECT MAX(Site_ID) FROM Sites WHERE Site_Name='" & name & "'"))
    End Function

    ''' <summary>Adds a tank at the site and returns its Tank_ID.</summary>
    Public Function CreateTank(clientId As Integer, siteId As Integer, name As String) As Integer
        Datalayer.SQLServer.ExecuteDDL(Login(), "INSERT INTO Tanks (Tank_Reference, Tank_Name, Client_ID, Site_ID, Tank_CreatedDate, Tank_CreatedBy, Tank_ModifiedDate, Tank_ModifiedBy, Tank_Notes, Deleted) " &
            "VALUES ('REF" & name & "', '" & name & "', " & clientId & ", " & siteId & ", NOW(), 0, NOW(), 0, '', 0)")
        Return CInt(Scalar("SELECT MAX(Tank_ID) FROM Tanks WHERE Tank_Name='" & name & "'"))
    End Function

    ''' <summary>Adds a valve calibrated on the given date, due a year later, and returns its Valve_ID.</summary>
    Public Function CreateValve(clientId As Integer, siteId As Integer, reference As String, status As Integer, Optional calibrated As Date = Nothing, Optional notes As String = "") As Integer
        If calibrated = Nothing Then calibrated = Date.Today
        Datalayer.SQLServer.ExecuteDDL(Login(), "INSERT INTO Valves (Valve_Reference, Client_ID, Site_ID, Tank_ID, Valve_Size, Valve_Model, Valve_Type, Valve_Description, Valve_Status, Valve_TankNumber, Valve_CalibrationDate, Valve_CalibrationCert, Valve_CalibratedSetPres, Valve_CalibratedsetVac, Valve_Notes, Valve_DueDate, Valve_DaysOverdue, Valve_CreatedDate, Valve_CreatedBy, Valve_ModifiedDate, Valve_ModifiedBy, Deleted) " &
            "VALUES ('" & reference & "', " & clientId & ", " & siteId & ", 0, 2.5, 'Model" & reference & "', 'Type" & reference & "', 'Description" & reference & "', " & status & ", 'T" & reference & "', '" & calibrated.ToString("yyyy-MM-dd") & "', 'Cert" & reference & "', 'Pres" & reference & "', 'Vac" & reference & "', '" & notes & "', '" & calibrated.AddYears(1).ToString("yyyy-MM-dd") & "', 0, NOW(), 0, NOW(), 0, 0)")
        Return CInt(Scalar("SELECT MAX(Valve_ID) FROM Valves WHERE Valve_Reference='" & reference & "'"))
    End Function

    ''' <summary>Opens the sign-in page and posts the username, password and the captcha shown.</summary>
    Public Function SignIn(username As String, password As String) As Browser
        Dim browser As New Browser
        browser.Open("Default.aspx")
        Return browser.SetField("txtUsername", username).SetField("txtPassword", password).SetField("txtCaptcha", browser.Text("ccJoin")).Click("bttnLogin")
    End Function

    ''' <summary>Signs in a new user of the given level and client.</summary>
    Public Function SignInNewUser(level As Integer, clientId As Integer) As Browser
        Dim username As String = Unique("user")
        CreateUser(username, "pw", level, clientId)
        Return SignIn(username, "pw")
    End Function

    ''' <summary>Whether the page shows the popup panel whose ID is given.</summary>
    Public Function PopupShown(browser As Browser, panel As String) As Boolean
        Dim tag As String = Regex.Match(browser.Html, "<div[^>]*id=""\w*_" & panel & """[^>]*>").Value
        Return tag <> "" AndAlso Not tag.Contains("display:none")
    End Function

    ''' <summary>The messages in the Maildir sent to the address, decoded.</summary>
    Public Function MailTo(address As String) As List(Of String)
        Dim found As New List(Of String)
        Dim maildir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("Maildir"), "new")
        If Not Directory.Exists(maildir) Then Return found
        For Each file As String In Directory.GetFiles(maildir)
            Dim message As String = System.IO.File.ReadAllText(file)
            If Regex.IsMatch(message, "^(To|Cc|Bcc):.*" & Regex.Escape(address), RegexOptions.Multiline Or RegexOptions.IgnoreCase) Then
                found.Add(Decode(message))
            End If
        Next
        Return found
    End Function

    ''' <summary>The message with each base64 part (the attachments) decoded after it.</summary>
    Private Function Decode(message As String) As String
        Dim decoded As New StringBuilder(message)
        For Each part As Match In Regex.Matches(message, "Content-Transfer-Encoding: base64\r?\n(?:[^\r\n]+\r?\n)*\r?\n(.*?)(?=\r?\n--|\z)", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            decoded.Append(vbLf).Append(Encoding.UTF8.GetString(Convert.FromBase64String(Regex.Replace(part.Groups(1).Value, "\s", ""))))
        Next
        Return decoded.ToString()
    End Function

End Module

''' <summary>A client (reference ACME, whose report definitions ship with the site) with two sites.</summary>
Public Class ValveFixture
    Public Client As Integer
    Public ClientName As String = Unique("Client")
    Public SiteA As Integer
    Public SiteAName As String = Unique("A")
    Public SiteB As Integer
    Public Prefix As String = Unique("V")

    Public Sub New()
        Client = CreateClient("ACME", ClientName)
        SiteA = CreateSite(Client, SiteAName)
        SiteB = CreateSite(Client, "Z" & SiteAName, 0)
    End Sub

    ''' <summary>Adds a valve of each status at each site: references Prefix &amp; site letter &amp; status.</summary>
    Public Sub AddValves()
        For status As Integer = 0 To 3
            CreateValve(Client, SiteA, Prefix & "A" & status, status)
            CreateValve(Client, SiteB, Prefix & "B" & status, status)
        Next
    End Sub

    ''' <summary>The references of this fixture's valves that the grid shows.</summary>
    Public Function Shown(browser As Browser) As String
        Dim found As New List(Of String)
        For Each site As String In {"A", "B"}
            For status As Integer = 0 To 3
                If browser.Html.Contains(">" & Prefix & site & status & "<") Then found.Add(site & status)
            Next
        Next
        Return String.Join(" ", found)
    End Function
End Class
