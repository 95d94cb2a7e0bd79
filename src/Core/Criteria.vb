Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Conditions for a query: field, operator and value, joined to the next one by the joiner (AND, OR or blank).
    ''' </summary>
    Public Class Criteria
        Public ReadOnly Items As New List(Of String())
        Public ReadOnly Values As New List(Of Object)

        Public Sub Add(ByVal field As String, ByVal op As String, ByVal value As Object, ByVal joiner As String)
            Items.Add(New String() {field, op, joiner})
            Values.Add(value)
        End Sub
    End Class
End Namespace
