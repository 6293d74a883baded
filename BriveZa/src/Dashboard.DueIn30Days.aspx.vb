Imports Datalayer
Imports System.Data.SqlClient

Partial Public Class Dashboard
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Same listing as bttnCalibratedLongAgo_Click, but for status group 2. It stores the group in
    ''' session, builds a checked sort column and direction from the query string, picks one of six
    ''' queries by client, site and group, and binds the result to GridViewValves.
    ''' </summary>
    Private Sub bttnDueIn30days_Click(sender As Object, e As EventArgs) Handles bttnDueIn30days.Click
        ' Storing "2" before reading it back means a later bttnValvesExport_Click, which reads
        ' Session("Group"), exports status 2 rows. CStr on the next read turns the session Object
        ' back into a String.
        Session.Item("Group") = "2"

        Dim group As String
        group = CStr(Session.Item("Group"))

        Dim dt As New DataTable
        Dim sortcol As String
        Dim sortdir As String

        ' Valve_DueDate is the sort used when the request has no order parameter or names a column
        ' outside the list below.
        sortcol = "Valve_DueDate"

        ' A missing parameter yields Nothing, and Visual Basic's = treats Nothing as equal to "",
        ' so only a non-empty order replaces the default.
        If Not (Request.QueryString("order") = "") Then
            sortcol = Request.QueryString("order")
        End If

        ' These are the eighteen columns the queries below select. The sort column must be one of
        ' them, since it is joined straight into ORDER BY.
        Dim allowedCols() As String = {"Valve_ID", "Valve_Reference", "Client_ID", "Site_ID", "Tank_ID", "Valve_Size", "Valve_Model", "Valve_Type", "Valve_Description", "Valve_TankNumber", "Valve_Status", "Valve_DueDate", "Valve_DaysOverdue", "Valve_CalibrationDate", "Valve_CalibrationCert", "Valve_CalibratedSetPres", "Valve_CalibratedsetVac", "Valve_Notes"}
        ' The match ignores case, so order=valve_model is accepted and kept with the request's own
        ' spelling. By contrast, order=Valve_Model DESC or an unknown name such as Foo resets to
        ' Valve_DueDate. This is stricter than the character check in bttnCalibratedLongAgo_Click,
        ' which lets any word of letters and underscores through.
        If Not Array.Exists(allowedCols, Function(col) String.Equals(col, sortcol, StringComparison.OrdinalIgnoreCase)) Then
            sortcol = "Valve_DueDate"
        End If

        sortdir = "ASC"

        ' Any non-empty direction parameter replaces ASC here and is checked in the next step.
        If Not (Request.QueryString("direction") = "") Then
            sortdir = Request.QueryString("direction")
        End If

        ' Only ASC or DESC, in any letter case, survive. A value of desc is passed on as typed,
        ' and anything else, for example down, becomes ASC. Because Or is used rather than OrElse,
        ' both comparisons always run, which does not change the result.
        If Not (String.Equals(sortdir, "ASC", StringComparison.OrdinalIgnoreCase) Or String.Equals(sortdir, "DESC", StringComparison.OrdinalIgnoreCase)) Then
            sortdir = "ASC"
        End If

        ' A client value of 0 leaves out the Client_ID condition. Visual Basic converts the item's
        ' Value string for the comparison with the number 0.
        If ddClient.SelectedItem.Value = 0 Then

            ' A group of "-1" leaves out the Valve_Status condition; any other group adds
            ' Valve_Status equal to it.
            If group = "-1" Then

                ' The search box text, with each apostrophe turned into a backtick, goes between %
                ' wildcards and is tested with LIKE against ten columns joined by OR. For example,
                ' typing 3/4 finds any valve with 3/4 anywhere in its size, model, notes or the
                ' other seven columns.
                dt = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) Order By " & sortcol & " " & sortdir & " ")
            Else
                ' Adds Valve_Status equal to the group, written into the query as a bare number.
                dt = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Valve_Status=" & group & " Order By " & sortcol & " " & sortdir & " ")
            End If
        Else

            ' A site value of "0" is the All Sites entry that ddClient_SelectedIndexChanged adds
            ' first, so only the client condition is added.
            If ddSite.SelectedValue = "0" Then

                If group = "-1" Then
                    ' Client only: valves of the selected client at every site, in every status.
                    dt = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " Order By " & sortcol & " " & sortdir & " ")
                Else
                    ' Client and status, with no site condition.
                    dt = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Valve_Status=" & group & " Order By " & sortcol & " " & sortdir & " ")
                End If

            Else

                ' A specific site is selected. The site value goes through Val, so 7 becomes
                ' Site_ID=7, and a value with no leading digits becomes Site_ID=0.
                If group = "-1" Then

                    dt = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Site_ID=" & Val(ddSite.SelectedValue) & " Order By " & sortcol & " " & sortdir & " ")

                Else
                    ' All three conditions apply: client, site and status.
                    dt = SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT Valve_ID,Valve_Reference,Client_ID,Site_ID,Tank_ID,Valve_Size,Valve_Model,Valve_Type,Valve_Description,Valve_TankNumber,Valve_Status,Valve_DueDate,Valve_DaysOverdue,Valve_CalibrationDate,Valve_CalibrationCert,Valve_CalibratedSetPres,Valve_CalibratedsetVac,Valve_Notes FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & ddClient.SelectedItem.Value & " AND Site_ID=" & Val(ddSite.SelectedValue) & " AND Valve_Status=" & group & " Order By " & sortcol & " " & sortdir & " ")

                End If

            End If

        End If

        ' Each of the six branches assigns dt, so the grid is bound to the query that just ran,
        ' and DataBind replaces the rows shown before.
        GridViewValves.DataSource = dt

        GridViewValves.DataBind()

    End Sub

End Class
