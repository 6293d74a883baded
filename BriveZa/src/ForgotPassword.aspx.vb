Imports System.Configuration
Imports System.Data
Imports System.Net.Mail
Public Class ForgotPassword
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Cancel goes back to the login page without reading either box.
    ''' </summary>
    Private Sub bttnCancel_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bttnCancel.Click
        Response.Redirect("Default.aspx")
    End Sub

    ''' <summary>
    ''' At least one of username or email is required. A username finds one account, sends one mail
    ''' and redirects, while an email address sends a separate mail to every non-deleted account
    ''' that has it.
    ''' </summary>
    Private Sub bttnForgotPassword_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bttnForgotPassword.Click
        ' Either box is enough, and clearing the label matters because the email branch later
        ' redirects only if the label is still empty.
        If txtUsername.Text <> "" Or txtEmail.Text <> "" Then
            lblMessage.Text = ""
        Else
            lblMessage.Text = "Please enter your username or email address!"
            Exit Sub
        End If

        ' When both boxes are filled, only the username is used and the email box is ignored.
        If txtUsername.Text <> "" Then

            Dim dtUser As New DataTable
            ' This uses the same Deleted=0 filter and single-quote doubling as the login page.
            dtUser = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT * FROM USERS WHERE Deleted=0  AND Username='" & Replace(txtUsername.Text, "'", "''") & "'   ")

            If dtUser.Rows.Count > 0 Then

                ' Only the first matching row supplies the name, address and credentials for the
                ' mail.
                Dim strFirstname As String = Datalayer.SQLServer.GetString(dtUser.Rows(0), "User_Firstname")
                Dim strLastname As String = Datalayer.SQLServer.GetString(dtUser.Rows(0), "User_Lastname")
                Dim strEmail As String = Datalayer.SQLServer.GetString(dtUser.Rows(0), "User_Email")
                Dim strUserName As String = Datalayer.SQLServer.GetString(dtUser.Rows(0), "Username")
                Dim strPassword As String = Datalayer.SQLServer.GetString(dtUser.Rows(0), "Password")

                Dim sBody As String = ""

                sBody = sBody + "<table cellpadding='0' cellspacing='0' style='background: #E5E5E5; color:#8F8F8F;' align='center' >"
                sBody = sBody + "<tr><td colspan='2' align='center' style='background: #184A8D; height:50px; font-weight:bold; vertical-align:middel; font-size: 12px;'><a href='http://" + ConfigurationManager.AppSettings.Item("WebsiteURL") + "' target='_blank' style='text-decoration:none; color:White;'>" + ConfigurationManager.AppSettings.Item("WebsiteDisplayName") + "</a></td></tr>"
                sBody = sBody + "<tr><td colspan='2' align='center' style='color:#184A8D; font-size:2em; font-weight:bold;'>Forgot Password</td></tr>"
                sBody = sBody + "<tr><td colspan='2'>&nbsp;</td></tr>"
                ' The greeting joins first and last name with one space, so an empty first name
                ' leaves a leading space.
                sBody = sBody + "<tr><td colspan='2' align='left' style='padding-left:25px; padding-right:25px;'>Hi <b>" + strFirstname + " " + strLastname + "</b>!</td></tr>"
                sBody = sBody + "<tr><td colspan='2'>&nbsp;</td></tr>"
                sBody = sBody + "<tr><td colspan='2' align='left' style='padding-left:25px; padding-right:25px;'>You have requested your connection details.</td></tr>"
                sBody = sBody + "<tr><td colspan='2'>&nbsp;</td></tr>"
                ' The username and password rows use two cells, a label and a value, while every
                ' other row spans both columns with colspan='2'.
                sBody = sBody + "<tr><td style='padding-left:50px;'>Username:</td><td style=' padding-right:25px;'>" + strUserName + "</td></tr>"
                sBody = sBody + "<tr><td style='padding-left:50px;'>Password:</td><td style=' padding-right:25px;'>" + strPassword + "</td></tr>"
                sBody = sBody + "<tr><td colspan='2'>&nbsp;</td></tr>"
                sBody = sBody + "<tr><td colspan='2' align='center' style='background: #184A8D; height:50px; font-weight:bold; vertical-align:middel; font-size: 12px;'><a href='http://" + ConfigurationManager.AppSettings.Item("WebsiteURL") + "' target='_blank' style='text-decoration:none; color:White;'>" + ConfigurationManager.AppSettings.Item("WebsiteDisplayName") + "</a></td></tr>"
                sBody = sBody + "</table>"


                Try
                    ' Using disposes of both the message and the client when the block ends,
                    ' including when Send throws into the Catch below.
                    Using mailMessage As New System.Net.Mail.MailMessage(), SMTP As New System.Net.Mail.SmtpClient
                        ' The login, password and sender address come from the AppSettings getters
                        ' at the end of this class, and Trim strips spaces around the SystemMail
                        ' value.
                        Dim NetworkCredential As New System.Net.NetworkCredential(GetSMTPUserName, GetSMTPPassWord)
                        Dim MailAddress As New System.Net.Mail.MailAddress(Trim(GetSystemMail))
                        ' Specify the "From" property of the System.Net.Mail.MailMessage object
                        mailMessage.From = MailAddress
                        ' Add recipients
                        Dim Recipients() As String = strEmail.Split(";"c)
                        For Each myRecipient As String In Recipients
                            If Not String.IsNullOrEmpty(Trim(myRecipient.Replace(";", ""))) Then mailMessage.To.Add(Trim(myRecipient.Replace(";", "")))
                        Next
                        ' Specify the "Subject" and "Body" properties of the System.Net.Mail.MailMessage object
                        mailMessage.Subject = ConfigurationManager.AppSettings.Item("WebsiteDisplayName") + " " + "Forgot Password"
                        mailMessage.Body = (sBody)
                        ' The body is marked as HTML so the client renders the table.
                        mailMessage.IsBodyHtml = True
                        ' Specify the SMTP host
                        SMTP.Host = GetSMTPServer
                        ' CInt throws if SMTPPort is missing or not a whole number, and that
                        ' exception lands in the Catch below.
                        SMTP.Port = CInt(GetSMTPPort)
                        ' The mail goes over SSL to the configured host, using the configured
                        ' credentials rather than the process's own.
                        SMTP.EnableSsl = True
                        SMTP.UseDefaultCredentials = False
                        SMTP.Credentials = NetworkCredential
                        SMTP.DeliveryMethod = SmtpDeliveryMethod.Network
                        ' Call the Send method on the System.Net.Mail.SmtpClient object
                        SMTP.Send(mailMessage)



                        ' The redirect follows Send, so the login page's check-your-email message
                        ' appears only after a send that did not throw.
                        Response.Redirect("Default.aspx?From=ForgotPassword")
                    End Using
                Catch ex As Exception
                    ' The exception text is shown on this page and the user stays here to retry.
                    lblMessage.Text = ex.Message
                End Try

            Else
                ' No non-deleted account has that username.
                lblMessage.Text = "The Username is invalid!"
            End If
        Else
            Dim dtUser As New DataTable
            ' Several non-deleted accounts can share one address, so every matching row is
            ' processed below.
            dtUser = Datalayer.SQLServer.ExecuteDataTable(BriveZa.ModMain.GetDBSettings, "SELECT * FROM USERS WHERE Deleted=0 AND User_Email='" & Replace(txtEmail.Text, "'", "''") & "'   ")


            If dtUser.Rows.Count > 0 Then

                ' Each row gets its own body, message and client, built exactly as in the username
                ' branch.
                For i = 0 To dtUser.Rows.Count - 1
                    Dim strFirstname As String = Datalayer.SQLServer.GetString(dtUser.Rows(i), "User_Firstname")
                    Dim strLastname As String = Datalayer.SQLServer.GetString(dtUser.Rows(i), "User_Lastname")
                    Dim strEmail As String = Datalayer.SQLServer.GetString(dtUser.Rows(i), "User_Email")
                    Dim strUserName As String = Datalayer.SQLServer.GetString(dtUser.Rows(i), "Username")
                    Dim strPassword As String = Datalayer.SQLServer.GetString(dtUser.Rows(i), "Password")

                    Dim sBody As String = ""

                    sBody = sBody + "<table cellpadding='0' cellspacing='0' style='background: #E5E5E5; color:#8F8F8F;' align='center' >"
                    sBody = sBody + "<tr><td colspan='2' align='center' style='background: #184A8D; height:50px; font-weight:bold; vertical-align:middel; font-size: 12px;'><a href='http://" + ConfigurationManager.AppSettings.Item("WebsiteURL") + "' target='_blank' style='text-decoration:none; color:White;'>" + ConfigurationManager.AppSettings.Item("WebsiteDisplayName") + "</a></td></tr>"
                    sBody = sBody + "<tr><td colspan='2' align='center' style='color:#184A8D; font-size:2em; font-weight:bold;'>Forgot Password</td></tr>"
                    sBody = sBody + "<tr><td colspan='2'>&nbsp;</td></tr>"
                    sBody = sBody + "<tr><td colspan='2' align='left' style='padding-left:25px; padding-right:25px;'>Hi <b>" + strFirstname + " " + strLastname + "</b>!</td></tr>"
                    sBody = sBody + "<tr><td colspan='2'>&nbsp;</td></tr>"
                    sBody = sBody + "<tr><td colspan='2' align='left' style='padding-left:25px; padding-right:25px;'>You have requested your connection details.</td></tr>"
                    sBody = sBody + "<tr><td colspan='2'>&nbsp;</td></tr>"
                    sBody = sBody + "<tr><td style='padding-left:50px;'>Username:</td><td style=' padding-right:25px;'>" + strUserName + "</td></tr>"
                    sBody = sBody + "<tr><td style='padding-left:50px;'>Password:</td><td style=' padding-right:25px;'>" + strPassword + "</td></tr>"
                    sBody = sBody + "<tr><td colspan='2'>&nbsp;</td></tr>"
                    sBody = sBody + "<tr><td colspan='2' align='center' style='background: #184A8D; height:50px; font-weight:bold; vertical-align:middel; font-size: 12px;'><a href='http://" + ConfigurationManager.AppSettings.Item("WebsiteURL") + "' target='_blank' style='text-decoration:none; color:White;'>" + ConfigurationManager.AppSettings.Item("WebsiteDisplayName") + "</a></td></tr>"
                    sBody = sBody + "</table>"


                    ' The Try is inside the loop, so a failed send for one row does not stop the
                    ' rows after it.
                    Try
                        Using mailMessage As New System.Net.Mail.MailMessage(), SMTP As New System.Net.Mail.SmtpClient
                            Dim NetworkCredential As New System.Net.NetworkCredential(GetSMTPUserName, GetSMTPPassWord)
                            Dim MailAddress As New System.Net.Mail.MailAddress(Trim(GetSystemMail))
                            ' Specify the "From" property of the System.Net.Mail.MailMessage object
                            mailMessage.From = MailAddress
                            ' Add recipients
                            Dim Recipients() As String = strEmail.Split(";"c)
                            For Each myRecipient As String In Recipients
                                If Not String.IsNullOrEmpty(Trim(myRecipient.Replace(";", ""))) Then mailMessage.To.Add(Trim(myRecipient.Replace(";", "")))
                            Next
                            ' Specify the "Subject" and "Body" properties of the System.Net.Mail.MailMessage object
                            mailMessage.Subject = ConfigurationManager.AppSettings.Item("WebsiteDisplayName") + " " + "Forgot Password"
                            mailMessage.Body = (sBody)
                            mailMessage.IsBodyHtml = True
                            ' Specify the SMTP host
                            SMTP.Host = GetSMTPServer
                            SMTP.Port = CInt(GetSMTPPort)
                            SMTP.EnableSsl = True
                            SMTP.UseDefaultCredentials = False
                            SMTP.Credentials = NetworkCredential
                            SMTP.DeliveryMethod = SmtpDeliveryMethod.Network
                            ' Call the Send method on the System.Net.Mail.SmtpClient object
                            SMTP.Send(mailMessage)
                        End Using
                    Catch ex As Exception
                        ' The label keeps only the latest failure. For example, with three
                        ' matching rows where the second fails, the label shows the second row's
                        ' error, the third mail is still sent, and no redirect happens.
                        lblMessage.Text = ex.Message
                    End Try
                Next
                ' Every account with that address gets its mail before the redirect.
                If lblMessage.Text = "" Then Response.Redirect("Default.aspx?From=ForgotPassword")
            Else
                ' No non-deleted account has that email address.
                lblMessage.Text = "The Email is invalid!"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Each getter reads its AppSettings key on every call and returns Nothing when the key is
    ''' absent.
    ''' </summary>
    Function GetSMTPServer() As String
        Return ConfigurationManager.AppSettings.Item("SMTPServer")
    End Function

    Function GetSMTPUserName() As String
        Return ConfigurationManager.AppSettings.Item("SMTPUserName")
    End Function

    Function GetSMTPPassWord() As String
        Return ConfigurationManager.AppSettings.Item("SMTPPassWord")
    End Function

    Function GetSMTPPort() As String
        Return ConfigurationManager.AppSettings.Item("SMTPPort")
    End Function

    ''' <summary>
    ''' SMTPType is read the same way as the other settings.
    ''' </summary>
    Function GetSMTPType() As String
        Return ConfigurationManager.AppSettings.Item("SMTPType")
    End Function

    ''' <summary>
    ''' SystemMail is trimmed before use and becomes the From address of every mail.
    ''' </summary>
    Function GetSystemMail() As String
        Return ConfigurationManager.AppSettings.Item("SystemMail")
    End Function
End Class
