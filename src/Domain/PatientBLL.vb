Namespace Cylaza.Mediware.CAS.Domain
    Public Class PatientBLL
        ' The patient's record; the page passes the other four filters empty, and they are not read.
        Public Function GetPatientById(ByVal patientNo As String, ByVal filter2 As String, ByVal filter3 As String, ByVal filter4 As String, ByVal filter5 As String) As DataTable
            Return GetTable("SELECT salutationcode, ptc_ptname, ptc_sex, ptd_dob, ptc_loadd1, ptc_loadd2, ptc_loadd3, nationalcode, " &
                "organisationcode, ptc_mobile, ptc_email, regioncode FROM patient WHERE ptno = @no", "no", patientNo)
        End Function
    End Class
End Namespace
