Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports Datalayer.SQLServer
Imports System.Configuration
Imports BriveZa.BriveZa.ModMain
Imports System.Web.UI.WebControls

''' <summary>
''' An ASP.NET page for managing client records: it lists, searches, adds, edits, soft-deletes and
''' exports them. Page_Load turns away users whose security level is 1 or less, binds the grid on
''' the first request and opens a blank popup when the query string carries ID=0.
''' ViewCompanyClientDetails fills the popup from one row and stores that row's ID in
''' Session("Client"). The save and delete handlers read that session value, and the save handler
''' uses the action button's text to choose between INSERT and UPDATE. After each save, delete or
''' search, the grid is rebound with the same filter built from txtSearch.
''' </summary>
Public Class Clients
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Created in code rather than declared in the page markup, and used only by the export handler
    ''' to render the table as HTML.
    ''' </summary>
    Private DataGrid1 As New DataGrid

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' A missing session value or a non-numeric one throws inside this Try and ends in the
            ' same redirect as a level that is too low.
            If GetUserSecurityLevel(CInt(Session("User_ID").ToString)) > 1 Then

            Else
                Response.Redirect("Dashboard.aspx")
            End If
        Catch ex As Exception
            Response.Redirect("Dashboard.aspx")
        End Try

        ' On postbacks the grid keeps its view state, so only the first request queries the
        ' database here.
        If Me.Page.IsPostBack = False Then

            Dim dt As New DataTable

            ' txtSearch is empty on the first request, so every LIKE pattern becomes '%%' and all
            ' non-deleted clients are listed. Apostrophes become backticks, the same substitution
            ' the save handler applies, so a search for O'Neil matches a stored O`Neil.
            dt = ExecuteDataTable(GetDBSettings(), "SELECT Client_ID,Client_Reference,Client_Name,Client_ContactPerson,Client_ContactMobile," +
                                  "Client_ContactEmail,Client_Notes " +
                                  "FROM Clients WHERE Deleted=0 AND (Client_Reference like '%" + Replace(txtSearch.Text, "'", "`") + "%' OR Client_Name like '%" + Replace(txtSearch.Text, "'", "`") + "%' OR Client_ContactPerson like '%" + Replace(txtSearch.Text, "'", "`") + "%' ) Order By Client_Name ASC ")

            GridViewClients.DataSource = dt
            GridViewClients.DataBind()

            ' A link to Clients.aspx?ID=0 opens the add dialog directly, with the same reset that
            ' bttnClientsAdd_Click performs.
            If Request.QueryString("ID") = "0" Then
                ' 0 marks the popup as a new record for the save handler.
                Session("Client") = 0
                txtClient_Name.Text = ""
                txtClient_ContactPerson.Text = ""
                txtClient_ContactMobile.Text = ""
                txtClient_ContactEmail.Text = ""
                txtClient_Reference.Text = ""
                lblClient_CreatedDate.Text = ""
                lblClient_CreatedBy.Text = ""
                lblClient_ModifiedDate.Text = ""
                lblClient_ModifiedBy.Text = ""
                txtClient_Notes.Text = ""
                imgCompanyLogo.ImageUrl = ""

                lblHeader.Text = "Add"

                ' bttnCompanyClientAction_Click compares this text with "Update" to decide between
                ' UPDATE and INSERT, so the two captions must stay in step.
                bttnCompanyClientAction.Text = "Create"
                bttnCompanyClientDelete.Visible = False

                mpeClient.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Has no Handles clause and casts sender to LinkButton, so it must be raised by a LinkButton
    ''' whose CommandArgument holds a Client_ID. If no row matches, the popup stays closed. The
    ''' query does not filter on Deleted.
    ''' </summary>
    Protected Sub ViewCompanyClientDetails(ByVal sender As Object, ByVal e As EventArgs)

        Dim clientID As String
        clientID = CType(sender, LinkButton).CommandArgument

        Dim dt As New DataTable
        dt = ExecuteDataTable(GetDBSettings(), "SELECT * FROM Clients WHERE Client_ID=" + clientID + "")
        If dt.Rows.Count > 0 Then

            ' The save and delete handlers read this ID on later postbacks to target the row.
            Session("Client") = CInt(clientID)
            txtClient_Name.Text = GetString(dt.Rows(0), "Client_Name")
            txtClient_ContactPerson.Text = GetString(dt.Rows(0), "Client_ContactPerson")
            txtClient_ContactMobile.Text = GetString(dt.Rows(0), "Client_ContactMobile")
            txtClient_ContactEmail.Text = GetString(dt.Rows(0), "Client_ContactEmail")
            txtClient_Reference.Text = GetString(dt.Rows(0), "Client_Reference")
            lblClient_CreatedDate.Text = GetString(dt.Rows(0), "Client_CreatedDate")
            lblClient_CreatedBy.Text = GetUserDisplayName(GetInteger(dt.Rows(0), "Client_CreatedBy"))
            lblClient_ModifiedDate.Text = GetString(dt.Rows(0), "Client_ModifiedDate")
            lblClient_ModifiedBy.Text = GetUserDisplayName(GetInteger(dt.Rows(0), "Client_ModifiedBy"))
            txtClient_Notes.Text = GetString(dt.Rows(0), "Client_Notes")
            imgCompanyLogo.ImageUrl = GetString(dt.Rows(0), "Client_Logo")
            lblHeader.Text = "Edit"

            bttnCompanyClientAction.Text = "Update"
            bttnCompanyClientDelete.Visible = True

            mpeClient.Show()
        End If
    End Sub

    ''' <summary>
    ''' Clears every popup field and resets the session ID to 0, so a following save inserts rather
    ''' than overwriting the last client viewed.
    ''' </summary>
    Protected Sub bttnClientsAdd_Click(sender As Object, e As ImageClickEventArgs) Handles bttnClientsAdd.Click

        Session("Client") = 0
        txtClient_Name.Text = ""
        txtClient_ContactPerson.Text = ""
        txtClient_ContactMobile.Text = ""
        txtClient_ContactEmail.Text = ""
        txtClient_Reference.Text = ""
        lblClient_CreatedDate.Text = ""
        lblClient_CreatedBy.Text = ""
        lblClient_ModifiedDate.Text = ""
        lblClient_ModifiedBy.Text = ""
        txtClient_Notes.Text = ""
        imgCompanyLogo.ImageUrl = ""

        lblHeader.Text = "Add"

        bttnCompanyClientAction.Text = "Create"
        bttnCompanyClientDelete.Visible = False

        mpeClient.Show()
    End Sub

    Protected Sub bttnCompanyClientAction_Click(sender As Object, e As EventArgs) Handles bttnCompanyClientAction.Click

        Dim clientRef As String = Replace(txtClient_Reference.Text, "'", "`")
        Dim clientName As String = Replace(txtClient_Name.Text, "'", "`")

        ' Only an empty name is rejected; a name made only of spaces passes. Reshowing the popup
        ' keeps the user's entries visible with the message.
        If clientName = "" Then
            lblMessage.Text = "Please make sure you entered a valid client name!"
            mpeClient.Show()
        Else


            Dim clientContact As String = Replace(txtClient_ContactPerson.Text, "'", "`")
            Dim clientMobile As String = Replace(txtClient_ContactMobile.Text, "'", "`")
            Dim clientEmail As String = Replace(txtClient_ContactEmail.Text, "'", "`")
            Dim clientNotes As String = Replace(txtClient_Notes.Text, "'", "`")

            Dim fileName As String = ""

            Try
                ' With no upload, fileName stays empty. An update then leaves the stored logo
                ' unchanged, and an insert stores an empty logo.
                If FileUpload1.PostedFile Is Nothing OrElse FileUpload1.PostedFile.FileName = "" Then
                Else
                    Dim fn As String = FileUpload1.FileName
                    Dim extension As String = System.IO.Path.GetExtension(fn)
                    ' The logo is served from Files, so only an image extension is kept.
                    If Array.IndexOf({".jpg", ".jpeg", ".png", ".gif", ".bmp"}, extension.ToLower()) < 0 Then Throw New ArgumentException("Please make sure the logo is a JPG, PNG, GIF or BMP image!")
                    ' MapPath keeps the trailing backslash, so plain concatenation gives
                    ' Files\<guid><extension>.
                    Dim path As String = Server.MapPath("Files\")
                    ' Only the extension is taken from the uploaded name. For example, logo.PNG
                    ' passes the lowercase check and is saved as Files\<guid>.PNG, with
                    ' "Files/<guid>.PNG" kept as the URL.
                    Dim newFn As String = Guid.NewGuid().ToString

                    fileName = "Files/" + newFn + extension

                    If File.Exists(path + newFn) Then
                        File.Delete(path + newFn)
                    End If

                    FileUpload1.PostedFile.SaveAs(path + newFn + extension)

                End If
            Catch ex As Exception
                ' Any failure, whether a rejected extension or a failed save, shows its message
                ' and returns before any database write.
                lblMessage.Text = ex.Message
                mpeClient.Show()
                Exit Sub
            End Try

            If bttnCompanyClientAction.Text = "Update" Then

                Dim dt As New DataTable

                ' The logo column is overwritten only when a new file was saved in this postback.
                If fileName <> "" Then
                    dt = ExecuteDataTable(GetDBSettings(), "UPDATE Clients SET Client_Name='" + clientName +
                                                           "',Client_ContactPerson='" + clientContact + "',Client_ContactMobile='" + clientMobile +
                                                           "',Client_ContactEmail='" + clientEmail + "',Client_Reference='" + clientRef + "',Client_Notes='" + clientNotes + "',Client_Logo='" + fileName + "' WHERE Client_ID=" & Session("Client") & "")
                Else
                    dt = ExecuteDataTable(GetDBSettings(), "UPDATE Clients SET Client_Name='" + clientName +
                                                           "',Client_ContactPerson='" + clientContact + "',Client_ContactMobile='" + clientMobile +
                                                           "',Client_ContactEmail='" + clientEmail + "',Client_Reference='" + clientRef + "',Client_Notes='" + clientNotes + "' WHERE Client_ID=" & Session("Client") & "")
                End If


            Else
                Dim dt As New DataTable
                ' The created and modified columns get the same timestamp, formatted with the
                ' DateTimeFormat app setting and written as a string literal. Both user columns
                ' take Session("User_ID"), and Deleted starts at 0.
                dt = ExecuteDataTable(GetDBSettings(), "INSERT INTO Clients(Client_Name,Client_ContactPerson,Client_ContactMobile," +
                                      "Client_ContactEmail,Client_Reference,Client_Notes,Client_CreatedDate,Client_CreatedBy,Client_ModifiedDate,Client_ModifiedBy,Client_Logo,Deleted) VALUES('" + clientName + "','" + clientContact +
                                      "','" + clientMobile + "','" + clientEmail + "','" + clientRef + "','" + clientNotes + "','" + Date.Now.ToString(ConfigurationManager.AppSettings("DateTimeFormat")) + "'," & Session("User_ID") & ",'" & Date.Now.ToString(ConfigurationManager.AppSettings("DateTimeFormat")) & "'," & Session("User_ID") & ",'" & fileName & "',0) ")


            End If

            ' The popup is not reshown after a successful save, so it closes, and the grid is
            ' refreshed with the current search filter.
            Dim dt2 As New DataTable
            dt2 = ExecuteDataTable(GetDBSettings(), "SELECT Client_ID,Client_Reference,Client_Name,Client_ContactPerson,Client_ContactMobile," +
                                  "Client_ContactEmail,Client_Notes " +
                                  "FROM Clients WHERE Deleted=0 AND (Client_Reference like '%" + Replace(txtSearch.Text, "'", "`") + "%' OR Client_Name like '%" + Replace(txtSearch.Text, "'", "`") + "%' OR Client_ContactPerson like '%" + Replace(txtSearch.Text, "'", "`") + "%' ) Order By Client_Name ASC ")

            GridViewClients.DataSource = dt2
            GridViewClients.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Cells 1 to 7 follow the seven columns of the grid's SELECT in order, Client_ID through
    ''' Client_Notes; cell 0 is left as the markup defines it.
    ''' </summary>
    Protected Sub GridViewClients_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles GridViewClients.RowDataBound

        If e.Row.RowType = DataControlRowType.Header Then
            e.Row.Cells(1).Text = "Internal Reference"
            e.Row.Cells(2).Text = "Reference"
            e.Row.Cells(3).Text = "Name"
            e.Row.Cells(4).Text = "Contact"
            e.Row.Cells(5).Text = "Mobile"
            e.Row.Cells(6).Text = "Email"
            e.Row.Cells(7).Text = "Notes"
        End If

        ' Header and footer rows have RowIndex -1, so only data rows reach this block.
        If e.Row.RowIndex > -1 Then

            Dim id As Integer = CType(e.Row.Cells(1).Text, Integer)

            ' Long notes are cut to exactly 30 characters: a 45-character note shows its first 27
            ' characters plus "...", and the full text moves into the tooltip.
            If e.Row.Cells(7).Text.Length > 30 Then
                e.Row.Cells(7).ToolTip = e.Row.Cells(7).Text
                e.Row.Cells(7).Text = e.Row.Cells(7).Text.Substring(0, 27) + "..."
            End If

        End If

        ' Client_ID is hidden in every row type, header included, so the header stays aligned with
        ' the data cells.
        e.Row.Cells(1).Visible = False

        e.Row.Cells(2).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(3).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(4).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(5).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(6).HorizontalAlign = HorizontalAlign.Left
        e.Row.Cells(7).HorizontalAlign = HorizontalAlign.Left
    End Sub

    ''' <summary>
    ''' A soft delete: the row keeps Deleted=1, and the grid and export queries skip it. It targets
    ''' Session("Client"), which ViewCompanyClientDetails sets; the button is visible only in edit
    ''' mode.
    ''' </summary>
    Protected Sub bttnCompanyClientDelete_Click(sender As Object, e As EventArgs) Handles bttnCompanyClientDelete.Click

        Dim dt As New DataTable
        dt = ExecuteDataTable(GetDBSettings(), "UPDATE Clients SET Deleted=1 WHERE Client_ID=" & Session("Client") & "")

        Dim dt2 As New DataTable
        dt2 = ExecuteDataTable(GetDBSettings(), "SELECT Client_ID,Client_Reference,Client_Name,Client_ContactPerson,Client_ContactMobile," +
                               "Client_ContactEmail,Client_Notes " +
                               "FROM Clients WHERE Deleted=0 AND (Client_Reference like '%" + Replace(txtSearch.Text, "'", "`") + "%' OR Client_Name like '%" + Replace(txtSearch.Text, "'", "`") + "%' OR Client_ContactPerson like '%" + Replace(txtSearch.Text, "'", "`") + "%' )  Order By Client_Name ASC")

        GridViewClients.DataSource = dt2
        GridViewClients.DataBind()
    End Sub

    ''' <summary>
    ''' Rebinds the grid using the filter currently typed in txtSearch.
    ''' </summary>
    Protected Sub bttnClientsSearch_Click(sender As Object, e As ImageClickEventArgs) Handles bttnClientsSearch.Click

        Dim dt2 As New DataTable
        dt2 = ExecuteDataTable(GetDBSettings(), "SELECT Client_ID,Client_Reference,Client_Name,Client_ContactPerson,Client_ContactMobile," +
                               "Client_ContactEmail,Client_Notes " +
                               "FROM Clients WHERE Deleted=0 AND (Client_Reference like '%" + Replace(txtSearch.Text, "'", "`") + "%' OR Client_Name like '%" + Replace(txtSearch.Text, "'", "`") + "%' OR Client_ContactPerson like '%" + Replace(txtSearch.Text, "'", "`") + "%' )  Order By Client_Name ASC")

        GridViewClients.DataSource = dt2
        GridViewClients.DataBind()
    End Sub

    Protected Sub bttnClientsExport_Click(sender As Object, e As ImageClickEventArgs) Handles bttnClientsExport.Click

        Dim dtEx As New DataTable
        ' The query relies on returning no rows, so it yields only the Clients column layout. A
        ' DataColumn's DataType can be changed only while the table holds no data, so this step
        ' must come before ImportRow.
        dtEx = ExecuteDataTable(GetDBSettings(), "SELECT * FROM Clients WHERE Client_ID=0  Order By Client_Name ASC")

        ' These columns become strings so that user display names and yes/no text can replace the
        ' stored numbers.
        dtEx.Columns("Client_CreatedBy").DataType = Type.GetType("System.String")
        dtEx.Columns("Client_ModifiedBy").DataType = Type.GetType("System.String")
        dtEx.Columns("Deleted").DataType = Type.GetType("System.String")

        Dim dt2 As New DataTable
        ' Uses the same filter as the grid, so the export contains exactly what the search shows,
        ' with every column.
        dt2 = ExecuteDataTable(GetDBSettings(), "SELECT * FROM Clients WHERE Deleted=0 AND (Client_Reference like '%" + Replace(txtSearch.Text, "'", "`") + "%' OR Client_Name like '%" + Replace(txtSearch.Text, "'", "`") + "%' OR Client_ContactPerson like '%" + Replace(txtSearch.Text, "'", "`") + "%' )  Order By Client_Name ASC")

        For Each dr As DataRow In dt2.Rows
            ' ImportRow converts the numeric values into the string-typed columns of dtEx.
            dtEx.ImportRow(dr)
        Next

        For Each dr As DataRow In dtEx.Rows
            ' CInt turns the imported string back into the user ID for the display-name lookup.
            dr("Client_CreatedBy") = GetUserDisplayName(CInt(dr("Client_CreatedBy")))
            dr("Client_ModifiedBy") = GetUserDisplayName(CInt(dr("Client_ModifiedBy")))
            ' Every exported row passed the Deleted=0 filter, so this column always receives
            ' GetYesNo(0).
            dr("Deleted") = GetYesNo(CInt(dr("Deleted")))
        Next

        ' Renaming is by position and depends on the column order of SELECT * on Clients;
        ' reordering the table would mislabel the headers. Index 6 is renamed to Logo so it can be
        ' removed by that name below.
        dtEx.Columns(0).ColumnName = "System Reference"
        dtEx.Columns(1).ColumnName = "Reference"
        dtEx.Columns(2).ColumnName = "Name"
        dtEx.Columns(3).ColumnName = "Contact Person"
        dtEx.Columns(4).ColumnName = "Contact Mobile"
        dtEx.Columns(5).ColumnName = "Contact Email"
        dtEx.Columns(6).ColumnName = "Logo"
        dtEx.Columns(7).ColumnName = "Created Date"
        dtEx.Columns(8).ColumnName = "Created By"
        dtEx.Columns(9).ColumnName = "Modified Date"
        dtEx.Columns(10).ColumnName = "Modified By"
        dtEx.Columns(11).ColumnName = "Notes"
        dtEx.Columns(12).ColumnName = "Deleted"

        dtEx.Columns.Remove("Logo")

        ' Clear discards any page output already buffered, so the response holds only the rendered
        ' table, which the Excel content type opens as a spreadsheet.
        Response.Clear()
        Response.AddHeader("content-disposition", "attachment;filename=Clients.xls")
        Response.Charset = ""
        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        Response.ContentType = "application/vnd.ms-excel"
        Dim stringWrite As New StringWriter()
        Dim htmlWrite As New HtmlTextWriter(stringWrite)
        DataGrid1.DataSource = dtEx
        DataGrid1.DataBind()

        ' DataGrid1 is never added to the page's controls, so it renders straight into the string
        ' writer.
        DataGrid1.RenderControl(htmlWrite)
        Response.Write(stringWrite.ToString())
        ' End stops page processing so the page's own markup is not appended to the download.
        Response.End()

    End Sub
End Class
