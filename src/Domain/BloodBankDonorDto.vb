Namespace Cylaza.Mediware.CAS.Domain
    ' A donor as the registration page hands it to PortalUserBLL.RegisterBloodDonor.
    Public Class BloodBankDonorDto
        ''' <summary>
        ''' Each property is copied into its own parameter of the INSERT in RegisterBloodDonor, so a
        ''' renamed property must be renamed there too.
        ''' </summary>
        Public Property DonorName As String
        ''' <summary>
        ''' Bound to the "salutation" parameter and stored in the salutation column.
        ''' </summary>
        Public Property Salution As String
        Public Property Gender As String
        Public Property DOB As Date
        Public Property Address1 As String
        Public Property Street_Add2 As String
        Public Property Location_Add3 As String
        ''' <summary>
        ''' The registration test expects this to hold the region's name, Oman, although the form
        ''' posts the code OM.
        ''' </summary>
        Public Property City_Add4 As String
        Public Property Nationality As String
        Public Property Occupation As String
        Public Property Mobile As String
        Public Property Weight As Decimal
        Public Property Email As String
        ''' <summary>
        ''' Stored as portaluser; the test expects the PortalUser name given at sign-in.
        ''' </summary>
        Public Property User As String
        Public Property MultiHospitalCode As String
        Public Property PatientID As String
        Public Property MemberID As String
    End Class
End Namespace
