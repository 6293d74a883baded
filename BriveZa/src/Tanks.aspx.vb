Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Drawing.Color
Imports Datalayer
Imports BriveZa.BriveZa

Public Class Tanks
    Inherits System.Web.UI.Page
    Dim DataGrid1 As New DataGrid()

    ''' <summary>
    ''' Runs on every request, postbacks included, so the security check guards every button
    ''' handler; the list building and grid binding happen only on the first load and rely on view
    ''' state afterwards.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Redirect if security level is too low
        Try
            ' A missing Session("User_ID") makes ToString throw, which the Catch turns into the
            ' same redirect as a security level of zero or below.
            If GetUserSecurityLevel(Session.Item("User_ID").ToString) <= 0 Then
                Response.Redirect("Dashboard.aspx")
            End If
        Catch ex As Exception
            Response.Redirect("Dashboard.aspx")
        End Try

        ' On postbacks the dropdowns keep their items and selection from view state, so rebuilding
        ' them here would reset the user's client filter.
        If Me.IsPostBack = False Then

            'Populate the client list
            Dim IntCounter As Integer

            'Clients
            ddClient.Items.Clear()

            'Global filter
            Dim NewClientItem As New ListItem
            ' Value 0 is the "All Clients" marker that every grid query checks to decide whether
            ' to add a Client_ID condition.
            NewClientItem.Value = 0
            NewClientItem.Text = "All Clients"
            ' A session Client_ID of 0 means the user is not tied to one client, so the filter
            ' starts on "All Clients" and both client dropdowns stay usable.
            If Session("Client_ID") = 0 Then
                NewClientItem.Selected = True
                ddClient.Enabled = True
                ddClients.Enabled = True
            End If
            ddClient.Items.Add(NewClientItem)

            Dim dtClients As New DataTable
            dtClients = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Client_ID, Client_Name FROM Clients WHERE Deleted=0 ORDER BY Client_Name ASC")

            For IntCounter = 0 To dtClients.Rows.Count - 1
                Dim NewClientItem2 As New ListItem
                NewClientItem2.Value = SQLServer.GetInteger(dtClients.Rows(IntCounter), "Client_ID")
                NewClientItem2.Text = SQLServer.GetString(dtClients.Rows(IntCounter), "Client_Name")
                ' For a user tied to a client, that client becomes the selected item and both
                ' ddClient and ddClients are locked, so the grid and any save stay on that client.
                If Not Session("Client_ID") = 0 Then
                    If Session("Client_ID") = NewClientItem2.Value Then
                        NewClientItem2.Selected = True
                        ddClient.Enabled = False
                        ddClients.Enabled = False
                    End If
                End If
                ddClient.Items.Add(NewClientItem2)
            Next

            'Tanks
            Dim dtTanks As New DataTable

            ' The search text has each apostrophe replaced by a backtick before it goes into the
            ' LIKE patterns, so "O'Brien" is searched as "O`Brien". An empty box gives '%%', which
            ' matches any non-NULL column.
            If ddClient.SelectedItem.Value = 0 Then
                dtTanks = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Tank_ID,Tank_Reference,Tank_Name,Client_ID,Site_ID,Tank_Notes FROM Tanks WHERE Deleted=0 AND (Tank_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) ")
            Else
                dtTanks = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Tank_ID,Tank_Reference,Tank_Name,Client_ID,Site_ID,Tank_Notes FROM Tanks WHERE Deleted=0 AND (Tank_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " ")
            End If

            GridViewTanks.DataSource = dtTanks
            GridViewTanks.DataBind()

            'Add
            If Request.QueryString("ID") = "0" Then

                'Set details to session
                Session("Tank") = 0

                'Clear fields
                txtTank_Reference.Text = ""
                ' Reached on a first load whose query string has ID=0, this block repeats
                ' bttnTanksAdd_Click so a link can open the Add dialog directly; Session("Tank")
                ' is reset to 0 so a later save inserts.
                txtTank_Name.Text = ""
                lblTank_CreatedDate.Text = ""
                lblTank_CreatedBy.Text = ""
                lblTank_ModifiedDate.Text = ""
                lblTank_ModifiedBy.Text = ""

                txtTank_Notes.Text = ""

                'Show details
                ddClients.Items.Clear()

                ' The popup's client list is built separately from the filter list; a client-bound
                ' user gets their own client preselected.
                For IntCounter = 0 To dtClients.Rows.Count - 1
                    Dim NewClientItem2 As New ListItem
                    NewClientItem2.Value = SQLServer.GetInteger(dtClients.Rows(IntCounter), "Client_ID")
                    NewClientItem2.Text = SQLServer.GetString(dtClients.Rows(IntCounter), "Client_Name")
                    If Not Session("Client_ID") = 0 Then
                        If Session("Client_ID") = NewClientItem2.Value Then
                            NewClientItem2.Selected = True
                        End If
                    End If
                    ddClients.Items.Add(NewClientItem2)

                    ' Sites are loaded once, on the first pass, for the session client if there is
                    ' one, else for the first client by name. That first client is the one a
                    ' DropDownList shows when nothing is selected. With no client rows, ddSites is
                    ' neither cleared nor refilled.
                    If IntCounter = 0 Then

                        ddSites.Items.Clear()
                        Dim dtSites As New DataTable

                        If Not Session("Client_ID") = 0 Then
                            dtSites = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Site_ID, Site_Name FROM Sites WHERE Deleted=0 AND Client_ID=" & Session("Client_ID") & " ")
                        Else
                            dtSites = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Site_ID, Site_Name FROM Sites WHERE Deleted=0 AND Client_ID=" & NewClientItem2.Value & " ")
                        End If

                        For IntCounter3 = 0 To dtSites.Rows.Count - 1
                            Dim NewSiteItem As New ListItem
                            NewSiteItem.Value = SQLServer.GetInteger(dtSites.Rows(IntCounter3), "Site_ID")
                            NewSiteItem.Text = SQLServer.GetString(dtSites.Rows(IntCounter3), "Site_Name")
                            ddSites.Items.Add(NewSiteItem)
                        Next
                    End If
                Next

                lblHeader.Text = "Add"
                bttnCompanyTankAction.Text = "Create"
                bttnCompanyTankDelete.Visible = False

                ' The dialog button's text, "Create" here and "Update" on edit, is what
                ' bttnCompanyTankAction_Click later tests to choose between INSERT and UPDATE.
                mpeTank.Show()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Receives the Tank_ID through the clicked LinkButton's CommandArgument, fills the dialog from
    ''' that row and records the ID in Session("Tank") for the save and delete handlers.
    ''' </summary>
    Protected Sub ViewCompanyTankDetails(sender As Object, e As EventArgs)

        ' CInt below throws if the argument is not numeric; an ID with no row leaves the dialog
        ' closed and Session("Tank") unchanged.
        Dim tankId As String = DirectCast(sender, LinkButton).CommandArgument

        Dim dt As New DataTable
        dt = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT * FROM Tanks WHERE Tank_ID=" & CInt(tankId) & "")

        If dt.Rows.Count > 0 Then
            'Set details to session
            Session("Tank") = CInt(tankId)

            'Show details
            ddClients.Items.Clear()

            Dim dtClients As New DataTable
            dtClients = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Client_ID, Client_Name FROM Clients WHERE Deleted=0 ORDER BY Client_Name ASC")

            Dim IntCounter As Integer

            For IntCounter = 0 To dtClients.Rows.Count - 1
                Dim NewClientItem As New ListItem
                NewClientItem.Value = SQLServer.GetInteger(dtClients.Rows(IntCounter), "Client_ID")
                NewClientItem.Text = SQLServer.GetString(dtClients.Rows(IntCounter), "Client_Name")

                ' Sites are rebuilt only when the tank's Client_ID matches a listed, non-deleted
                ' client; otherwise ddSites keeps whatever items it already had.
                If SQLServer.GetInteger(dt.Rows(0), "Client_ID") = NewClientItem.Value Then
                    NewClientItem.Selected = True

                    ddSites.Items.Clear()
                    Dim dtSites As New DataTable
                    dtSites = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Site_ID, Site_Name FROM Sites WHERE Deleted=0 AND Client_ID=" & NewClientItem.Value & " ")

                    For IntCounter3 = 0 To dtSites.Rows.Count - 1
                        Dim NewSiteItem As New ListItem
                        NewSiteItem.Value = SQLServer.GetInteger(dtSites.Rows(IntCounter3), "Site_ID")
                        NewSiteItem.Text = SQLServer.GetString(dtSites.Rows(IntCounter3), "Site_Name")
                        ' Preselects the tank's own site, so a save with no change writes back the
                        ' same Site_ID.
                        NewSiteItem.Selected = (SQLServer.GetInteger(dt.Rows(0), "Site_ID") = NewSiteItem.Value)
                        ddSites.Items.Add(NewSiteItem)
                    Next

                End If
                ddClients.Items.Add(NewClientItem)
            Next

            txtTank_Reference.Text = SQLServer.GetString(dt.Rows(0), "Tank_Reference")
            txtTank_Name.Text = SQLServer.GetString(dt.Rows(0), "Tank_Name")
            txtTank_Notes.Text = SQLServer.GetString(dt.Rows(0), "Tank_Notes")
            lblTank_CreatedDate.Text = SQLServer.GetString(dt.Rows(0), "Tank_CreatedDate")
            ' Created and modified user IDs are turned into display names for the read-only
            ' labels; the date columns are shown as stored.
            lblTank_CreatedBy.Text = GetUserDisplayName(SQLServer.GetInteger(dt.Rows(0), "Tank_CreatedBy"))
            lblTank_ModifiedDate.Text = SQLServer.GetString(dt.Rows(0), "Tank_ModifiedDate")
            lblTank_ModifiedBy.Text = GetUserDisplayName(SQLServer.GetInteger(dt.Rows(0), "Tank_ModifiedBy"))

            lblHeader.Text = "Edit"
            bttnCompanyTankAction.Text = "Update"
            bttnCompanyTankDelete.Visible = True

            mpeTank.Show()

        End If

    End Sub

    ''' <summary>
    ''' Resets Session("Tank") to 0 and empties the dialog so the next save runs the INSERT branch.
    ''' </summary>
    Protected Sub bttnTanksAdd_Click(sender As Object, e As ImageClickEventArgs) Handles bttnTanksAdd.Click

        'Set details to session
        Session("Tank") = 0

        'Clear fields
        txtTank_Reference.Text = ""
        txtTank_Name.Text = ""
        lblTank_CreatedDate.Text = ""
        lblTank_CreatedBy.Text = ""
        lblTank_ModifiedDate.Text = ""
        lblTank_ModifiedBy.Text = ""

        txtTank_Notes.Text = ""

        'Show details
        ddClients.Items.Clear()

        Dim dtClients As New DataTable
        dtClients = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Client_ID, Client_Name FROM Clients WHERE Deleted=0 ORDER BY Client_Name ASC")

        Dim IntCounter As Integer

        For IntCounter = 0 To dtClients.Rows.Count - 1
            Dim NewClientItem As New ListItem
            NewClientItem.Value = SQLServer.GetInteger(dtClients.Rows(IntCounter), "Client_ID")
            NewClientItem.Text = SQLServer.GetString(dtClients.Rows(IntCounter), "Client_Name")
            If Not Session("Client_ID") = 0 Then
                If Session("Client_ID") = NewClientItem.Value Then
                    NewClientItem.Selected = True
                End If
            End If
            ddClients.Items.Add(NewClientItem)

            ' The same first-pass site loading as on page load: the session client's sites, or the
            ' first listed client's.
            If IntCounter = 0 Then

                ddSites.Items.Clear()
                Dim dtSites As New DataTable

                If Not Session("Client_ID") = 0 Then
                    dtSites = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Site_ID, Site_Name FROM Sites WHERE Deleted=0 AND Client_ID=" & Session("Client_ID") & " ")
                Else
                    dtSites = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Site_ID, Site_Name FROM Sites WHERE Deleted=0 AND Client_ID=" & NewClientItem.Value & " ")
                End If

                For IntCounter3 = 0 To dtSites.Rows.Count - 1
                    Dim NewSiteItem As New ListItem
                    NewSiteItem.Value = SQLServer.GetInteger(dtSites.Rows(IntCounter3), "Site_ID")
                    NewSiteItem.Text = SQLServer.GetString(dtSites.Rows(IntCounter3), "Site_Name")
                    ddSites.Items.Add(NewSiteItem)
                Next
            End If
        Next

        lblHeader.Text = "Add"
        bttnCompanyTankAction.Text = "Create"
        bttnCompanyTankDelete.Visible = False

        mpeTank.Show()

    End Sub

    ''' <summary>
    ''' Validates the name, then inserts or updates depending on the button text set when the dialog
    ''' was opened. The grid is then reloaded with the current filter and search.
    ''' </summary>
    Protected Sub bttnCompanyTankAction_Click(sender As Object, e As EventArgs) Handles bttnCompanyTankAction.Click

        Dim TankName As String = Replace(txtTank_Name.Text, "'", "`")

        ' The check runs after apostrophes are replaced, so only an empty name is refused; a name
        ' of spaces passes. The dialog is shown again so the message is visible.
        If TankName = "" Then
            lblMessage.Text = "Please make sure you entered a valid Tank name!"
            mpeTank.Show()
            Exit Sub
        End If

        Dim TankReference As String = Replace(txtTank_Reference.Text, "'", "`")
        Dim TankNotes As String = Replace(txtTank_Notes.Text, "'", "`")

        Dim SiteID As Integer = 0

        Try
            ' With no site in the list SelectedItem is Nothing, the exception is swallowed and the
            ' tank is saved with Site_ID 0.
            SiteID = CInt(ddSites.SelectedItem.Value)
        Catch ex As Exception

        End Try

        ' "Update" is set only by ViewCompanyTankDetails, and then Session("Tank") holds the tank
        ' being edited.
        If bttnCompanyTankAction.Text = "Update" Then
            'UPDATE
            Dim dt As New DataTable
            ' The modified date is formatted with the DateTimeFormat app setting, and the modifier
            ' is the current Session("User_ID").
            dt = SQLServer.ExecuteDataTable(GetDBSettings(), "UPDATE Tanks SET Tank_Reference='" & TankReference & "',Tank_Name='" & TankName & "',Client_ID=" & CInt(ddClients.SelectedItem.Value) & ",Site_ID=" & SiteID & ",Tank_ModifiedDate='" & Date.Now.ToString(System.Configuration.ConfigurationManager.AppSettings("DateTimeFormat")) & "',Tank_ModifiedBy=" & Session("User_ID") & ",Tank_Notes='" & TankNotes & "' WHERE Tank_ID=" & Session("Tank") & "")
        Else
            'INSERT
            Dim dt As New DataTable
            ' On insert both the created and modified fields get the same user and time, and
            ' Deleted starts at 0, so the row appears in the grid queries.
            dt = SQLServer.ExecuteDataTable(GetDBSettings(), "INSERT INTO Tanks(Tank_Reference,Tank_Name,Client_ID,Site_ID,Tank_CreatedDate,Tank_CreatedBy,Tank_ModifiedDate,Tank_ModifiedBy,Tank_Notes,Deleted) VALUES('" & TankReference & "','" & TankName & "'," & CInt(ddClients.SelectedItem.Value) & "," & SiteID & ",'" & Date.Now.ToString(System.Configuration.ConfigurationManager.AppSettings("DateTimeFormat")) & "'," & Session("User_ID") & ",'" & Date.Now.ToString(System.Configuration.ConfigurationManager.AppSettings("DateTimeFormat")) & "'," & Session("User_ID") & ",'" & TankNotes & "',0) ")
        End If

        'Re-load data grid
        Dim dtTanks As New DataTable
        ' Repeats the search from bttnTanksSearch_Click so the grid reflects the save without
        ' losing the user's filter.
        If ddClient.SelectedItem.Value = 0 Then
            dtTanks = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Tank_ID,Tank_Reference,Tank_Name,Client_ID,Site_ID,Tank_Notes FROM Tanks WHERE Deleted=0 AND (Tank_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) ")
        Else
            dtTanks = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Tank_ID,Tank_Reference,Tank_Name,Client_ID,Site_ID,Tank_Notes FROM Tanks WHERE Deleted=0 AND (Tank_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " ")
        End If
        GridViewTanks.DataSource = dtTanks
        GridViewTanks.DataBind()

    End Sub

    ''' <summary>
    ''' Relabels the header, shows names in place of client and site IDs, shortens long notes and
    ''' hides the Tank_ID column.
    ''' </summary>
    Protected Sub GridViewTanks_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles GridViewTanks.RowDataBound
        If e.Row.RowType = DataControlRowType.Header Then
            e.Row.Cells(1).Text = "Internal Reference"
            e.Row.Cells(2).Text = "Reference"
            e.Row.Cells(3).Text = "Name"
            e.Row.Cells(4).Text = "Client"
            e.Row.Cells(5).Text = "Site"
            e.Row.Cells(6).Text = "Notes"
        End If

        ' Header and footer rows have RowIndex -1, so only data rows have their ID cells
        ' converted. CInt would throw on a non-numeric cell.
        If e.Row.RowIndex > -1 Then

            Dim ID As Integer = CInt(e.Row.Cells(1).Text)

            e.Row.Cells(4).Text = GetClientName(CInt(e.Row.Cells(4).Text))
            e.Row.Cells(5).Text = GetSiteName(CInt(e.Row.Cells(5).Text))

            ' Notes longer than 30 characters are cut to 27 plus "..." (30 in all), with the full
            ' text in the tooltip. A 40-character note therefore shows its first 27 characters.
            If e.Row.Cells(6).Text.Length > 30 Then
                e.Row.Cells(6).ToolTip = e.Row.Cells(6).Text
                e.Row.Cells(6).Text = e.Row.Cells(6).Text.Substring(0, 27) + "..."
            End If

        End If

        'Hide certain columns
        e.Row.Cells(1).Visible = False

        'Specify alignment
        e.Row.Cells(2).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(3).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(4).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(5).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(6).HorizontalAlign = HorizontalAlign.Left

    End Sub
    ''' <summary>
    ''' Soft-deletes the tank in Session("Tank") by setting Deleted=1. The grid queries filter
    ''' Deleted=0, so the tank drops out of the reloaded list.
    ''' </summary>
    Protected Sub bttnCompanyTankDelete_Click(sender As Object, e As EventArgs) Handles bttnCompanyTankDelete.Click

        Dim dt As New DataTable
        dt = SQLServer.ExecuteDataTable(GetDBSettings(), "UPDATE Tanks SET Deleted=1 WHERE Tank_ID=" & Session("Tank") & "")

        'Re-load data grid
        Dim dtTanks As New DataTable
        If ddClient.SelectedItem.Value = 0 Then
            dtTanks = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Tank_ID,Tank_Reference,Tank_Name,Client_ID,Site_ID,Tank_Notes FROM Tanks WHERE Deleted=0 AND (Tank_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) ")
        Else
            dtTanks = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Tank_ID,Tank_Reference,Tank_Name,Client_ID,Site_ID,Tank_Notes FROM Tanks WHERE Deleted=0 AND (Tank_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " ")
        End If
        GridViewTanks.DataSource = dtTanks
        GridViewTanks.DataBind()

    End Sub

    ''' <summary>
    ''' Matches the search text anywhere in the name, notes or reference, limited to the selected
    ''' client unless "All Clients" (value 0) is chosen.
    ''' </summary>
    Protected Sub bttnTanksSearch_Click(sender As Object, e As ImageClickEventArgs) Handles bttnTanksSearch.Click

        Dim dtTanks As New DataTable
        If ddClient.SelectedItem.Value = 0 Then
            dtTanks = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Tank_ID,Tank_Reference,Tank_Name,Client_ID,Site_ID,Tank_Notes FROM Tanks WHERE Deleted=0 AND (Tank_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) ")
        Else
            dtTanks = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Tank_ID,Tank_Reference,Tank_Name,Client_ID,Site_ID,Tank_Notes FROM Tanks WHERE Deleted=0 AND (Tank_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " ")
        End If
        GridViewTanks.DataSource = dtTanks
        GridViewTanks.DataBind()

    End Sub

    ''' <summary>
    ''' Builds a copy of the matching tanks with IDs replaced by readable text and sends it as an
    ''' HTML table under an Excel content type.
    ''' </summary>
    Protected Sub bttnTanksExport_Click(sender As Object, e As ImageClickEventArgs) Handles bttnTanksExport.Click

        Dim dtExcelTable As New DataTable
        ' Used only for the Tanks column schema. The DataType changes below are allowed only while
        ' the columns hold no data, so they depend on this query returning no rows.
        dtExcelTable = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT * FROM Tanks WHERE Tank_ID=0 ")

        ' These columns become strings so that the ID and flag values can be replaced by names and
        ' Yes/No text in the same table.
        dtExcelTable.Columns("Client_ID").DataType = System.Type.GetType("System.String")
        dtExcelTable.Columns("Site_ID").DataType = System.Type.GetType("System.String")
        dtExcelTable.Columns("Tank_CreatedBy").DataType = System.Type.GetType("System.String")
        dtExcelTable.Columns("Tank_ModifiedBy").DataType = System.Type.GetType("System.String")
        dtExcelTable.Columns("Deleted").DataType = System.Type.GetType("System.String")

        Dim Dt As New DataTable

        ' Unlike the grid, this export has no Deleted=0 condition, so soft-deleted tanks are
        ' included and marked in the Deleted column.
        If ddClient.SelectedItem.Value = 0 Then
            Dt = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT * FROM Tanks WHERE (Tank_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) ")
        Else
            Dt = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT * FROM Tanks WHERE (Tank_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Tank_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " ")
        End If

        ' ImportRow copies each row into the string-typed schema, converting the numeric values to
        ' text on the way.
        For Each dr As DataRow In Dt.Rows
            dtExcelTable.ImportRow(dr)
        Next

        ' Each stored value is still the ID as text, so CInt recovers the number for the lookup
        ' before the name overwrites it.
        For Each dr2 As DataRow In dtExcelTable.Rows

            dr2("Client_ID") = GetClientName(CInt(dr2("Client_ID")))
            dr2("Site_ID") = GetSiteName(CInt(dr2("Site_ID")))
            dr2("Tank_CreatedBy") = GetUserDisplayName(CInt(dr2("Tank_CreatedBy")))
            dr2("Tank_ModifiedBy") = GetUserDisplayName(CInt(dr2("Tank_ModifiedBy")))
            dr2("Deleted") = GetYesNo(CInt(dr2("Deleted")))

        Next

        ' Renaming is by position, so these headings depend on the column order SELECT * returns
        ' from Tanks; adding or reordering columns in that table shifts them.
        dtExcelTable.Columns.Item(0).ColumnName = "System Reference"
        dtExcelTable.Columns.Item(1).ColumnName = "Reference"
        dtExcelTable.Columns.Item(2).ColumnName = "Name"
        dtExcelTable.Columns.Item(3).ColumnName = "Client"
        dtExcelTable.Columns.Item(4).ColumnName = "Site"
        dtExcelTable.Columns.Item(5).ColumnName = "GPS Coordinates"
        dtExcelTable.Columns.Item(6).ColumnName = "Created Date"
        dtExcelTable.Columns.Item(7).ColumnName = "Created By"
        dtExcelTable.Columns.Item(8).ColumnName = "Modified Date"
        dtExcelTable.Columns.Item(9).ColumnName = "Modified By"
        dtExcelTable.Columns.Item(10).ColumnName = "Notes"
        dtExcelTable.Columns.Item(11).ColumnName = "Deleted"

        ' Clearing first drops any output already buffered, so the download holds only the
        ' rendered table.
        Response.Clear()
        Response.AddHeader("content-disposition", "attachment;filename=Tanks.xls")
        Response.Charset = ""
        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        Response.ContentType = "application/vnd.ms-excel"
        Dim stringWrite As New StringWriter()
        Dim htmlWrite As New HtmlTextWriter(stringWrite)
        ' DataGrid1 is never placed on the page; it only turns the table into HTML for the
        ' response.
        DataGrid1.DataSource = dtExcelTable
        DataGrid1.DataBind()
        DataGrid1.RenderControl(htmlWrite)
        Response.Write(stringWrite.ToString())
        ' Ending the response stops the normal page rendering, which would otherwise append the
        ' page markup to the file.
        Response.End()

    End Sub

    ''' <summary>
    ''' Reloads the popup's site list for the client just picked in ddClients; the selection starts
    ''' on the first site.
    ''' </summary>
    Private Sub ddClients_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddClients.SelectedIndexChanged

        ddSites.Items.Clear()
        Dim IntCounter As Integer
        Dim dtSites As New DataTable
        dtSites = SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Site_ID, Site_Name FROM Sites WHERE Deleted=0 AND Client_ID=" & CInt(ddClients.SelectedItem.Value) & " ")

        For IntCounter = 0 To dtSites.Rows.Count - 1
            Dim NewSiteItem As New ListItem
            NewSiteItem.Value = SQLServer.GetInteger(dtSites.Rows(IntCounter), "Site_ID")
            NewSiteItem.Text = SQLServer.GetString(dtSites.Rows(IntCounter), "Site_Name")
            ddSites.Items.Add(NewSiteItem)
        Next

        ' The postback closes the dialog, so it is shown again for the user to continue editing.
        mpeTank.Show()

    End Sub

End Class
