Namespace Cylaza.Mediware.CAS.Domain
    Public Class PatientBLL
        Public Function GetPatientById(ByVal ptNo As String, ByVal a As String, ByVal b As String, ByVal c As String, ByVal d As String) As DataTable
            ' Looks the patient up by number alone and returns the name, e-mail and mobile columns
            ' for the caller to read.
            Return DbHelper.Query("SELECT PT_NO, PTC_PTNAME, PTC_EMAIL, PTC_MOBILE FROM PATIENT WHERE PT_NO = @p0", ptNo)
        End Function
    End Class
End Namespace
