Imports Datalayer
Imports System.Configuration
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class Users
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Used only by the export handler, which binds it to the export table and renders it to a
    ''' string. It is never added to the page's control tree.
    ''' </summary>
    Private DataGrid1 As New System.Web.UI.WebControls.DataGrid

    ''' <summary>
    ''' Checks access first. On first load it then fills the client filter and binds the user grid,
    ''' and when the query string carries ID=0 it opens the add dialog already prepared. Postbacks
    ''' skip all of this filling, because the dropdowns and grid keep their state between requests.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Only users whose security level is above zero may stay. A level of 0, or a missing
            ' or non-numeric User_ID in the session (the conversion throws), ends in a redirect to
            ' the dashboard.
            If BriveZa.ModMain.GetUserSecurityLevel(CInt(Session("User_ID").ToString())) > 0 Then
            Else
                Response.Redirect("Dashboard.aspx")
            End If
        Catch ex As Exception
            Response.Redirect("Dashboard.aspx")
        End Try

        If Page.IsPostBack = False Then
            ddClient.Items.Clear()
            ' The "All Clients" entry carries value 0, which the listing queries read as "no
            ' client filter".
            Dim li As New ListItem()
            li.Value = 0
            li.Text = "All Clients"

            ' A session Client_ID of 0 means the signed-in user is not bound to one client. Both
            ' client dropdowns stay usable and the filter starts at all clients.
            If Session("Client_ID") = 0 Then
                li.Selected = True

                ddClient.Enabled = True

                ddClients.Enabled = True
            End If

            ddClient.Items.Add(li)

            Dim dtClients As New DataTable
            ' Only clients not marked deleted are listed, ordered by name. The same table also
            ' feeds the dialog's client list when ID=0 opens it below.
            dtClients = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Client_ID, Client_Name FROM Clients WHERE Deleted=0 ORDER BY Client_Name ASC")

            For i = 0 To dtClients.Rows.Count - 1
                Dim liAdd As New ListItem
                liAdd.Value = Datalayer.SQLServer.GetInteger(dtClients.Rows(i), "Client_ID")
                liAdd.Text = Datalayer.SQLServer.GetString(dtClients.Rows(i), "Client_Name")

                ' For a client-bound session the matching client is preselected and both dropdowns
                ' are locked, so such a user can only list and assign users of their own client.
                ' Example: session Client_ID 7 selects the item whose value is 7.
                If Session("Client_ID") <> 0 Then
                    If Session("Client_ID") = liAdd.Value Then
                        liAdd.Selected = True

                        ddClient.Enabled = False

                        ddClients.Enabled = False
                    End If
                End If

                ddClient.Items.Add(liAdd)
            Next

            Dim dt As New DataTable
            ' Value 0 lists matching users across all clients; any other value adds a Client_ID
            ' condition. The same pair of queries recurs in the save, delete and search handlers.
            ' A change to the listing columns must be made in all of them and in the grid's cell
            ' indexes.
            If ddClient.SelectedItem.Value = 0 Then
                ' Each single quote in the search text becomes a backtick so it cannot close the
                ' quoted LIKE pattern. Each term is wrapped in % signs, so it matches anywhere in
                ' first name, username, last name or notes. An empty box matches each row with at
                ' least one of those columns non-null.
                dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT User_ID,Client_ID,User_SecurityLevel,UserName,User_FirstName,User_LastName,User_Mobile,User_Email,User_Notes FROM Users WHERE Deleted=0 AND (User_FirstName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Username like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_LastName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) ")
            Else
                dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT User_ID,Client_ID,User_SecurityLevel,UserName,User_FirstName,User_LastName,User_Mobile,User_Email,User_Notes FROM Users WHERE Deleted=0 AND (User_FirstName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Username like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_LastName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " ")
            End If

            GridViewUsers.DataSource = dt
            GridViewUsers.DataBind()

            ' A link carrying ID=0 opens the page straight into the add dialog. It does the same
            ' preparation as bttnUsersAdd_Click but reuses the client table already loaded above.
            If Request.QueryString("ID") = "0" Then
                ' Session("User") holds the ID of the user being edited, and 0 marks a new user.
                ' The save handler tells the two cases apart by the action button's caption, not
                ' by this value.
                Session("User") = 0

                txtUsername.Text = ""
                txtPassword.Text = ""

                txtUser_Firstname.Text = ""
                txtUser_Lastname.Text = ""

                txtUser_Email.Text = ""
                txtUser_Mobile.Text = ""

                lblUser_CreatedDate.Text = ""
                lblUser_CreatedBy.Text = ""

                txtUser_Notes.Text = ""

                ddSecurityLevels.Items.Clear()

                ' Security level values are 0 Site Manager, 1 Client Manager and 2 Administrator.
                ' The page load check admits only levels above 0.
                Dim liSiteManager As New ListItem
                liSiteManager.Value = 0
                liSiteManager.Text = "Site Manager"

                ddSecurityLevels.Items.Add(liSiteManager)

                Dim liClientManager As New ListItem
                liClientManager.Value = 1
                liClientManager.Text = "Client Manager"

                ddSecurityLevels.Items.Add(liClientManager)

                Dim liAdministrator As New ListItem
                liAdministrator.Value = 2
                liAdministrator.Text = "Administrator"

                ' A client-bound session cannot grant the Administrator level, so the item is
                ' shown but disabled.
                If Session("Client_ID") > 0 Then
                    liAdministrator.Enabled = False
                End If

                ddSecurityLevels.Items.Add(liAdministrator)

                ' ddClients is the client assigned to the user in the dialog, separate from the
                ' ddClient list filter.
                ddClients.Items.Clear()

                Dim liClient As New ListItem
                liClient.Value = 0
                If Session("Client_ID") <> 0 Then
                    If Session("Client_ID") = 0 Then
                        liClient.Selected = True

                    End If
                End If

                liClient.Text = "All Clients"

                ddClients.Items.Add(liClient)
                For i = 0 To dtClients.Rows.Count - 1
                    Dim liAdd As New ListItem
                    liAdd.Value = Datalayer.SQLServer.GetInteger(dtClients.Rows(i), "Client_ID")
                    liAdd.Text = Datalayer.SQLServer.GetString(dtClients.Rows(i), "Client_Name")

                    If Session("Client_ID") <> 0 Then
                        If Session("Client_ID") = liAdd.Value Then
                            liAdd.Selected = True

                        End If
                    End If

                    ddClients.Items.Add(liAdd)
                Next

                lblHeader.Text = "Add"
                bttnCompanyUserAction.Text = "Create"

                bttnCompanyUserDelete.Visible = False

                mpeUser.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wired from the grid's link buttons, whose CommandArgument carries the user ID. It loads that
    ''' user, fills the dialog with the stored values, preselects the stored level and client, and
    ''' switches the dialog into edit mode. If no row matches the ID, nothing changes and the dialog
    ''' stays closed.
    ''' </summary>
    Protected Sub ViewCompanyUserDetails(sender As Object, e As System.EventArgs)
        ' The cast fails if the sender is not a LinkButton, and the CInt below fails on a
        ' non-numeric argument.
        Dim userId As String = DirectCast(sender, LinkButton).CommandArgument.ToString()

        Dim dt As New DataTable
        dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT * FROM Users WHERE User_ID=" & CInt(userId) & "")

        If dt.Rows.Count > 0 Then
            ' Remembered across postbacks so the update and delete handlers know which row to
            ' change.
            Session("User") = CInt(userId)

            ddSecurityLevels.Items.Clear()

            Dim liSiteManager As New ListItem
            liSiteManager.Value = 0
            liSiteManager.Text = "Site Manager"

            If Datalayer.SQLServer.GetInteger(dt.Rows(0), "User_SecurityLevel") = 0 Then
                liSiteManager.Selected = True
            End If

            ddSecurityLevels.Items.Add(liSiteManager)

            Dim liClientManager As New ListItem
            liClientManager.Value = 1
            If Datalayer.SQLServer.GetInteger(dt.Rows(0), "User_SecurityLevel") = 1 Then
                liClientManager.Selected = True
            End If
            liClientManager.Text = "Client Manager"

            ddSecurityLevels.Items.Add(liClientManager)

            Dim liAdministrator As New ListItem
            If Datalayer.SQLServer.GetInteger(dt.Rows(0), "User_SecurityLevel") = 2 Then
                liAdministrator.Selected = True
            End If

            If Session("Client_ID") > 0 Then
                liAdministrator.Enabled = False
            End If
            liAdministrator.Value = 2
            liAdministrator.Text = "Administrator"

            ddSecurityLevels.Items.Add(liAdministrator)

            ddClients.Items.Clear()

            Dim liDefault As New ListItem
            liDefault.Value = 0
            liDefault.Text = "All Clients"
            ' A stored Client_ID of 0 selects "All Clients"; otherwise the loop below selects the
            ' client whose value matches.
            If Datalayer.SQLServer.GetInteger(dt.Rows(0), "Client_ID") = 0 Then
                liDefault.Selected = True
            End If
            ddClients.Items.Add(liDefault)

            Dim dtClients As New DataTable
            dtClients = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Client_ID, Client_Name FROM Clients WHERE Deleted=0 ORDER BY Client_Name ASC")

            For i = 0 To dtClients.Rows.Count - 1
                Dim liAdd As New ListItem
                liAdd.Value = Datalayer.SQLServer.GetInteger(dtClients.Rows(i), "Client_ID")
                liAdd.Text = Datalayer.SQLServer.GetString(dtClients.Rows(i), "Client_Name")

                If Datalayer.SQLServer.GetInteger(dt.Rows(0), "Client_ID") = liAdd.Value Then
                    liAdd.Selected = True
                End If

                ddClients.Items.Add(liAdd)
            Next

            txtUsername.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "Username")
            ' The password box is always left blank. On update, a blank password keeps the stored
            ' one.
            txtPassword.Text = ""

            txtUser_Firstname.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "User_Firstname")
            txtUser_Lastname.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "User_Lastname")

            txtUser_Mobile.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "User_Mobile")
            txtUser_Email.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "User_Email")

            lblUser_CreatedDate.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "User_CreatedDate")
            lblUser_CreatedBy.Text = BriveZa.ModMain.GetUserDisplayName(Datalayer.SQLServer.GetInteger(dt.Rows(0), "User_CreatedBy"))

            txtUser_Notes.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "User_Notes")

            ' The save handler checks for the "Update" caption to choose UPDATE over INSERT, so
            ' the caption text and that check must stay in step.
            lblHeader.Text = "Edit"
            bttnCompanyUserAction.Text = "Update"

            bttnCompanyUserDelete.Visible = True

            mpeUser.Show()
        End If
    End Sub

    ''' <summary>
    ''' Resets the dialog to an empty new-user form. It clears every field, sets Session("User") to
    ''' 0, rebuilds both dropdowns and sets the "Create" caption, which makes the save handler
    ''' insert.
    ''' </summary>
    Protected Sub bttnUsersAdd_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bttnUsersAdd.Click
        Session("User") = 0

        txtUsername.Text = ""
        txtPassword.Text = ""

        txtUser_Firstname.Text = ""
        txtUser_Lastname.Text = ""

        txtUser_Email.Text = ""
        txtUser_Mobile.Text = ""

        lblUser_CreatedDate.Text = ""
        lblUser_CreatedBy.Text = ""

        txtUser_Notes.Text = ""

        ddSecurityLevels.Items.Clear()

        Dim liSiteManager As New ListItem
        liSiteManager.Value = 0
        liSiteManager.Text = "Site Manager"

        ddSecurityLevels.Items.Add(liSiteManager)

        Dim liClientManager As New ListItem
        liClientManager.Value = 1
        liClientManager.Text = "Client Manager"

        ddSecurityLevels.Items.Add(liClientManager)

        Dim liAdministrator As New ListItem
        liAdministrator.Value = 2
        liAdministrator.Text = "Administrator"

        If Session("Client_ID") > 0 Then
            liAdministrator.Enabled = False
        End If

        ddSecurityLevels.Items.Add(liAdministrator)

        ddClients.Items.Clear()

        Dim liDefault As New ListItem
        liDefault.Value = 0
        If Session("Client_ID") <> 0 Then
            If Session("Client_ID") = 0 Then
                liDefault.Selected = True

            End If
        End If
        liDefault.Text = "All Clients"

        ddClients.Items.Add(liDefault)

        Dim dtClients As New DataTable
        dtClients = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Client_ID, Client_Name FROM Clients WHERE Deleted=0 ORDER BY Client_Name ASC")

        For i = 0 To dtClients.Rows.Count - 1
            Dim liAdd As New ListItem
            liAdd.Value = Datalayer.SQLServer.GetInteger(dtClients.Rows(i), "Client_ID")
            liAdd.Text = Datalayer.SQLServer.GetString(dtClients.Rows(i), "Client_Name")

            ' For a client-bound session, the session's own client is preselected for the new
            ' user; otherwise the first item, "All Clients", is the default.
            If Session("Client_ID") <> 0 Then
                If Session("Client_ID") = liAdd.Value Then
                    liAdd.Selected = True
                End If
            End If

            ddClients.Items.Add(liAdd)
        Next

        lblHeader.Text = "Add"
        bttnCompanyUserAction.Text = "Create"

        bttnCompanyUserDelete.Visible = False

        mpeUser.Show()
    End Sub

    ''' <summary>
    ''' Saves the dialog. An empty username reopens the dialog with a message and writes nothing.
    ''' Otherwise the fields are quote-replaced like the search text, then either the row in
    ''' Session("User") is updated or a new row is inserted. The grid is then rebuilt with the
    ''' current filter and search text so the change shows.
    ''' </summary>
    Protected Sub bttnCompanyUserAction_Click(sender As Object, e As System.EventArgs) Handles bttnCompanyUserAction.Click
        Dim Username As String = Replace(txtUsername.Text, "'", "`")

        If Username = "" Then
            lblMessage.Text = "Please make sure you entered a valid Username!"

            ' Shown again because the postback from the button closes the dialog.
            mpeUser.Show()
        Else
            Dim Password As String = Replace(txtPassword.Text, "'", "`")

            Dim User_Firstname As String = Replace(txtUser_Firstname.Text, "'", "`")
            Dim User_Lastname As String = Replace(txtUser_Lastname.Text, "'", "`")

            Dim User_Mobile As String = Replace(txtUser_Mobile.Text, "'", "`")
            Dim User_Email As String = Replace(txtUser_Email.Text, "'", "`")

            Dim User_Notes As String = Replace(txtUser_Notes.Text, "'", "`")

            If bttnCompanyUserAction.Text = "Update" Then
                Dim dt As New DataTable
                ' A blank password omits the Password column from the UPDATE, keeping the stored
                ' value; any text replaces it.
                If Password <> "" Then
                    dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "UPDATE Users SET Username='" & Username & "',Password='" & Password & "',Client_ID=" & CInt(ddClients.SelectedItem.Value) & ",User_SecurityLevel=" & CInt(ddSecurityLevels.SelectedItem.Value) & ",User_Firstname='" & User_Firstname & "',User_Lastname='" & User_Lastname & "',User_Mobile='" & User_Mobile & "',User_Email='" & User_Email & "',User_Notes='" & User_Notes & "' WHERE User_ID=" & Session("User") & "")
                Else
                    dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "UPDATE Users SET Username='" & Username & "',Client_ID=" & CInt(ddClients.SelectedItem.Value) & ",User_SecurityLevel=" & CInt(ddSecurityLevels.SelectedItem.Value) & ",User_Firstname='" & User_Firstname & "',User_Lastname='" & User_Lastname & "',User_Mobile='" & User_Mobile & "',User_Email='" & User_Email & "',User_Notes='" & User_Notes & "' WHERE User_ID=" & Session("User") & "")
                End If
            Else
                Dim dt As New DataTable
                ' The creation date is written as text formatted by the DateTimeFormat app
                ' setting, and the creator is the signed-in Session("User_ID"). Deleted starts at
                ' 0 so the row appears in listings.
                dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "INSERT INTO Users(Username,Password,User_SecurityLevel,Client_ID,User_Firstname,User_Lastname,User_Mobile,User_Email,User_CreatedDate,User_CreatedBy,User_Notes,Deleted) VALUES('" & Username & "','" & Password & "'," & CInt(ddSecurityLevels.SelectedItem.Value) & "," & CInt(ddClients.SelectedItem.Value) & ",'" & User_Firstname & "','" & User_Lastname & "','" & User_Mobile & "','" & User_Email & "','" & Date.Now.ToString(ConfigurationManager.AppSettings("DateTimeFormat")) & "'," & Session("User_ID") & ",'" & User_Notes & "',0) ")
            End If

            Dim dtUsers As New DataTable
            If ddClient.SelectedItem.Value = 0 Then
                dtUsers = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT User_ID,Client_ID,User_SecurityLevel,UserName,User_FirstName,User_LastName,User_Mobile,User_Email,User_Notes FROM Users WHERE Deleted=0 AND (User_FirstName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Username like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_LastName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) ")
            Else
                dtUsers = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT User_ID,Client_ID,User_SecurityLevel,UserName,User_FirstName,User_LastName,User_Mobile,User_Email,User_Notes FROM Users WHERE Deleted=0 AND (User_FirstName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Username like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_LastName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " ")
            End If

            GridViewUsers.DataSource = dtUsers
            GridViewUsers.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Turns each bound row into display form: it renames header captions, converts client and
    ''' security level IDs to names, shortens long notes and hides the ID column. Cells 1 to 9 are
    ''' read in the order the listing SELECT returns its columns, so reordering that column list
    ''' breaks these indexes.
    ''' </summary>
    Protected Sub GridViewUsers_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles GridViewUsers.RowDataBound
        If e.Row.RowType = DataControlRowType.Header Then
            e.Row.Cells(1).Text = "Internal Reference"
            e.Row.Cells(2).Text = "Client"
            e.Row.Cells(3).Text = "Type"

            e.Row.Cells(4).Text = "Username"
            e.Row.Cells(5).Text = "Firstname"
            e.Row.Cells(6).Text = "Lastname"

            e.Row.Cells(7).Text = "Mobile"
            e.Row.Cells(8).Text = "Email"

            e.Row.Cells(9).Text = "Notes"
        End If

        ' Data rows have a RowIndex of 0 or more. Header and footer rows report -1 and skip the ID
        ' lookups, whose CInt would fail on header captions such as "Client".
        If e.Row.RowIndex > -1 Then
            Dim userId As Integer = CInt(e.Row.Cells(1).Text)
            e.Row.Cells(2).Text = BriveZa.ModMain.GetClientName(CInt(e.Row.Cells(2).Text))
            e.Row.Cells(3).Text = BriveZa.ModMain.GetSecurityLevel(CInt(e.Row.Cells(3).Text))

            ' Notes over 30 characters are cut to 27 plus "...", so the cell shows 30 characters
            ' and the full text goes in the tooltip. Example: a 45-character note shows its first
            ' 27 characters and "...".
            If e.Row.Cells(9).Text.Length > 30 Then
                e.Row.Cells(9).ToolTip = e.Row.Cells(9).Text
                e.Row.Cells(9).Text = e.Row.Cells(9).Text.Substring(0, 27) & "..."
            End If
        End If

        ' Hidden on every row, header included, so the whole column disappears while its value
        ' stays available in the cell.
        e.Row.Cells(1).Visible = False

        ' Columns 2 to 8 are left-aligned in every row; the notes column keeps its default
        ' alignment.
        e.Row.Cells(2).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(3).HorizontalAlign = HorizontalAlign.Left

        e.Row.Cells(4).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(5).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(6).HorizontalAlign = HorizontalAlign.Left

        e.Row.Cells(7).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(8).HorizontalAlign = HorizontalAlign.Left
    End Sub

    ''' <summary>
    ''' Marks the user held in Session("User") as deleted instead of removing the row. The listing
    ''' queries filter Deleted=0, so the user drops out of the rebuilt grid but still appears in the
    ''' export.
    ''' </summary>
    Protected Sub bttnCompanyUserDelete_Click(sender As Object, e As System.EventArgs) Handles bttnCompanyUserDelete.Click
        Dim dt As New DataTable
        dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "UPDATE Users SET Deleted=1 WHERE User_ID=" & Session("User") & "")

        Dim dtUsers As New DataTable
        If ddClient.SelectedItem.Value = 0 Then
            dtUsers = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT User_ID,Client_ID,User_SecurityLevel,UserName,User_FirstName,User_LastName,User_Mobile,User_Email,User_Notes FROM Users WHERE Deleted=0 AND (User_FirstName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Username like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_LastName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) ")
        Else
            dtUsers = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT User_ID,Client_ID,User_SecurityLevel,UserName,User_FirstName,User_LastName,User_Mobile,User_Email,User_Notes FROM Users WHERE Deleted=0 AND (User_FirstName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Username like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_LastName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " ")
        End If

        GridViewUsers.DataSource = dtUsers
        GridViewUsers.DataBind()
    End Sub

    ''' <summary>
    ''' Reruns the listing with the current client filter and search text.
    ''' </summary>
    Protected Sub bttnUsersSearch_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bttnUsersSearch.Click
        Dim dt As New DataTable
        If ddClient.SelectedItem.Value = 0 Then
            dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT User_ID,Client_ID,User_SecurityLevel,UserName,User_FirstName,User_LastName,User_Mobile,User_Email,User_Notes FROM Users WHERE Deleted=0 AND (User_FirstName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Username like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_LastName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) ")
        Else
            dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT User_ID,Client_ID,User_SecurityLevel,UserName,User_FirstName,User_LastName,User_Mobile,User_Email,User_Notes FROM Users WHERE Deleted=0 AND (User_FirstName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Username like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_LastName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " ")
        End If

        GridViewUsers.DataSource = dt
        GridViewUsers.DataBind()
    End Sub

    ''' <summary>
    ''' Builds a spreadsheet download of all users matching the search and client filter, deleted
    ''' ones included. IDs are turned into names and the password column is masked.
    ''' </summary>
    Protected Sub bttnUsersExport_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bttnUsersExport.Click
        Dim Schema As New DataTable
        ' Querying User_ID=0 yields the Users columns, used as an empty template table for the
        ' export.
        Schema = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT * FROM Users WHERE User_ID=0 ")

        ' These columns are switched to strings so they can hold names instead of IDs. DataTable
        ' allows changing a column's DataType only while it holds no data, so this must happen
        ' before the rows are imported.
        Schema.Columns("User_SecurityLevel").DataType = Type.GetType("System.String")
        Schema.Columns("Client_ID").DataType = Type.GetType("System.String")
        Schema.Columns("User_CreatedBy").DataType = Type.GetType("System.String")
        Schema.Columns("Deleted").DataType = Type.GetType("System.String")

        Dim dt As New DataTable
        If ddClient.SelectedItem.Value = 0 Then
            dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT * FROM Users WHERE (User_FirstName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Username like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_LastName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) ")
        Else
            dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT * FROM Users WHERE (User_FirstName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Username like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_LastName like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR User_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " ")
        End If

        For Each dr As DataRow In dt.Rows
            ' ImportRow copies each row into the template, converting the values into the
            ' string-typed columns.
            Schema.ImportRow(dr)
        Next

        For Each dr As DataRow In Schema.Rows
            dr("Password") = "Password Protected"
            ' Each ID is converted back to an integer before lookup; for example, a stored level 1
            ' becomes "Client Manager".
            dr("User_SecurityLevel") = BriveZa.ModMain.GetSecurityLevel(CInt(dr("User_SecurityLevel")))
            dr("Client_ID") = BriveZa.ModMain.GetClientName(CInt(dr("Client_ID")))
            dr("User_CreatedBy") = BriveZa.ModMain.GetUserDisplayName(CInt(dr("User_CreatedBy")))
            dr("Deleted") = BriveZa.ModMain.GetYesNo(CInt(dr("Deleted")))
        Next

        ' Renaming by position relies on the Users table's column order. Columns 1 and 2 keep
        ' their database names.
        Schema.Columns(0).ColumnName = "System Reference"

        Schema.Columns(3).ColumnName = "User Type"
        Schema.Columns(4).ColumnName = "Client"

        Schema.Columns(5).ColumnName = "First Name"
        Schema.Columns(6).ColumnName = "Last Name"

        Schema.Columns(7).ColumnName = "Mobile"
        Schema.Columns(8).ColumnName = "Email"

        Schema.Columns(9).ColumnName = "Created Date"
        Schema.Columns(10).ColumnName = "Created By"

        Schema.Columns(11).ColumnName = "Notes"

        Schema.Columns(12).ColumnName = "Deleted"

        ' Clearing first drops anything already buffered, so the response holds only the table
        ' markup. The .xls name and Excel content type make the browser hand the HTML table to a
        ' spreadsheet program.
        Response.Clear()
        Response.AddHeader("content-disposition", "attachment;filename=Users.xls")
        Response.Charset = ""
        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        Response.ContentType = "application/vnd.ms-excel"

        Dim stringWrite As System.IO.StringWriter = New System.IO.StringWriter()
        Dim htmlWrite As System.Web.UI.HtmlTextWriter = New HtmlTextWriter(stringWrite)


        DataGrid1.DataSource = Schema
        DataGrid1.DataBind()
        DataGrid1.RenderControl(htmlWrite)

        Response.Write(stringWrite.ToString())
        ' Ends the response here so the page's own markup is not appended to the download.
        Response.End()
    End Sub

End Class
