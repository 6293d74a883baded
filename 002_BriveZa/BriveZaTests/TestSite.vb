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

    ''' <summary>The message with each base64 or quoted-printable part decoded in place.</summary>
    Private Function Decode(message As String) As String
        Dim decoded As New StringBuilder(message)
        For Each part As Match In Regex.Matches(message, "Content-Transfer-Encoding: (base64|quoted-printable)\r?\n(?:[^\r\n]+\r?\n)*\r?\n(.*?)(?=\r?\n--|\z)", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            Dim body As String = part.Groups(2).Value
            If part.Groups(1).Value.ToLowerInvariant() = "base64" Then
                Dim bytes As Byte() = Convert.FromBase64String(Regex.Replace(body, "\s", ""))
                decoded.Append(vbLf).Append(Encoding.UTF8.GetString(bytes))
            Else
                Dim text As String = Regex.Replace(body, "=\r?\n", "")
                decoded.Append(vbLf).Append(Regex.Replace(text, "=([0-9A-F]{2})", Function(m) ChrW(Convert.ToInt32(m.Groups(1).Value, 16)).ToString()))
            End If
        Next
        Return decoded.ToString()
    End Function

End Module
