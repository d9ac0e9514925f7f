Imports System.Configuration
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Npgsql
Imports Xunit

' The page as the site started by start.sh serves it, with the sample data of stubs/sample-data.sql.
Public Class PageTests
    ''' <summary>
    ''' The tests run over HTTP against a running site, so the site and its database must be up
    ''' before they start.
    ''' </summary>
    Private Const Site As String = "http://127.0.0.1:8080"
    ''' <summary>
    ''' tx takes the booking number; the pu in the query does not decide whose booking is shown, as
    ''' ShowsOnlyABookingOfTheSignedInUser checks.
    ''' </summary>
    Private Const PagePath As String = "/PP/PaymentPage.aspx?tx={0}&hc=H01&pu=7&hcn=city%20hospital"

    Private Shared Function SignedInClient() As HttpClient
        ' Each client gets its own cookie container, so each test starts a new session and keeps
        ' it across requests.
        Return New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()}) With {.BaseAddress = New Uri(Site)}
    End Function

    Private Shared Function GetPage(ByVal client As HttpClient, ByVal bookingNo As String, Optional ByVal signedInUser As String = "7") As String
        Dim returnUrl As String = String.Format(PagePath, bookingNo)
        ' The client follows the sign-in's redirect back to the page, carrying the session cookie,
        ' so the string returned is the page as the signed-in user sees it.
        Return client.GetStringAsync("/stubs/SignIn.ashx?pu=" & signedInUser & "&ReturnUrl=" & Uri.EscapeDataString(returnUrl)).Result
    End Function

    ' The page's text, without tags and with its white space collapsed
    Private Shared Function Text(ByVal html As String) As String
        ' Tags become spaces first so text from adjacent cells stays apart; for example,
        ' <td>a</td><td>b</td> becomes " a b ".
        Return Regex.Replace(Regex.Replace(html, "<[^>]*>", " "), "\s+", " ")
    End Function

    <Fact>
    Public Sub ShowsTheBookingToASignedInUser()
        Dim page As String = Text(GetPage(SignedInClient(), "1001"))
        ' Age in whole years for a 1980 birth: one less while today is still before the birthday
        ' in the current year.
        Dim age As Integer = Date.Today.Year - 1980 - If(Date.Today < New Date(Date.Today.Year, 3, 15), 1, 0)
        Assert.Contains("Ravi Kumar " & age & "Y / Male 12 Mg Road, Kochi 9876543210 ravi.kumar@example.com ", page)
        Assert.Contains("Dr.Anita Menon ( Cardiology ) 20/12/2026 , 10:30 AM City Hospital ", page)
        ' a registered patient pays the appointment amount less the registration fee
        Assert.Contains("Amount to pay: 400 ", page)
        Assert.Contains("I Confirm my appointment with PayOnline", page)
    End Sub

    <Fact>
    Public Sub NewPatientPaysTheWholeAmount()
        Assert.Contains("Amount to pay: 500.00 ", Text(GetPage(SignedInClient(), "1002")))
    End Sub

    <Fact>
    Public Sub ShowsOnlyABookingOfTheSignedInUser()
        ' signed in as portal user 8, the link of user 7's booking shows neither the booking nor user 7's details
        Assert.DoesNotContain("ravi", Text(GetPage(SignedInClient(), "1001", "8")).ToLower())
        ' a booking number that matches no booking still loads the page
        Assert.Contains("I Confirm my appointment", Text(GetPage(SignedInClient(), "9999")))
    End Sub

    <Fact>
    Public Sub TokenModeShowsTheTokenInsteadOfTheTime()
        ' The mode is a database-wide setting; Finally restores 0 so later tests see time slots
        ' even when the assertion fails.
        Try
            SetAppointmentMode(1)
            Assert.Contains("20/12/2026 , 5 City Hospital ", Text(GetPage(SignedInClient(), "1001")))
        Finally
            SetAppointmentMode(0)
        End Try
    End Sub

    Private Shared Sub SetAppointmentMode(ByVal mode As Integer)
        Using connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("PortalDb").ConnectionString)
            connection.Open()
            ' There is no WHERE, so every settings row changes; GetHospitalSettings reads only the
            ' first.
            Using command As New NpgsqlCommand("UPDATE hospital_settings SET appointmentmode = @mode", connection)
                command.Parameters.AddWithValue("mode", mode)
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub WithoutSessionRedirectsToSignIn()
        ' With no automatic redirect and no cookies, the 302 itself is seen and there is no
        ' session.
        Dim client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.BaseAddress = New Uri(Site)}
        Dim response As HttpResponseMessage = client.GetAsync(String.Format(PagePath, "1001")).Result
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        ' The return path carries UrlEncode's lower-case escapes.
        Assert.StartsWith("/stubs/SignIn.ashx?ReturnUrl=%2fPP%2fPaymentPage.aspx%3ftx%3d1001", response.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub PayNowPostsTheRequestToTheGateway()
        Dim client As HttpClient = SignedInClient()
        Dim page As String = GetPage(client, "1001")
        Dim fields As New Dictionary(Of String, String)
        ' Collects the hidden fields rendered as name, id, value, decoding their HTML-encoded
        ' values for posting back.
        For Each field As Match In Regex.Matches(page, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            fields(field.Groups(1).Value) = WebUtility.HtmlDecode(field.Groups(2).Value)
        Next
        ' Naming btnPay as the event target makes the postback run as a click on that control.
        fields("__EVENTTARGET") = "btnPay"
        ' Posting with the same client keeps the session GetPage set up.
        Dim answer As String = client.PostAsync(String.Format(PagePath, "1001"), New FormUrlEncodedContent(fields)).Result.Content.ReadAsStringAsync().Result

        Assert.Contains("action=""http://127.0.0.1:8080/stubs/Gateway.ashx""", answer)
        ' Name and value pairs in turn; the expected hash joins the hashed fields with pipes, udf5
        ' empty, then six more pipes before the key.
        Dim expected As String() = {"key", "MERCHANT01", "txnid", "APP11001", "amount", "400", "productinfo", "APPOINTMENT", "firstname", "Ravi Kumar",
                                    "email", "ravi.kumar@example.com", "phone", "9876543210", "udf1", "7", "udf2", "H01", "udf3", "WEB", "udf4", "APP11001",
                                    "udf5", "", "service_provider", "sample_provider",
                                    "hash", PP_PaymentPage.Generatehash512("MERCHANT01|APP11001|400|APPOINTMENT|Ravi Kumar|ravi.kumar@example.com|7|H01|WEB|APP11001|||||||SALT01")}
        ' Steps two at a time, so i is a name and i + 1 its value.
        For i As Integer = 0 To expected.Length - 1 Step 2
            Assert.Contains("<input type=""hidden"" name=""" & expected(i) & """ value=""" & expected(i + 1) & """ />", answer)
        Next
        ' the registered script clicks btnPay, beside the one in ClickPayNow()
        Assert.Equal(2, Regex.Matches(answer, Regex.Escape("$('#btnPay').click();")).Count)
    End Sub
End Class
