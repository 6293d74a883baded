' Master page that sends any visitor without a positive session user id to Default.aspx and
' otherwise rebuilds the navigation menu on every load. It adds Home and Admin, fills the Admin
' submenu according to the user's security level, and shows the logo for the session's client id.
' Any exception during this sends the visitor to Default.aspx.
Partial Public Class Site
    Inherits System.Web.UI.MasterPage

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' A missing session value converts to 0, so a visitor who has not signed in fails this
            ' test and is redirected.
            If CInt(Session("User_ID")) > 0 Then

            Else
                Response.Redirect("Default.aspx")
            End If

            Dim Home As MenuItem
            Dim Admin As MenuItem
            Dim AdminUsers As MenuItem
            Dim AdminSites As MenuItem
            Dim AdminTanks As MenuItem
            Dim AdminValves As MenuItem
            Dim AdminClients As MenuItem

            ' The menu is cleared first so each load builds it from scratch instead of adding to
            ' items already present.
            NavigationMenu.Items.Clear()

            Home = New MenuItem
            Home.NavigateUrl = "Dashboard.aspx"
            Home.Text = "Home"
            NavigationMenu.Items.Add(Home)

            Admin = New MenuItem
            Admin.NavigateUrl = "Profile.aspx"
            Admin.Text = "Admin"
            NavigationMenu.Items.Add(Admin)

            ' Level 0 or below leaves Admin with no children. Level 1 gets Users, Sites and Tanks.
            ' Any higher level, for example 2, also gets Valves and Clients.
            If Global.BriveZa.BriveZa.ModMain.GetUserSecurityLevel(CInt(Session("User_ID"))) >= 1 Then
                If Global.BriveZa.BriveZa.ModMain.GetUserSecurityLevel(CInt(Session("User_ID"))) = 1 Then
                    AdminUsers = New MenuItem
                    AdminUsers.NavigateUrl = "Users.aspx"
                    AdminUsers.Text = "Users"
                    Admin.ChildItems.Add(AdminUsers)


                    AdminSites = New MenuItem
                    AdminSites.NavigateUrl = "Sites.aspx"
                    AdminSites.Text = "Sites"
                    Admin.ChildItems.Add(AdminSites)

                    AdminTanks = New MenuItem
                    AdminTanks.NavigateUrl = "Tanks.aspx"
                    AdminTanks.Text = "Tanks"
                    Admin.ChildItems.Add(AdminTanks)
                Else

                    AdminUsers = New MenuItem
                    AdminUsers.NavigateUrl = "Users.aspx"
                    AdminUsers.Text = "Users"
                    Admin.ChildItems.Add(AdminUsers)


                    AdminSites = New MenuItem
                    AdminSites.NavigateUrl = "Sites.aspx"
                    AdminSites.Text = "Sites"
                    Admin.ChildItems.Add(AdminSites)

                    AdminTanks = New MenuItem
                    AdminTanks.NavigateUrl = "Tanks.aspx"
                    AdminTanks.Text = "Tanks"
                    Admin.ChildItems.Add(AdminTanks)

                    AdminValves = New MenuItem
                    AdminValves.NavigateUrl = "Valves.aspx"
                    AdminValves.Text = "Valves"
                    Admin.ChildItems.Add(AdminValves)

                    AdminClients = New MenuItem
                    AdminClients.NavigateUrl = "Clients.aspx"
                    AdminClients.Text = "Clients"
                    Admin.ChildItems.Add(AdminClients)

                End If
            End If

            ' The logo is looked up by the session's client id, not by the user id used above.
            imgUserLogo.ImageUrl = Global.BriveZa.BriveZa.ModMain.GetLogo(CInt(Session("Client_ID")))

        Catch ex As Exception
            Response.Redirect("Default.aspx")
        End Try

    End Sub

End Class
