Imports System.Text
Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.PaymentGateways
    Public Class PaymentGateways
        ' The hidden fields of the gateway's payment request, hashed with the gateway's key; "" where the gateway has no merchant key.
        Public Function PreparePgPayment(ByVal info As PaymentInfo, ByVal gateway As PayGatewayDto) As String
            ' Without a merchant key no fields are produced and no hash is computed.
            If String.IsNullOrEmpty(gateway.MerchantID) Then Return ""
            Dim values As New Dictionary(Of String, String)
            values.Add("key", gateway.MerchantID)
            values.Add("txnid", info.OrderId)
            ' "g29" drops trailing zeros, so 400.00 is sent as "400", the same text that goes into
            ' the hash.
            values.Add("amount", info.amount.ToString("g29"))
            values.Add("productinfo", info.TranscationType)
            values.Add("firstname", info.Name)
            values.Add("email", info.Email)
            values.Add("phone", info.MobileNo)
            values.Add("udf1", info.userId)
            values.Add("udf2", info.hospitalCode)
            values.Add("udf3", info.TransactionChannel)
            values.Add("udf4", info.OrderDisplayId)
            values.Add("udf5", "")
            values.Add("service_provider", gateway.ServiceProvider)
            ' phone and service_provider are posted but left out of the hash.
            Dim hashed As String() = {"key", "txnid", "amount", "productinfo", "firstname", "email", "udf1", "udf2", "udf3", "udf4", "udf5"}
            ' With udf5 empty, the joined text ends with the udf4 value, then seven pipes in a
            ' row, then the hash key.
            values.Add("hash", PP_PaymentPage.Generatehash512(String.Join("|", hashed.Select(Function(name) values(name))) & "||||||" & gateway.HashKey))

            Dim sb As New StringBuilder()
            For Each kvp As KeyValuePair(Of String, String) In values
                ' Each field becomes one hidden input with no id, followed by a space.
                sb.Append("<input type=""hidden"" name=""" & kvp.Key & """ value=""" & kvp.Value & """ /> ")
            Next
            Return sb.ToString()
        End Function
    End Class
End Namespace
