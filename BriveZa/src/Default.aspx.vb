Imports System.Data
Imports System.Net.Mail
''' <summary>
''' Login page: a non-empty username and password plus a passing captcha lead to a lookup of the
''' user, whose ids are stored in the session before the browser is sent to Dashboard.aspx.
''' </summary>
Public Class _Default
    Inherits System.Web.UI.Page

    Private Sub bttnLogin_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bttnLogin.Click
        ' Both boxes must be filled, and the message is worded for either one being empty;
        ' returning here means the captcha is not checked.
        If txtUsername.Text <> "" And txtPassword.Text <> "" Then
            lblMessage.Text = ""
        Else
            lblMessage.Text = "Please enter a valid username or password!"
            Exit Sub
        End If

        ' The captcha is checked only after both fields are filled, and UserValidated holds its
        ' result.
        ccJoin.ValidateCaptcha(txtCaptcha.Text)

        If Not ccJoin.UserValidated Then
            lblMessage.Text = "Your security validation failed. Please try again."


        Else
            Dim dtUser As DataTable
            ' Only rows with Deleted=0 are searched, and each single quote in the typed name is
            ' doubled, so O'Neil is sent as 'O''Neil'.
            dtUser = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT * FROM Users WHERE Deleted=0 AND Username='" & Replace(txtUsername.Text, "'", "''") & "'   ")
            If dtUser.Rows.Count > 0 Then
                ' Only the first matching row is used, and the typed text is compared with the
                ' stored Password column value exactly as stored.
                If txtPassword.Text = dtUser.Rows(0).Item("Password") Then
                    ' The key is added if it is absent and overwritten if present, so a second
                    ' login in the same session replaces both User_ID and Client_ID.
                    If IsNothing(Session.Item("User_ID")) Then
                        Session.Add("User_ID", Datalayer.SQLServer.GetInteger(dtUser.Rows(0), "User_ID"))
                        Session.Add("Client_ID", Datalayer.SQLServer.GetInteger(dtUser.Rows(0), "Client_ID"))
                    Else
                        Session.Item("User_ID") = Datalayer.SQLServer.GetInteger(dtUser.Rows(0), "User_ID")
                        Session.Item("Client_ID") = Datalayer.SQLServer.GetInteger(dtUser.Rows(0), "Client_ID")

                    End If
                    ' This is reached only after both session ids are set.
                    Response.Redirect("Dashboard.aspx")
                Else
                    lblMessage.Text = "The password you entered is not valid!"
                End If
            Else
                lblMessage.Text = "The username you entered is not valid!"
            End If
        End If


    End Sub

    Private Sub bttnForgotPassword_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bttnForgotPassword.Click
        Response.Redirect("ForgotPassword.aspx")
    End Sub

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' ForgotPassword redirects here with From=ForgotPassword after a successful send, so this
        ' line tells the user to check their mail.
        If Request.QueryString("From") = "ForgotPassword" Then
            lblMessage.Text = "Please check your email for connection details!"
        End If
    End Sub
End Class
