' Builds the valve dashboard on a page's first request. It fills the client drop-down and, for a
' user tied to one client, that client's site drop-down. It then queries non-deleted valves that
' match the search text within the scope those selections give, and binds the result to the grid.
' The session value Client_ID decides whether every client is offered or only the user's own
' client is selected and locked. The selections made while filling the lists are read back
' straight away to pick the valve query, so the lists must be filled first. Two link-button
' handlers either redirect to a valve's page or show its notes.
Imports System.Data
Partial Public Class Dashboard
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' All work runs only on the first request; on postbacks the lists and grid keep what they
    ''' held, and the handlers below do the rest.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load



If Not Page.IsPostBack Then

    ' The group value -1 means the valve query gets no Valve_Status condition; it is reset on
    ' every fresh load.
    Session("Group") = "-1"
        ' All Clients (value 0) is always the first entry, ahead of the clients in name order.
        ddClient.Items.Clear()
        Dim allClients As New ListItem
        allClients.Value = 0
        allClients.Text = "All Clients"
        ' A session Client_ID of 0 shows the add button, preselects All Clients and enables the
        ' list. Any other value hides the button, and the matching client below is selected and
        ' the list locked.
        If Session("Client_ID") = 0 Then
            bttnValvesAdd.Visible = True
            allClients.Selected = True
            ddClient.Enabled = True
        Else
            bttnValvesAdd.Visible = False
        End If
        ddClient.Items.Add(allClients)
        Dim dtClients As New DataTable
        ' Only clients not flagged as deleted are listed, sorted by name, so the drop-down order
        ' follows Client_Name.
        dtClients = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Client_ID, Client_Name FROM Clients WHERE Deleted=0 ORDER BY Client_Name ASC")
        For i = 0 To dtClients.Rows.Count - 1
            Dim clientItem As New ListItem()
            clientItem.Value = Datalayer.SQLServer.GetInteger(dtClients.Rows(i), "Client_ID")
            clientItem.Text = Datalayer.SQLServer.GetString(dtClients.Rows(i), "Client_Name")

            ' The site list is built only for a user tied to one client, and only when that
            ' client's row is reached. The client's own item is selected before it is added.
            If Session("Client_ID") <> 0 Then
                If Session("Client_ID") = clientItem.Value Then
                    clientItem.Selected = True
                    ddClient.Enabled = False
                    ddSite.Items.Clear()

                    ' Users at security level 0 get no All Sites entry, so the first of their own
                    ' sites is their default selection. For them, only sites whose User_ID matches
                    ' their own are enabled.
                    If BriveZa.ModMain.GetUserSecurityLevel(Session("User_ID")) <> 0 Then
                        Dim allSites As New ListItem
                        allSites.Value = 0
                        allSites.Text = "All Sites"
                        ddSite.Items.Add(allSites)
                    End If


                    Dim dtSites As New DataTable
                    ' Fetches the session client's non-deleted sites by name. User_ID is fetched
                    ' only for the ownership check made for security-level-0 users.
                    dtSites = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Site_ID, Site_Name,User_ID FROM Sites WHERE Deleted=0 AND Client_ID=" & Session("Client_ID") & " Order By Site_Name ASC ")
                    For j = 0 To dtSites.Rows.Count - 1
                        Dim siteItem As New ListItem()
                        siteItem.Value = Datalayer.SQLServer.GetInteger(dtSites.Rows(j), "Site_ID")
                        siteItem.Text = Datalayer.SQLServer.GetString(dtSites.Rows(j), "Site_Name")
                        ' The security level is looked up again for each site row. For any level
                        ' other than 0, every site stays enabled and none is marked selected, so
                        ' All Sites, the first entry, is the one the list shows.
                        If BriveZa.ModMain.GetUserSecurityLevel(Session("User_ID")) = 0 Then
                            If Datalayer.SQLServer.GetInteger(dtSites.Rows(j), "User_ID") = CInt(Session("User_ID")) Then
                                ' An owned site is selected only if no earlier item is, so at most
                                ' one site ends up selected.
                                siteItem.Enabled = True
                                ' The first of the user's own sites is the default selection.
                                siteItem.Selected = Not ddSite.Items.Cast(Of ListItem).Any(Function(item) item.Selected)
                            Else
                                ' Sites owned by others still appear in the list, but they are
                                ' disabled and cannot be chosen.
                                siteItem.Enabled = False
                            End If
                        End If

                        ddSite.Items.Add(siteItem)

                    Next
                    ' A user with none of the sites enabled gets an empty list, and so no site's valves.
                    If Not ddSite.Items.Cast(Of ListItem).Any(Function(item) item.Enabled) Then ddSite.Items.Clear()
                End If
            End If

            ' Clients are added after any site filling, so ddClient's selection is final once the
            ' loop ends.
            ddClient.Items.Add(clientItem)

        Next

        ' The sort column defaults to Valve_DueDate, and a query-string value replaces it only if
        ' it has letters, digits and underscores alone. For example, order=Valve_Reference is
        ' kept, while "Valve_DueDate DESC" has a space and reverts to the default.
        Dim order As String = "Valve_DueDate"
        If Not Request.QueryString("order") = "" Then
            order = Request.QueryString("order")
        End If
        If Not System.Text.RegularExpressions.Regex.IsMatch(order, "^[A-Za-z0-9_]+$") Then
            order = "Valve_DueDate"
        End If

        ' Any direction other than DESC, in any letter case, becomes ASC. For example, "desc" is
        ' kept as typed and "down" becomes ASC.
        Dim direction As String = "ASC"
        If Not Request.QueryString("direction") = "" Then
            direction = Request.QueryString("direction")
        End If
        If Not String.Equals(direction, "DESC", StringComparison.OrdinalIgnoreCase) Then
            direction = "ASC"
        End If

        ' Read back from the session value set at the top of this block.
        Dim group As String = Session("Group")

        Dim dt As New DataTable
        ' Value 0 is the All Clients or All Sites entry; an empty site list matches no site. Each of
        ' the three scopes (all clients, one client, one site) has a form with and a form without
        ' the status condition.
        If ddClient.SelectedItem.Value = 0 Then
            If group = "-1" Then
            dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) Order By " & order & " " & direction & " ")
        Else
            dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Valve_Status=" & group & " Order By " & order & " " & direction & " ")
        End If
        ElseIf ddSite.SelectedValue = "0" Then
            If group = "-1" Then
            dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " Order By " & order & " " & direction & " ")
        Else
            dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Valve_Status=" & group & " Order By " & order & " " & direction & " ")
        End If
        Else
            If group = "-1" Then
            dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Site_ID=" & Val(ddSite.SelectedValue) & " Order By " & order & " " & direction & " ")
        Else
            dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Site_ID=" & Val(ddSite.SelectedValue) & " AND Valve_Status=" & group & " Order By " & order & " " & direction & " ")
        End If
        End If

        ' Binds whichever of the six queries ran; the grid shows the rows in the order given by
        ' the ORDER BY clause.
        GridViewValves.DataSource = dt
        GridViewValves.DataBind()

    End If
    End Sub
    ''' <summary>
    ''' The sender must be a LinkButton whose CommandArgument holds the valve ID; any other sender
    ''' fails the DirectCast. The ID is passed on unchanged as the ID query value of Valves.aspx.
    ''' </summary>
    Protected Sub ViewCompanyValveDetails(sender As Object, e As EventArgs)
        Dim valveId As String = DirectCast(sender, LinkButton).CommandArgument
        ' Response.Redirect with no second argument ends the current response here.
        Response.Redirect("Valves.aspx?ID=" & valveId & "")
    End Sub
    ''' <summary>
    ''' Unlike the handler above, here the LinkButton's CommandArgument carries the notes text
    ''' itself, not an ID.
    ''' </summary>
    Protected Sub ViewValveNotes(sender As Object, e As EventArgs)
        Dim notes As String = DirectCast(sender, LinkButton).CommandArgument
        ' HtmlEncode makes any markup in the notes show as literal text in the label. The label is
        ' set before Show is called on mpeNotes.
        lblNotes.Text = Server.HtmlEncode(notes)
        mpeNotes.Show()

    End Sub


End Class
