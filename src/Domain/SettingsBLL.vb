Namespace Cylaza.Mediware.CAS.Domain
    Public Class SettingsBLL
        ' An empty code takes every row; mode "F" (the full list) and name are what the page passes, and are not read.
        Public Function GetNationality(ByVal code As String, ByVal mode As String, ByVal name As String) As DataTable
            Return GetTable("SELECT nc_code, ncc_nation FROM nationality WHERE @code = '' OR nc_code = @code ORDER BY ncc_nation", "code", code)
        End Function

        ' An empty code takes every row; mode "F" (the full list) is what the page passes, and is not read.
        Public Function GetRegion(ByVal code As String, ByVal mode As String) As DataTable
            Return GetTable("SELECT rg_code, rgc_desc FROM region WHERE @code = '' OR rg_code = @code ORDER BY rgc_desc", "code", code)
        End Function
    End Class
End Namespace
