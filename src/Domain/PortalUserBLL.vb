Namespace Cylaza.Mediware.CAS.Domain
    Public Class PortalUserBLL
        ' The blood bank's minimum age and minimum weight of a donor.
        Public Function GetBloodBankParameters() As DataTable
            ' There is no WHERE clause, so every row comes back; the tests read only the first row
            ' through ExecuteScalar.
            Return GetTable("SELECT bsn_minage, bsn_weight FROM bloodbank_parameters")
        End Function

        ' True when the donor is stored, False when not, and the database's message where it refuses the row.
        Public Function RegisterBloodDonor(ByVal donor As BloodBankDonorDto, ByVal portalUserCode As String) As Object
            ' The caller gets a Boolean or a String and must check which one it received.
            Try
                ' The result is True only when exactly one row was inserted. Parameters are
                ' matched to placeholders by name, so the order of the pairs is free. DOB and
                ' Weight are value types and never go as NULL.
                Return Execute("INSERT INTO blood_donor (donorname, salutation, gender, dob, address1, street_add2, location_add3, city_add4, " &
                    "nationality, occupation, mobile, weight, email, portaluser, multihospitalcode, patientid, memberid, portalusercode) " &
                    "VALUES (@name, @salutation, @gender, @dob, @address1, @address2, @address3, @address4, @nationality, @occupation, " &
                    "@mobile, @weight, @email, @user, @hospital, @patient, @member, @usercode)",
                    "name", donor.DonorName, "salutation", donor.Salution, "gender", donor.Gender, "dob", donor.DOB, "address1", donor.Address1,
                    "address2", donor.Street_Add2, "address3", donor.Location_Add3, "address4", donor.City_Add4,
                    "nationality", donor.Nationality, "occupation", donor.Occupation, "mobile", donor.Mobile, "weight", donor.Weight,
                    "email", donor.Email, "user", donor.User, "hospital", donor.MultiHospitalCode, "patient", donor.PatientID,
                    "member", donor.MemberID, "usercode", portalUserCode) = 1
            Catch ex As PostgresException
                ' Only refusals raised by the server come back as text; for example, the test's
                ' 41-character name returns a "value too long" message. Any other exception type
                ' passes up to the caller.
                Return ex.MessageText
            End Try
        End Function
    End Class
End Namespace
