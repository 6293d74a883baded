Imports System.Configuration
Imports System.Web.UI.WebControls

Partial Public Class Valves
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs on every request to check access. On the first request only, it builds the client
    ''' filter, binds the valve grid and, when the query string carries an ID, prepares the valve
    ''' form.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Only users whose GetUserSecurityLevel result is above 1 stay. Lower levels go to
            ' Dashboard.aspx, as does any exception, such as Session("User_ID") being Nothing so
            ' that ToString throws. Response.Redirect ends the request, so nothing below runs for
            ' them.
            If (BriveZa.ModMain.GetUserSecurityLevel(Session("User_ID").ToString) > 1) Then
            Else
                Response.Redirect("Dashboard.aspx")
            End If
        Catch ex As Exception
            Response.Redirect("Dashboard.aspx")
        End Try
        ' On postbacks only the access check above runs here, and the save handler rebinds the
        ' grid itself.
        If Not Page.IsPostBack Then
            ' Resets the status filter to "-1", meaning all statuses; the grid queries here and in
            ' the save handler read it back from the session.
            Session("Group") = "-1"
            ' The calendar picker writes dates in the same AppSettings format that the save
            ' handler uses when writing dates to the database.
            txtValve_CalibrationDate_CalendarExtender.Format = ConfigurationManager.AppSettings("DateTimeFormat")
            ddClient.Items.Clear()
            Dim itemC As New ListItem
            ' "All Clients" carries value 0, which the grid queries treat as no client filter. It
            ' is preselected, and both client lists are left enabled, only when
            ' Session("Client_ID") is 0, meaning a user not tied to one client.
            itemC.Value = 0
            itemC.Text = "All Clients"
            If Session("Client_ID") = 0 Then
                itemC.Selected = True
                ddClient.Enabled = True
                ddClients.Enabled = True
            End If
            ddClient.Items.Add(itemC)

            Dim dtC As New DataTable

            ' dtC is reused further down to fill the form's ddClients list for a new valve.
            dtC = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Client_ID, Client_Name FROM Clients WHERE Deleted=0 ORDER BY Client_Name ASC")
            For i = 0 To dtC.Rows.Count - 1
                Dim item As New ListItem
                item.Value = Datalayer.SQLServer.GetInteger(dtC.Rows(i), "Client_ID")
                item.Text = Datalayer.SQLServer.GetString(dtC.Rows(i), "Client_Name")
                ' For a user tied to a client, that client is preselected and both client lists
                ' are locked to it. If no row matches, nothing is marked and the DropDownList
                ' falls back to its first item, "All Clients".
                If Session("Client_ID") <> 0 Then
                    If Session("Client_ID") = item.Value Then
                        item.Selected = True
                        ddClient.Enabled = False
                        ddClients.Enabled = False
                    End If
                End If
                ddClient.Items.Add(item)
            Next
            ' Selecting an item in code raises no SelectedIndexChanged, so the handler is called
            ' directly to give the tied client the same follow-up a user's choice would. The grid
            ' query below reads ddSite.SelectedItem once a client is chosen, so ddSite must hold
            ' an item by then.
            If Session("Client_ID") <> 0 Then ddClient_SelectedIndexChanged(ddClient, EventArgs.Empty)

            ' The grid query is built the same way as in the save handler: client 0 means all
            ' clients, site 0 means all sites of the client, and group "-1" means all statuses.
            ' The search text is matched with LIKE against ten columns, and rows are sorted
            ' earliest due date first.
            Dim searchGroup As String = Session("Group")
            Dim dt As New DataTable
            ' ddClient.SelectedItem is not Nothing here, because the "All Clients" item was always
            ' added above.
            If ddClient.SelectedItem.Value = 0 Then
                If searchGroup = "-1" Then
                    dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) Order By Valve_DueDate ASC ")
                Else
                    dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Valve_Status=" & searchGroup & " Order By Valve_DueDate ASC ")
                End If
            Else
                If ddSite.SelectedItem.Value = 0 Then
                    If searchGroup = "-1" Then
                        dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " Order By Valve_DueDate ASC ")
                    Else
                        dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Valve_Status=" & searchGroup & " Order By Valve_DueDate ASC ")
                    End If
                Else
                    If searchGroup = "-1" Then
                        dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Site_ID=" & ddSite.SelectedItem.Value & " Order By Valve_DueDate ASC ")
                    Else
                        dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Site_ID=" & ddSite.SelectedItem.Value & " AND Valve_Status=" & searchGroup & " Order By Valve_DueDate ASC ")
                    End If
                End If
            End If

            GridViewValves.DataSource = dt
            GridViewValves.DataBind()

            ' With no ID the form stays closed. "0" opens it empty for a new valve, and any other
            ' value is passed to LoadCompanyValveDetails.
            If Request.QueryString("ID") <> "" Then
                If Request.QueryString("ID") = "0" Then
                    ' Session("Valve") holds the key the save handler uses in its UPDATE, and 0
                    ' marks a new valve. The save still inserts only because of the "Create"
                    ' caption set below.
                    Session("Valve") = 0
                    txtValve_Reference.Text = ""
                    ' Size starts as "0", so the save handler's numeric check passes if the user
                    ' leaves it alone. The calibration date starts empty and must be filled in
                    ' before saving.
                    txtValve_Size.Text = "0"
                    txtValve_Model.Text = ""
                    txtValve_Type.Text = ""
                    txtValve_Description.Text = ""
                    txtValve_TankNumber.Text = ""
                    txtValve_CalibrationDate.Text = ""
                    txtValve_CalibrationCert.Text = ""
                    txtValve_CalibratedSetPres.Text = ""
                    txtValve_CalibratedsetVac.Text = ""
                    lblValve_DueDate.Text = ""
                    lblValve_DaysOverdue.Text = "0"
                    lblValve_CreatedDate.Text = ""
                    lblValve_CreatedBy.Text = ""
                    lblValve_ModifiedDate.Text = ""
                    lblValve_ModifiedBy.Text = ""
                    txtValve_Notes.Text = ""

                    ' ddClients is the form's list, as opposed to the ddClient filter. It offers
                    ' no "All Clients" entry, only the real clients from dtC, and preselects the
                    ' user's own client when Session("Client_ID") is set.
                    ddClients.Items.Clear()
                    For i = 0 To dtC.Rows.Count - 1
                        Dim item As New ListItem
                        item.Value = Datalayer.SQLServer.GetInteger(dtC.Rows(i), "Client_ID")
                        item.Text = Datalayer.SQLServer.GetString(dtC.Rows(i), "Client_Name")
                        If Session("Client_ID") <> 0 Then
                            If Session("Client_ID") = item.Value Then item.Selected = True
                        End If
                        ddClients.Items.Add(item)
                        ' Sites are loaded once, on the first pass. For a tied user they are that
                        ' client's sites; otherwise they belong to the first client in the list,
                        ' which the DropDownList shows as selected when nothing is marked. For
                        ' example, with clients A and B and Session("Client_ID") 0, ddSites lists
                        ' A's sites.
                        If i = 0 Then
                            'ddSites code
                            ddSites.Items.Clear()
                            Dim dtS As New DataTable
                            If Session("Client_ID") <> 0 Then
                                dtS = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Site_ID, Site_Name FROM Sites WHERE Deleted=0 AND Client_ID=" & Session("Client_ID") & " ")
                            Else
                                dtS = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Site_ID, Site_Name FROM Sites WHERE Deleted=0 AND Client_ID=" & item.Value & " ")
                            End If
                            For y = 0 To dtS.Rows.Count - 1
                                Dim itemS As New ListItem
                                itemS.Value = Datalayer.SQLServer.GetInteger(dtS.Rows(y), "Site_ID")
                                itemS.Text = Datalayer.SQLServer.GetString(dtS.Rows(y), "Site_Name")
                                ddSites.Items.Add(itemS)
                            Next
                        End If
                    Next

                    ' The save handler tests this caption, and anything but "Update" inserts a
                    ' row. The delete button is hidden for a valve that has no row yet, and
                    ' mpeValve is shown to open the empty form.
                    lblHeader.Text = "Add"
                    bttnCompanyValveAction.Text = "Create"
                    bttnCompanyValveDelete.Visible = False
                    mpeValve.Show()
                Else
                    LoadCompanyValveDetails(Request.QueryString("ID"))
                End If
            End If
        End If
    End Sub

End Class
