' Recomputes each non-deleted valve's calibration status and signed day count from its due date on
' every load, then on Mondays emails PDF reports: one across all valves, one per non-deleted
' client, and one per non-deleted site of each client. The status pass must come first, because
' every report query selects valves by the Valve_Status it writes. Each report keeps only valves
' of the most urgent status present, fills named data sources, renders a local RDLC definition to
' PDF in the Files folder and attaches that file to an HTML mail. Recipients come from
' appSettings, from the client's contact field or from the site's user. SMTP settings are read
' through the small helper functions at the end. Failures are caught per stage and written to
' lblMessage, each one replacing the previous message.
Imports System.Net.Mail
Imports System.IO
Imports System.Drawing
Imports System.Net
Imports Microsoft.Reporting.WebForms
Imports System.Configuration
Imports BriveZa.BriveZa

Public Class Scheduler
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Does all the work on every request, with no postback check. The status pass runs on any day.
    ''' Everything inside the Monday test runs again each time the page is requested on a Monday, so
    ''' two requests that day produce two sets of files and mails. The file names differ only when
    ''' the requests fall in different seconds.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim dtValves As New DataTable
        ' Loads every non-deleted valve once. The loop below walks this snapshot by index, so rows
        ' changed after this query are not seen until the next load.
        dtValves = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings, "SELECT * FROM Valves WHERE Deleted=0")
        Dim ValveCount As Integer = 0
        ' Captured once so every valve in the pass is compared against the same instant, including
        ' the time of day. A due date stored without a time is midnight, so a valve due today
        ' already counts as earlier than now.
        Dim CurrentDate As Date = Date.Now
        ' Walks the snapshot by index. An empty Valves table goes straight to the Monday check.
        While ValveCount < dtValves.Rows.Count

            ' The due date is read as a string and converted implicitly to Date, so the text must
            ' parse under the current culture. A valve with no due date keeps its status.
            If Not IsDate(Datalayer.SQLServer.GetString(dtValves.Rows(ValveCount), "Valve_DueDate")) Then
                ' The counter has to advance before Continue While, otherwise the same row would
                ' be tested again without end.
                ValveCount = ValveCount + 1
                Continue While
            End If
            Dim dueDate As Date = Datalayer.SQLServer.GetString(dtValves.Rows(ValveCount), "Valve_DueDate")
            Dim DaysOverdue As Integer = 0
            Dim StatusCode As Integer = 0
            ' Overdue branch. DateDiff counts calendar-day boundaries from now back to the due
            ' date, so a date three days ago gives -3, which is stored as 3. A due date of today
            ' at midnight gives 0, so that valve gets status 3 with 0 days overdue.
            If (dueDate < CurrentDate) Then
                DaysOverdue = DateDiff(DateInterval.Day, CurrentDate, dueDate)
                If (DaysOverdue < 0) Then DaysOverdue = DaysOverdue * -1 'make absolute
                StatusCode = 3
                'tank is overdue
            Else
                ' Upcoming branch. DateDiff is zero or positive here and is then negated, so
                ' Valve_DaysOverdue holds a negative count of days remaining. A valve due in 10
                ' days is stored as -10.
                DaysOverdue = DateDiff(DateInterval.Day, CurrentDate, dueDate)
                If (DaysOverdue > 0) Then DaysOverdue = DaysOverdue * -1
                ' Thresholds on the negated value: 0 to -29 (due within 29 days) gives status 2,
                ' -30 to -335 gives status 1, and anything below -335 gives status 0. So a valve
                ' due in exactly 30 days is status 1, and one due in 336 or, say, 400 days is
                ' status 0.
                If (DaysOverdue > -30) Then
                    'tank is due
                    StatusCode = 2
                ElseIf (DaysOverdue < -335) Then
                    StatusCode = 0
                Else
                    'on sechdule
                    StatusCode = 1
                End If


            End If


           

            Dim dtReturned As New DataTable
            ' Writes both values back by Valve_ID, so a valve skipped above keeps whatever it had
            ' stored. The report queries below read Valve_Status, so they see the values written
            ' here.
            dtReturned = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings, "UPDATE Valves SET Valve_DaysOverdue=" & DaysOverdue & ",Valve_Status=" & StatusCode & " WHERE Valve_ID=" & Datalayer.SQLServer.GetInteger(dtValves.Rows(ValveCount), "Valve_ID") & " ")

            ' Advanced outside any Try. An exception from the update is not caught in Page_Load,
            ' so it ends the pass and skips the Monday reports.
            ValveCount = ValveCount + 1
        End While

        ' Reports are built only when the server's local date is a Monday. The status pass above
        ' runs on every load regardless of the day.
        If (Date.Now.DayOfWeek = DayOfWeek.Monday) Then

            'SEND ADMIN REPORT
            Dim ReportName As String = "ReportGARRITIX.rdlc"
            ' Declared outside the Try so it stays in scope for the admin file name. The client
            ' and site sections reassign it.
            Dim ClientName As String = ""
            ' Any exception not handled by a nested catch, such as a second failure of a retried
            ' query, lands in the admin catch at the end of this block. The client reports below
            ' still run after it.
            Try

                Dim dsClients As New DataSet
                Dim dsSites As New DataSet
                Dim dsTanks As New DataSet
                Dim dsUsers As New DataSet
                Dim dsValves As New DataSet
                ' If the query throws, the Catch runs the same query once more. A second failure
                ' propagates to the admin catch.
                Try
                    ' The supporting Clients, Sites, Tanks and Users tables for the admin report
                    ' are filtered on a fixed ID of 0, not on any valve's client or site.
                    dsClients = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Clients WHERE Client_ID=" & 0 & " ", "Clients")
                Catch ex As Exception
                    dsClients = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Clients WHERE Client_ID=" & 0 & " ", "Clients")
                End Try

                Try
                    dsSites = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Sites WHERE Site_ID=" & 0 & " ", "Sites")
                Catch ex As Exception
                    dsSites = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Sites WHERE Site_ID=" & 0 & " ", "Sites")
                End Try
                ' Tanks and Users have no retry, so a failure here skips the whole admin report.
                dsTanks = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Tanks WHERE Client_ID=" & 0 & " AND Deleted=0 ", "Tanks")
                dsUsers = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Users WHERE User_ID=" & 0 & " ", "Users")


                Dim strValveQuery As String

                ' Each Valve_Reference alias adds a Client_Name, Site_Name and Tank_Name column to
                ' the result. The loop below overwrites the first two in memory with looked-up
                ' names, while Tank_Name keeps the valve reference.
                strValveQuery = "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND Valve_Status=3 Order By Valve_DueDate ASC "
                dsValves = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, strValveQuery, "Valves")

                'Due
                If (dsValves.Tables(0).Rows.Count > 0) Then
                Else
                    ' Falls back one status at a time, 3 then 2 then 1 then 0, so the report holds
                    ' only valves of the most urgent status present. With 2 overdue and 5 due
                    ' valves, only the 2 overdue ones are listed. Each query orders by
                    ' Valve_DueDate, earliest first.
                    strValveQuery = "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND Valve_Status=2 Order By Valve_DueDate ASC "
                    dsValves = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, strValveQuery, "Valves")
                End If

                If (dsValves.Tables(0).Rows.Count > 0) Then
                    'Continue
                Else
                    'On Schedule
                    strValveQuery = "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND Valve_Status=1 Order By Valve_DueDate ASC "
                    dsValves = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, strValveQuery, "Valves")
                End If

                If (dsValves.Tables(0).Rows.Count > 0) Then
                    'Continue
                Else
                    'Calibrated
                    strValveQuery = "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND Valve_Status=0 Order By Valve_DueDate ASC "
                    dsValves = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, strValveQuery, "Valves")
                End If


                ' With no non-deleted valves of any status the table stays empty, and no admin
                ' report or mail is produced.
                If (dsValves.Tables(0).Rows.Count > 0) Then

                    ReportName = "ReportGARRITIX.rdlc"
                    ClientName = "GARRITIX Clients"





                    Dim ValveCounter As Integer = 0
                    While ValveCounter < dsValves.Tables(0).Rows.Count
                        ' Fills the display columns from each row's Client_ID and Site_ID through
                        ' GetClientName and GetSiteReference. The aliased columns exist so these
                        ' assignments have a column to land in. The changes stay in the DataSet
                        ' and are never written back.
                        dsValves.Tables(0).Rows(ValveCounter)("Client_Name") = GetClientName(dsValves.Tables(0).Rows(ValveCounter)("Client_ID").ToString)
                        dsValves.Tables(0).Rows(ValveCounter)("Site_Name") = GetSiteReference(dsValves.Tables(0).Rows(ValveCounter)("Site_ID").ToString)
                        ValveCounter = ValveCounter + 1
                    End While
                    'Setup the report data source objects
                    Dim rdsClients As New ReportDataSource("Clients", dsClients.Tables(0))
                    ' Each ReportDataSource name has to match a dataset name declared in the RDLC
                    ' file. A mismatch makes Render throw, and the error is caught as a PDF
                    ' failure.
                    Dim rdsSites As New ReportDataSource("Sites", dsSites.Tables(0))
                    Dim rdsTanks As New ReportDataSource("Tanks", dsTanks.Tables(0))
                    Dim rdsUsers As New ReportDataSource("Users", dsUsers.Tables(0))
                    Dim rdsValves As New ReportDataSource("Valves", dsValves.Tables(0))

                    'CREATE REPORT FILE
                    Dim warnings() As Warning = Nothing
                    ' Render fills these ByRef variables. Extension supplies the ending of the
                    ' saved file name.
                    Dim streamids() As String = Nothing
                    Dim mimeType As String = Nothing
                    Dim encoding As String = Nothing
                    Dim extension As String = Nothing
                    ' The ReportViewer is created in code only to reach its LocalReport. Local
                    ' mode renders the RDLC in-process from the data sources added below, with no
                    ' report server.
                    Dim Viewer As New ReportViewer
                    Viewer.ProcessingMode = ProcessingMode.Local
                    ' The path is relative. If the definition file cannot be found where it is
                    ' looked up, Render throws into the PDF failure handler.
                    Viewer.LocalReport.ReportPath = ReportName
                    Viewer.LocalReport.DataSources.Add(rdsClients)
                    Viewer.LocalReport.DataSources.Add(rdsSites)
                    Viewer.LocalReport.DataSources.Add(rdsTanks)
                    Viewer.LocalReport.DataSources.Add(rdsUsers)
                    Viewer.LocalReport.DataSources.Add(rdsValves)
                    Dim fullName As String = ""
                    Try
                        ' Passing Nothing as the device info renders with the PDF defaults. The
                        ' whole document comes back in one byte array.
                        Dim bytes() As Byte = Viewer.LocalReport.Render("PDF", Nothing, mimeType, encoding, extension, streamids, warnings)
                        ' Server.MapPath resolves Files against this page's folder. If that folder
                        ' does not exist, the FileStream below throws and no mail is sent.
                        Dim destinationPath As String = Server.MapPath("Files") & "\"
                        ' Spaces are removed and the name upper-cased, then a timestamp to the
                        ' second is added, as in GARRITIXCLIENTS_yyyyMMddHHmmss.pdf. FileMode.Create
                        ' overwrites a file with the same name, and characters not allowed in a
                        ' path make FileStream throw.
                        fullName = destinationPath & Replace(ClientName, " ", "").ToUpper() & "_" & Date.Now.ToString("yyyyMMddHHmmss") & "." & extension
                        Dim fs As New FileStream(fullName, FileMode.Create)
                        fs.Write(bytes, 0, bytes.Length)
                        ' Closed before the mail step so the Attachment below can open the
                        ' finished file by its path.
                        fs.Close()


                        Dim MailBody As String = ""

                        MailBody = MailBody + "<table cellpadding='0' cellspacing='0' style='background: #E5E5E5; color:#8F8F8F;' align='center' >"

                        MailBody = MailBody + "<tr><td colspan='2' align='center' style='background: #184A8D; height:50px; font-weight:bold; vertical-align:middel; font-size: 12px;'><a href='http://" & ConfigurationManager.AppSettings("WebsiteURL") & "' target='_blank' style='text-decoration:none; color:White;'>" & ConfigurationManager.AppSettings("WebsiteDisplayName") & "</a></td></tr>"

                        MailBody = MailBody + "<tr><td colspan='2' align='center' style='color:#184A8D; font-size:2em; font-weight:bold;'>GARRITIX Valve Calibration</td></tr>"
                        MailBody = MailBody + "<tr><td colspan='2'>&nbsp;</td></tr>"

                        MailBody = MailBody + "<tr><td colspan='2' align='left' style='padding-left:25px; padding-right:25px;'>Hi,</td></tr>"
                        MailBody = MailBody + "<tr><td colspan='2'>&nbsp;</td></tr>"
                        MailBody = MailBody + "<tr><td colspan='2' align='left' style='padding-left:25px; padding-right:25px;'>Please find attached your weekly valve calibration report!</td></tr>"
                        MailBody = MailBody + "<tr><td colspan='2'>&nbsp;</td></tr>"

                        MailBody = MailBody + "<tr><td colspan='2' align='center' style='background: #184A8D; height:50px; font-weight:bold; vertical-align:middel; font-size: 12px;'><a href='http://" & ConfigurationManager.AppSettings("WebsiteURL") & "' target='_blank' style='text-decoration:none; color:White;'>" & ConfigurationManager.AppSettings("WebsiteDisplayName") & "</a></td></tr>"

                        MailBody = MailBody + "</table>"
                        'SEND THE EMAIL
                        Try
                            ' Using disposes the message and, with it, the attachment. This
                            ' releases the PDF file handle once the send finishes or fails.
                            Using Mail As New MailMessage
                                Dim SmtpMail As New SmtpClient
                                ' Credentials come from appSettings through the helper functions
                                ' at the end of this class.
                                Dim basicAuthenticationInfo As New NetworkCredential(GetSMTPUserName, GetSMTPPassWord)
                                ' Trim on a missing SystemMail key yields an empty string.
                                ' MailAddress throws on that, and the error lands in the email
                                ' failure catch.
                                Dim FromAddress As New MailAddress(Trim(GetSystemMail), "GARRITIX Valve Calibration")

                                Mail.From = FromAddress

                                ' GARRITIXValveAdminMail holds addresses separated by ';'. Blank
                                ' entries, such as one after a trailing ';', are skipped. An address
                                ' that is not well formed throws from To.Add, and no mail is sent.
                                Dim AdminMails As String = ConfigurationManager.AppSettings("GARRITIXValveAdminMail")
                                Dim AdminString() As String = AdminMails.Split(";")
                                For Each Email In AdminString
                                    If (Not String.IsNullOrEmpty(Trim(Email.Replace(";", "")))) Then
                                        Mail.To.Add(Trim(Email.Replace(";", "")))
                                    End If
                                Next


                                Dim attachment As Attachment
                                ' The file written above is attached by its path. If anything from
                                ' here on throws, the PDF still stays in Files.
                                attachment = New Attachment(fullName)
                                Mail.Attachments.Add(attachment)
                                Mail.Subject = "GARRITIX Valve Calibration Report"
                                Mail.Body = MailBody
                                Mail.IsBodyHtml = True

                                SmtpMail.Host = GetSMTPServer()
                                ' CInt throws on a missing or non-numeric SMTPPort, so no mail is
                                ' sent and the error is reported as an email failure.
                                SmtpMail.Port = CInt(GetSMTPPort())
                                ' SSL is turned on for every send, so the configured server has to
                                ' accept an encrypted session on SMTPPort with the given user name
                                ' and password.
                                SmtpMail.EnableSsl = True
                                SmtpMail.UseDefaultCredentials = False
                                SmtpMail.Credentials = basicAuthenticationInfo
                                ' Network delivery hands the message straight to the configured
                                ' host rather than writing it to a pickup folder.
                                SmtpMail.DeliveryMethod = SmtpDeliveryMethod.Network

                                ' Send throws if no recipient was added, for example when the
                                ' admin setting holds only blanks and separators.
                                SmtpMail.Send(Mail)
                            End Using
                        Catch ex As Exception
                            ' lblMessage is overwritten by each failure, so once the page finishes
                            ' it shows only the last message.
                            lblMessage.Text = ex.Message & " - Admin Email Failure"
                        End Try

                    Catch ex As Exception
                        ' This catch also covers building the mail body. An email failure is
                        ' caught inside and does not reach here.
                        lblMessage.Text = ex.Message & " - Admin PDF Failure"
                    End Try
                End If

            Catch ex As Exception
                lblMessage.Text = ex.Message & " - Admin Overdue Valve Calibration Failure"
            End Try

            'SEND CLIENT REPORT
            Dim dtClients As New DataTable
            ' Loads every non-deleted client. Each iteration renders the client report and then,
            ' outside the client Try, one report per site, so a failing client report does not
            ' stop its site reports.
            dtClients = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings, "SELECT * FROM Clients WHERE Deleted=0")
            Dim CurrentCounter As Integer = 0
            While CurrentCounter < dtClients.Rows.Count
                ' The per-client Try keeps one client's failure from stopping the remaining
                ' clients.
                Try

                    ' Each client has its own report definition, named from Client_Reference in
                    ' upper case. For example, reference ab gives ReportClientAB.rdlc. A missing
                    ' file fails only this client's report.
                    ReportName = "ReportClient" + Datalayer.SQLServer.GetString(dtClients.Rows(CurrentCounter), "Client_Reference").ToUpper() + ".rdlc"


                    Dim dsClients As New DataSet
                    Dim dsSites As New DataSet
                    Dim dsTanks As New DataSet
                    Dim dsUsers As New DataSet
                    Dim dsValves As New DataSet
                    Try
                        ' Same retry-once pattern as the admin block, here filtered to the current
                        ' Client_ID.
                        dsClients = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Clients WHERE Client_ID=" & Datalayer.SQLServer.GetInteger(dtClients.Rows(CurrentCounter), "Client_ID") & " ", "Clients")
                    Catch ex As Exception
                        dsClients = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Clients WHERE Client_ID=" & Datalayer.SQLServer.GetInteger(dtClients.Rows(CurrentCounter), "Client_ID") & " ", "Clients")
                    End Try

                    Try
                        ' Sites are taken by Client_ID with no Deleted filter. The site loop below
                        ' takes only non-deleted sites.
                        dsSites = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Sites WHERE Client_ID=" & Datalayer.SQLServer.GetInteger(dtClients.Rows(CurrentCounter), "Client_ID") & " ", "Sites")
                    Catch ex As Exception
                        dsSites = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Sites WHERE Client_ID=" & Datalayer.SQLServer.GetInteger(dtClients.Rows(CurrentCounter), "Client_ID") & " ", "Sites")
                    End Try
                    dsTanks = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Tanks WHERE Client_ID=" & Datalayer.SQLServer.GetInteger(dtClients.Rows(CurrentCounter), "Client_ID") & " AND Deleted=0 ", "Tanks")
                    ' Users is still filtered on the fixed ID 0.
                    dsUsers = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Users WHERE User_ID=" & 0 & " ", "Users")


                    Dim strValveQuery As String


                    ' Same fallback from status 3 down to status 0 as the admin report, limited to
                    ' this client's valves.
                    strValveQuery = "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND Valve_Status=3 AND Client_ID=" & Datalayer.SQLServer.GetInteger(dtClients.Rows(CurrentCounter), "Client_ID") & " Order By Valve_DueDate ASC "
                    dsValves = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, strValveQuery, "Valves")

                    If (dsValves.Tables(0).Rows.Count > 0) Then
                    Else
                        strValveQuery = "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND Valve_Status=2 AND Client_ID=" & Datalayer.SQLServer.GetInteger(dtClients.Rows(CurrentCounter), "Client_ID") & " Order By Valve_DueDate ASC "
                        dsValves = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, strValveQuery, "Valves")
                    End If


                    If (dsValves.Tables(0).Rows.Count > 0) Then
                    Else
                        strValveQuery = "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND Valve_Status=1 AND Client_ID=" & Datalayer.SQLServer.GetInteger(dtClients.Rows(CurrentCounter), "Client_ID") & " Order By Valve_DueDate ASC "
                        dsValves = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, strValveQuery, "Valves")
                    End If


                    If (dsValves.Tables(0).Rows.Count > 0) Then
                    Else
                        strValveQuery = "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND Valve_Status=0 AND Client_ID=" & Datalayer.SQLServer.GetInteger(dtClients.Rows(CurrentCounter), "Client_ID") & " Order By Valve_DueDate ASC "
                        dsValves = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, strValveQuery, "Valves")
                    End If


                    If (dsValves.Tables(0).Rows.Count > 0) Then

                        ' ElementAtOrDefault(0) yields Nothing when the client query returned no
                        ' row. Reading Item on it then throws into the per-client catch.
                        ClientName = "GARRITIX " & dsClients.Tables(0).AsEnumerable().ElementAtOrDefault(0).Item("Client_Name").ToString()

                        Dim ValveCounter As Integer = 0
                        While ValveCounter < dsValves.Tables(0).Rows.Count
                            ' Only Site_Name is replaced here. Client_Name and Tank_Name keep the
                            ' valve reference.
                            dsValves.Tables(0).Rows(ValveCounter)("Site_Name") = GetSiteReference(dsValves.Tables(0).Rows(ValveCounter)("Site_ID").ToString)
                            ValveCounter = ValveCounter + 1
                        End While
                        'Setup the report data source objects
                        Dim rdsClients As New ReportDataSource("Clients", dsClients.Tables(0))
                        Dim rdsSites As New ReportDataSource("Sites", dsSites.Tables(0))
                        Dim rdsTanks As New ReportDataSource("Tanks", dsTanks.Tables(0))
                        Dim rdsUsers As New ReportDataSource("Users", dsUsers.Tables(0))
                        Dim rdsValves As New ReportDataSource("Valves", dsValves.Tables(0))

                        'CREATE REPORT FILE
                        Dim warnings() As Warning = Nothing
                        Dim streamids() As String = Nothing
                        Dim mimeType As String = Nothing
                        Dim encoding As String = Nothing
                        Dim extension As String = Nothing
                        Dim Viewer As New ReportViewer
                        Viewer.ProcessingMode = ProcessingMode.Local
                        Viewer.LocalReport.ReportPath = ReportName
                        Viewer.LocalReport.DataSources.Add(rdsClients)
                        Viewer.LocalReport.DataSources.Add(rdsSites)
                        Viewer.LocalReport.DataSources.Add(rdsTanks)
                        Viewer.LocalReport.DataSources.Add(rdsUsers)
                        Viewer.LocalReport.DataSources.Add(rdsValves)
                        Dim fullName As String = ""
                        Try
                            Dim bytes() As Byte = Viewer.LocalReport.Render("PDF", Nothing, mimeType, encoding, extension, streamids, warnings)
                            Dim destinationPath As String = Server.MapPath("Files") & "\"
                            ' The name is rebuilt from the client row instead of from ClientName,
                            ' but the result is the same: spaces removed, upper-cased, and a
                            ' timestamp to the second appended.
                            fullName = destinationPath & Replace("GARRITIX " & dsClients.Tables(0).AsEnumerable().ElementAtOrDefault(0).Item("Client_Name").ToString(), " ", "").ToUpper() & "_" & Date.Now.ToString("yyyyMMddHHmmss") & "." & extension
                            Dim fs As New FileStream(fullName, FileMode.Create)
                            fs.Write(bytes, 0, bytes.Length)
                            fs.Close()


                            Dim MailBody As String = ""

                            MailBody = MailBody + "<table cellpadding='0' cellspacing='0' style='background: #E5E5E5; color:#8F8F8F;' align='center' >"

                            MailBody = MailBody + "<tr><td colspan='2' align='center' style='background: #184A8D; height:50px; font-weight:bold; vertical-align:middel; font-size: 12px;'><a href='http://" & ConfigurationManager.AppSettings("WebsiteURL") & "' target='_blank' style='text-decoration:none; color:White;'>" & ConfigurationManager.AppSettings("WebsiteDisplayName") & "</a></td></tr>"

                            ' The heading, the sender display name and the subject all repeat the
                            ' client name read from the first client row.
                            MailBody = MailBody + "<tr><td colspan='2' align='center' style='color:#184A8D; font-size:2em; font-weight:bold;'>GARRITIX " & dsClients.Tables(0).AsEnumerable().ElementAtOrDefault(0).Item("Client_Name").ToString() & " Calibration</td></tr>"
                            MailBody = MailBody + "<tr><td colspan='2'>&nbsp;</td></tr>"

                            MailBody = MailBody + "<tr><td colspan='2' align='left' style='padding-left:25px; padding-right:25px;'>Hi,</td></tr>"
                            MailBody = MailBody + "<tr><td colspan='2'>&nbsp;</td></tr>"
                            MailBody = MailBody + "<tr><td colspan='2' align='left' style='padding-left:25px; padding-right:25px;'>Please find attached your weekly valve calibration report!</td></tr>"
                            MailBody = MailBody + "<tr><td colspan='2'>&nbsp;</td></tr>"

                            MailBody = MailBody + "<tr><td colspan='2' align='center' style='background: #184A8D; height:50px; font-weight:bold; vertical-align:middel; font-size: 12px;'><a href='http://" & ConfigurationManager.AppSettings("WebsiteURL") & "' target='_blank' style='text-decoration:none; color:White;'>" & ConfigurationManager.AppSettings("WebsiteDisplayName") & "</a></td></tr>"

                            MailBody = MailBody + "</table>"
                            'SEND THE EMAIL
                            Try
                                Using Mail As New MailMessage
                                    Dim SmtpMail As New SmtpClient
                                    Dim basicAuthenticationInfo As New NetworkCredential(GetSMTPUserName, GetSMTPPassWord)
                                    ' The sender display name includes the client name. The
                                    ' address itself is the shared SystemMail value.
                                    Dim FromAddress As New MailAddress(Trim(GetSystemMail), "GARRITIX " & dsClients.Tables(0).AsEnumerable().ElementAtOrDefault(0).Item("Client_Name").ToString() & " Valve Calibration")

                                    Mail.From = FromAddress

                                    ' Recipients come from the client's Client_ContactEmail, split
                                    ' on ';' with blank entries skipped as in the admin block. An
                                    ' empty value leaves no recipient, and Send throws.
                                    Dim ClientMails As String = Datalayer.SQLServer.GetString(dtClients.Rows(CurrentCounter), "Client_ContactEmail")
                                    Dim ClientString() As String = ClientMails.Split(";")
                                    For Each Email In ClientString
                                        If (Not String.IsNullOrEmpty(Trim(Email.Replace(";", "")))) Then
                                            Mail.To.Add(Trim(Email.Replace(";", "")))
                                        End If
                                    Next


                                    Dim attachment As Attachment
                                    attachment = New Attachment(fullName)
                                    Mail.Attachments.Add(attachment)
                                    Mail.Subject = "GARRITIX " & dsClients.Tables(0).AsEnumerable().ElementAtOrDefault(0).Item("Client_Name").ToString() & " Valve Calibration Report"
                                    Mail.Body = MailBody
                                    Mail.IsBodyHtml = True

                                    SmtpMail.Host = GetSMTPServer()
                                    SmtpMail.Port = CInt(GetSMTPPort())
                                    SmtpMail.EnableSsl = True
                                    SmtpMail.UseDefaultCredentials = False
                                    SmtpMail.Credentials = basicAuthenticationInfo
                                    SmtpMail.DeliveryMethod = SmtpDeliveryMethod.Network

                                    SmtpMail.Send(Mail)
                                End Using
                            Catch ex As Exception
                                ' An email failure for one client leaves its PDF in Files, and the
                                ' loop moves on to the site reports.
                                lblMessage.Text = ex.Message & " - Client Email Failure"
                            End Try

                        Catch ex As Exception
                            lblMessage.Text = ex.Message & " - Client PDF Failure"
                        End Try
                    End If

                Catch ex As Exception
                    lblMessage.Text = ex.Message & " - Client Overdue Valve Calibration Failure"
                End Try


                'Send site manager report
                Dim dtSites As New DataTable
                ' Only non-deleted sites of the current client are taken. This runs for every
                ' client, even when the client report above failed or had no valves. A failure of
                ' this query is not caught here and ends Page_Load.
                dtSites = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings, "SELECT * FROM Sites WHERE Deleted=0 AND Client_ID=" & Datalayer.SQLServer.GetInteger(dtClients.Rows(CurrentCounter), "Client_ID") & " ")
                Dim CurrentSiteCounter As Integer = 0
                While CurrentSiteCounter < dtSites.Rows.Count
                    Try

                        ' One site-manager definition per client, shared by all of that client's
                        ' sites. For example, reference ab gives ReportABSiteManager.rdlc.
                        ReportName = "Report" + Datalayer.SQLServer.GetString(dtClients.Rows(CurrentCounter), "Client_Reference").ToUpper() + "SiteManager.rdlc"
                        Dim dsClients As New DataSet
                        Dim dsSites As New DataSet
                        Dim dsTanks As New DataSet
                        Dim dsUsers As New DataSet
                        Dim dsValves As New DataSet
                        Try
                            dsClients = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Clients WHERE Client_ID=" & Datalayer.SQLServer.GetInteger(dtClients.Rows(CurrentCounter), "Client_ID") & " ", "Clients")
                        Catch ex As Exception
                            dsClients = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Clients WHERE Client_ID=" & Datalayer.SQLServer.GetInteger(dtClients.Rows(CurrentCounter), "Client_ID") & " ", "Clients")
                        End Try
                        Try
                            ' Sites here holds only the current site, so the first row read below
                            ' is this site.
                            dsSites = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Sites WHERE Site_ID=" & Datalayer.SQLServer.GetInteger(dtSites.Rows(CurrentSiteCounter), "Site_ID") & " ", "Sites")
                        Catch ex As Exception
                            dsSites = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Sites WHERE Site_ID=" & Datalayer.SQLServer.GetInteger(dtSites.Rows(CurrentSiteCounter), "Site_ID") & " ", "Sites")
                        End Try
                        ' Tanks and valves for this report are filtered by Site_ID alone.
                        dsTanks = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Tanks WHERE Site_ID=" & Datalayer.SQLServer.GetInteger(dtSites.Rows(CurrentSiteCounter), "Site_ID") & " AND Deleted=0 ", "Tanks")
                        dsUsers = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, "SELECT * FROM Users WHERE User_ID=" & 0 & " ", "Users")


                        Dim strValveQuery As String


                        ' Same status fallback from 3 down to 0, limited to this site's valves.
                        strValveQuery = "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND Valve_Status=3 AND Site_ID=" & Datalayer.SQLServer.GetInteger(dtSites.Rows(CurrentSiteCounter), "Site_ID") & " Order By Valve_DueDate ASC "
                        dsValves = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, strValveQuery, "Valves")

                        If (dsValves.Tables(0).Rows.Count > 0) Then
                        Else
                            'Due
                            strValveQuery = "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND Valve_Status=2 AND Site_ID=" & Datalayer.SQLServer.GetInteger(dtSites.Rows(CurrentSiteCounter), "Site_ID") & " Order By Valve_DueDate ASC "
                            dsValves = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, strValveQuery, "Valves")
                        End If
                        If (dsValves.Tables(0).Rows.Count > 0) Then
                        Else
                            'On Schedule
                            strValveQuery = "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND Valve_Status=1 AND Site_ID=" & Datalayer.SQLServer.GetInteger(dtSites.Rows(CurrentSiteCounter), "Site_ID") & " Order By Valve_DueDate ASC "
                            dsValves = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, strValveQuery, "Valves")
                        End If

                        If (dsValves.Tables(0).Rows.Count > 0) Then
                        Else
                            'Calibrated
                            strValveQuery = "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND Valve_Status=0 AND Site_ID=" & Datalayer.SQLServer.GetInteger(dtSites.Rows(CurrentSiteCounter), "Site_ID") & " Order By Valve_DueDate ASC "
                            dsValves = Datalayer.SQLServer.ExecuteDataSet(GetDBSettings, strValveQuery, "Valves")
                        End If


                        ' There are no name lookups on this path, so Client_Name, Site_Name and
                        ' Tank_Name all keep the valve reference.
                        If (dsValves.Tables(0).Rows.Count > 0) Then

                            ' Combines the client and site names. If either query returned no row,
                            ' ElementAtOrDefault gives Nothing, and this line throws into the site
                            ' catch.
                            ClientName = "GARRITIX " & dsClients.Tables(0).AsEnumerable().ElementAtOrDefault(0).Item("Client_Name").ToString() & " " & dsSites.Tables(0).AsEnumerable().ElementAtOrDefault(0).Item("Site_Name").ToString()


                            'Setup the report data source objects
                            Dim rdsClients As New ReportDataSource("Clients", dsClients.Tables(0))
                            Dim rdsSites As New ReportDataSource("Sites", dsSites.Tables(0))
                            Dim rdsTanks As New ReportDataSource("Tanks", dsTanks.Tables(0))
                            Dim rdsUsers As New ReportDataSource("Users", dsUsers.Tables(0))
                            Dim rdsValves As New ReportDataSource("Valves", dsValves.Tables(0))

                            'CREATE REPORT FILE
                            Dim warnings() As Warning = Nothing
                            Dim streamids() As String = Nothing
                            Dim mimeType As String = Nothing
                            Dim encoding As String = Nothing
                            Dim extension As String = Nothing
                            Dim Viewer As New ReportViewer
                            Viewer.ProcessingMode = ProcessingMode.Local
                            Viewer.LocalReport.ReportPath = ReportName
                            Viewer.LocalReport.DataSources.Add(rdsClients)
                            Viewer.LocalReport.DataSources.Add(rdsSites)
                            Viewer.LocalReport.DataSources.Add(rdsTanks)
                            Viewer.LocalReport.DataSources.Add(rdsUsers)
                            Viewer.LocalReport.DataSources.Add(rdsValves)
                            Dim fullName As String = ""
                            Try
                                Dim bytes() As Byte = Viewer.LocalReport.Render("PDF", Nothing, mimeType, encoding, extension, streamids, warnings)
                                Dim destinationPath As String = Server.MapPath("Files") & "\"
                                ' Spaces are removed from the combined client and site name. Names
                                ' that differ only in spacing therefore produce the same file name
                                ' apart from the timestamp.
                                fullName = destinationPath & Replace("GARRITIX " & dsClients.Tables(0).AsEnumerable().ElementAtOrDefault(0).Item("Client_Name").ToString() & " " & dsSites.Tables(0).AsEnumerable().ElementAtOrDefault(0).Item("Site_Name").ToString(), " ", "").ToUpper() & "_" & Date.Now.ToString("yyyyMMddHHmmss") & "." & extension
                                Dim fs As New FileStream(fullName, FileMode.Create)
                                fs.Write(bytes, 0, bytes.Length)
                                fs.Close()


                                Dim MailBody As String = ""

                                MailBody = MailBody + "<table cellpadding='0' cellspacing='0' style='background: #E5E5E5; color:#8F8F8F;' align='center' >"

                                MailBody = MailBody + "<tr><td colspan='2' align='center' style='background: #184A8D; height:50px; font-weight:bold; vertical-align:middel; font-size: 12px;'><a href='http://" & ConfigurationManager.AppSettings("WebsiteURL") & "' target='_blank' style='text-decoration:none; color:White;'>" & ConfigurationManager.AppSettings("WebsiteDisplayName") & "</a></td></tr>"

                                MailBody = MailBody + "<tr><td colspan='2' align='center' style='color:#184A8D; font-size:2em; font-weight:bold;'>GARRITIX " & dsClients.Tables(0).AsEnumerable().ElementAtOrDefault(0).Item("Client_Name").ToString() & " " & dsSites.Tables(0).AsEnumerable().ElementAtOrDefault(0).Item("Site_Name").ToString() & " Calibration</td></tr>"
                                MailBody = MailBody + "<tr><td colspan='2'>&nbsp;</td></tr>"

                                MailBody = MailBody + "<tr><td colspan='2' align='left' style='padding-left:25px; padding-right:25px;'>Hi,</td></tr>"
                                MailBody = MailBody + "<tr><td colspan='2'>&nbsp;</td></tr>"
                                MailBody = MailBody + "<tr><td colspan='2' align='left' style='padding-left:25px; padding-right:25px;'>Please find attached your weekly valve calibration report!</td></tr>"
                                MailBody = MailBody + "<tr><td colspan='2'>&nbsp;</td></tr>"

                                MailBody = MailBody + "<tr><td colspan='2' align='center' style='background: #184A8D; height:50px; font-weight:bold; vertical-align:middel; font-size: 12px;'><a href='http://" & ConfigurationManager.AppSettings("WebsiteURL") & "' target='_blank' style='text-decoration:none; color:White;'>" & ConfigurationManager.AppSettings("WebsiteDisplayName") & "</a></td></tr>"

                                MailBody = MailBody + "</table>"
                                'SEND THE EMAIL
                                Try
                                    Using Mail As New MailMessage
                                        Dim SmtpMail As New SmtpClient
                                        Dim basicAuthenticationInfo As New NetworkCredential(GetSMTPUserName, GetSMTPPassWord)
                                        Dim FromAddress As New MailAddress(Trim(GetSystemMail), "GARRITIX " & dsClients.Tables(0).AsEnumerable().ElementAtOrDefault(0).Item("Client_Name").ToString() & " " & dsSites.Tables(0).AsEnumerable().ElementAtOrDefault(0).Item("Site_Name").ToString() & " Valve Calibration")

                                        Mail.From = FromAddress

                                        Dim SiteMails As String = ""
                                        ' A site with User_ID 0 mails the client contact.
                                        ' Otherwise it mails the assigned user's address from
                                        ' GetUserEmail, and falls back to the client contact when
                                        ' that comes back empty. For example, a site with User_ID
                                        ' 12 and no stored address mails the client contact.
                                        If (Datalayer.SQLServer.GetInteger(dtSites.Rows(CurrentSiteCounter), "User_ID") = 0) Then
                                            SiteMails = Datalayer.SQLServer.GetString(dtClients.Rows(CurrentCounter), "Client_ContactEmail")
                                        Else
                                            SiteMails = GetUserEmail(Datalayer.SQLServer.GetInteger(dtSites.Rows(CurrentSiteCounter), "User_ID"))
                                        End If
                                        If (SiteMails = "") Then
                                            SiteMails = Datalayer.SQLServer.GetString(dtClients.Rows(CurrentCounter), "Client_ContactEmail")
                                        End If
                                        Dim SiteString() As String = SiteMails.Split(";")
                                        For Each Email In SiteString
                                            If (Not String.IsNullOrEmpty(Trim(Email.Replace(";", "")))) Then
                                                Mail.To.Add(Trim(Email.Replace(";", "")))
                                            End If
                                        Next


                                        Dim attachment As Attachment
                                        attachment = New Attachment(fullName)
                                        Mail.Attachments.Add(attachment)
                                        Mail.Subject = "GARRITIX " & dsClients.Tables(0).AsEnumerable().ElementAtOrDefault(0).Item("Client_Name").ToString() & " " & dsSites.Tables(0).AsEnumerable().ElementAtOrDefault(0).Item("Site_Name").ToString() & " Valve Calibration Report"
                                        Mail.Body = MailBody
                                        Mail.IsBodyHtml = True

                                        SmtpMail.Host = GetSMTPServer()
                                        SmtpMail.Port = CInt(GetSMTPPort())
                                        SmtpMail.EnableSsl = True
                                        SmtpMail.UseDefaultCredentials = False
                                        SmtpMail.Credentials = basicAuthenticationInfo
                                        SmtpMail.DeliveryMethod = SmtpDeliveryMethod.Network

                                        SmtpMail.Send(Mail)
                                    End Using
                                Catch ex As Exception
                                    lblMessage.Text = ex.Message & " - Site Manager Email Failure"
                                End Try

                            Catch ex As Exception
                                lblMessage.Text = ex.Message & " - Site Manager PDF Failure"
                            End Try
                        End If

                    Catch ex As Exception
                        ' A site failure is reported, and the loop carries on with the next site.
                        lblMessage.Text = ex.Message & " - Site Manager Overdue Valve Calibration Failure"
                    End Try


                    ' Incremented outside the Try so a site that throws is still passed over. If
                    ' it were inside, the loop would retry the same row without end.
                    CurrentSiteCounter = CurrentSiteCounter + 1
                End While

                ' Also outside any Try, so each client is visited once.
                CurrentCounter = CurrentCounter + 1
            End While

        End If


    End Sub



    ''' <summary>
    ''' Returns the SMTP host from appSettings. AppSettings returns Nothing for a missing key, and
    ''' assigning that to Host throws, which is caught as an email failure.
    ''' </summary>
    Public Function GetSMTPServer() As String

        Return ConfigurationManager.AppSettings("SMTPServer")

    End Function
    ''' <summary>
    ''' This user name and the password from the next function are paired into the NetworkCredential
    ''' used for every send.
    ''' </summary>
    Public Function GetSMTPUserName() As String

        Return ConfigurationManager.AppSettings("SMTPUserName")

    End Function
    Public Function GetSMTPPassWord() As String

        Return ConfigurationManager.AppSettings("SMTPPassWord")

    End Function
    ''' <summary>
    ''' Returned as text. Callers convert it with CInt before setting the port.
    ''' </summary>
    Public Function GetSMTPPort() As String

        Return ConfigurationManager.AppSettings("SMTPPort")

    End Function
    Public Function GetSMTPType() As String

        Return ConfigurationManager.AppSettings("SMTPType")

    End Function
    ''' <summary>
    ''' Sender address for all three kinds of report. Callers trim it before building the
    ''' MailAddress.
    ''' </summary>
    Public Function GetSystemMail() As String

        Return ConfigurationManager.AppSettings("SystemMail")

    End Function

End Class
