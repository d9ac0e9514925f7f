Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
    Public Class pp_paymentpage_aspx
        Inherits Global.PP_PaymentPage
        Implements System.Web.SessionState.IRequiresSessionState

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/PP/PaymentPage.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                Dim dependencies(1) As String
                dependencies(0) = "~/PP/PaymentPage.aspx"
                dependencies(1) = "~/PP/PaymentPage.aspx.vb"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlTitle
            Dim result As HtmlTitle
            Dim control As New HtmlTitle()
            Dim parser As IParserAccessor = control
            parser.AddParsedSubObject(New LiteralControl("Ellíder Patient Portal :: Payment Page"))
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlMeta
            Dim result As HtmlMeta
            Dim control As New HtmlMeta()
            CType(control, IAttributeAccessor).SetAttribute("charset", "utf-8")
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlMeta
            Dim result As HtmlMeta
            Dim control As New HtmlMeta()
            CType(control, IAttributeAccessor).SetAttribute("http-equiv", "X-UA-Compatible")
            control.Content = "IE=Edge;chrome=1"
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlMeta
            Dim result As HtmlMeta
            Dim control As New HtmlMeta()
            control.Name = "description"
            control.Content = "Ellíder Patient Portal- Payment Page"
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            Dim result As HtmlLink
            Dim control As New HtmlLink()
            control.Href = "CSS/Responsive.css"
            CType(control, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(control, IAttributeAccessor).SetAttribute("type", "text/css")
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlLink
            Dim result As HtmlLink
            Dim control As New HtmlLink()
            control.Href = "CSS/liquid-slider.css"
            CType(control, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(control, IAttributeAccessor).SetAttribute("type", "text/css")
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As HtmlLink
            Dim result As HtmlLink
            Dim control As New HtmlLink()
            control.Href = "CSS/animate.css"
            CType(control, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(control, IAttributeAccessor).SetAttribute("type", "text/css")
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As HtmlLink
            Dim result As HtmlLink
            Dim control As New HtmlLink()
            control.Href = "CSS/buttons.css"
            CType(control, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(control, IAttributeAccessor).SetAttribute("type", "text/css")
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As HtmlLink
            Dim result As HtmlLink
            Dim control As New HtmlLink()
            control.Href = "CSS/inner_css.css"
            CType(control, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(control, IAttributeAccessor).SetAttribute("type", "text/css")
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As HtmlLink
            Dim result As HtmlLink
            Dim control As New HtmlLink()
            control.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(control, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            Dim result As HtmlHead
            Dim head As New HtmlHead("head")
            Dim title As HtmlTitle = __BuildControl__control3()
            Dim jqueryLink As HtmlLink
            Dim charsetMeta, compatMeta, descriptionMeta As HtmlMeta
            Dim responsiveLink, sliderLink, animateLink, buttonsLink, innerLink As HtmlLink
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(title)
            charsetMeta = __BuildControl__control4()
            parser.AddParsedSubObject(charsetMeta)
            compatMeta = __BuildControl__control5()
            parser.AddParsedSubObject(compatMeta)
            descriptionMeta = __BuildControl__control6()
            parser.AddParsedSubObject(descriptionMeta)
            responsiveLink = __BuildControl__control7()
            parser.AddParsedSubObject(responsiveLink)
            sliderLink = __BuildControl__control8()
            parser.AddParsedSubObject(sliderLink)
            animateLink = __BuildControl__control9()
            parser.AddParsedSubObject(animateLink)
            buttonsLink = __BuildControl__control10()
            parser.AddParsedSubObject(buttonsLink)
            innerLink = __BuildControl__control11()
            parser.AddParsedSubObject(innerLink)
            jqueryLink = __BuildControl__control12()
            parser.AddParsedSubObject(jqueryLink)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 964, True))
            result = head
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim result As ScriptManager
            Dim control As New ScriptManager()
            ScriptManager1 = control
            control.ID = "ScriptManager1"
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidpttype() As HtmlInputHidden
            Dim result As HtmlInputHidden
            Dim control As New HtmlInputHidden()
            hidpttype = control
            CType(control, IAttributeAccessor).SetAttribute("type", "hidden")
            control.ID = "hidpttype"
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSingUpTopDiv() As HtmlGenericControl
            Dim result As HtmlGenericControl
            Dim control As New HtmlGenericControl("div")
            SingUpTopDiv = control
            CType(control, IAttributeAccessor).SetAttribute("class", "ValidationDiv W100 DisplayDiv")
            control.ID = "SingUpTopDiv"
            CType(control, IAttributeAccessor).SetAttribute("style", "max-width: 98% !important;")
            control.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderSingUpTopDiv))
            result = control
            Return result
        End Function

        Private Sub __RenderSingUpTopDiv(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.WriteUTF8ResourceString(__w, 964, 653, True)
            __w.Write(PatientName)
            __w.Write(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
            __w.Write(PatientAge)
            __w.Write(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
            __w.Write(PatientAddress)
            __w.Write(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
            __w.Write(PatientContact)
            __w.Write(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
            __w.Write(PatientEmail)
            Me.WriteUTF8ResourceString(__w, 1617, 946, True)
            __w.Write(AppDoctor)
            Me.WriteUTF8ResourceString(__w, 2563, 262, True)
            __w.Write(AppDate)
            __w.Write(vbCrLf & "                                            ," & vbCrLf & "                                            ")
            __w.Write(AppTime)
            __w.Write(vbCrLf & "                                        </td>" & vbCrLf & "                                    </tr>" & vbCrLf & "                                    <tr>" & vbCrLf & "                                        <td title='Hospital Name'>" & vbCrLf & "                                            ")
            __w.Write(AppHospital)
            Me.WriteUTF8ResourceString(__w, 2825, 819, True)
            __w.Write(Amount)
            __w.Write("</span>" & vbCrLf & "                            </div>" & vbCrLf & "                        </div>" & vbCrLf & "                    ")
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlhiddispname() As HtmlInputHidden
            Dim result As HtmlInputHidden
            Dim control As New HtmlInputHidden()
            hiddispname = control
            CType(control, IAttributeAccessor).SetAttribute("type", "hidden")
            control.ID = "hiddispname"
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlchkConfirm() As HtmlInputCheckBox
            Dim result As HtmlInputCheckBox
            Dim control As New HtmlInputCheckBox()
            chkConfirm = control
            CType(control, IAttributeAccessor).SetAttribute("type", "checkbox")
            control.ID = "chkConfirm"
            CType(control, IAttributeAccessor).SetAttribute("style", "margin-left: 35%;")
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivForm() As HtmlGenericControl
            Dim result As HtmlGenericControl
            Dim control As New HtmlGenericControl("div")
            divForm = control
            control.ID = "divForm"
            CType(control, IAttributeAccessor).SetAttribute("style", "display:none;")
            Dim parser As IParserAccessor = control
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivPayNow() As HtmlGenericControl
            Dim result As HtmlGenericControl
            Dim control As New HtmlGenericControl("div")
            divPayNow = control
            control.ID = "divPayNow"
            CType(control, IAttributeAccessor).SetAttribute("onclick", "ClickPayNow();")
            CType(control, IAttributeAccessor).SetAttribute("class", "NewPrimaryButton")
            Dim parser As IParserAccessor = control
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        Pay Now "))
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnPay() As HtmlInputButton
            Dim result As HtmlInputButton
            Dim control As New HtmlInputButton()
            btnPay = control
            CType(control, IAttributeAccessor).SetAttribute("type", "button")
            control.ID = "btnPay"
            control.Value = "PayNow"
            CType(control, IAttributeAccessor).SetAttribute("style", "display:none;")
            result = control
            Return result
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlfrmPayNow() As HtmlForm
            Dim result As HtmlForm
            Dim form As New HtmlForm()
            frmPayNow = form
            form.ID = "frmPayNow"
            Dim scriptManager As ScriptManager = __BuildControlScriptManager1()
            Dim patientTypeField As HtmlInputHidden
            Dim topDiv As HtmlGenericControl
            Dim displayNameField As HtmlInputHidden
            Dim confirmBox As HtmlInputCheckBox
            Dim formDiv, payNowDiv As HtmlGenericControl
            Dim payButton As HtmlInputButton
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(scriptManager)
            patientTypeField = __BuildControlhidpttype()
            parser.AddParsedSubObject(patientTypeField)
            topDiv = __BuildControlSingUpTopDiv()
            parser.AddParsedSubObject(topDiv)
            displayNameField = __BuildControlhiddispname()
            parser.AddParsedSubObject(displayNameField)
            confirmBox = __BuildControlchkConfirm()
            parser.AddParsedSubObject(confirmBox)
            formDiv = __BuildControldivForm()
            parser.AddParsedSubObject(formDiv)
            payNowDiv = __BuildControldivPayNow()
            parser.AddParsedSubObject(payNowDiv)
            payButton = __BuildControlbtnPay()
            parser.AddParsedSubObject(payButton)
            form.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderfrmPayNow))
            result = form
            Return result
        End Function

        Private Sub __RenderfrmPayNow(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            __w.Write(vbCrLf & "    ")
            parameterContainer.Controls(0).RenderControl(__w)
            __w.Write(vbCrLf & "    <div class=""FullPage"">    " & vbCrLf & "                ")
            parameterContainer.Controls(1).RenderControl(__w)
            __w.Write(vbCrLf & "                <div class=""ContentDiv"">" & vbCrLf & "                    <div class=""Groups"" style=""padding: 7px; font-size: 16px; margin-bottom: 10px;"">" & vbCrLf & "                        Payment</div>" & vbCrLf & "                    <!--Validation Div -->" & vbCrLf & "                    ")
            parameterContainer.Controls(2).RenderControl(__w)
            __w.Write(vbCrLf & "                    ")
            parameterContainer.Controls(3).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 3644, 279, True)
            parameterContainer.Controls(4).RenderControl(__w)
            __w.Write("<label for=""chkConfirm""> I Confirm my appointment with ")
            __w.Write(GatewayName)
            __w.Write("</label>" & vbCrLf & vbCrLf & "                    ")
            parameterContainer.Controls(5).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 3923, 291, True)
            parameterContainer.Controls(6).RenderControl(__w)
            __w.Write(vbCrLf & "                    <div id=""btnback"" onclick=""javascript:window.location.href=document.referrer;"" class=""NewSecondaryButton"">" & vbCrLf & "                        Close</div>" & vbCrLf & "                </div>" & vbCrLf & "                ")
            parameterContainer.Controls(7).RenderControl(__w)
            __w.Write(vbCrLf & "                </div>" & vbCrLf & "                <iframe id=""CallingPageDiv"" style=""width: 700px; height: 600px; border: 0px; display: none"">" & vbCrLf & "                </iframe>" & vbCrLf & "    </div>" & vbCrLf & "    ")
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As pp_paymentpage_aspx)
            InitializeCulture()
            Dim head As HtmlHead
            Dim form As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            head = __BuildControl__control2()
            parser.AddParsedSubObject(head)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            form = __BuildControlfrmPayNow()
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            AddWrappedFileDependencies(__fileDependencies)
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 314845294
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
