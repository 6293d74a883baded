Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports BriveZa.BriveZa.ModMain

Partial Public Class Valves
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Builds a spreadsheet download of the valves that match the page's current filters. It runs
    ''' the same client, site, status and search query as the grid and copies the rows into a table
    ''' whose ID columns hold text. It then swaps the IDs for display names, gives the columns
    ''' readable headings and writes the table as HTML from DataGrid1 under an Excel content type.
    ''' </summary>
    Protected Sub bttnValvesExport_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bttnValvesExport.Click
        Dim dtExcelTable As DataTable = New DataTable()
        ' This query only supplies the Valves column layout. Both queries use SELECT * on Valves,
        ' so the rows imported below have the same columns.
        dtExcelTable = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT * FROM Valves WHERE Valve_ID=0 ")

        ' ADO.NET lets DataType change only while the table holds no rows, so these lines rely on
        ' the Valve_ID=0 query returning none; otherwise the assignment throws. Making these seven
        ' columns String lets the loop further down store names and Yes/No text where the database
        ' has IDs and flags.
        dtExcelTable.Columns("Client_ID").DataType = Type.GetType("System.String")
        dtExcelTable.Columns("Site_ID").DataType = Type.GetType("System.String")
        dtExcelTable.Columns("Tank_ID").DataType = Type.GetType("System.String")
        dtExcelTable.Columns("Valve_Status").DataType = Type.GetType("System.String")
        dtExcelTable.Columns("Valve_CreatedBy").DataType = Type.GetType("System.String")
        dtExcelTable.Columns("Valve_ModifiedBy").DataType = Type.GetType("System.String")
        dtExcelTable.Columns("Deleted").DataType = Type.GetType("System.String")

        ' Session("Group") is the status filter shared with the grid's other handlers. "-1" means
        ' every status; any other value is appended as the Valve_Status to match, and
        ' bttnOverdue_Click sets it to "3".
        Dim group As String = CStr(Session("Group"))
        Dim dt As New DataTable

        ' There are six query variants. Client 0 means all clients, and the site list is then not
        ' read. Otherwise site 0 (the "All Sites" item) limits by client only, and a real site
        ' limits by both. Each case is split again on whether a status condition is added. The
        ' item value is a string compared numerically with 0, so a non-numeric value throws.
        If ddClient.SelectedItem.Value = 0 Then
            If group = "-1" Then
                ' Each search term is wrapped in % so it matches anywhere in any of ten text
                ' columns, and quotes become backticks before the text goes between the SQL
                ' quotes. An empty search box gives LIKE '%%', which keeps every row that has at
                ' least one of those columns not NULL. Rows are sorted by due date, earliest
                ' first.
                dt = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) Order By Valve_DueDate ASC ")
            Else
                dt = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Valve_Status=" & group & " Order By Valve_DueDate ASC ")
            End If
        Else
            If ddSite.SelectedItem.Value = 0 Then
                If group = "-1" Then
                    dt = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " Order By Valve_DueDate ASC ")
                Else
                    dt = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " AND Valve_Status=" & group & " Order By Valve_DueDate ASC ")
                End If
            Else
                If group = "-1" Then
                    dt = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " AND Site_ID=" & CLng(ddSite.SelectedItem.Value) & " Order By Valve_DueDate ASC ")
                Else
                    dt = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " AND Site_ID=" & CLng(ddSite.SelectedItem.Value) & " AND Valve_Status=" & group & " Order By Valve_DueDate ASC ")
                End If
            End If
        End If

        ' The imported values land in the String-typed columns, so a Client_ID of 12 arrives as
        ' text ready for the name lookups below.
        For Each row As DataRow In dt.Rows
            dtExcelTable.ImportRow(row)
        Next

        For Each row As DataRow In dtExcelTable.Rows
            ' The lookups run while the columns still carry their database names. The renaming
            ' below must come after this loop, or row("Client_ID") would no longer find its
            ' column.
            row("Client_ID") = GetClientName(row("Client_ID"))
            row("Site_ID") = GetSiteName(row("Site_ID"))
            row("Tank_ID") = GetTankName(row("Tank_ID"))
            row("Valve_Status") = GetValveCalibrationStatusName(row("Valve_Status"))
            row("Valve_CreatedBy") = GetUserDisplayName(row("Valve_CreatedBy"))
            row("Valve_ModifiedBy") = GetUserDisplayName(row("Valve_ModifiedBy"))
            row("Deleted") = GetYesNo(row("Deleted"))
        Next

        ' Renaming is by position, so it assumes SELECT * returns exactly 23 columns in this
        ' order, column 0 through column 22. A column added or moved in the table shifts every
        ' later heading, and one fewer makes Columns(22) throw.
        dtExcelTable.Columns(0).ColumnName = "System Reference"
        dtExcelTable.Columns(1).ColumnName = "Reference"
        dtExcelTable.Columns(2).ColumnName = "Client"
        dtExcelTable.Columns(3).ColumnName = "Site"
        dtExcelTable.Columns(4).ColumnName = "Tank"
        dtExcelTable.Columns(5).ColumnName = "Size"
        dtExcelTable.Columns(6).ColumnName = "Model"
        dtExcelTable.Columns(7).ColumnName = "Type"
        dtExcelTable.Columns(8).ColumnName = "Description"
        dtExcelTable.Columns(9).ColumnName = "Status"
        dtExcelTable.Columns(10).ColumnName = "Tank Number"
        dtExcelTable.Columns(11).ColumnName = "Calibration Date"
        dtExcelTable.Columns(12).ColumnName = "Calibration Certificate"
        ' No dot in a column name: the host's DataGrid reads each column through DataBinder.Eval,
        ' which takes a dot as a property path.
        dtExcelTable.Columns(13).ColumnName = "Calibration Set Pres"
        dtExcelTable.Columns(14).ColumnName = "Calibration Set Vac"
        dtExcelTable.Columns(15).ColumnName = "Notes"
        dtExcelTable.Columns(16).ColumnName = "Calibration Due Date"
        dtExcelTable.Columns(17).ColumnName = "Days Overdue"
        dtExcelTable.Columns(18).ColumnName = "Created Date"
        dtExcelTable.Columns(19).ColumnName = "Created By"
        dtExcelTable.Columns(20).ColumnName = "Modified Date"
        dtExcelTable.Columns(21).ColumnName = "Modified By"
        dtExcelTable.Columns(22).ColumnName = "Deleted"

        ' Clear drops any page output already buffered, so the file holds only the grid markup.
        ' The attachment header makes the browser save it as Valves.xls.
        Response.Clear()
        Response.AddHeader("content-disposition", "attachment;filename=Valves.xls")
        Response.Charset = ""
        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        ' With this content type, the spreadsheet program opens the HTML table the grid renders.
        Response.ContentType = "application/vnd.ms-excel"

        ' The grid renders into a string first, so the whole table is built before anything is
        ' written to the response.
        Dim stringWrite As New StringWriter()
        Dim htmlWrite As New HtmlTextWriter(stringWrite)

        ' With generated columns, the renamed column names become the header texts of the
        ' downloaded table.
        DataGrid1.DataSource = dtExcelTable
        DataGrid1.DataBind()
        DataGrid1.RenderControl(htmlWrite)

        Response.Write(stringWrite.ToString())
        ' Response.End stops the page here, so none of the page's own markup is appended to the
        ' download.
        Response.End()

    End Sub

    ''' <summary>
    ''' Rebuilds ddSites for the client chosen in ddClients. Unlike the ddClient handler, it adds no
    ''' "All Sites" entry and no ordering: sites come in the order the database returns them, and
    ''' the first one ends up selected. A client with no sites leaves the list empty.
    ''' </summary>
    Private Sub ddClients_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddClients.SelectedIndexChanged
        ddSites.Items.Clear()
        Dim dtSites As New DataTable
        dtSites = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Site_ID, Site_Name FROM Sites WHERE Deleted=0 AND Client_ID=" & CLng(ddClients.SelectedItem.Value) & " ")
        For i = 0 To dtSites.Rows.Count - 1
            Dim siteItem As New ListItem
            siteItem.Value = Datalayer.SQLServer.GetInteger(dtSites.Rows(i), "Site_ID")
            siteItem.Text = Datalayer.SQLServer.GetString(dtSites.Rows(i), "Site_Name")
            ddSites.Items.Add(siteItem)
        Next
        ' The postback caused by the list change ends with mpeValve.Show(), so mpeValve is shown
        ' again with the new site list. The site handler below does the same.
        mpeValve.Show()
    End Sub

    Private Sub ddSites_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddSites.SelectedIndexChanged
        mpeValve.Show()
    End Sub

    ''' <summary>
    ''' Rebuilds the filter's site list with "All Sites", value 0, always first; that is the value
    ''' the query builders test to drop the site condition. The client's non-deleted sites follow,
    ''' ordered by name. Choosing client 0 still runs the query with Client_ID=0 and leaves just
    ''' "All Sites" when no site carries that ID.
    ''' </summary>
    Private Sub ddClient_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddClient.SelectedIndexChanged
        ddSite.Items.Clear()
        Dim allSites As New ListItem
        allSites.Value = 0
        allSites.Text = "All Sites"
        ddSite.Items.Add(allSites)
        Dim dtSites As New DataTable
        dtSites = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Site_ID, Site_Name FROM Sites WHERE Deleted=0 AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " Order By Site_Name ASC ")
        For i = 0 To dtSites.Rows.Count - 1
            Dim siteItem As New ListItem
            siteItem.Value = Datalayer.SQLServer.GetInteger(dtSites.Rows(i), "Site_ID")
            siteItem.Text = Datalayer.SQLServer.GetString(dtSites.Rows(i), "Site_Name")
            ddSite.Items.Add(siteItem)
        Next
    End Sub

End Class
