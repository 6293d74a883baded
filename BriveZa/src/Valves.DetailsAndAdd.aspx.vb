' Fills and opens a modal valve form, either with one stored valve for editing or blank for adding
' a new one. Both paths keep the record being edited in Session("Valve"), rebuild the client
' dropdown from non-deleted clients in name order, and fill the site dropdown for one client only.
' The header, action button text and delete button visibility are then set to match the mode
' before mpeValve is shown.
Imports System.Data
Imports System.Web.UI.WebControls

Partial Public Class Valves
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Looks up the valve row and copies it into the form controls. If the ID matches no row,
    ''' nothing is changed and the popup stays hidden.
    ''' </summary>
    Private Sub LoadCompanyValveDetails(ByVal ID As Integer)
        Dim dt As New DataTable
        dt = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT * FROM Valves WHERE Valve_ID=" & ID & "")
        If dt.Rows.Count > 0 Then
            ' Saved only after the row is confirmed to exist, so the session always holds the ID
            ' of a real valve in edit mode.
            Me.Session("Valve") = ID
            ddClients.Items.Clear()
            Dim dtClients As New DataTable
            dtClients = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Client_ID, Client_Name FROM Clients WHERE Deleted=0 ORDER BY Client_Name ASC")
            For c As Integer = 0 To dtClients.Rows.Count - 1
                Dim clientItem As New ListItem
                clientItem.Value = Datalayer.SQLServer.GetInteger(dtClients.Rows(c), "Client_ID")
                clientItem.Text = Datalayer.SQLServer.GetString(dtClients.Rows(c), "Client_Name")
                ' Value is a string and the column an integer, so VB converts them to compare. For
                ' example, a valve with Client_ID 7 selects the item whose Value is "7".
                If Datalayer.SQLServer.GetInteger(dt.Rows(0), "Client_ID") = clientItem.Value Then
                    clientItem.Selected = True
                    ' The site list is cleared and refilled only inside this match. If the valve's
                    ' client is deleted or missing from the client list, the site dropdown keeps
                    ' whatever items it held before.
                    ddSites.Items.Clear()
                    Dim dtSites As New DataTable
                    dtSites = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Site_ID, Site_Name FROM Sites WHERE Deleted=0 AND Client_ID=" & clientItem.Value & " ")
                    For s As Integer = 0 To dtSites.Rows.Count - 1
                        Dim siteItem As New ListItem
                        siteItem.Value = Datalayer.SQLServer.GetInteger(dtSites.Rows(s), "Site_ID")
                        siteItem.Text = Datalayer.SQLServer.GetString(dtSites.Rows(s), "Site_Name")
                        ' Marks the valve's stored site as selected among that client's
                        ' non-deleted sites.
                        If Datalayer.SQLServer.GetInteger(dt.Rows(0), "Site_ID") = siteItem.Value Then
                            siteItem.Selected = True
                        End If
                        ddSites.Items.Add(siteItem)
                    Next
                End If
                ddClients.Items.Add(clientItem)
            Next

            txtValve_Reference.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "Valve_Reference")
            txtValve_Size.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "Valve_Size")
            txtValve_Model.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "Valve_Model")
            txtValve_Type.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "Valve_Type")
            txtValve_Description.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "Valve_Description")
            txtValve_TankNumber.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "Valve_TankNumber")
            ' The date columns are read as strings, converted with CDate, and reformatted using
            ' the DateTimeFormat app setting. A value that CDate cannot parse raises an error
            ' here.
            txtValve_CalibrationDate.Text = CDate(Datalayer.SQLServer.GetString(dt.Rows(0), "Valve_CalibrationDate")).ToString(System.Configuration.ConfigurationManager.AppSettings("DateTimeFormat"))
            txtValve_CalibrationCert.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "Valve_CalibrationCert")

            txtValve_CalibratedSetPres.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "Valve_CalibratedSetPres")
            txtValve_CalibratedsetVac.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "Valve_CalibratedsetVac")
            lblValve_DueDate.Text = CDate(Datalayer.SQLServer.GetString(dt.Rows(0), "Valve_DueDate")).ToString(System.Configuration.ConfigurationManager.AppSettings("DateTimeFormat"))
            lblValve_DaysOverdue.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "Valve_DaysOverdue")
            txtValve_Notes.Text = Datalayer.SQLServer.GetString(dt.Rows(0), "Valve_Notes")
            lblValve_CreatedDate.Text = CDate(Datalayer.SQLServer.GetString(dt.Rows(0), "Valve_CreatedDate")).ToString(System.Configuration.ConfigurationManager.AppSettings("DateTimeFormat"))
            ' Stored user IDs for creator and modifier are turned into display names, not shown
            ' raw.
            lblValve_CreatedBy.Text = BriveZa.ModMain.GetUserDisplayName(Datalayer.SQLServer.GetInteger(dt.Rows(0), "Valve_CreatedBy"))
            lblValve_ModifiedDate.Text = CDate(Datalayer.SQLServer.GetString(dt.Rows(0), "Valve_ModifiedDate")).ToString(System.Configuration.ConfigurationManager.AppSettings("DateTimeFormat"))
            lblValve_ModifiedBy.Text = BriveZa.ModMain.GetUserDisplayName(Datalayer.SQLServer.GetInteger(dt.Rows(0), "Valve_ModifiedBy"))

            ' These four steps put the shared popup into edit mode. The add handler sets the same
            ' controls back to add mode.
            lblHeader.Text = "Edit"
            bttnCompanyValveAction.Text = "Update"
            bttnCompanyValveDelete.Visible = True
            mpeValve.Show()

        End If
    End Sub

    ''' <summary>
    ''' Shared click handler for link buttons whose CommandArgument holds a valve ID. CInt throws if
    ''' the argument is not numeric.
    ''' </summary>
    Protected Sub ViewCompanyValveDetails(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lnkbtn As LinkButton
        lnkbtn = CType(sender, LinkButton)
        Dim cmdArg As String
        cmdArg = lnkbtn.CommandArgument
        LoadCompanyValveDetails(CInt(cmdArg))
    End Sub

    Protected Sub bttnValvesAdd_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bttnValvesAdd.Click
        ' Zero marks the form as a new valve, unlike the real ID stored when editing.
        Me.Session("Valve") = 0
        txtValve_Reference.Text = ""
        ' Size and days overdue start at "0" instead of empty text.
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
        ddClients.Items.Clear()
        Dim dtClients As New DataTable
        dtClients = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Client_ID, Client_Name FROM Clients WHERE Deleted=0 ORDER BY Client_Name ASC")
        For c As Integer = 0 To dtClients.Rows.Count - 1
            Dim clientItem As New ListItem
            clientItem.Value = Datalayer.SQLServer.GetInteger(dtClients.Rows(c), "Client_ID")
            clientItem.Text = Datalayer.SQLServer.GetString(dtClients.Rows(c), "Client_Name")
            ' A nonzero Session("Client_ID") preselects that client. Otherwise no item is
            ' selected, so the dropdown shows its first, alphabetically lowest client.
            If Session("Client_ID") <> 0 Then
                If Session("Client_ID") = clientItem.Value Then
                    clientItem.Selected = True
                End If
            End If
            ddClients.Items.Add(clientItem)
            ' Sites are loaded only once, on the first pass. With no clients the loop never runs,
            ' so ddSites is neither cleared nor refilled.
            If c = 0 Then
                ddSites.Items.Clear()
                Dim dtSites As New DataTable
                If Session("Client_ID") <> 0 Then
                    dtSites = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Site_ID, Site_Name FROM Sites WHERE Deleted=0 AND Client_ID=" & Session("Client_ID") & " ")
                Else
                    ' Without a session client, the sites come from the first client in the list.
                    ' That is the client the dropdown displays by default, so the two lists agree.
                    dtSites = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT Site_ID, Site_Name FROM Sites WHERE Deleted=0 AND Client_ID=" & clientItem.Value & " ")
                End If
                For s As Integer = 0 To dtSites.Rows.Count - 1
                    Dim siteItem As New ListItem
                    siteItem.Value = Datalayer.SQLServer.GetInteger(dtSites.Rows(s), "Site_ID")
                    siteItem.Text = Datalayer.SQLServer.GetString(dtSites.Rows(s), "Site_Name")

                    ' No site is preselected in add mode.
                    ddSites.Items.Add(siteItem)
                Next
            End If
        Next

        ' Puts the popup in create mode and hides delete, since there is no stored record yet.
        lblHeader.Text = "Add"
        bttnCompanyValveAction.Text = "Create"
        bttnCompanyValveDelete.Visible = False
        mpeValve.Show()

    End Sub

End Class
