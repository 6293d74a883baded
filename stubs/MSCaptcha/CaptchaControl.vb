' Stand-in for MSCaptcha, which no package registry serves: only the members the site calls.
' Each render issues a new random code, keeps it in the session and shows it as plain text;
' ValidateCaptcha compares the typed text with the last code issued.
Imports System.Security.Cryptography
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace MSCaptcha

    Public Class CaptchaControl
        Inherits WebControl

        Private Const Letters As String = "ABCDEFGHJKLMNPQRSTUVWXYZ23456789"
        Private Const CodeLength As Integer = 5

        Private m_UserValidated As Boolean

        Public ReadOnly Property UserValidated As Boolean
            Get
                Return m_UserValidated
            End Get
        End Property

        Private ReadOnly Property SessionKey As String
            Get
                Return "MSCaptcha:" & UniqueID
            End Get
        End Property

        Public Sub ValidateCaptcha(text As String)
            Dim issued As String = TryCast(HttpContext.Current.Session(SessionKey), String)
            m_UserValidated = Not String.IsNullOrEmpty(issued) AndAlso text = issued
        End Sub

        Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
            Dim bytes(CodeLength - 1) As Byte
            Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
                rng.GetBytes(bytes)
            End Using
            Dim code As String = ""
            For Each b As Byte In bytes
                code &= Letters(b Mod Letters.Length)
            Next
            HttpContext.Current.Session(SessionKey) = code
            writer.WriteEncodedText(code)
        End Sub
    End Class

End Namespace
