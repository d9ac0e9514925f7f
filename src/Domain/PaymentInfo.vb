Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' PreparePgPayment sends OrderId as txnid, TranscationType as productinfo, userId,
    ''' hospitalCode, TransactionChannel and OrderDisplayId as udf1 to udf4, and amount with
    ''' trailing zeros dropped.
    ''' </summary>
    Public Class PaymentInfo
        Public Property amount As Decimal
        Public Property OrderId As String = ""
        Public Property OrderDisplayId As String = ""
        Public Property TransactionChannel As String = ""
        Public Property TranscationType As String = ""
        Public Property MobileNo As String = ""
        Public Property Name As String = ""
        Public Property Email As String = ""
        Public Property userId As String = ""
        Public Property hospitalCode As String = ""
    End Class
End Namespace
