Namespace Cylaza.Mediware.CAS.Domain
    Public Class HospitalSettingsDto
        ' 0: appointments by time slot; any other value: appointments by token
        Public Property AppointmentMode As Integer
    End Class
End Namespace
