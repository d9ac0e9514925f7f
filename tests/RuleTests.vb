Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports Xunit

Public Class RuleTests
    <Fact>
    Public Sub Generatehash512GivesLowerCaseHexSha512()
        ' The expected value is 128 lower-case hex digits, four bits each, making 512 bits.
        Assert.Equal("ddaf35a193617abacc417349ae20413112e6fa4e89a97ea20a9eeee64b55d39a2192992a274fc1a836ba3c23a3feebbd454d4423643ce80e2a9ac94fa54ca49f",
                     PP_PaymentPage.Generatehash512("abc"))
    End Sub

    <Fact>
    Public Sub GatewayWithoutMerchantKeyGivesNoRequest()
        Dim info As New PaymentInfo With {.amount = 400, .OrderId = "APP11001", .Name = "Ravi Kumar"}
        ' The gateway has a hash key and a post URL, but MerchantID keeps its default "".
        Dim gateway As New PayGatewayDto With {.HashKey = "SALT01", .PostUrl = "http://127.0.0.1:8080/stubs/Gateway.ashx"}
        Assert.Equal("", New Cylaza.Mediware.PaymentGateways.PaymentGateways().PreparePgPayment(info, gateway))
    End Sub

    <Fact>
    Public Sub SavedGatewaysAreTheHospitalsOwn()
        Dim portalUsers As New PortalUserBLL
        ' Reads the database through the same code as the page, so the result depends on the
        ' sample data.
        Dim gateways As DataTable = portalUsers.GetSavedGateways("H01", "", "P")
        Assert.Equal(1, gateways.Rows.Count)
        ' Unquoted names come back lower-case from PostgreSQL; DataRow falls back to a
        ' case-insensitive match, so the upper-case name still finds the column.
        Assert.Equal("MERCHANT01", gateways.Rows(0)("PGC_MERCHANTKEY"))
        Assert.Equal(0, portalUsers.GetSavedGateways("H02", "", "P").Rows.Count)
    End Sub
End Class
