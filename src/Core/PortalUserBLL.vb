Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core
    Public Class PortalUserBLL
        ''' <summary>
        ''' DataAccess keeps no state, so one instance serves every query; each call still opens its
        ''' own connection.
        ''' </summary>
        Private ReadOnly _data As New DataAccess

        ''' <summary>
        ''' Returns the hospital's portal settings; an unknown code gives an empty table.
        ''' </summary>
        Public Function GetPortalSettings(ByVal hospitalCode As String) As DataTable
            Return _data.GetDataTable("SELECT psc_paygatewayname, pg_slno, psn_appamount, psc_regcode, psn_regfee FROM portal_settings WHERE mh_code = @hospitalCode",
                                      New NpgsqlParameter("hospitalCode", hospitalCode))
        End Function

        ''' <summary>
        ''' Takes the number as Integer, so a caller holding the session's text value must convert
        ''' it first.
        ''' </summary>
        Public Function UserDetails(ByVal portalUserNo As Integer) As DataTable
            Return _data.GetDataTable("SELECT puc_email, puc_mobile FROM portal_users WHERE pun_slno = @portalUserNo",
                                      New NpgsqlParameter("portalUserNo", portalUserNo))
        End Function

        ' gatewayNo "": all of the hospital's gateways; usedFor "P": those saved for the patient portal
        Public Function GetSavedGateways(ByVal hospitalCode As String, ByVal gatewayNo As String, ByVal usedFor As String) As DataTable
            ' Matches on hospital and use. A gateway number narrows the result to that one
            ' gateway, compared as text, so "07" would not match gateway 7.
            Return _data.GetDataTable("SELECT pg_slno, pgc_merchantkey, pgc_hashkey, pgc_senturl, pgc_successurl, pgc_failureurl, pgc_serviceprovider FROM pay_gateways " &
                                      "WHERE mh_code = @hospitalCode AND (@gatewayNo = '' OR pg_slno::text = @gatewayNo) AND pgc_usedfor = @usedFor",
                                      New NpgsqlParameter("hospitalCode", hospitalCode), New NpgsqlParameter("gatewayNo", gatewayNo), New NpgsqlParameter("usedFor", usedFor))
        End Function
    End Class
End Namespace
