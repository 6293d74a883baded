' Formats each row of the valves grid as it is bound. The header row gets sortable column links
' that reload the page with "order" and "direction" query values. Data rows get names in place of
' client, site and tank ids, shortened notes, a colour block for the status code, reformatted
' dates and column alignment. After that, for every row kind, the id and tank columns are hidden,
' and so are the first column and the client column when the session holds a nonzero client id.
' All of this uses fixed cell indexes 0 to 19, so it depends on the grid's column order.
Imports System.Configuration
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class Dashboard
    Inherits System.Web.UI.Page

    'Grid of valve selected for calibration
    Protected Sub GridViewValves_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles GridViewValves.RowDataBound

        ' The header branch rebuilds the text of cells 3 to 19, and each cell follows the same
        ' three-way pattern. If the current order is this column and direction is "Desc", the link
        ' drops direction, so the next click sorts ascending. If the current order is this column
        ' without "Desc", the link adds direction=Desc. Otherwise the link sorts ascending by this
        ' column. For example, on ?order=Client_ID the Client link points to
        ' ?order=Client_ID&direction=Desc, and from there back to ?order=Client_ID. A missing
        ' query value is Nothing, which compares equal only to an empty string, so it falls to the
        ' last case.
        If e.Row.RowType = DataControlRowType.Header Then
            If Request.QueryString("order") = "Valve_Reference" Then
                If Request.QueryString("direction") = "Desc" Then
                    ' An href that starts with "?" keeps the page path but replaces the whole
                    ' query string. Any other query parameters on the page are therefore lost when
                    ' a header is clicked.
                    e.Row.Cells(3).Text = "<br />" + "<a href='?order=Valve_Reference' style='text-decoration:none; cursor:pointer;'>" + "Valve" + "<br />" + "S. No.</a>"
                Else
                    e.Row.Cells(3).Text = "<br />" + "<a href='?order=Valve_Reference&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Valve" + "<br />" + "S. No.</a>"
                End If
            Else
                ' The leading line breaks stack each label to the same height. Two-line labels
                ' such as this one get one <br />, one-line labels get two, and the three-line
                ' certificate label gets none, so every header text ends on its third line.
                e.Row.Cells(3).Text = "<br />" + "<a href='?order=Valve_Reference' style='text-decoration:none; cursor:pointer;'>" + "Valve" + "<br />" + "S. No.</a>"
            End If

            ' The key compared here must match, character for character, the key written into the
            ' links below, because the string "=" comparison is exact and case-sensitive.
            If Request.QueryString("order") = "Client_ID" Then
                If Request.QueryString("direction") = "Desc" Then
                    e.Row.Cells(4).Text = "<br /><br />" + "<a href='?order=Client_ID' style='text-decoration:none; cursor:pointer;'>" + "Client" + "</a>"
                Else
                    e.Row.Cells(4).Text = "<br /><br />" + "<a href='?order=Client_ID&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Client" + "</a>"
                End If
            Else
                e.Row.Cells(4).Text = "<br /><br />" + "<a href='?order=Client_ID' style='text-decoration:none; cursor:pointer;'>" + "Client" + "</a>"
            End If

            If Request.QueryString("order") = "Site_ID" Then
                If Request.QueryString("direction") = "Desc" Then
                    e.Row.Cells(5).Text = "<br /><br />" + "<a href='?order=Site_ID' style='text-decoration:none; cursor:pointer;'>" + "Site" + "</a>"
                Else
                    e.Row.Cells(5).Text = "<br /><br />" + "<a href='?order=Site_ID&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Site" + "</a>"
                End If
            Else
                e.Row.Cells(5).Text = "<br /><br />" + "<a href='?order=Site_ID' style='text-decoration:none; cursor:pointer;'>" + "Site" + "</a>"
            End If

            If Request.QueryString("order") = "Tank_ID" Then
                If Request.QueryString("direction") = "Desc" Then
                    e.Row.Cells(6).Text = "<br /><br />" + "<a href='?order=Tank_ID' style='text-decoration:none; cursor:pointer;'>" + "Tank" + "</a>"
                Else
                    e.Row.Cells(6).Text = "<br /><br />" + "<a href='?order=Tank_ID&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Tank" + "</a>"
                End If
            Else
                e.Row.Cells(6).Text = "<br /><br />" + "<a href='?order=Tank_ID' style='text-decoration:none; cursor:pointer;'>" + "Tank" + "</a>"
            End If

            If Request.QueryString("order") = "Valve_Size" Then
                If Request.QueryString("direction") = "Desc" Then
                    e.Row.Cells(7).Text = "<br />" + "<a href='?order=Valve_Size' style='text-decoration:none; cursor:pointer;'>" + "Valve" + "<br />" + "Size" + "</a>"
                Else
                    e.Row.Cells(7).Text = "<br />" + "<a href='?order=Valve_Size&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Valve" + "<br />" + "Size" + "</a>"
                End If
            Else
                e.Row.Cells(7).Text = "<br />" + "<a href='?order=Valve_Size' style='text-decoration:none; cursor:pointer;'>" + "Valve" + "<br />" + "Size" + "</a>"
            End If

            If Request.QueryString("order") = "Valve_Model" Then
                If Request.QueryString("direction") = "Desc" Then
                    e.Row.Cells(8).Text = "<br /><br />" + "<a href='?order=Valve_Model' style='text-decoration:none; cursor:pointer;'>" + "Valve Model" + "</a>"
                Else
                    e.Row.Cells(8).Text = "<br /><br />" + "<a href='?order=Valve_Model&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Valve Model" + "</a>"
                End If
            Else
                e.Row.Cells(8).Text = "<br /><br />" + "<a href='?order=Valve_Model' style='text-decoration:none; cursor:pointer;'>" + "Valve Model" + "</a>"
            End If
            If Request.QueryString("order") = "Valve_Type" Then
                If Request.QueryString("direction") = "Desc" Then
                    e.Row.Cells(9).Text = "<br /><br />" + "<a href='?order=Valve_Type' style='text-decoration:none; cursor:pointer;'>" + "Valve Type" + "</a>"
                Else
                    e.Row.Cells(9).Text = "<br /><br />" + "<a href='?order=Valve_Type&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Valve Type" + "</a>"
                End If
            Else
                e.Row.Cells(9).Text = "<br /><br />" + "<a href='?order=Valve_Type' style='text-decoration:none; cursor:pointer;'>" + "Valve Type" + "</a>"
            End If
            If Request.QueryString("order") = "Valve_Description" Then
                If Request.QueryString("direction") = "Desc" Then
                    e.Row.Cells(10).Text = "<br /><br />" + "<a href='?order=Valve_Description' style='text-decoration:none; cursor:pointer;'>" + "Description" + "</a>"
                Else
                    e.Row.Cells(10).Text = "<br /><br />" + "<a href='?order=Valve_Description&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Description" + "</a>"
                End If
            Else
                e.Row.Cells(10).Text = "<br /><br />" + "<a href='?order=Valve_Description' style='text-decoration:none; cursor:pointer;'>" + "Description" + "</a>"
            End If

            If Request.QueryString("order") = "Valve_TankNumber" Then
                If Request.QueryString("direction") = "Desc" Then
                    e.Row.Cells(11).Text = "<br /><br />" + "<a href='?order=Valve_TankNumber' style='text-decoration:none; cursor:pointer;'>" + "Tank #" + "</a>"
                Else
                    e.Row.Cells(11).Text = "<br /><br />" + "<a href='?order=Valve_TankNumber&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Tank #" + "</a>"
                End If
            Else
                e.Row.Cells(11).Text = "<br /><br />" + "<a href='?order=Valve_TankNumber' style='text-decoration:none; cursor:pointer;'>" + "Tank #" + "</a>"
            End If

            If Request.QueryString("order") = "Valve_Status" Then
                If Request.QueryString("direction") = "Desc" Then
                    e.Row.Cells(12).Text = "<br /><br />" + "<a href='?order=Valve_Status' style='text-decoration:none; cursor:pointer;'>" + "Status" + "</a>"
                Else
                    e.Row.Cells(12).Text = "<br /><br />" + "<a href='?order=Valve_Status&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Status" + "</a>"
                End If
            Else
                e.Row.Cells(12).Text = "<br /><br />" + "<a href='?order=Valve_Status' style='text-decoration:none; cursor:pointer;'>" + "Status" + "</a>"
            End If

            If Request.QueryString("order") = "Valve_DueDate" Then
                If Request.QueryString("direction") = "Desc" Then
                    e.Row.Cells(13).Text = "<br /><br />" + "<a href='?order=Valve_DueDate' style='text-decoration:none; cursor:pointer;'>" + "Due Date" + "</a>"
                Else
                    e.Row.Cells(13).Text = "<br /><br />" + "<a href='?order=Valve_DueDate&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Due Date" + "</a>"
                End If
            Else
                e.Row.Cells(13).Text = "<br /><br />" + "<a href='?order=Valve_DueDate' style='text-decoration:none; cursor:pointer;'>" + "Due Date" + "</a>"
            End If

            If Request.QueryString("order") = "Valve_DaysOverdue" Then
                If Request.QueryString("direction") = "Desc" Then
                    e.Row.Cells(14).Text = "<br /><br />" + "<a href='?order=Valve_DaysOverdue' style='text-decoration:none; cursor:pointer;'>" + "Overdue" + "</a>"
                Else
                    e.Row.Cells(14).Text = "<br /><br />" + "<a href='?order=Valve_DaysOverdue&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Overdue" + "</a>"
                End If
            Else
                e.Row.Cells(14).Text = "<br /><br />" + "<a href='?order=Valve_DaysOverdue' style='text-decoration:none; cursor:pointer;'>" + "Overdue" + "</a>"
            End If

            If Request.QueryString("order") = "Valve_CalibrationDate" Then
                If Request.QueryString("direction") = "Desc" Then
                    e.Row.Cells(15).Text = "<br />" + "<a href='?order=Valve_CalibrationDate' style='text-decoration:none; cursor:pointer;'>" + "Calibration" + "<br />" + "Date</a>"
                Else
                    e.Row.Cells(15).Text = "<br />" + "<a href='?order=Valve_CalibrationDate&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Calibration" + "<br />" + "Date</a>"
                End If
            Else
                e.Row.Cells(15).Text = "<br />" + "<a href='?order=Valve_CalibrationDate' style='text-decoration:none; cursor:pointer;'>" + "Calibration" + "<br />" + "Date</a>"
            End If

            If Request.QueryString("order") = "Valve_CalibrationCert" Then
                If Request.QueryString("direction") = "Desc" Then
                    ' The certificate header already spans three lines, so it starts with no <br
                    ' />, unlike the other headers.
                    e.Row.Cells(16).Text = "<a href='?order=Valve_CalibrationCert' style='text-decoration:none; cursor:pointer;'>" + "Calibration" + "<br />" + "Certificate" + "<br />" + "Number" + "</a>"
                Else
                    e.Row.Cells(16).Text = "<a href='?order=Valve_CalibrationCert&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Calibration" + "<br />" + "Certificate" + "<br />" + "Number" + "</a>"
                End If
            Else
                e.Row.Cells(16).Text = "<a href='?order=Valve_CalibrationCert' style='text-decoration:none; cursor:pointer;'>" + "Calibration" + "<br />" + "Certificate" + "<br />" + "Number" + "</a>"
            End If

            If Request.QueryString("order") = "Valve_CalibratedSetPres" Then
                If Request.QueryString("direction") = "Desc" Then
                    e.Row.Cells(17).Text = "<br />" + "<a href='?order=Valve_CalibratedSetPres' style='text-decoration:none; cursor:pointer;'>" + "Calibration" + "<br />" + "Set Pressure" + "</a>"
                Else
                    e.Row.Cells(17).Text = "<br />" + "<a href='?order=Valve_CalibratedSetPres&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Calibration" + "<br />" + "Set Pressure" + "</a>"
                End If
            Else
                e.Row.Cells(17).Text = "<br />" + "<a href='?order=Valve_CalibratedSetPres' style='text-decoration:none; cursor:pointer;'>" + "Calibration" + "<br />" + "Set Pressure" + "</a>"
            End If

            ' The key here uses a lower-case "set", and the check and all three links use that
            ' same spelling. Changing one without the others means this column never shows as the
            ' current sort.
            If Request.QueryString("order") = "Valve_CalibratedsetVac" Then
                If Request.QueryString("direction") = "Desc" Then
                    e.Row.Cells(18).Text = "<br />" + "<a href='?order=Valve_CalibratedsetVac' style='text-decoration:none; cursor:pointer;'>" + "Calibration" + "<br />" + "Set Vacuum" + "</a>"
                Else
                    e.Row.Cells(18).Text = "<br />" + "<a href='?order=Valve_CalibratedsetVac&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Calibration" + "<br />" + "Set Vacuum" + "</a>"
                End If
            Else
                e.Row.Cells(18).Text = "<br />" + "<a href='?order=Valve_CalibratedsetVac' style='text-decoration:none; cursor:pointer;'>" + "Calibration" + "<br />" + "Set Vacuum" + "</a>"
            End If

            If Request.QueryString("order") = "Valve_Notes" Then
                If Request.QueryString("direction") = "Desc" Then
                    e.Row.Cells(19).Text = "<br /><br />" + "<a href='?order=Valve_Notes' style='text-decoration:none; cursor:pointer;'>" + "Notes" + "</a>"
                Else
                    e.Row.Cells(19).Text = "<br /><br />" + "<a href='?order=Valve_Notes&direction=Desc' style='text-decoration:none; cursor:pointer;'>" + "Notes" + "</a>"
                End If
            Else
                e.Row.Cells(19).Text = "<br /><br />" + "<a href='?order=Valve_Notes' style='text-decoration:none; cursor:pointer;'>" + "Notes" + "</a>"
            End If

            'Header Alignment
            e.Row.Cells(3).HorizontalAlign = HorizontalAlign.Center
            ' The header alignment mirrors the data alignment set further down, with one
            ' exception. The status header is centred, but the status data cells are aligned left.
            e.Row.Cells(4).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(5).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(6).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(7).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(8).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(9).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(10).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(11).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(12).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(13).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(14).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(15).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(16).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(17).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(18).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(19).HorizontalAlign = HorizontalAlign.Left
        End If

        ' Header, footer and pager rows report RowIndex -1, so this block runs only for data rows,
        ' which are numbered from 0.
        If e.Row.RowIndex > -1 Then

            Dim valveId As Integer
            ' The assignment converts the cell text to Integer implicitly. Text that is not
            ' numeric raises an exception here, before any other formatting of the row.
            valveId = e.Row.Cells(2).Text

            ' Cells 4 to 6 arrive holding the bound ids and leave holding display text from
            ' ModMain. Cell 6 is converted even though it is hidden later for every row.
            e.Row.Cells(4).Text = BriveZa.ModMain.GetClientName(e.Row.Cells(4).Text)
            e.Row.Cells(5).Text = BriveZa.ModMain.GetSiteReference(e.Row.Cells(5).Text)
            e.Row.Cells(6).Text = BriveZa.ModMain.GetTankName(e.Row.Cells(6).Text)

            ' A note longer than 20 characters keeps its full text in the tooltip. It is cut to 17
            ' characters plus "...", so the shown text is exactly 20 characters long. For example,
            ' a 32-character note shows its first 17 characters followed by "...", and hovering
            ' shows all 32.
            If e.Row.Cells(19).Text.Length > 20 Then
                e.Row.Cells(19).ToolTip = e.Row.Cells(19).Text
                e.Row.Cells(19).Text = e.Row.Cells(19).Text.Substring(0, 17) + "..."
            End If

            ' The status code becomes a colour: "0" is green, "1" is transparent, "2" is orange,
            ' and any other text is red. That includes an empty cell or a code of 3 or more.
            If e.Row.Cells(12).Text = "0" Then
                e.Row.Cells(12).BackColor = Drawing.Color.Green
            ElseIf e.Row.Cells(12).Text = "1" Then
                'Active

                e.Row.Cells(12).BackColor = Drawing.Color.Transparent
            ElseIf e.Row.Cells(12).Text = "2" Then
                'Suspended
                e.Row.Cells(12).BackColor = Drawing.Color.Orange
            Else
                e.Row.Cells(12).BackColor = Drawing.Color.Red
            End If
            ' The code text is cleared after its colour is chosen, so only the coloured block is
            ' shown. The width of 25 set later for cell 12 sizes that block.
            e.Row.Cells(12).Text = ""

            ' CDate parses with the current culture; a cell that holds no date, such as a valve's
            ' missing date, is left as it is. The output pattern comes from the DateFormat app
            ' setting. If that setting is missing, ToString falls back to the general date format.
            If IsDate(e.Row.Cells(13).Text) Then e.Row.Cells(13).Text = CDate(e.Row.Cells(13).Text).ToString(ConfigurationManager.AppSettings("DateFormat"))
            If IsDate(e.Row.Cells(15).Text) Then e.Row.Cells(15).Text = CDate(e.Row.Cells(15).Text).ToString(ConfigurationManager.AppSettings("DateFormat"))

            'Columns Alignment
            e.Row.Cells(3).HorizontalAlign = HorizontalAlign.Center
            ' The data alignment repeats the header layout cell by cell, except for status cell
            ' 12. Here it is left-aligned because it holds no text, only a background colour.
            e.Row.Cells(4).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(5).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(6).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(7).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(8).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(9).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(10).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(11).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(12).HorizontalAlign = HorizontalAlign.Left
            e.Row.Cells(13).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(14).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(15).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(16).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(17).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(18).HorizontalAlign = HorizontalAlign.Center
            e.Row.Cells(19).HorizontalAlign = HorizontalAlign.Left

        End If

        ' This block runs for every row type, including header, footer and pager rows. A pager or
        ' empty-data row has a single cell, so Cells(2) raises an exception, and the empty Catch
        ' leaves that row as it is.
        Try
            ' Cells 2 and 6 are hidden on the header as well as on data rows, so the header cells
            ' stay lined up with the data cells. Cell 2 still holds the valve id that was read
            ' above, even though it is not shown.
            e.Row.Cells(2).Visible = False
            e.Row.Cells(6).Visible = False
            ' Setting the width on the header cell too keeps the status column at 25 for the whole
            ' grid, not just for the coloured data cells.
            e.Row.Cells(12).Width = 25
            ' Session("Client_ID") is compared late-bound as an Object. A missing session value is
            ' Nothing, which compares equal to 0, so it shows all columns just as a zero client id
            ' does. Any nonzero value hides cell 0 and the client column on every row, header
            ' included.
            If Not Session("Client_ID") = 0 Then
                e.Row.Cells(0).Visible = False
                e.Row.Cells(4).Visible = False
            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
