Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.Reporting.WebForms
Imports System.Web

Partial Public Class Dashboard
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Builds a PDF of the valves that match the current client, site, status and search filters,
    ''' and sends it as a file download. Which report file and title are used depends on the
    ''' dropdowns. Client 0 gives the all-clients report. A client with site "0" gives that client's
    ''' report. A client with a site gives the site manager report.
    ''' </summary>
    Private Sub bttnValvesEmail_Click(sender As Object, e As ImageClickEventArgs) Handles bttnValvesEmail.Click
        ' The session Group value is the valve status filter. "-1" means no status filter. Any
        ' other value is added to the valve query as a Valve_Status condition.
        Dim ValveStatus As String = Session("Group")
        Dim ReportTitle As String = ""
        Try
            ' Each dataset is filled with one named table. All five reach the report under those
            ' same names.
            Dim dsClients As New DataSet
            Dim dsSites As New DataSet
            Dim dsTanks As New DataSet
            Dim dsUsers As New DataSet
            Dim dsValves As New DataSet

            ' This is only the starting value. The client and site branches below replace it.
            Dim ReportPath As String = "ReportGARRITIX.rdlc"

            Try
                ' If the client dropdown has no selection or a non-numeric value, this line throws
                ' and the Catch queries Client_ID 0 instead.
                dsClients = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM Clients WHERE Client_ID=" & CLng(ddClient.SelectedItem.Value) & " ", "Clients")
            Catch ex As Exception
                dsClients = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM Clients WHERE Client_ID=" & 0 & " ", "Clients")
            End Try


            Try
                ' If the site value cannot be read, the fallback loads every site of the selected
                ' client. That fallback still needs a readable client value, and if it throws too,
                ' the outer Catch handles it.
                dsSites = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM Sites WHERE Site_ID=" & CLng(ddSite.SelectedItem.Value) & " ", "Sites")
            Catch ex As Exception
                dsSites = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM Sites WHERE Client_ID=" & CLng(ddClient.SelectedItem.Value) & " ", "Sites")
            End Try


            ' Tanks are filtered by client only, never by site. Deleted tanks are left out.
            dsTanks = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM Tanks WHERE Client_ID=" & CLng(ddClient.SelectedItem.Value) & " AND Deleted=0 ", "Tanks")
            ' Loads the row of the signed-in user, taken from the session.
            dsUsers = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM Users WHERE User_ID=" & Session("User_ID") & " ", "Users")

            ' Due date is the sort used when the query string gives no usable order.
            Dim cSort As String = "Valve_DueDate"

            ' The order value is used only if it is made of letters, digits and underscores. For
            ' example, "Site_ID" passes, while "Site ID" keeps the due date sort.
            If Request.QueryString("order") <> "" AndAlso System.Text.RegularExpressions.Regex.IsMatch(Request.QueryString("order"), "^[A-Za-z0-9_]+$") Then
                cSort = Request.QueryString("order")
            End If

            Dim cSortDirection As String = "ASC"

            ' The direction check ignores case, so the "Desc" sent by the grid header links is
            ' accepted. The value is passed on with its original casing. Any other value, or none,
            ' keeps ASC.
            If UCase(Request.QueryString("direction")) = "ASC" OrElse UCase(Request.QueryString("direction")) = "DESC" Then
                cSortDirection = Request.QueryString("direction")
            End If

            ' A selected client value of 0 means all clients.
            If ddClient.SelectedItem.Value = 0 Then
                'Client
                If ValveStatus = "-1" Then
                    ' Returns every non-deleted valve with the search text in any of the listed
                    ' fields. Single quotes in the search text become backticks. Empty text gives
                    ' '%%', which matches any non-null field. Client_Name, Site_Name and Tank_Name
                    ' are copies of Valve_Reference, so the table has these columns for the loop
                    ' below to overwrite.
                    dsValves = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) Order By " & cSort & " " & cSortDirection & " ", "Valves")
                Else
                    ' Same query as above, with the status filter added.
                    dsValves = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Valve_Status=" & ValveStatus & " Order By " & cSort & " " & cSortDirection & " ", "Valves")
                End If

                ReportPath = "ReportGARRITIX.rdlc"
                ReportTitle = "GARRITIX Clients"

                ' Runs one client lookup and one site lookup per row, replacing the placeholder
                ' text. Tank_Name keeps the valve reference.
                For i As Integer = 0 To dsValves.Tables(0).Rows.Count - 1
                    dsValves.Tables(0).Rows(i).Item("Client_Name") = BriveZa.ModMain.GetClientName(dsValves.Tables(0).Rows(i).Item("Client_ID").ToString)
                    dsValves.Tables(0).Rows(i).Item("Site_Name") = BriveZa.ModMain.GetSiteReference(dsValves.Tables(0).Rows(i).Item("Site_ID").ToString)
                Next

            Else
                'Clients
                If ddSite.SelectedValue = "0" Then
                    'Site
                    If ValveStatus = "-1" Then
                        ' Same search, limited to the selected client.
                        dsValves = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " Order By " & cSort & " " & cSortDirection & " ", "Valves")
                    Else
                        dsValves = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " AND Valve_Status=" & ValveStatus & " Order By " & cSort & " " & cSortDirection & " ", "Valves")
                    End If

                    ' The report file name comes from the client's reference in upper case, so a
                    ' reference of "abc" loads ReportClientABC.rdlc. If the client query returned
                    ' no row, this line throws and the outer Catch shows the message.
                    ReportPath = "ReportClient" & dsClients.Tables(0)(0).Item("Client_Reference").ToUpper & ".rdlc"
                    ReportTitle = "GARRITIX " & dsClients.Tables(0)(0).Item("Client_Name").ToString

                    ' Only Site_Name is filled in here. Client_Name keeps the valve reference,
                    ' because the report covers one client.
                    For i As Integer = 0 To dsValves.Tables(0).Rows.Count - 1
                        dsValves.Tables(0).Rows(i).Item("Site_Name") = BriveZa.ModMain.GetSiteReference(dsValves.Tables(0).Rows(i).Item("Site_ID").ToString)
                    Next
                Else
                    'Tank
                    If ValveStatus = "-1" Then
                        ' This branch selects no alias columns, so the Valves table here has no
                        ' Client_Name, Site_Name or Tank_Name. Val turns a non-numeric site value
                        ' into 0.
                        dsValves = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " AND Site_ID=" & Val(ddSite.SelectedValue) & " Order By " & cSort & " " & cSortDirection & " ", "Valves")
                    Else
                        dsValves = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " AND Site_ID=" & Val(ddSite.SelectedValue) & " AND Valve_Status=" & ValveStatus & " Order By " & cSort & " " & cSortDirection & " ", "Valves")
                    End If

                    ' A reference of "abc" loads ReportABCSiteManager.rdlc. The title joins the
                    ' client name and the site name with no space between them.
                    ReportPath = "Report" & dsClients.Tables(0)(0).Item("Client_Reference").ToUpper & "SiteManager.rdlc"
                    ReportTitle = "GARRITIX " & dsClients.Tables(0)(0).Item("Client_Name").ToString & dsSites.Tables(0)(0).Item("Site_Name").ToString
                End If
            End If

            ' Each name must match a dataset name defined inside the .rdlc file. Tables(0) is the
            ' single table each query filled.
            Dim dataSourceClient As ReportDataSource = New ReportDataSource("Clients", dsClients.Tables(0))
            Dim dataSourceSite As ReportDataSource = New ReportDataSource("Sites", dsSites.Tables(0))
            Dim dataSourceTank As ReportDataSource = New ReportDataSource("Tanks", dsTanks.Tables(0))
            Dim dataSourceUser As ReportDataSource = New ReportDataSource("Users", dsUsers.Tables(0))
            Dim dataSourceValves As ReportDataSource = New ReportDataSource("Valves", dsValves.Tables(0))

            ' These are filled in by Render below. Only mimeType and extension are read
            ' afterwards.
            Dim warnings() As Warning = Nothing
            Dim streamids As String() = Nothing
            Dim mimeType As String = Nothing
            Dim encoding As String = Nothing
            Dim extension As String = Nothing

            ' The viewer is built in code only to reach its LocalReport. It is never added to the
            ' page.
            Dim viewer As New ReportViewer()
            viewer.ProcessingMode = ProcessingMode.Local
            viewer.LocalReport.ReportPath = ReportPath
            viewer.LocalReport.DataSources.Add(dataSourceClient)
            viewer.LocalReport.DataSources.Add(dataSourceSite)
            viewer.LocalReport.DataSources.Add(dataSourceTank)
            viewer.LocalReport.DataSources.Add(dataSourceUser)
            viewer.LocalReport.DataSources.Add(dataSourceValves)

            Try
                ' Rendering as "PDF" returns the whole document as a byte array. It also sets the
                ' MIME type and file extension used in the headers below.
                Dim bytes() As Byte = viewer.LocalReport.Render("PDF", Nothing, mimeType, encoding, extension, streamids, warnings)
                Response.Buffer = True
                ' Clear drops any page output already buffered, so the download holds only the PDF
                ' bytes.
                Response.Clear()
                Response.ContentType = mimeType
                ' The file name is the title with spaces removed and in upper case, then an
                ' underscore, a 14-digit timestamp and the extension. For example, "GARRITIX
                ' Clients" becomes GARRITIXCLIENTS_ followed by the timestamp, then .pdf.
                Response.AddHeader("content-disposition", "attachment; filename=" & Replace(ReportTitle, " ", "").ToUpper & "_" & Date.Now.ToString("yyyyMMddHHmmss") & "." & extension)
                Response.BinaryWrite(bytes)
                Response.Flush()
                ' SuppressContent stops the page's own HTML from being written after the PDF.
                ' CompleteRequest then skips the rest of the pipeline without aborting the thread.
                Response.SuppressContent = True
                Context.ApplicationInstance.CompleteRequest()
            Catch ex As Exception
                ' Render and response errors, such as a report file that cannot be found, are
                ' shown on the page instead.
                lblMessage.Text = ex.Message
            End Try

        Catch ex As Exception
            ' Catches failures from the queries, the name lookups and the report file choice. The
            ' message is shown in the same label.
            lblMessage.Text = ex.Message
        End Try
    End Sub

End Class
