Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.Reporting.WebForms
Imports System.Web

Partial Public Class Dashboard
    Inherits System.Web.UI.Page

    Private Sub bttnValvesEmail_Click(sender As Object, e As ImageClickEventArgs) Handles bttnValvesEmail.Click
        Dim ValveStatus As String = Session("Group")
        Dim ReportTitle As String = ""
        Try
            Dim DT As New DataSet
            Dim DTSite As New DataSet
            Dim DTTanks As New DataSet
            Dim DTUsers As New DataSet
            Dim DTValves As New DataSet

            Dim ReportPath As String = "ReportGARRITIX.rdlc"

            Try
                DT = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM Clients WHERE Client_ID=" & CLng(ddClient.SelectedItem.Value) & " ", "Clients")
            Catch ex As Exception
                DT = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM Clients WHERE Client_ID=" & 0 & " ", "Clients")
            End Try


            Try
                DTSite = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM Sites WHERE Site_ID=" & CLng(ddSite.SelectedItem.Value) & " ", "Sites")
            Catch ex As Exception
                DTSite = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM Sites WHERE Client_ID=" & CLng(ddClient.SelectedItem.Value) & " ", "Sites")
            End Try


            DTTanks = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM Tanks WHERE Client_ID=" & CLng(ddClient.SelectedItem.Value) & " AND Deleted=0 ", "Tanks")
            DTUsers = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM Users WHERE User_ID=" & Session("User_ID") & " ", "Users")

            Dim cSort As String = "Valve_DueDate"

            If Request.QueryString("order") <> "" AndAlso System.Text.RegularExpressions.Regex.IsMatch(Request.QueryString("order"), "^[A-Za-z0-9_]+$") Then
                cSort = Request.QueryString("order")
            End If

            Dim cSortDirection As String = "ASC"

            If UCase(Request.QueryString("direction")) = "ASC" OrElse UCase(Request.QueryString("direction")) = "DESC" Then
                cSortDirection = Request.QueryString("direction")
            End If

            If ddClient.SelectedItem.Value = 0 Then
                'Client
                If ValveStatus = "-1" Then
                    DTValves = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) Order By " & cSort & " " & cSortDirection & " ", "Valves")
                Else
                    DTValves = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Valve_Status=" & ValveStatus & " Order By " & cSort & " " & cSortDirection & " ", "Valves")
                End If

                ReportPath = "ReportGARRITIX.rdlc"
                ReportTitle = "GARRITIX Clients"

                For i As Integer = 0 To DTValves.Tables(0).Rows.Count - 1
                    DTValves.Tables(0).Rows(i).Item("Client_Name") = BriveZa.ModMain.GetClientName(DTValves.Tables(0).Rows(i).Item("Client_ID").ToString)
                    DTValves.Tables(0).Rows(i).Item("Site_Name") = BriveZa.ModMain.GetSiteReference(DTValves.Tables(0).Rows(i).Item("Site_ID").ToString)
                Next

            Else
                'Clients
                If ddSite.SelectedValue = "0" Then
                    'Site
                    If ValveStatus = "-1" Then
                        DTValves = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " Order By " & cSort & " " & cSortDirection & " ", "Valves")
                    Else
                        DTValves = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT *,Valve_Reference as Client_Name, Valve_Reference as Site_Name, Valve_Reference as Tank_Name FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " AND Valve_Status=" & ValveStatus & " Order By " & cSort & " " & cSortDirection & " ", "Valves")
                    End If

                    ReportPath = "ReportClient" & DT.Tables(0)(0).Item("Client_Reference").ToUpper & ".rdlc"
                    ReportTitle = "GARRITIX " & DT.Tables(0)(0).Item("Client_Name").ToString

                    For i As Integer = 0 To DTValves.Tables(0).Rows.Count - 1
                        DTValves.Tables(0).Rows(i).Item("Site_Name") = BriveZa.ModMain.GetSiteReference(DTValves.Tables(0).Rows(i).Item("Site_ID").ToString)
                    Next
                Else
                    'Tank
                    If ValveStatus = "-1" Then
                        DTValves = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " AND Site_ID=" & Val(ddSite.SelectedValue) & " Order By " & cSort & " " & cSortDirection & " ", "Valves")
                    Else
                        DTValves = Datalayer.SQLServer.ExecuteDataSet(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM Valves WHERE Deleted=0 AND (Valve_Description like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Notes like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Reference like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Size like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Model like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_Type like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_TankNumber like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibrationCert like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedSetPres like '%" & Replace(txtSearch.Text, "'", "`") & "%' OR Valve_CalibratedsetVac like '%" & Replace(txtSearch.Text, "'", "`") & "%' ) AND Client_ID=" & CLng(ddClient.SelectedItem.Value) & " AND Site_ID=" & Val(ddSite.SelectedValue) & " AND Valve_Status=" & ValveStatus & " Order By " & cSort & " " & cSortDirection & " ", "Valves")
                    End If

                    ReportPath = "Report" & DT.Tables(0)(0).Item("Client_Reference").ToUpper & "SiteManager.rdlc"
                    ReportTitle = "GARRITIX " & DT.Tables(0)(0).Item("Client_Name").ToString & DTSite.Tables(0)(0).Item("Site_Name").ToString
                End If
            End If

            Dim dataSourceClient As ReportDataSource = New ReportDataSource("Clients", DT.Tables(0))
            Dim dataSourceSite As ReportDataSource = New ReportDataSource("Sites", DTSite.Tables(0))
            Dim dataSourceTank As ReportDataSource = New ReportDataSource("Tanks", DTTanks.Tables(0))
            Dim dataSourceUser As ReportDataSource = New ReportDataSource("Users", DTUsers.Tables(0))
            Dim dataSourceValves As ReportDataSource = New ReportDataSource("Valves", DTValves.Tables(0))

            Dim mwarn() As Warning = Nothing
            Dim mstrea As String() = Nothing
            Dim mmimet As String = Nothing
            Dim menc As String = Nothing
            Dim mext As String = Nothing

            Dim viewer As New ReportViewer()
            viewer.ProcessingMode = ProcessingMode.Local
            viewer.LocalReport.ReportPath = ReportPath
            viewer.LocalReport.DataSources.Add(dataSourceClient)
            viewer.LocalReport.DataSources.Add(dataSourceSite)
            viewer.LocalReport.DataSources.Add(dataSourceTank)
            viewer.LocalReport.DataSources.Add(dataSourceUser)
            viewer.LocalReport.DataSources.Add(dataSourceValves)

            Try
                Dim mbytes() As Byte = viewer.LocalReport.Render("PDF", Nothing, mmimet, menc, mext, mstrea, mwarn)
                Response.Buffer = True
                Response.Clear()
                Response.ContentType = mmimet
                Response.AddHeader("content-disposition", "attachment; filename=" & Replace(ReportTitle, " ", "").ToUpper & "_" & Date.Now.ToString("yyyyMMddHHmmss").ToString & "." & mext)
                Response.BinaryWrite(mbytes)
                Response.Flush()
                Response.End()
            Catch ex As Exception
                lblMessage.Text = ex.Message
            End Try

        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

End Class
