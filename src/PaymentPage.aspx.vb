Imports System.Data
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web.UI

Public Class PP_PaymentPage
    Inherits System.Web.UI.Page

    Protected WithEvents ScriptManager1 As System.Web.UI.ScriptManager
    Protected WithEvents hidpttype As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents SingUpTopDiv As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents hiddispname As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents chkConfirm As System.Web.UI.HtmlControls.HtmlInputCheckBox
    Protected WithEvents divForm As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divPayNow As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents btnPay As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents frmPayNow As System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Shared helper instance used throughout the page for the session check, date parsing and
    ''' formatting, error logging and registering client script.
    ''' </summary>
    Dim _genFun As New GenFunction

    ''' <summary>
    ''' The public fields hold display values filled only on the first, non-postback load by
    ''' LoadDetails and Page_Load. On a postback they stay at their empty defaults, so any value the
    ''' payment step needs is also copied into ViewState.
    ''' </summary>
    Public PatientName As String = ""
    Public PatientAge As String = ""
    Public PatientAddress As String = ""
    Public PatientEmail As String = ""
    Public PatientContact As String = ""
    Public AppDoctor As String = ""
    Public AppSepecialty As String = ""
    Public AppDate As String = ""
    Public AppTime As String = ""
    Public AppToken As String = ""
    Public AppHospital As String = ""
    Public GatewayName As String = ""
    Public Amount As String = ""
    Private bkslno As String = ""
    ''' <summary>
    ''' Set by LoadDetails from the "hc" query value. Page_Load reads it right after that call, so
    ''' LoadDetails must run first.
    ''' </summary>
    Private hosCode As String = ""
    Private PunSlno As String = ""
    Private AppType As String = ""
    Private PgSlno As String = ""

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' check if portal user session exists
        _genFun.CheckPotalSession()
        If Not IsPostBack Then
            ' LoadDetails must run before the settings lookup below, because it sets hosCode,
            ' which is the lookup key.
            LoadDetails()
            Dim PortalBll As New PortalUserBLL
            ' Only the first row of the hospital's portal settings is used. GatewayName is only
            ' shown on this load. The gateway serial goes into ViewState so the postback handler
            ' can pick the same gateway row later.
            Dim GateTable As DataTable = PortalBll.GetPortalSettings(hosCode)
            If Not IsNothing(GateTable) Then
                If GateTable.Rows.Count > 0 Then
                    If Not IsDBNull(GateTable.Rows(0)("PSC_PAYGATEWAYNAME")) Then
                        GatewayName = GateTable.Rows(0)("PSC_PAYGATEWAYNAME")
                    Else
                        GatewayName = ""
                    End If
                    If Not IsDBNull(GateTable.Rows(0)("PG_SLNO")) Then
                        ViewState("PgSlno") = GateTable.Rows(0)("PG_SLNO")
                    Else
                        ViewState("PgSlno") = ""
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub LoadDetails()

        ' A missing "tx" or "hc" query value leaves the field as "", which is then passed to every
        ' lookup below.
        If Not IsNothing(Request("tx")) Then bkslno = Request("tx")
        If Not IsNothing(Request("hc")) Then hosCode = Request("hc")
        ' Requires Session("PunSlno") to be set; if it is Nothing, ToString throws and the page
        ' fails.
        PunSlno = Session("PunSlno").ToString.Trim
        ' These keys are the only way the booking, hospital and user reach PrePareFormPostNew
        ' after the postback.
        ViewState("Bkslno") = bkslno
        ViewState("MhCode") = hosCode
        ViewState("PunSlno") = PunSlno
        If Not IsNothing(Request("hcn")) Then
            ' The hospital name comes from the query string and is proper-cased, so "CITY
            ' HOSPITAL" becomes "City Hospital".
            AppHospital = StrConv(Request("hcn").Trim, VbStrConv.ProperCase)
        Else
            AppHospital = ""
        End If

        ' Get appointment mode
        Dim psource As New PortalUserBLL
        ' Val turns the session value into a number; text that does not start with digits gives 0.
        Dim UserTable As DataTable = psource.UserDetails(Val(PunSlno))

        Dim dt As DataTable = New AppointmentBLL().GetAppointmentInfo(bkslno, hosCode, PunSlno, "S")
        Dim settings As New SettingsBLL()
        Dim hospitalSettings As HospitalSettingsDto = settings.GetHospitalSettings()
        ' Mode 0 selects "S", which later shows the slot start time. Any other mode selects "T",
        ' which shows the token instead.
        If hospitalSettings.AppointmentMode = 0 Then
            AppType = "S"
        Else
            AppType = "T"
        End If

        ' Get Amount
        Dim PortalBll2 As New PortalUserBLL
        Dim GateTable2 As DataTable = PortalBll2.GetPortalSettings(hosCode)
        ' If there is no settings row, Amount stays "". Because of that, Amount is non-empty only
        ' when GateTable2 has a row, so the Rows(0) reads below are in range.
        If GateTable2.Rows.Count > 0 Then
            If Not IsDBNull(GateTable2.Rows(0)("PSN_APPAMOUNT")) Then
                ' Group digits are turned off, so 1500 becomes "1500.00" rather than "1,500.00".
                ' This keeps the text readable by CDbl below.
                Amount = FormatNumber(GateTable2.Rows(0)("PSN_APPAMOUNT"), 2, , , TriState.False)
            Else
                Amount = ""
            End If
        End If

        Dim RegAmt As Integer = 0
        ' The registration fee is subtracted only when the booking already has a patient number
        ' and the registration code column is set. For example, "500.00" with a fee of 100 becomes
        ' "400". CStr drops the two-decimal formatting.
        If dt.Rows.Count > 0 AndAlso Amount <> "" AndAlso Not IsDBNull(dt.Rows(0)("ApBk_PtNo")) Then
            If Not IsDBNull(GateTable2.Rows(0)("PSC_REGCODE")) Then
                ' Val returns a Double, which is rounded into the Integer RegAmt, so a fractional
                ' fee is not subtracted exactly.
                RegAmt = Val(GateTable2.Rows(0)("PSN_REGFEE"))
            End If
            Amount = CStr(CDbl(Amount) - RegAmt)
        End If


        ' This stored text is what the payment step later passes through Val.
        ViewState("Amount") = Amount

        If dt.Rows.Count > 0 Then
            PatientName = StrConv(dt.Rows(0)("ApBk_PtName"), VbStrConv.ProperCase)
            ViewState("PatientName") = PatientName
            ' Age in whole years: DateDiff counts calendar-year boundaries, so someone born in
            ' August and viewed in March 34 years later gets 34. Adding 34 years to the birth date
            ' lands after today, so the age drops to 33.
            Dim dob As Date = New Date
            Dim Age As Long = Nothing
            If Not IsDBNull(dt.Rows(0)("Dob")) Then
                ' The birth date is formatted to dd/MM/yyyy and then parsed back with the same
                ' pattern, so both calls must agree on that pattern.
                _genFun.ConvertToDate(_genFun.GetDateString(dt.Rows(0)("Dob"), "dd/MM/yyyy"), dob, "dd/MM/yyyy")
                Age = DateDiff(DateInterval.Year, dob, Date.Now.Date)
                If dob.AddYears(Age) > Date.Now.Date Then Age -= 1
                PatientAge = CStr(Age) + "Y"
            Else
                PatientAge = ""
            End If
            If Not IsDBNull(dt.Rows(0)("Sex")) Then
                ' The result looks like "33Y / " followed by the stored sex value. Without a birth
                ' date it starts with " / ".
                PatientAge = PatientAge + " / " & dt.Rows(0)("Sex")
            Else
                PatientAge = PatientAge + " "
            End If
            If Not IsDBNull(dt.Rows(0)("ApBk_PtAddress")) Then
                PatientAddress = StrConv(dt.Rows(0)("ApBk_PtAddress"), VbStrConv.ProperCase)
            Else
                PatientAddress = ""
            End If

            ViewState("PatientAddress") = PatientAddress

            If Not IsDBNull(dt.Rows(0)("DOC_NAME")) Then
                AppDoctor = StrConv(dt.Rows(0)("DOC_NAME"), VbStrConv.ProperCase)
            Else
                AppDoctor = ""
            End If
            If Not IsDBNull(dt.Rows(0)("SPC_DESC")) Then
                AppSepecialty = StrConv(dt.Rows(0)("SPC_DESC"), VbStrConv.ProperCase)
            Else
                AppSepecialty = ""
            End If
            ' AppDoctor now contains HTML, with the specialty wrapped in a coloured span, so it
            ' must be rendered as markup rather than encoded text.
            AppDoctor = "Dr." + AppDoctor + " ( <span style='color:rgba(52, 165, 207, 0.69);'>" + AppSepecialty + "</span> )"
            If Not IsDBNull(dt.Rows(0)("ApBk_AppDate")) Then
                AppDate = _genFun.GetDateString(dt.Rows(0)("ApBk_AppDate"), "dd/MM/yyyy")
            Else
                AppDate = ""
            End If

            ' In slot mode AppTime becomes, for example, "10:30 AM " with a trailing space. In
            ' token mode it becomes a leading space followed by the token.
            If AppType = "S" Then
                AppTime = _genFun.GetDateString(dt.Rows(0)("ApBk_AppFrom"), "hh:mm tt")
                AppToken = ""
            Else
                AppTime = ""
                AppToken = dt.Rows(0)("ApBk_AppToken")
            End If

            AppTime = AppTime + " " + AppToken
        End If
        If UserTable.Rows.Count > 0 Then
            If Not IsDBNull(UserTable.Rows(0)("PUC_EMAIL")) Then
                ' The email is lower-cased before it is stored and later sent as the payer email.
                PatientEmail = StrConv(UserTable.Rows(0)("PUC_EMAIL"), VbStrConv.Lowercase)
            Else
                PatientEmail = ""
            End If

            ViewState("PatientEmail") = PatientEmail

            If Not IsDBNull(UserTable.Rows(0)("PUC_MOBILE")) Then
                PatientContact = UserTable.Rows(0)("PUC_MOBILE")
            Else
                PatientContact = ""
            End If

            ViewState("PatientContact") = PatientContact

        End If

    End Sub

    ''' <summary>
    ''' Hashes the UTF-8 bytes of the text with SHA-512. The 64-byte digest is written as 128
    ''' lowercase hex characters, two per byte via the x2 format.
    ''' </summary>
    Public Shared Function Generatehash512(ByVal text As String) As String
        Dim messageBytes As Byte() = Encoding.UTF8.GetBytes(text)
        Dim hashValue As Byte()
        Dim sha512Hasher = New SHA512Managed()
        Dim hashString As String = ""
        hashValue = sha512Hasher.ComputeHash(messageBytes)
        For Each hex As Byte In hashValue
            hashString += String.Format("{0:x2}", hex)
        Next
        Return hashString
    End Function

    Private Sub PrePareFormPost()
        Try
            Dim sb As New Text.StringBuilder()
            Dim APMERCHANTKEY As String = ""
            Dim FailureURL As String = ""
            Dim SuccessURl As String = ""
            Dim HashKey As String = ""
            Dim AppSource As String = ""
            Dim ServiceProvider As String = ""

            ' Code to get Gateway Property
            Dim PortalUserBll As New PortalUserBLL
            Dim dtGateWays As DataTable = PortalUserBll.GetSavedGateways(ViewState("MhCode").ToString(), "", "P")

            If (Not IsNothing(dtGateWays)) AndAlso dtGateWays.Rows.Count > 0 Then

                Dim drGateway As DataRow() = dtGateWays.Select("[PG_SLNO]='" & ViewState("PgSlno") & "'")
                If drGateway.Count > 0 Then
                    APMERCHANTKEY = drGateway(0)("PGC_MERCHANTKEY")
                    FailureURL = drGateway(0)("PGC_FAILUREURL")
                    SuccessURl = drGateway(0)("PGC_SUCCESSURL")
                    HashKey = drGateway(0)("PGC_HASHKEY")
                    AppSource = drGateway(0)("PGC_SENTURL")
                    ServiceProvider = drGateway(0)("PGC_SERVICEPROVIDER")
                End If

            End If

            Dim hash_string As String = ""
            Dim PageUrl As String

            PageUrl = Request.Url.AbsoluteUri
            PageUrl = PageUrl.Split("?")(0)
            SuccessURl = PageUrl.Replace("PaymentPage.aspx", SuccessURl)
            FailureURL = PageUrl.Replace("PaymentPage.aspx", FailureURL)

            Dim payAmount As Decimal = System.Convert.ToDecimal(ViewState("Amount").ToString())
            Dim amt As String = payAmount.ToString("g29")

            Dim productinfo As String = "Appointment"

            Dim TxnId As String = hosCode + "_" + ViewState("Bkslno").ToString

            hash_string = APMERCHANTKEY & _
                          "|" & TxnId & _
                          "|" & amt & _
                          "|" & productinfo & _
                          "|" & ViewState("PatientName").ToString & _
                          "|" & ViewState("PatientEmail").ToString & _
                          "|||||||||||" & HashKey

            Dim RetHash = Generatehash512(hash_string)
            If RetHash <> "" Then
                Dim values As Dictionary(Of String, String) = New Dictionary(Of String, String)()
                values.Add("hash", RetHash)
                values.Add("txnid", TxnId)
                values.Add("key", APMERCHANTKEY)
                values.Add("amount", amt)
                values.Add("firstname", ViewState("PatientName").ToString())
                values.Add("email", ViewState("PatientEmail").ToString())
                values.Add("phone", ViewState("PatientContact").ToString())
                values.Add("productinfo", productinfo)
                values.Add("surl", SuccessURl)
                values.Add("furl", FailureURL)
                values.Add("lastname", "")
                values.Add("curl", "")
                values.Add("address1", ViewState("PatientAddress").ToString())
                values.Add("address2", "")
                values.Add("city", "")
                values.Add("state", "")
                values.Add("country", "")
                values.Add("zipcode", "")
                values.Add("udf1", "")
                values.Add("udf2", "")
                values.Add("udf3", "")
                values.Add("udf4", "")
                values.Add("udf5", "")
                values.Add("pg", "")
                values.Add("service_provider", ServiceProvider)

                For Each kvp As KeyValuePair(Of String, String) In values
                    sb.Append("<input type=""hidden"" " & " name=""" & kvp.Key & """ " & "value=""" & kvp.Value & """  /> ")

                Next
                frmPayNow.Controls.Add(New LiteralControl(sb.ToString()))
                frmPayNow.Action = AppSource
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message() & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl(), ex, "", "")
        End Try


    End Sub

    ''' <summary>
    ''' Builds the gateway request from values saved in ViewState on the first load. It adds the
    ''' returned form markup to the page, points the form at the gateway and clicks the pay button
    ''' on the client so the browser posts there.
    ''' </summary>
    Private Sub PrePareFormPostNew()
        Try
            Dim FailureURL, SuccessURl As String

            Dim gw As New Cylaza.Mediware.PaymentGateways.PaymentGateways()
            Dim objPgateway As PayGatewayDto = New PayGatewayDto()
            Dim objPayClass As PaymentInfo = New PaymentInfo()
            Dim ReqString As String = ""
            FailureURL = ""
            SuccessURl = ""


            ' Code to get Gateway Property
            Dim PortalUserBll As New PortalUserBLL
            Dim dtGateWays As DataTable = PortalUserBll.GetSavedGateways(ViewState("MhCode").ToString(), "", "P")

            If (Not IsNothing(dtGateWays)) AndAlso dtGateWays.Rows.Count > 0 Then

                ' Picks the gateway row whose serial matches the one stored in Page_Load. If no
                ' row matches, objPgateway keeps its defaults and is still passed to
                ' PreparePgPayment.
                Dim drGateway As DataRow() = dtGateWays.Select("[PG_SLNO]='" & ViewState("PgSlno") & "'")
                If drGateway.Count > 0 Then
                    ' Concatenating with "" turns a DBNull column into "" instead of failing on
                    ' the assignment.
                    objPgateway.MerchantID = drGateway(0)("PGC_MERCHANTKEY") & ""
                    FailureURL = drGateway(0)("PGC_FAILUREURL") & ""
                    SuccessURl = drGateway(0)("PGC_SUCCESSURL") & ""
                    objPgateway.HashKey = drGateway(0)("PGC_HASHKEY") & ""
                    objPgateway.PostUrl = drGateway(0)("PGC_SENTURL") & ""
                    objPgateway.ServiceProvider = drGateway(0)("PGC_SERVICEPROVIDER") & ""

                    objPgateway.GatewayID = ViewState("PgSlno")
                End If
            End If

            ' Val reads the stored amount text, so "400" and "500.00" both parse. Empty text gives
            ' 0.
            objPayClass.amount = Val(ViewState("Amount").ToString())
            ' The order id is "APP1" followed by the booking serial, so booking 1234 gives
            ' "APP11234". The same value is used as the display id.
            objPayClass.OrderId = "APP1" + ViewState("Bkslno").ToString
            objPayClass.OrderDisplayId = "APP1" + ViewState("Bkslno").ToString
            objPayClass.TransactionChannel = "WEB"
            objPayClass.TranscationType = "APPOINTMENT"
            objPayClass.MobileNo = ViewState("PatientContact").ToString()
            objPayClass.Name = ViewState("PatientName").ToString()
            objPayClass.Email = ViewState("PatientEmail").ToString()
            objPayClass.userId = ViewState("PunSlno").ToString()
            objPayClass.hospitalCode = ViewState("MhCode").ToString()

            ' The gateway library returns the request markup. An empty result leaves the page
            ' unchanged, with no message to the user.
            ReqString = gw.PreparePgPayment(objPayClass, objPgateway)

            If Not String.IsNullOrEmpty(ReqString) Then
                ' The markup goes inside divForm, which is part of frmPayNow. Changing the form's
                ' Action makes the next submit go to the gateway's post URL instead of back to
                ' this page.
                divForm.Controls.Add(New LiteralControl(ReqString))
                frmPayNow.Action = objPgateway.PostUrl
                ' The attribute is set before the script runs. The script then clicks the same
                ' button in the browser, which submits the form to the gateway.
                btnPay.Attributes("data-submit") = "Y"
                _genFun.RunScript(Me, "$('#btnPay').click();", True)
            End If

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message() & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl(), ex, "", "")
            ' Only exceptions produce this alert; an empty request string fails silently.
            _genFun.RunScript(Me, "alert('The payment could not be started. Please try again.');", True)
        End Try
    End Sub

    ''' <summary>
    ''' Fires on postback, so it depends on the ViewState written during the first load. Opening the
    ''' page with a direct post leaves those keys missing, and the resulting exception is logged and
    ''' reported by the alert.
    ''' </summary>
    Protected Sub btnPay_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPay.ServerClick
        PrePareFormPostNew()

    End Sub


End Class
