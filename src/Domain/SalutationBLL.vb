Namespace Cylaza.Mediware.CAS.Domain
    Public Class SalutationBLL
        Public Function RetrieveAsDt(ByVal criteria As Criteria) As DataTable
            Dim parameters As New List(Of Object)
            ' ToWhere fills parameters with "p0", value, "p1", value… and returns "" when there
            ' are no conditions. That list is the name, value array that GetTable expects.
            Dim sql As String = "SELECT sacode, saalias FROM salutation" & criteria.ToWhere(parameters) & " ORDER BY sacode"
            Return GetTable(sql, parameters.ToArray())
        End Function
    End Class
End Namespace
