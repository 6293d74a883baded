' Declares the server-side fields of an ASP.NET Web Forms page class. The class is partial, so
' these declarations merge with its other parts into one Dashboard type. It holds references to
' the toolkit script manager, link and image buttons, panels, a label and buttons, and creates one
' DataGrid per page instance.
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Net.Mail
Imports System.Resources
Imports System.Web.UI.WebControls.WebControl
Imports Microsoft.Reporting.WebForms

Partial Public Class Dashboard
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' These fields are declared WithEvents so that Handles clauses in any part of the partial
    ''' class can attach event handlers to them. The page framework fills them from the markup
    ''' controls with matching IDs.
    ''' </summary>
    Protected WithEvents ScriptManager1 As Global.AjaxControlToolkit.ToolkitScriptManager
    Protected WithEvents bttnShowAll As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents bttnOverdue As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents bttnDueIn30days As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents bttnRecentlyCalibrated As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents bttnCalibratedLongAgo As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents bttnValvesSearch As Global.System.Web.UI.WebControls.ImageButton
    Protected WithEvents bttnValvesExport As Global.System.Web.UI.WebControls.ImageButton
    Protected WithEvents bttnValvesEmail As Global.System.Web.UI.WebControls.ImageButton
    Protected WithEvents PanelCompanySite As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents PanelCompanySiteHeader As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents lblMessage As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bttnCompanySiteCancel As Global.System.Web.UI.WebControls.Button
    Protected WithEvents bttnDummy As Global.System.Web.UI.WebControls.Button

    ''' <summary>
    ''' The grid is created at field initialization, so each request's new page object starts with
    ''' its own empty grid. It is not declared WithEvents, so no Handles clause can bind to its
    ''' events.
    ''' </summary>
    Dim DataGrid1 As New DataGrid

#Region "Property Procedures"

#End Region

#Region "Private Methods"


#End Region

End Class
