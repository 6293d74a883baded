Imports System.Configuration

Namespace BriveZa
''' <summary>
''' Each lookup builds its own connection settings through GetDBSettings and runs a separate query,
''' so nothing is cached between calls and every call makes one round trip, apart from GetLogo with
''' a zero ID and the pure label functions, which make none.
''' </summary>
Public Module ModMain

    ''' <summary>
    ''' Reads the four connection values from the application's appSettings on every call, so a
    ''' changed config value is picked up by the next query; a key missing from config leaves that
    ''' property as Nothing.
    ''' </summary>
    Public Function GetDBSettings() As Datalayer.SQLLogin
        Dim dbsettings As Datalayer.SQLLogin = New Datalayer.SQLLogin

        dbsettings.Server = ConfigurationManager.AppSettings("Servername")
        dbsettings.Database = ConfigurationManager.AppSettings("Databasename")
        dbsettings.UserName = ConfigurationManager.AppSettings("SQLUsername")
        dbsettings.PassWord = ConfigurationManager.AppSettings("SQLPassword")

        Return dbsettings
    End Function

    Public Function GetUserDisplayName(User_ID As Integer) As String
        Dim tbl As DataTable = New DataTable
        ' The Deleted=0 filter makes a soft-deleted user look the same as an unknown ID, and both
        ' fall through to "N/A".
        tbl = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT User_FirstName,User_LastName FROM USERS WHERE Deleted=0 AND User_ID=" & User_ID & " ;")
        If tbl.Rows.Count > 0 Then
            ' Only the first row is read, and the two names are joined with one space, so "Ann"
            ' and "Lee" give "Ann Lee".
            Return Datalayer.SQLServer.GetString(tbl.Rows(0), "User_FirstName") & " " & Datalayer.SQLServer.GetString(tbl.Rows(0), "User_LastName")
        Else
            ' "N/A" is returned as display text rather than Nothing, so callers can bind the
            ' result straight to a page.
            Return "N/A"
        End If
    End Function

    Public Function GetUserName(User_ID As Integer) As String
        Dim tbl As DataTable = New DataTable
        tbl = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Username FROM USERS WHERE Deleted=0 AND User_ID=" & User_ID & " ;")
        If tbl.Rows.Count > 0 Then
            Return Datalayer.SQLServer.GetString(tbl.Rows(0), "Username")
        Else
            Return "N/A"
        End If
    End Function

    Public Function GetUserEmail(User_ID As Integer) As String
        Dim tbl As DataTable = New DataTable
        tbl = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT User_Email FROM USERS WHERE Deleted=0 AND User_ID=" & User_ID & " ;")
        If tbl.Rows.Count > 0 Then
            Return Datalayer.SQLServer.GetString(tbl.Rows(0), "User_Email")
        Else
            Return "N/A"
        End If
    End Function

    Public Function GetUserMobile(User_ID As Integer) As String
        Dim tbl As DataTable = New DataTable
        tbl = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT User_Mobile FROM USERS WHERE Deleted=0 AND User_ID=" & User_ID & " ;")
        If tbl.Rows.Count > 0 Then
            Return Datalayer.SQLServer.GetString(tbl.Rows(0), "User_Mobile")
        Else
            Return "N/A"
        End If
    End Function

    Public Function GetUserSecurityLevel(User_ID As Integer) As Integer
        Dim tbl As DataTable = New DataTable
        ' Same lookup shape as the other user queries, but the column is read as an integer.
        tbl = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT User_SecurityLevel FROM USERS WHERE Deleted=0 AND User_ID=" & User_ID & " ;")
        If tbl.Rows.Count > 0 Then
            Return Datalayer.SQLServer.GetInteger(tbl.Rows(0), "User_SecurityLevel")
        Else
            ' A missing or deleted user yields 0, and passing that to GetSecurityLevel gives "Site
            ' Manager".
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Maps a stored level to its label: below 0 gives "Unknown User", 0, 1 and 2 have their own
    ''' labels, and 3 or above all share "Admin", which is distinct from level 2's "Administrator".
    ''' </summary>
    Public Function GetSecurityLevel(SecurityLevel As Integer) As String
        If SecurityLevel < 0 Then
            Return "Unknown User"
        ElseIf SecurityLevel = 0 Then
            Return "Site Manager"
        ElseIf SecurityLevel = 1 Then
            Return "Client"
        ElseIf SecurityLevel = 2 Then
            Return "Administrator"
        Else
            Return "Admin"
        End If
    End Function

    ''' <summary>
    ''' Any positive value counts as true, so 1 or 5 give "Yes" while 0 and -1 give "No"; GetOnOff
    ''' below uses the same rule.
    ''' </summary>
    Public Function GetYesNo(Value As Integer) As String
        If Value > 0 Then
            Return "Yes"
        Else
            Return "No"
        End If
    End Function

    Public Function GetOnOff(Value As Integer) As String
        If Value > 0 Then
            Return "On"
        Else
            Return "Off"
        End If
    End Function

    ''' <summary>
    ''' Client 0 returns the default image path without touching the database. Unlike the other
    ''' client lookups, this query has no Deleted filter, so a soft-deleted client still gets its
    ''' stored logo.
    ''' </summary>
    Public Function GetLogo(Client_ID As Integer) As String
        If Client_ID = 0 Then
            Return "Images/GARRITIXLogo.jpg"
        Else
            Dim tbl As DataTable = New DataTable
            tbl = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Client_Logo FROM Clients WHERE Client_ID=" & Client_ID & "")
            If tbl.Rows.Count > 0 Then
                ' The stored Client_Logo value is returned unchanged, so pages use it in the same
                ' way as the relative default path.
                Return Datalayer.SQLServer.GetString(tbl.Rows(0), "Client_Logo")
            Else
                ' An unknown client ID falls back to the same default image as client 0.
                Return "Images/GARRITIXLogo.jpg"
            End If
        End If
    End Function

    ''' <summary>
    ''' Client, site and tank lookups return an empty string when not found, unlike the user
    ''' lookups, which return "N/A".
    ''' </summary>
    Public Function GetClientName(Client_ID As Integer) As String
        Dim tbl As DataTable = New DataTable
        tbl = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Client_Name FROM Clients WHERE Deleted=0 AND Client_ID=" & Client_ID & " ;")
        If tbl.Rows.Count > 0 Then
            Return Datalayer.SQLServer.GetString(tbl.Rows(0), "Client_Name")
        Else
            Return ""
        End If
    End Function

    Public Function GetClientRef(Client_ID As Integer) As String
        Dim tbl As DataTable = New DataTable
        tbl = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Client_Reference FROM Clients WHERE Deleted=0 AND Client_ID=" & Client_ID & " ;")
        If tbl.Rows.Count > 0 Then
            Return Datalayer.SQLServer.GetString(tbl.Rows(0), "Client_Reference")
        Else
            Return ""
        End If
    End Function

    Public Function GetSiteName(Site_ID As Integer) As String
        Dim tbl As DataTable = New DataTable
        tbl = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Site_Name FROM Sites WHERE Deleted=0 AND Site_ID=" & Site_ID & " ;")
        If tbl.Rows.Count > 0 Then
            Return Datalayer.SQLServer.GetString(tbl.Rows(0), "Site_Name")
        Else
            Return ""
        End If
    End Function

    Public Function GetSiteReference(Site_ID As Integer) As String
        Dim tbl As DataTable = New DataTable
        tbl = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Site_Reference FROM Sites WHERE Deleted=0 AND Site_ID=" & Site_ID & " ;")
        If tbl.Rows.Count > 0 Then
            Return Datalayer.SQLServer.GetString(tbl.Rows(0), "Site_Reference")
        Else
            Return ""
        End If
    End Function

    Public Function GetTankName(Tank_ID As Integer) As String
        Dim tbl As DataTable = New DataTable
        tbl = Datalayer.SQLServer.ExecuteDataTable(GetDBSettings(), "SELECT Tank_Name FROM Tanks WHERE Deleted=0 AND Tank_ID=" & Tank_ID & " ;")
        If tbl.Rows.Count > 0 Then
            Return Datalayer.SQLServer.GetString(tbl.Rows(0), "Tank_Name")
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Zero and negative statuses both read as recently calibrated, and any status of 3 or above
    ''' reads as overdue, so only 1 and 2 have their own middle labels.
    ''' </summary>
    Public Function GetValveCalibrationStatusName(Status As Integer) As String
        If Status <= 0 Then
            Return "Recently Calibrated"
        ElseIf Status = 1 Then
            Return "Not Recently Calibrated"
        ElseIf Status = 2 Then
            Return "Due in 30 Days"
        Else
            Return "Calibration Overdue"
        End If
    End Function

End Module
End Namespace
