Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Fetches one booking with its doctor's name and specialty, for display.
    ''' </summary>
    Public Class AppointmentBLL
        ' portalUserNo: the portal user who made the booking; status "S": a booking that is scheduled
        Public Function GetAppointmentInfo(ByVal bookingNo As String, ByVal hospitalCode As String, ByVal portalUserNo As String, ByVal status As String) As DataTable
            ' All four filters must match, so a booking comes back only for its own hospital,
            ' portal user and status; no match gives an empty table. The user number is compared
            ' as text. The LEFT JOINs keep a booking whose doctor or specialty row is missing,
            ' with those columns as DBNull.
            Return New DataAccess().GetDataTable(
                "SELECT b.apbk_ptno, b.apbk_ptname, b.dob, b.sex, b.apbk_ptaddress, d.doc_name, s.spc_desc, b.apbk_appdate, b.apbk_appfrom, b.apbk_apptoken " &
                "FROM appointment_bookings b LEFT JOIN doctors d ON d.doc_code = b.doc_code LEFT JOIN specialties s ON s.spc_code = d.spc_code " &
                "WHERE b.apbk_slno = @bookingNo AND b.mh_code = @hospitalCode AND b.pun_slno::text = @portalUserNo AND b.apbk_status = @status",
                New NpgsqlParameter("bookingNo", bookingNo), New NpgsqlParameter("hospitalCode", hospitalCode),
                New NpgsqlParameter("portalUserNo", portalUserNo), New NpgsqlParameter("status", status))
        End Function
    End Class
End Namespace
