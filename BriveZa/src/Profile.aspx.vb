''' <summary>
''' Lets the signed-in user view and edit their own USERS row, keyed by the User_ID held in session.
''' Page_Load fills the username, name, mobile and email boxes only on the first request, so
''' postbacks keep the user's edits; if no non-deleted row matches or the lookup throws, the visitor
''' is sent to Default.aspx. The update handler writes the edited fields back to that row, changing
''' the password only when the password box is non-empty, so a blank box keeps the stored one.
''' Before building the SQL, apostrophes in each input become backticks, so "it's" is saved as
''' "it`s". A successful update goes to Dashboard.aspx, while any exception shows its message in
''' lblMessage; the username box is never written back.
''' </summary>
Public Class Profile
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Page.IsPostBack = False Then
            Try
                Dim tbl As DataTable = New DataTable
                tbl = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "SELECT * FROM USERS WHERE User_ID=" & Session("User_ID") & " AND Deleted=0 ")
                If tbl.Rows.Count > 0 Then
                    txtUsername.Text = Datalayer.SQLServer.GetString(tbl.Rows(0), "Username")
                    txtUser_Firstname.Text = Datalayer.SQLServer.GetString(tbl.Rows(0), "User_Firstname")
                    txtUser_Lastname.Text = Datalayer.SQLServer.GetString(tbl.Rows(0), "User_Lastname")
                    txtUser_Mobile.Text = Datalayer.SQLServer.GetString(tbl.Rows(0), "User_Mobile")
                    txtUser_Email.Text = Datalayer.SQLServer.GetString(tbl.Rows(0), "User_Email")
                Else
                    Response.Redirect("Default.aspx")
                End If
            Catch ex As Exception
                Response.Redirect("Default.aspx")
            End Try
        End If
    End Sub

    Private Sub bttnUpdate_Click(sender As Object, e As EventArgs) Handles bttnUpdate.Click
        Try
            Dim Password As String = Replace(txtPassword.Text, "'", "`")
            Dim User_Firstname As String = Replace(txtUser_Firstname.Text, "'", "`")
            Dim User_Lastname As String = Replace(txtUser_Lastname.Text, "'", "`")
            Dim User_Mobile As String = Replace(txtUser_Mobile.Text, "'", "`")
            Dim User_Email As String = Replace(txtUser_Email.Text, "'", "`")

            Dim tbl As DataTable = New DataTable
            If Password <> "" Then
                'with password
                tbl = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "UPDATE Users SET " &
                                                           "Password='" & Password &
                                                           "',User_Firstname='" & User_Firstname &
                                                           "',User_Lastname='" & User_Lastname &
                                                           "',User_Mobile='" & User_Mobile &
                                                           "',User_Email='" & User_Email &
                                                           "' WHERE User_ID=" & Session("User_ID") & " ")
            Else
                'no password
                tbl = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings(), "UPDATE Users SET " &
                                                           "User_Firstname='" & User_Firstname &
                                                           "',User_Lastname='" & User_Lastname &
                                                           "',User_Mobile='" & User_Mobile &
                                                           "',User_Email='" & User_Email &
                                                           "' WHERE User_ID=" & Session("User_ID") & " ")

            End If
            Response.Redirect("Dashboard.aspx")
        Catch ex As Exception
            lblMessage.Text = ex.Message
        End Try
    End Sub

End Class
