' Stand-in for the portal's sign-in, which is not part of this project. It checks no password:
' GET ?pu=<portal user no>&ReturnUrl=<url> puts that portal user in the session, as CheckPotalSession expects,
' and goes back to ReturnUrl; without pu it says how to sign in.
Imports System.Web
Imports System.Web.SessionState

Public Class SignIn
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        If String.IsNullOrEmpty(context.Request("pu")) Then
            context.Response.Write("Sign-in stand-in: add pu=(portal user no) to this address to sign in.")
            Return
        End If
        context.Session("PunSlno") = context.Request("pu")
        context.Response.Redirect(context.Request("ReturnUrl"), False)
    End Sub

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property
End Class
