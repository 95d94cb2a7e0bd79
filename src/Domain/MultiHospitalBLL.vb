Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Builds the WHERE clause straight from the criteria list; with no items the query has no
    ''' WHERE and returns every hospital.
    ''' </summary>
    Public Class MultiHospitalBLL
        ''' <summary>
        ''' Hospitals that meet the criteria.
        ''' </summary>
        Public Function RetrieveAsDt(ByVal crit As Criteria) As DataTable
            Dim sql As String = "SELECT MH_CODE, MHC_DESC, MULTISTATICIP AS MultiStaticIP FROM MULTIHOSPITAL"
            For i As Integer = 0 To crit.Items.Count - 1
                ' Items(i)(0), (1) and (2) are placed around the placeholder @p{i}, whose value is
                ' entry i of crit.Values. Only the first item is prefixed with WHERE and later
                ' ones with a space, so any joining word such as AND has to come from the item
                ' text itself.
                sql &= If(i = 0, " WHERE ", " ") & crit.Items(i)(0) & " " & crit.Items(i)(1) & " @p" & i & " " & crit.Items(i)(2)
            Next
            Return DbHelper.Query(sql, crit.Values.ToArray())
        End Function
    End Class
End Namespace
