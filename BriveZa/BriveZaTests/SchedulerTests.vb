Imports System.IO
Imports Xunit

''' <summary>The scheduler recomputes every valve's status, so it runs alone, after the other tests.</summary>
<CollectionDefinition("Scheduler", DisableParallelization:=True)>
Public Class SchedulerCollection
End Class

''' <summary>Scheduler.aspx: the status refresh on any day, and the Monday reports by mail.</summary>
<Collection("Scheduler")>
Public Class SchedulerTests

    <Fact>
    Public Sub EachLoadRecomputesTheStatusOfEveryValve()
        Dim fixture As New ValveFixture
        ' Due 12 days ago, and in 10, 100 and 340 days; all stored as recently calibrated.
        Dim dueIn As Integer() = {-12, 10, 100, 340}
        ' Each expected status pairs with the same position in dueIn: 12 days overdue gives 3, due
        ' within 10 days gives 2, 100 days gives 1, and 340 days gives 0.
        Dim expected As Integer() = {3, 2, 1, 0}
        Dim ids As New List(Of Integer)
        For Each days As Integer In dueIn
            ' The date passed is a year before the due date, and the test expects the due date to
            ' follow one year after it.
            ids.Add(CreateValve(fixture.Client, fixture.SiteA, Unique("R"), 0, Date.Today.AddDays(days).AddYears(-1)))
        Next
        ' A deleted valve calibrated two years ago would be overdue, yet its status must stay 0.
        Dim deleted As Integer = CreateValve(fixture.Client, fixture.SiteA, Unique("R"), 0, Date.Today.AddYears(-2))
        Datalayer.SQLServer.ExecuteDDL(Login(), "UPDATE Valves SET Deleted=1 WHERE Valve_ID=" & deleted)

        ' Call is needed to use the expression as a statement, and the page runs without anyone
        ' signing in.
        Call New Browser().Open("Scheduler.aspx")

        For i As Integer = 0 To ids.Count - 1
            Dim row As DataRow = Query("SELECT * FROM Valves WHERE Valve_ID=" & ids(i)).Rows(0)
            Assert.Equal(expected(i), row("Valve_Status"))
            ' Whole days from now to the due date, counted back: positive once overdue.
            Assert.Equal(-CInt(Fix((Date.Today.AddDays(dueIn(i)) - Date.Now).TotalDays)), row("Valve_DaysOverdue"))
        Next
        Assert.Equal(0, Scalar("SELECT Valve_Status FROM Valves WHERE Valve_ID=" & deleted))
    End Sub

    <Fact>
    Public Sub OnAMondayTheReportsAreRenderedAndMailed()
        Dim contact As String = Unique("contact") & "@example.test"
        Dim managerMail As String = Unique("manager") & "@example.test"
        Dim client As Integer = CreateClient("ACME", Unique("Client"), contact)
        Dim clientName As String = CStr(Scalar("SELECT Client_Name FROM Clients WHERE Client_ID=" & client))
        Dim manager As Integer = CreateUser(Unique("manager"), "pw", 0, client, managerMail)
        Dim managed As Integer = CreateSite(client, Unique("Managed"), manager)
        Dim unmanaged As Integer = CreateSite(client, Unique("Open"), 0)
        For Each site As Integer In {managed, unmanaged}
            CreateValve(client, site, Unique("R"), 3, Date.Today.AddYears(-2))
        Next
        ' Created last, with no sites: its report definition is missing, so its failure is the
        ' message the page ends with.
        Dim missing As Integer = CreateClient("NODEF", Unique("Client"), contact)
        CreateValve(missing, 0, Unique("R"), 3, Date.Today.AddYears(-2))
        Dim adminMails As List(Of String) = MailTo("valveadmin@localhost")

        Dim browser As Browser = New Browser().OpenOnMonday("Scheduler.aspx")

        ' Converts the weekday to Monday 1 through Sunday 7; the expression then counts the days
        ' to Monday, zero when today is Monday. For a Wednesday, isoDay is 3, and (8 - 3) Mod 7
        ' gives 5.
        Dim isoDay As Integer = If(Date.Today.DayOfWeek = DayOfWeek.Sunday, 7, Date.Today.DayOfWeek)
        Dim monday As String = Date.Today.AddDays((8 - isoDay) Mod 7).ToString("yyyyMMdd")
        ' The message ends with the failure of the client whose report definition is missing.
        Assert.Matches("ReportClientNODEF\.rdlc.* - Client PDF Failure$", browser.Text("lblMessage"))

        ' Except removes the mails that existed before the run, leaving exactly one new
        ' all-clients report.
        Dim admin As String = Assert.Single(MailTo("valveadmin@localhost").Except(adminMails))
        Assert.Contains("filename=GARRITIXCLIENTS_" & monday, admin)
        Assert.Contains("%PDF-1.4", admin)
        Assert.Contains("(ReportGARRITIX)", admin)

        Dim toContact As List(Of String) = MailTo(contact)
        Dim reportName As String = "GARRITIX" & clientName.ToUpper()
        ' The contact gets the client's report and the unmanaged site's report; the failed client
        ' sends nothing.
        Assert.Equal(2, toContact.Count)
        Assert.Single(toContact, Function(m) m.Contains("filename=" & reportName & "_" & monday) AndAlso m.Contains("(ReportClientACME)"))
        Dim siteName As String = CStr(Scalar("SELECT Site_Name FROM Sites WHERE Site_ID=" & unmanaged))
        Assert.Single(toContact, Function(m) m.Contains("filename=" & reportName & siteName.ToUpper() & "_" & monday) AndAlso m.Contains("(ReportACMESiteManager)"))
        Dim managedName As String = CStr(Scalar("SELECT Site_Name FROM Sites WHERE Site_ID=" & managed))
        ' The managed site's report goes to its manager instead of the contact.
        Assert.Contains("filename=" & reportName & managedName.ToUpper() & "_" & monday, Assert.Single(MailTo(managerMail)))

        ' The report files are written under the site's Files folder, found four levels above the
        ' test binaries.
        Dim files As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src/Files")
        Assert.NotEmpty(Directory.GetFiles(files, reportName & "_" & monday & "*.pdf"))
    End Sub

End Class
