' Stand-in for AjaxControlToolkit, which no package registry serves: only the members the site
' calls. ModalPopupExtender shows its popup by rendering it visible or hidden on the server;
' CalendarExtender draws no calendar of its own.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace AjaxControlToolkit

    Public Class ToolkitScriptManager
        Inherits ScriptManager
    End Class

    Public Class ModalPopupExtender
        Inherits Control

        Public Property TargetControlID As String
        Public Property PopupControlID As String
        Public Property BackgroundCssClass As String
        Public Property CancelControlID As String

        Private m_Shown As Boolean

        ''' <summary>Shows the popup in the page this request renders.</summary>
        Public Sub Show()
            m_Shown = True
        End Sub

        Public Sub Hide()
            m_Shown = False
        End Sub

        ''' <summary>
        ''' The popup control stays in the page, so that its form still posts back, but is hidden
        ''' unless Show() was called in this request.
        ''' </summary>
        Protected Overrides Sub OnPreRender(e As EventArgs)
            MyBase.OnPreRender(e)
            Dim popup As WebControl = TryCast(NamingContainer.FindControl(PopupControlID), WebControl)
            If popup IsNot Nothing Then
                If m_Shown Then
                    popup.Style.Remove(HtmlTextWriterStyle.Display)
                Else
                    popup.Style(HtmlTextWriterStyle.Display) = "none"
                End If
            End If
        End Sub
    End Class

    Public Class CalendarExtender
        Inherits Control

        Public Property TargetControlID As String
        Public Property Format As String
    End Class

End Namespace
