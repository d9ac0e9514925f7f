' Stand-in for the payment gateway, a billing service that is not part of this project. It takes the posted
' payment request and answers, always, that the payment was not made.
Imports System.Web

Public Class Gateway
    Implements IHttpHandler

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        context.Response.ContentType = "text/html"
        context.Response.Write("<html><body><p>Transaction " & HttpUtility.HtmlEncode(context.Request.Form("txnid")) &
                               ", amount " & HttpUtility.HtmlEncode(context.Request.Form("amount")) &
                               ": the payment was not made.</p></body></html>")
    End Sub

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property
End Class
