Namespace Cylaza.Mediware.CAS.Domain
    Public Class PatientHistoryBLL
        ' An empty code takes every row.
        Public Function GetOccupations(ByVal code As String) As DataTable
            ' An empty code makes the first test true for every row. A Nothing code is sent as
            ' NULL, and then no row matches.
            Return GetTable("SELECT occupationcode, occupationname FROM occupation WHERE @code = '' OR occupationcode = @code ORDER BY occupationname", "code", code)
        End Function
    End Class
End Namespace
