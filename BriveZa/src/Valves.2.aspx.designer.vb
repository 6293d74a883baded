Option Strict On
Option Explicit On


Partial Public Class Valves
    Inherits Global.System.Web.UI.Page

End Class
