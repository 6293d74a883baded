Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports BriveZa.BriveZa

Partial Public Class Dashboard
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Sends the valves matching the current search, client, site and session group to the browser
    ''' as an Excel download. It builds a template table from the Valves columns and retypes seven
    ''' ID columns to String. It then copies the search result in, swaps each ID for a readable
    ''' name, renames every column to a heading, and renders the table through DataGrid1 as HTML.
    ''' </summary>
    Protected Sub bttnValvesExport_Click(sender As Object, e As ImageClickEventArgs) Handles bttnValvesExport.Click

        Dim dtExcelTable As New DataTable
        ' This query serves for its columns: the template keeps the Valves schema in table order,
        ' which the index-based renames below depend on.
        dtExcelTable = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Valve_ID=0 ")

        ' A DataColumn's DataType can be changed only while the table holds no data, so these
        ' seven changes must come before the ImportRow loop. Once they are String, the columns can
        ' take the names written in place of the IDs.
        dtExcelTable.Columns("Client_ID").DataType = Type.GetType("System.String")
        dtExcelTable.Columns("Site_ID").DataType = Type.GetType("System.String")
        dtExcelTable.Columns("Tank_ID").DataType = Type.GetType("System.String")
        dtExcelTable.Columns("Valve_Status").DataType = Type.GetType("System.String")
        dtExcelTable.Columns("Valve_CreatedBy").DataType = Type.GetType("System.String")
        dtExcelTable.Columns("Valve_ModifiedBy").DataType = Type.GetType("System.String")
        dtExcelTable.Columns("Deleted").DataType = Type.GetType("System.String")

        ' Group is whatever a listing handler last stored in session, such as "1" from
        ' bttnCalibratedLongAgo_Click or "2" from bttnDueIn30days_Click, so the export repeats
        ' that listing's status filter.
        Dim Group As String = Session("Group")
        Dim dt As New DataTable

        ' Same six-way choice as the listing handlers, with three differences. It uses SELECT * so
        ' every column reaches the export, it sorts by a fixed Valve_DueDate ASC that ignores the
        ' order and direction parameters, and it applies CInt to the numbers joined into the
        ' query.
        If ddClient.SelectedItem.Value = 0 Then

            If Group = "-1" Then

                ' Apostrophes in the search text become backticks before the text goes into the
                ' LIKE patterns, over the same ten columns the grid searches.
                dt = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) Order By Valve_DueDate ASC ")

            Else

                ' CInt(Group) turns the session string into an integer for the status condition,
                ' so a group of "2" becomes Valve_Status=2.
                dt = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Valve_Status=" & CInt(Group) & " Order By Valve_DueDate ASC ")

            End If

        Else

            If ddSite.SelectedValue = "0" Then

                If Group = "-1" Then

                    dt = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " Order By Valve_DueDate ASC ")

                Else

                    dt = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " AND Valve_Status=" & CInt(Group) & " Order By Valve_DueDate ASC ")

                End If

            Else

                If Group = "-1" Then

                    ' Val and then CInt turn the site value into an integer, so "7" gives
                    ' Site_ID=7.
                    dt = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " AND Site_ID=" & CInt(Val(ddSite.SelectedValue)) & " Order By Valve_DueDate ASC ")

                Else

                    dt = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " AND Site_ID=" & CInt(Val(ddSite.SelectedValue)) & " AND Valve_Status=" & CInt(Group) & " Order By Valve_DueDate ASC ")

                End If

            End If

        End If

        ' ImportRow copies each result row into the template, matching columns by name, so the ID
        ' values land in the retyped String columns.
        For Each DR As DataRow In dt.Rows
            dtExcelTable.ImportRow(DR)
        Next

        ' Each ID is replaced in place by its ModMain lookup: client, site and tank names, the
        ' calibration status name, the display names of the creating and modifying users, and
        ' GetYesNo for the Deleted flag. This works only because those columns were made String
        ' above. The lookups run for every row, so the number of calls grows with the row count.
        For Each DR As DataRow In dtExcelTable.Rows
            DR("Client_ID") = ModMain.GetClientName(DR("Client_ID"))
            DR("Site_ID") = ModMain.GetSiteName(DR("Site_ID"))
            DR("Tank_ID") = ModMain.GetTankName(DR("Tank_ID"))
            DR("Valve_Status") = ModMain.GetValveCalibrationStatusName(DR("Valve_Status"))
            DR("Valve_CreatedBy") = ModMain.GetUserDisplayName(DR("Valve_CreatedBy"))
            DR("Valve_ModifiedBy") = ModMain.GetUserDisplayName(DR("Valve_ModifiedBy"))
            DR("Deleted") = ModMain.GetYesNo(DR("Deleted"))
        Next

        ' Columns are renamed by position, not by name, so these 23 headings follow the column
        ' order of the Valves table. The names become the header row of the downloaded sheet.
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

        ' Response.Clear drops anything already buffered for the page, so the download holds only
        ' the table. The content-disposition header names the file Valves.xls and asks the browser
        ' to save it rather than show it.
        Response.Clear()
        Response.AddHeader("content-disposition", "attachment;filename=Valves.xls")
        Response.Charset = ""
        ' No-cache keeps browsers and proxies from reusing a stored copy of an earlier export.
        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        ' The body is an HTML table, not a binary workbook; the Excel content type and the .xls
        ' name lead the browser to open it with a spreadsheet program.
        Response.ContentType = "application/vnd.ms-excel"
        Dim stringWrite As New StringWriter
        Dim htmlWrite As New HtmlTextWriter(stringWrite)


        ' DataGrid1 is bound to the template and rendered into the StringWriter rather than the
        ' page output, and that text is then written as the whole response.
        DataGrid1.DataSource = dtExcelTable
        DataGrid1.DataBind()
        DataGrid1.RenderControl(htmlWrite)
        Response.Write(stringWrite.ToString())
        ' Response.End stops the page here, so the rest of the page lifecycle adds no markup after
        ' the table.
        Response.End()

    End Sub

    ''' <summary>
    ''' Rebuilds the site list for the newly chosen client. The old items are cleared so sites of
    ''' the previous client do not linger, an All Sites item with value 0 goes first, and the
    ''' client's non-deleted sites follow in name order. The listing and export handlers treat the
    ''' site value "0" as no site condition.
    ''' </summary>
    Private Sub ddClient_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddClient.SelectedIndexChanged

        ddSite.Items.Clear()

        Dim allSites As New ListItem
        allSites.Value = 0
        allSites.Text = "All Sites"
        ddSite.Items.Add(allSites)

        Dim dtSites As New DataTable
        ' CInt turns the client value into an integer for the query, so choosing the client value
        ' 0 runs the query with Client_ID=0.
        dtSites = Datalayer.SQLServer.ExecuteDataTable(ModMain.GetDBSettings(), "SELECT Site_ID, Site_Name FROM Sites WHERE Deleted=0 AND Client_ID=" & CInt(ddClient.SelectedItem.Value) & " Order By Site_Name ASC ")

        ' Each site becomes an item whose Value is the Site_ID, which the valve queries later join
        ' in through Val, and whose Text is the Site_Name.
        For I = 0 To dtSites.Rows.Count - 1
            Dim siteItem As New ListItem
            siteItem.Value = Datalayer.SQLServer.GetInteger(dtSites.Rows(I), "Site_ID")
            siteItem.Text = Datalayer.SQLServer.GetString(dtSites.Rows(I), "Site_Name")
            ddSite.Items.Add(siteItem)
        Next

    End Sub

End Class
