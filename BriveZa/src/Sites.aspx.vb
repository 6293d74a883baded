Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Security.Cryptography
Imports System.IO
Imports Datalayer.SQLServer
Imports BriveZa.BriveZa

''' <summary>
''' Code-behind for the sites list page. It gates access by security level, filters and searches the
''' Sites grid by client, runs one popup (mpeSite) for both adding and editing a site, soft-deletes
''' sites and exports the search results as an Excel download. Session("Client_ID") = 0 means the
''' user may work across all clients. Any other value pins both client dropdowns to that client.
''' </summary>
Public Class Sites
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Never added to the page's control tree. It exists only so bttnSitesExport_Click can render
    ''' the report table to HTML for the download.
    ''' </summary>
    Private DataGrid1 As New DataGrid
    ''' <summary>
    ''' Runs on every request, so the security check guards every postback handler too. On the first
    ''' load only, it builds the client filter, binds the grid and, when the query string carries
    ''' ID=0, opens the popup in Add mode.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' A level of 0 or below sends the user to Dashboard.aspx. If Session("User_ID") is
        ' missing, ToString throws, the Catch runs, and the user is redirected the same way.
        Try
            If GetUserSecurityLevel(Session("User_ID").ToString) > 0 Then
            Else
                Response.Redirect("Dashboard.aspx")
            End If
        Catch ex As Exception
            Response.Redirect("Dashboard.aspx")
        End Try

        If Not Page.IsPostBack Then

            '' Fill out the Company dropdown lists

            ddClient.Items.Clear()

            ' Value 0 stands for "All Clients". The grid queries and the export test for it with
            ' CDbl(...) = 0 to drop the Client_ID filter.
            Dim LIAllClient As New ListItem
            LIAllClient.Value = Convert.ToString(0)
            LIAllClient.Text = ("All Clients")
            If Session("Client_ID") = 0 Then
                LIAllClient.Selected = True
                ddClient.Enabled = True
                ddClients.Enabled = True
            End If
            ddClient.Items.Add(LIAllClient)

            Dim ClientsTable As New DataTable
            ClientsTable = ExecuteDataTable(GetDBSettings(), "SELECT Client_ID, Client_Name FROM Clients WHERE Deleted=0 ORDER BY Client_Name ASC")

            For ClientCount As Integer = 0 To ClientsTable.Rows.Count - 1
                Dim myListItem As New ListItem
                myListItem.Value = GetInteger(ClientsTable.Rows(ClientCount), "Client_ID")
                myListItem.Text = GetString(ClientsTable.Rows(ClientCount), "Client_Name")
                ' A user tied to one client gets that client preselected and both dropdowns
                ' locked. If the session's Client_ID matches no undeleted client, nothing is
                ' selected and the Enabled flags keep their markup defaults.
                If Not (Session("Client_ID") = 0) Then
                    If Session("Client_ID") = myListItem.Value Then
                        myListItem.Selected = True
                        ddClient.Enabled = False
                        ddClients.Enabled = False 'disable Clientdropdown (if statement also required for add/edit function)
                    End If
                End If
                ddClient.Items.Add(myListItem)
            Next

            Dim ResultTable As New DataTable
            ' The same search query is repeated in the save, delete and search handlers, so a
            ' change to the grid's columns must be made in all four places. Apostrophes become
            ' backticks so the search text can sit inside the quoted LIKE patterns. An empty
            ' search box gives '%%', which matches every undeleted site.
            If CDbl(ddClient.SelectedItem.Value) = 0 Then
                'Code for no filter (All Clients dropdown selected)
                ResultTable = ExecuteDataTable(GetDBSettings(), "SELECT Site_ID,Site_Reference,Site_Name,Client_ID,User_ID,Site_Notes FROM Sites WHERE Deleted=0 AND (Site_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Site_Notes like '%" & _
                                               Replace(txtSearch.Text, "'", "`") & "%' OR Site_Reference like '%" & _
                                               Replace(txtSearch.Text, "'", "`") & "%' ) ")
            Else
                ResultTable = ExecuteDataTable(GetDBSettings(), "SELECT Site_ID,Site_Reference,Site_Name,Client_ID,User_ID,Site_Notes FROM Sites WHERE Deleted=0 AND (Site_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Site_Notes like '%" & _
                                               Replace(txtSearch.Text, "'", "`") & "%' OR Site_Reference like '%" & _
                                               Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " ")
            End If

            GridViewSites.DataSource = ResultTable
            GridViewSites.DataBind()

            ' Lets another page link here with ?ID=0 to land directly in the Add popup. The form
            ' reset below matches bttnSitesAdd_Click, apart from reusing ClientsTable.
            If Request.QueryString("ID") = "0" Then

                ' Session("Site") = 0 marks a new site; bttnCompanySiteAction_Click then takes the
                ' Create branch because of the button text set below.
                Session("Site") = 0
                txtSite_Reference.Text = ""
                txtSite_Name.Text = ""
                lblSite_CreatedDate.Text = ""
                lblSite_CreatedBy.Text = ""
                lblSite_ModifiedDate.Text = ""
                lblSite_ModifiedBy.Text = ""
                txtSite_Notes.Text = ""

                ddClients.Items.Clear()


                '' Fill out the Company dropdown lists

                For ClientCount As Integer = 0 To ClientsTable.Rows.Count - 1
                    Dim myListItem As New ListItem
                    myListItem.Value = GetInteger(ClientsTable.Rows(ClientCount), "Client_ID")
                    myListItem.Text = GetString(ClientsTable.Rows(ClientCount), "Client_Name")
                    If Not (Session("Client_ID") = 0) Then
                        If Session("Client_ID") = myListItem.Value Then
                            myListItem.Selected = True
                        End If
                    End If
                    ddClients.Items.Add(myListItem)


                    ' Fill out the Site Manager dropdown list with the users of the first Client
                    If ClientCount = 0 Then

                        ddSiteManager.Items.Clear()

                        Dim SiteManagerTable As New DataTable
                        If Not (Session("Client_ID") = 0) Then
                            SiteManagerTable = ExecuteDataTable(GetDBSettings(), "SELECT User_ID, User_FirstName, User_LastName FROM Users WHERE Deleted=0 AND Client_ID=" & CInt(Session("Client_ID")) & " ")
                        Else
                            SiteManagerTable = ExecuteDataTable(GetDBSettings(), "SELECT User_ID, User_FirstName, User_LastName FROM Users WHERE Deleted=0 AND Client_ID=" & CInt(myListItem.Value) & " ")
                        End If

                        For UserCount1 As Integer = 0 To SiteManagerTable.Rows.Count - 1
                            Dim ddlistitem1 As New ListItem
                            ddlistitem1.Value = GetInteger(SiteManagerTable.Rows(UserCount1), "User_ID")
                            ddlistitem1.Text = GetString(SiteManagerTable.Rows(UserCount1), "User_FirstName") & " " & GetString(SiteManagerTable.Rows(UserCount1), "User_LastName")
                            ddSiteManager.Items.Add(ddlistitem1)
                        Next

                    End If

                Next

                lblHeader.Text = "Add"
                bttnCompanySiteAction.Text = "Create"
                bttnCompanySiteDelete.Visible = False
                mpeSite.Show()

            End If

        End If

    End Sub
    ''' <summary>
    ''' Wired from the grid's link buttons, whose CommandArgument holds the Site_ID. It loads the
    ''' site without a Deleted filter, stores its id in Session("Site") for the later Update or
    ''' Delete, and opens the popup in Edit mode. If no row is found, nothing changes and the popup
    ''' stays closed.
    ''' </summary>
    Protected Sub ViewCompanySiteDetails(sender As Object, e As EventArgs)
        Dim ViewCompanySiteLinkButton As LinkButton = DirectCast(sender, LinkButton)
        Dim siteid As String = ViewCompanySiteLinkButton.CommandArgument
        Dim SiteDataTable As New DataTable

        SiteDataTable = ExecuteDataTable(GetDBSettings(), "SELECT * FROM Sites WHERE Site_ID=" & CInt(siteid) & "")

        If SiteDataTable.Rows.Count > 0 Then

            Session("Site") = CInt(siteid)

            ddClients.Items.Clear()

            Dim ClientsTable As New DataTable
            ClientsTable = ExecuteDataTable(GetDBSettings(), "SELECT Client_ID, Client_Name FROM Clients WHERE Deleted=0 ORDER BY Client_Name ASC")

            For ClientCount As Integer = 0 To ClientsTable.Rows.Count - 1
                Dim myListItem As New ListItem
                myListItem.Value = GetInteger(ClientsTable.Rows(ClientCount), "Client_ID")
                myListItem.Text = GetString(ClientsTable.Rows(ClientCount), "Client_Name")


                ' Fill out the Company dropdown lists and must select the Client according to the Site_ID that has been selected
                If (GetInteger(SiteDataTable.Rows(0), "Client_ID") = myListItem.Value) Then

                    myListItem.Selected = True



                    ddSiteManager.Items.Clear()

                    Dim SiteManagerTable As New DataTable
                    If Not (Session("Client_ID") = 0) Then
                        SiteManagerTable = ExecuteDataTable(GetDBSettings(), "SELECT User_ID, User_FirstName, User_LastName FROM Users WHERE Deleted=0 AND Client_ID=" & CInt(Session("Client_ID")) & " ")
                    Else
                        SiteManagerTable = ExecuteDataTable(GetDBSettings(), "SELECT User_ID, User_FirstName, User_LastName FROM Users WHERE Deleted=0 AND Client_ID=" & CInt(myListItem.Value) & " ")
                    End If

                    For UserCount As Integer = 0 To SiteManagerTable.Rows.Count - 1
                        Dim ddlistitem As New ListItem
                        ddlistitem.Value = GetInteger(SiteManagerTable.Rows(UserCount), "User_ID")
                        ddlistitem.Text = GetString(SiteManagerTable.Rows(UserCount), "User_FirstName") & " " & GetString(SiteManagerTable.Rows(UserCount), "User_LastName")
                        ' Preselects the site's stored manager. If that user is deleted or belongs
                        ' to another client, no item matches, and the dropdown falls back to its
                        ' first entry.
                        ddlistitem.Selected = (GetInteger(SiteDataTable.Rows(0), "User_ID") = ddlistitem.Value)
                        ddSiteManager.Items.Add(ddlistitem)
                    Next

                End If
                ddClients.Items.Add(myListItem)
            Next

            txtSite_Reference.Text = GetString(SiteDataTable.Rows(0), "Site_Reference")
            txtSite_Name.Text = GetString(SiteDataTable.Rows(0), "Site_Name")
            txtSite_Notes.Text = GetString(SiteDataTable.Rows(0), "Site_Notes")
            lblSite_CreatedDate.Text = GetString(SiteDataTable.Rows(0), "Site_CreatedDate")
            ' The audit fields hold user ids, which are turned into names for display. The date
            ' fields are shown as stored.
            lblSite_CreatedBy.Text = GetUserDisplayName(GetInteger(SiteDataTable.Rows(0), "Site_CreatedBy"))
            lblSite_ModifiedDate.Text = GetString(SiteDataTable.Rows(0), "Site_ModifiedDate")
            lblSite_ModifiedBy.Text = GetUserDisplayName(GetInteger(SiteDataTable.Rows(0), "Site_ModifiedBy"))

            lblHeader.Text = "Edit"
            bttnCompanySiteAction.Text = "Update"
            bttnCompanySiteDelete.Visible = True
            mpeSite.Show()

        End If

    End Sub

    ''' <summary>
    ''' Resets the popup to a blank Add form. Session("Site") = 0 and the "Create" caption together
    ''' steer bttnCompanySiteAction_Click to the INSERT branch.
    ''' </summary>
    Protected Sub bttnSitesAdd_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bttnSitesAdd.Click

        Session("Site") = 0
        txtSite_Reference.Text = ""
        txtSite_Name.Text = ""
        lblSite_CreatedDate.Text = ""
        lblSite_CreatedBy.Text = ""
        lblSite_ModifiedDate.Text = ""
        lblSite_ModifiedBy.Text = ""
        txtSite_Notes.Text = ""

        ddClients.Items.Clear()

        Dim ClientsTable As New DataTable
        ClientsTable = ExecuteDataTable(GetDBSettings(), "SELECT Client_ID, Client_Name FROM Clients WHERE Deleted=0 ORDER BY Client_Name ASC")

        For ClientCount As Integer = 0 To ClientsTable.Rows.Count - 1
            Dim myListItem As New ListItem
            myListItem.Value = GetInteger(ClientsTable.Rows(ClientCount), "Client_ID")
            myListItem.Text = GetString(ClientsTable.Rows(ClientCount), "Client_Name")
            If Not (Session("Client_ID") = 0) Then
                If Session("Client_ID") = myListItem.Value Then
                    myListItem.Selected = True
                End If
            End If
            ddClients.Items.Add(myListItem)

            ' Fill out the Site Manager dropdown list with the users of the first Client
            If ClientCount = 0 Then

                ddSiteManager.Items.Clear()

                Dim SiteManagerTable As New DataTable
                If Not (Session("Client_ID") = 0) Then
                    SiteManagerTable = ExecuteDataTable(GetDBSettings(), "SELECT User_ID, User_FirstName, User_LastName FROM Users WHERE Deleted=0 AND Client_ID=" & CInt(Session("Client_ID")) & " ")
                Else
                    SiteManagerTable = ExecuteDataTable(GetDBSettings(), "SELECT User_ID, User_FirstName, User_LastName FROM Users WHERE Deleted=0 AND Client_ID=" & CInt(myListItem.Value) & " ")
                End If

                For UserCount As Integer = 0 To SiteManagerTable.Rows.Count - 1
                    Dim ddlistitem As New ListItem
                    ddlistitem.Value = GetInteger(SiteManagerTable.Rows(UserCount), "User_ID")
                    ddlistitem.Text = GetString(SiteManagerTable.Rows(UserCount), "User_FirstName") & " " & GetString(SiteManagerTable.Rows(UserCount), "User_LastName")
                    ddSiteManager.Items.Add(ddlistitem)
                Next

            End If

        Next

        lblHeader.Text = "Add"
        bttnCompanySiteAction.Text = "Create"
        bttnCompanySiteDelete.Visible = False
        mpeSite.Show()

    End Sub
    ''' <summary>
    ''' Saves the popup. The mode is chosen by the button caption: "Update" (set by
    ''' ViewCompanySiteDetails) runs an UPDATE on Session("Site"), and any other caption runs an
    ''' INSERT. Afterwards the grid is rebound with the current filter. The popup is not reshown, so
    ''' it closes after a successful save.
    ''' </summary>
    Protected Sub bttnCompanySiteAction_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bttnCompanySiteAction.Click

        Dim sitename As String = Replace(txtSite_Name.Text, "'", "`")

        ' The check runs after the quote replacement, so only a truly empty name is refused; a
        ' name of spaces passes. mpeSite.Show keeps the popup open so the message and the entered
        ' values stay visible.
        If sitename = "" Then
            lblMessage.Text = "Please make sure you entered a valid Site name!"
            mpeSite.Show()

        Else


            Dim siteref As String = Replace(txtSite_Reference.Text, "'", "`")
            Dim sitenotes As String = Replace(txtSite_Notes.Text, "'", "`")
            Dim siteUserID As Integer = 0

            ' With no manager items, SelectedItem is Nothing and the exception is swallowed, so
            ' the site is saved with User_ID = 0.
            Try
                siteUserID = CInt(ddSiteManager.SelectedItem.Value)
            Catch ex As Exception

            End Try

            If bttnCompanySiteAction.Text = "Update" Then

                Dim dt As New DataTable
                ' Modified date and user are stamped on every update. The date is formatted with
                ' the DateTimeFormat app setting and stored as quoted text.
                dt = ExecuteDataTable(GetDBSettings(), "UPDATE Sites SET Site_Reference='" & siteref & "',Site_Name='" & sitename & "',Client_ID=" & CInt(ddClients.SelectedItem.Value) & ",User_ID=" & siteUserID & ",Site_ModifiedDate='" & System.DateTime.Now.ToString(ConfigurationManager.AppSettings("DateTimeFormat")) & "',Site_ModifiedBy=" & CInt(Session("User_ID")) & ",Site_Notes='" & sitenotes & "' WHERE Site_ID=" & CInt(Session("Site")) & "")

            Else

                Dim dt As New DataTable
                ' A new row gets identical created and modified stamps, and Deleted = 0 so it
                ' shows in the grid queries.
                dt = ExecuteDataTable(GetDBSettings(), "INSERT INTO Sites(Site_Reference,Site_Name,Client_ID,User_ID,Site_CreatedDate,Site_CreatedBy,Site_ModifiedDate,Site_ModifiedBy,Site_Notes,Deleted) " & _
                                             "VALUES('" & siteref & "','" & sitename & "'," & CInt(ddClients.SelectedItem.Value) & "," & siteUserID & ",'" & System.DateTime.Now.ToString(ConfigurationManager.AppSettings("DateTimeFormat")) & "'," & CInt(Session("User_ID")) & ",'" & System.DateTime.Now.ToString(ConfigurationManager.AppSettings("DateTimeFormat")) & "'," & CInt(Session("User_ID")) & ",'" & sitenotes & "',0) ")

            End If

            Dim ResultTable As New DataTable

            If CDbl(ddClient.SelectedItem.Value) = 0 Then
                'Code for no filter (All Clients dropdown selected)
                ResultTable = ExecuteDataTable(GetDBSettings(), "SELECT Site_ID,Site_Reference,Site_Name,Client_ID,User_ID,Site_Notes FROM Sites WHERE Deleted=0 AND (Site_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Site_Notes like '%" & _
                                               Replace(txtSearch.Text, "'", "`") & "%' OR Site_Reference like '%" & _
                                               Replace(txtSearch.Text, "'", "`") & "%' ) ")
            Else
                ResultTable = ExecuteDataTable(GetDBSettings(), "SELECT Site_ID,Site_Reference,Site_Name,Client_ID,User_ID,Site_Notes FROM Sites WHERE Deleted=0 AND (Site_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Site_Notes like '%" & _
                                               Replace(txtSearch.Text, "'", "`") & "%' OR Site_Reference like '%" & _
                                               Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " ")
            End If

            GridViewSites.DataSource = ResultTable
            GridViewSites.DataBind()


        End If

    End Sub


    '==============================================================================================================================
    '	GridViewSites_RowDataBound
    '	---------------------------
    '	Sets the column headers and displays the appropriate relevant data with the column
    '==============================================================================================================================
    Protected Sub GridViewSites_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles GridViewSites.RowDataBound

        ' Column positions follow the grid's bound fields. Cell 0 is left untouched, and cells 1
        ' to 6 map in order to Site_ID, Site_Reference, Site_Name, Client_ID, User_ID and
        ' Site_Notes from the search query.
        If e.Row.RowType = DataControlRowType.Header Then

            e.Row.Cells(1).Text = "Internal Reference"
            e.Row.Cells(2).Text = "Reference"
            e.Row.Cells(3).Text = "Name"
            e.Row.Cells(4).Text = "Client"
            e.Row.Cells(5).Text = "Site Manager"
            e.Row.Cells(6).Text = "Notes"

        End If

        ' Header and footer rows have RowIndex -1, so only data rows have their id cells
        ' converted. Converting the header would fail, because its cells hold captions, not
        ' numbers.
        If e.Row.RowIndex > -1 Then

            Dim SiteID = CInt(e.Row.Cells(1).Text)

            e.Row.Cells(4).Text = GetClientName(CInt(e.Row.Cells(4).Text))
            e.Row.Cells(5).Text = GetUserDisplayName(CInt(e.Row.Cells(5).Text))

            ' Notes over 30 characters are cut to 27 plus "...", so the cell stays 30 wide, and
            ' the full text goes to the tooltip. For example, a 45-character note shows its first
            ' 27 characters followed by "...".
            If e.Row.Cells(6).Text.Length > 30 Then
                e.Row.Cells(6).ToolTip = e.Row.Cells(6).Text
                e.Row.Cells(6).Text = e.Row.Cells(6).Text.Substring(0, 27) & "..."
            End If

        End If

        ' Applied to every row type, header included, so the Site_ID column stays aligned and
        ' hidden while its value is still read above.
        e.Row.Cells(1).Visible = False
        e.Row.Cells(2).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(3).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(4).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(5).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(6).HorizontalAlign = HorizontalAlign.Left

    End Sub


    ''' <summary>
    ''' Soft delete: the row stays in Sites with Deleted = 1. The grid queries then skip it, but the
    ''' export still lists it. It acts on Session("Site"), which ViewCompanySiteDetails sets; the
    ''' delete button is visible only in Edit mode.
    ''' </summary>
    Protected Sub bttnCompanySiteDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bttnCompanySiteDelete.Click

        Dim DeleteSiteTable As New DataTable
        DeleteSiteTable = ExecuteDataTable(GetDBSettings(), "UPDATE Sites SET Deleted=1 WHERE Site_ID=" & CInt(Session("Site")) & "")


        Dim ResultTable As New DataTable
        If CDbl(ddClient.SelectedItem.Value) = 0 Then
            'Code for no filter (All Clients dropdown selected)
            ResultTable = ExecuteDataTable(GetDBSettings(), "SELECT Site_ID,Site_Reference,Site_Name,Client_ID,User_ID,Site_Notes FROM Sites WHERE Deleted=0 AND (Site_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Site_Notes like '%" & _
                                           Replace(txtSearch.Text, "'", "`") & "%' OR Site_Reference like '%" & _
                                           Replace(txtSearch.Text, "'", "`") & "%' ) ")
        Else
            ResultTable = ExecuteDataTable(GetDBSettings(), "SELECT Site_ID,Site_Reference,Site_Name,Client_ID,User_ID,Site_Notes FROM Sites WHERE Deleted=0 AND (Site_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Site_Notes like '%" & _
                                           Replace(txtSearch.Text, "'", "`") & "%' OR Site_Reference like '%" & _
                                           Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " ")
        End If

        GridViewSites.DataSource = ResultTable
        GridViewSites.DataBind()
    End Sub
    ''' <summary>
    ''' Applies the client dropdown and the search text to the grid. It is the only handler besides
    ''' the first page load that rebinds the grid without changing data.
    ''' </summary>
    Protected Sub bttnSitesSearch_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bttnSitesSearch.Click

        Dim ResultTable As New DataTable

        If CDbl(ddClient.SelectedItem.Value) = 0 Then
            'Code for no filter (All Clients dropdown selected)
            ResultTable = ExecuteDataTable(GetDBSettings(), "SELECT Site_ID,Site_Reference,Site_Name,Client_ID,User_ID,Site_Notes FROM Sites WHERE Deleted=0 AND (Site_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Site_Notes like '%" & _
                                           Replace(txtSearch.Text, "'", "`") & "%' OR Site_Reference like '%" & _
                                           Replace(txtSearch.Text, "'", "`") & "%' ) ")
        Else
            ResultTable = ExecuteDataTable(GetDBSettings(), "SELECT Site_ID,Site_Reference,Site_Name,Client_ID,User_ID,Site_Notes FROM Sites WHERE Deleted=0 AND (Site_Name like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Site_Notes like '%" & _
                                           Replace(txtSearch.Text, "'", "`") & "%' OR Site_Reference like '%" & _
                                           Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " ")
        End If

        GridViewSites.DataSource = ResultTable
        GridViewSites.DataBind()

    End Sub


    ''' <summary>
    ''' Builds an Excel download of the sites matching the current filter, with ids replaced by
    ''' names and columns renamed for readers.
    ''' </summary>
    Protected Sub bttnSitesExport_Click(sender As Object, e As ImageClickEventArgs) Handles bttnSitesExport.Click

        Dim ReportDataTable As New DataTable
        ' Selecting Site_ID = 0 gives the Sites column schema with no rows. A DataTable column's
        ' DataType can only be changed while the table holds no data, so the id columns are
        ' retyped to String here, before any rows are imported.
        ReportDataTable = ExecuteDataTable(GetDBSettings(), "SELECT * FROM Sites WHERE Site_ID=0 ")
        ReportDataTable.Columns("Client_ID").DataType = Type.GetType("System.String")
        ReportDataTable.Columns("User_ID").DataType = Type.GetType("System.String")
        ReportDataTable.Columns("Site_CreatedBy").DataType = Type.GetType("System.String")
        ReportDataTable.Columns("Site_ModifiedBy").DataType = Type.GetType("System.String")
        ReportDataTable.Columns("Deleted").DataType = Type.GetType("System.String")

        Dim ResultTable As New DataTable

        ' Unlike the grid queries, this one has no Deleted filter, so soft-deleted sites are
        ' exported and the Deleted column shows which they are.
        If CDbl(ddClient.SelectedItem.Value) = 0 Then
            'Code for no filter (All Clients dropdown selected)
            ResultTable = ExecuteDataTable(GetDBSettings(), "SELECT * FROM Sites WHERE (Site_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Site_Name like '%" & _
                                           Replace(txtSearch.Text, "'", "`") & "%' OR Site_Notes like '%" & _
                                           Replace(txtSearch.Text, "'", "`") & "%' ) ")
        Else
            ResultTable = ExecuteDataTable(GetDBSettings(), "SELECT * FROM Sites WHERE (Site_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Site_Name like '%" & _
                                           Replace(txtSearch.Text, "'", "`") & "%' OR Site_Notes like '%" & _
                                           Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " ")
        End If

        ' ImportRow copies each row into the string-typed schema, so the id columns can then be
        ' overwritten with names.
        For Each row As DataRow In ResultTable.Rows
            ReportDataTable.ImportRow(row)
        Next

        For Each row As DataRow In ReportDataTable.Rows

            row("Client_ID") = GetClientName(CInt(row("Client_ID")))
            row("User_ID") = GetUserDisplayName(CInt(row("User_ID")))
            row("Site_CreatedBy") = GetUserDisplayName(CInt(row("Site_CreatedBy")))
            row("Site_ModifiedBy") = GetUserDisplayName(CInt(row("Site_ModifiedBy")))
            row("Deleted") = GetYesNo(CInt(row("Deleted")))
        Next


        ' Renames by position, so this assumes Sites has exactly these 11 columns in this order. A
        ' column added or reordered in the table would shift every caption.
        ReportDataTable.Columns(0).ColumnName = "System Reference"
        ReportDataTable.Columns(1).ColumnName = "Reference"
        ReportDataTable.Columns(2).ColumnName = "Name"
        ReportDataTable.Columns(3).ColumnName = "Client"
        ReportDataTable.Columns(4).ColumnName = "Manager"
        ReportDataTable.Columns(5).ColumnName = "Created Date"
        ReportDataTable.Columns(6).ColumnName = "Created By"
        ReportDataTable.Columns(7).ColumnName = "Modified Date"
        ReportDataTable.Columns(8).ColumnName = "Modified By"
        ReportDataTable.Columns(9).ColumnName = "Notes"
        ReportDataTable.Columns(10).ColumnName = "Deleted"

        ' The grid is sent as an HTML table under an Excel content type and file name.
        ' Response.End stops the request, so the page's own markup is not appended to the file.
        Response.Clear()
        Response.AddHeader("content-disposition", "attachment;filename=Sites.xls")
        Response.Charset = ""
        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        Response.ContentType = "application/vnd.ms-excel"
        Dim stringWrite As New System.IO.StringWriter()
        Dim htmlWrite As New HtmlTextWriter(stringWrite)
        DataGrid1.DataSource = ReportDataTable
        DataGrid1.DataBind()
        DataGrid1.RenderControl(htmlWrite)
        Response.Write(stringWrite.ToString())
        Response.End()

    End Sub

    ' Filters the site manager dropdown list in Add screen based on the selected Client in the Client dropdown list
    Private Sub ddClients_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddClients.SelectedIndexChanged

        ddSiteManager.Items.Clear()

        Dim SiteManagerTable As New DataTable
        If Not (Session("Client_ID") = 0) Then
            SiteManagerTable = ExecuteDataTable(GetDBSettings(), "SELECT User_ID, User_FirstName, User_LastName FROM Users WHERE Deleted=0 AND Client_ID=" & CInt(Session("Client_ID")) & " ")
        Else
            SiteManagerTable = ExecuteDataTable(GetDBSettings(), "SELECT User_ID, User_FirstName, User_LastName FROM Users WHERE Deleted=0 AND Client_ID=" & CInt(ddClients.SelectedItem.Value) & " ")
        End If

        For UserCount As Integer = 0 To SiteManagerTable.Rows.Count - 1
            Dim myListItem As New ListItem
            myListItem.Value = GetInteger(SiteManagerTable.Rows(UserCount), "User_ID")
            myListItem.Text = GetString(SiteManagerTable.Rows(UserCount), "User_FirstName") & " " & GetString(SiteManagerTable.Rows(UserCount), "User_LastName")
            ddSiteManager.Items.Add(myListItem)
        Next

        mpeSite.Show()

    End Sub

End Class
