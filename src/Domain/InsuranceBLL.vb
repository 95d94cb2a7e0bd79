Namespace Cylaza.Mediware.CAS.Domain
    Public Class InsuranceBLL
        ''' <summary>
        ''' Insurers whose name contains the text.
        ''' </summary>
        Public Function GetInsurance(ByVal text As String) As DataTable
            ' A Nothing text becomes empty and is trimmed, so an empty search matches every
            ' insurer. UPPER on both sides makes the match ignore case.
            Return DbHelper.Query("SELECT INSC_NAME AS NAME, INS_CODE AS CODE, INSC_TYPE AS TYPE FROM INSURANCE " &
                                  "WHERE UPPER(INSC_NAME) LIKE CONCAT('%', UPPER(@p0), '%') ORDER BY INSC_NAME", If(text, "").Trim())
        End Function
    End Class
End Namespace
