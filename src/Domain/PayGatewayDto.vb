Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Every property defaults to "", so a gateway left without MerchantID makes PreparePgPayment
    ''' return "".
    ''' </summary>
    Public Class PayGatewayDto
        Public Property MerchantID As String = ""
        Public Property HashKey As String = ""
        Public Property PostUrl As String = ""
        Public Property ServiceProvider As String = ""
        Public Property GatewayID As String = ""
    End Class
End Namespace
