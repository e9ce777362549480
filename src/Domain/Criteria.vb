Namespace Cylaza.Mediware.CAS.Domain
    ' The conditions of a retrieve: field operator value, each value a parameter of the SQL.
    Public Class Criteria
        Private ReadOnly _conditions As New List(Of Object())

        Public Sub Clear()
            _conditions.Clear()
        End Sub

        ' conjunction joins the condition to the one before it: AND where it is empty.
        Public Sub Add(ByVal field As String, ByVal [operator] As String, ByVal value As Object, ByVal conjunction As String)
            _conditions.Add(New Object() {field, [operator], value, conjunction})
        End Sub

        ' The WHERE clause; its values go into parameters as name, value pairs.
        Friend Function ToWhere(ByVal parameters As List(Of Object)) As String
            Dim where As String = ""
            For Each condition In _conditions
                Dim name As String = "p" & parameters.Count
                where &= If(where = "", " WHERE ", " " & If(condition(3) = "", "AND", condition(3)) & " ") &
                    condition(0) & " " & condition(1) & " @" & name
                parameters.Add(name)
                parameters.Add(condition(2))
            Next
            Return where
        End Function
    End Class
End Namespace
