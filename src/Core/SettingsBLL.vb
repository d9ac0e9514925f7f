Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core
    Public Class SettingsBLL
        ''' <summary>
        ''' Reads the table on every call, so a changed mode shows at once.
        ''' </summary>
        Public Function GetHospitalSettings() As HospitalSettingsDto
            Dim settings As New HospitalSettingsDto
            Dim table As DataTable = New DataAccess().GetDataTable("SELECT appointmentmode FROM hospital_settings")
            ' Only the first row is read; with no rows AppointmentMode stays 0, the time-slot
            ' mode.
            If table.Rows.Count > 0 Then settings.AppointmentMode = table.Rows(0)("appointmentmode")
            Return settings
        End Function
    End Class
End Namespace
