Imports System.Configuration
Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Core
    Public Class GenFunction
        ' Sends a visitor who has no portal user in the session to the portal's sign-in, which comes back to this page.
        Public Sub CheckPotalSession()
            Dim context As HttpContext = HttpContext.Current
            ' Only whether the key the sign-in stores is present is checked, not its value.
            If context.Session("PunSlno") Is Nothing Then
                ' UrlEncode writes lower-case escapes, so /PP/PaymentPage.aspx?tx=1001 becomes
                ' %2fPP%2fPaymentPage.aspx%3ftx%3d1001; passing True ends the response here, so no
                ' later code runs for this request.
                context.Response.Redirect(ConfigurationManager.AppSettings("PortalLoginUrl") & "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl), True)
            End If
        End Sub

        Public Function GetDateString(ByVal value As Object, ByVal format As String) As String
            ' A DBNull from a query row gives an empty string; any other value must convert to a
            ' date.
            If IsDBNull(value) Then Return ""
            ' The invariant culture keeps a "/" in the format as "/" whatever the server's
            ' culture.
            Return CDate(value).ToString(format, CultureInfo.InvariantCulture)
        End Function

        Public Function ConvertToDate(ByVal text As String, ByRef result As Date, ByVal format As String) As Boolean
            ' Only an exact match, with no surrounding white space, succeeds; on failure result
            ' becomes Date.MinValue.
            Return Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, result)
        End Function

        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal pageName As String, ByVal userId As String)
            ' ex must not be Nothing; the configured virtual path is mapped to a file on disk, and
            ' each call appends a header line and the exception text.
            File.AppendAllText(HttpContext.Current.Server.MapPath(ConfigurationManager.AppSettings("LogFilePath")),
                               Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & pageName & " " & userId & " " & message & vbCrLf & ex.ToString() & vbCrLf)
        End Sub

        ' Registers the script to run once the page has loaded.
        Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal addScriptTags As Boolean)
            ' The key is fixed, so a second call in one request counts as a duplicate
            ' registration.
            ScriptManager.RegisterStartupScript(page, page.GetType(), "RunScript", script, addScriptTags)
        End Sub
    End Class
End Namespace
