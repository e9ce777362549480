Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>
''' Page that registers a blood donor: on the first request it binds the lookup lists and, when a
''' patient id is supplied, prefills the form from that patient's record, and on save it validates
''' the input, builds a donor DTO and sends it for registration. Feedback goes into divMessage,
''' which the client ShowMessage script then displays.
''' </summary>
Public Class PP_DonorRegistration
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' Shared helper used for client script registration, date parsing and formatting, and error
    ''' logging.
    ''' </summary>
    Dim _genFun As New GenFunction
    ''' <summary>
    ''' Patient number from the "pId" query value; it stays empty when absent, and it is sent as
    ''' PatientID on save.
    ''' </summary>
    Private Ptno As String = ""
    Private MemberId As String = ""


    ''' <summary>
    ''' The query values are read on every request, postbacks included, because these private fields
    ''' start empty on each request and btnsave_ServerClick needs them.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsNothing(Request("HideTitle")) Then
            ' Only the exact value "Y" hides the heading; any other value leaves it visible.
            If Request("HideTitle") = "Y" Then
                h2Title.Style.Add("display", "none")
            End If
        End If
        If Not IsNothing(Request("pId")) Then
            Ptno = Request("pId").ToString()
        End If
        If Not IsNothing(Request("memberid")) Then
            MemberId = Request("memberid").Trim
        End If
        ' The lists must be bound before FillPatientDetails, because that method selects entries
        ' by setting each list's Value.
        If Not IsPostBack() Then
            FillSalutation()
            FillNationality()
            FillOccupation()
            FillRegion()
            If Ptno <> "" Then
                FillPatientDetails(Ptno)
            End If
        Else
            ' On postbacks the DrawPicker client script is registered again.
            _genFun.RunScript(Me, "DrawPicker();", False)
        End If
    End Sub

    ''' <summary>
    ''' Reads only the first returned row and copies each column only when it is not DBNull. A
    ''' Nothing table or zero rows leaves the form unchanged.
    ''' </summary>
    Private Sub FillPatientDetails(ByVal Ptno As String)
        Dim dtPdetails As DataTable = New PatientBLL().GetPatientById(Ptno, "", "", "", "")
        If Not IsNothing(dtPdetails) Then
            If dtPdetails.Rows.Count > 0 Then
                If Not IsDBNull(dtPdetails.Rows(0)("SalutationCode")) Then
                    cmbTitle.Value = dtPdetails.Rows(0)("SalutationCode")
                End If

                If Not IsDBNull(dtPdetails.Rows(0)("PTC_PTNAME")) Then
                    txtPatientName.Value = dtPdetails.Rows(0)("PTC_PTNAME")
                End If

                If Not IsDBNull(dtPdetails.Rows(0)("PTC_SEX")) Then
                    cmbGender.Value = dtPdetails.Rows(0)("PTC_SEX")
                End If

                If Not IsDBNull(dtPdetails.Rows(0)("PTD_DOB")) Then
                    ' Written as dd/MM/yyyy, the same format that ValidateDetails and the save
                    ' handler parse.
                    txtdob.Value = _genFun.GetDateString(dtPdetails.Rows(0)("PTD_DOB"), "dd/MM/yyyy")
                End If

                If Not IsDBNull(dtPdetails.Rows(0)("PTC_LOADD1")) Then
                    txtadd1.Value = dtPdetails.Rows(0)("PTC_LOADD1")
                End If

                If Not IsDBNull(dtPdetails.Rows(0)("PTC_LOADD2")) Then
                    txtadd2.Value = dtPdetails.Rows(0)("PTC_LOADD2")
                End If

                If Not IsDBNull(dtPdetails.Rows(0)("PTC_LOADD3")) Then
                    txtadd3.Value = dtPdetails.Rows(0)("PTC_LOADD3")
                End If

                If Not IsDBNull(dtPdetails.Rows(0)("NATIONALCODE")) Then
                    cmbNationality.Value = dtPdetails.Rows(0)("NATIONALCODE")
                End If

                If Not IsDBNull(dtPdetails.Rows(0)("ORGANISATIONCODE")) Then
                    cmbOccupation.Value = dtPdetails.Rows(0)("ORGANISATIONCODE")
                End If

                If Not IsDBNull(dtPdetails.Rows(0)("PTC_MOBILE")) Then
                    txtmobile.Value = dtPdetails.Rows(0)("PTC_MOBILE")
                End If

                If Not IsDBNull(dtPdetails.Rows(0)("PTC_EMAIL")) Then
                    txtemail.Value = dtPdetails.Rows(0)("PTC_EMAIL")
                End If

                If Not IsDBNull(dtPdetails.Rows(0)("REGIONCODE")) Then
                    cmbCity.Value = dtPdetails.Rows(0)("REGIONCODE")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Binds only salutations with Active = "Y", then inserts a placeholder at index 0.
    ''' ValidateDetails treats index 0 as no selection.
    ''' </summary>
    Private Sub FillSalutation()
        Dim Criteria As New Criteria
        Dim SalutationDA As New SalutationBLL
        Dim SalutationDT As New DataTable

        Criteria.Clear()
        Criteria.Add("Active", "=", "Y", "")
        SalutationDT = SalutationDA.RetrieveAsDt(Criteria)
        cmbTitle.DataSource = SalutationDT
        cmbTitle.DataTextField = "SaAlias"
        cmbTitle.DataValueField = "SaCode"
        cmbTitle.DataBind()

        ' The placeholder's value 0 becomes the string "0".
        cmbTitle.Items.Insert(0, New ListItem("--Select--", 0))
        cmbTitle.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' The placeholder is inserted only when at least one nationality row is returned.
    ''' </summary>
    Private Sub FillNationality()
        Dim NationalityTable As DataTable
        NationalityTable = New SettingsBLL().GetNationality("", "F", "")
        If NationalityTable.Rows.Count > 0 Then
            cmbNationality.DataSource = NationalityTable
            cmbNationality.DataTextField = "NCC_NATION"
            cmbNationality.DataValueField = "NC_CODE"
            cmbNationality.DataBind()
            cmbNationality.Items.Insert(0, New ListItem("--Select--", 0))
            cmbNationality.SelectedIndex = 0
        End If
    End Sub
    Private Sub FillOccupation()
        Dim OccupationTable As DataTable
        OccupationTable = New PatientHistoryBLL().GetOccupations("")
        If OccupationTable.Rows.Count > 0 Then
            cmbOccupation.DataSource = OccupationTable
            cmbOccupation.DataTextField = "OccupationName"
            cmbOccupation.DataValueField = "OccupationCode"
            cmbOccupation.DataBind()
            cmbOccupation.Items.Insert(0, New ListItem("--Select--", 0))
            cmbOccupation.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Region rows fill cmbCity. On save the selected item's display text is sent, not its RG_CODE
    ''' value.
    ''' </summary>
    Private Sub FillRegion()

        Dim RegionTable As DataTable
        RegionTable = New SettingsBLL().GetRegion("", "F")
        If RegionTable.Rows.Count > 0 Then
            cmbCity.DataSource = RegionTable
            cmbCity.DataTextField = "RGC_DESC"
            cmbCity.DataValueField = "RG_CODE"
            cmbCity.DataBind()
            cmbCity.Items.Insert(0, New ListItem("--Select--", 0))
            cmbCity.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Nothing is built or sent unless ValidateDetails passes. A Boolean result picks the success
    ''' or failure message, and any other result is shown as the message itself.
    ''' </summary>
    Protected Sub btnsave_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnsave.ServerClick
        If ValidateDetails() Then
            Try
                Dim donordto As New BloodBankDonorDto()
                With donordto
                    .DonorName = txtPatientName.Value.Trim()
                    .Salution = cmbTitle.Value
                    .Gender = cmbGender.Value
                    ' ConvertToDate writes the parsed date into .DOB. ValidateDetails has already
                    ' confirmed that the text parses in this format.
                    _genFun.ConvertToDate(txtdob.Value.Trim(), .DOB, "dd/MM/yyyy")
                    .Address1 = txtadd1.Value
                    .Street_Add2 = txtadd2.Value
                    .Location_Add3 = txtadd3.Value
                    ' Index 0 is the placeholder, so it sends an empty string instead of
                    ' "--Select--".
                    .City_Add4 = If(cmbCity.SelectedIndex = 0, "", cmbCity.Items(cmbCity.SelectedIndex).Text)
                    .Nationality = cmbNationality.Value
                    .Occupation = cmbOccupation.Value
                    .Mobile = txtmobile.Value.Trim()
                    ' Val parses the leading numeric part. For example, "62.5kg" gives 62.5 and
                    ' "abc" gives 0.
                    .Weight = Val(txtWeight.Value.Trim())
                    .Email = txtemail.Value.Trim()
                    .User = Session("PortalUser")
                    .MultiHospitalCode = Session("HoCode")
                    .PatientID = Ptno
                    .MemberID = MemberId
                End With
                Dim result As Object
                ' When the PortalUserCode session entry is Nothing, ToString throws, and the Catch
                ' block reports the failure.
                result = New PortalUserBLL().RegisterBloodDonor(donordto, Session("PortalUserCode").ToString())
                If TypeOf (result) Is Boolean Then
                    If CBool(result) Then
                        divMessage.InnerHtml = "<b> Donor Registered Successfully </b>"
                        _genFun.RunScript(Me, "ShowMessage();", False)
                        ' The form is cleared only after a True result, so failed attempts keep
                        ' the entered data for correction.
                        ClearControls()
                    Else
                        divMessage.InnerHtml = "<b> Unable to register Donor </b>"
                        _genFun.RunScript(Me, "ShowMessage();", False)
                    End If
                Else
                    ' A non-Boolean result is written into the page as raw HTML.
                    divMessage.InnerHtml = result
                    _genFun.RunScript(Me, "ShowMessage();", False)
                End If
            Catch ex As Exception
                ' Logs the method name, exception message and raw request URL, while the user only
                ' sees a generic failure message.
                _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
                divMessage.InnerHtml = "<b> Unable to register Donor </b>"
                _genFun.RunScript(Me, "ShowMessage();", False)
            End Try


        End If
    End Sub
    ''' <summary>
    ''' Checks the fields in a fixed order and stops at the first failure, which sets the message,
    ''' focuses that field and shows it. The date of birth, weight and email fields are also cleared
    ''' when their checks fail.
    ''' </summary>
    Private Function ValidateDetails() As Boolean

        If cmbTitle.SelectedIndex = 0 Then
            divMessage.InnerHtml = "<b>Please Select a Valid Title</b>"
            cmbTitle.Focus()
            _genFun.RunScript(Me, "ShowMessage();", False)
            Return False
        End If

        If txtPatientName.Value.Trim.Length = 0 Then
            divMessage.InnerHtml = "<b>Please Enter Name</b>"
            txtPatientName.Focus()
            _genFun.RunScript(Me, "ShowMessage();", False)
            Return False
        End If

        ' Index 0 of the gender list is treated as no selection.
        If cmbGender.SelectedIndex = 0 Then
            divMessage.InnerHtml = "<b>Please Select a Valid Gender</b>"
            cmbGender.Focus()
            _genFun.RunScript(Me, "ShowMessage();", False)
            Return False
        End If

        If txtadd1.Value.Trim.Length = 0 Then
            divMessage.InnerHtml = "<b> Please Enter Address </b>"
            txtadd1.Focus()
            _genFun.RunScript(Me, "ShowMessage();", False)
            Return False
        End If

        If txtmobile.Value.Trim.Length = 0 Then
            divMessage.InnerHtml = "<b> Please Enter Mobile No. </b>"
            txtmobile.Focus()
            _genFun.RunScript(Me, "ShowMessage();", False)
            Return False
        End If

        ' The minimum age and weight come from the first parameter row. When no row comes back,
        ' both stay 0, so every parsed date of birth and every weight pass those checks.
        Dim dtParams = New PortalUserBLL().GetBloodBankParameters
        Dim _age As Integer = 0
        Dim _weight As Integer = 0
        If Not IsNothing(dtParams) Then
            If dtParams.Rows.Count > 0 Then
                _age = dtParams.Rows(0)("BSN_MINAGE")
                _weight = dtParams.Rows(0)("BSN_WEIGHT")
            End If
        End If

        Dim dtDob As New DateTime
        ' An empty or badly formatted date fails here with the "Please Enter Dob" message.
        If Not _genFun.ConvertToDate(Me.txtdob.Value, dtDob, "dd/MM/yyyy") Then
            divMessage.InnerHtml = "<b> Please Enter Dob </b>"
            txtdob.Focus()
            _genFun.RunScript(Me, "ShowMessage();", False)
            Return False
        Else
            ' Whole years of age. For example, with a date of birth of 15/08/2000 and today
            ' 10/03/2025, the year difference is 25, but 15/08/2025 is later than today, so the
            ' age is 24.
            Dim noyears As Integer = Date.Now.Year - dtDob.Year
            If dtDob.AddYears(noyears) > Date.Now.Date Then noyears -= 1
            ' Only ages below the minimum fail, so an age equal to it passes even though the
            ' message says "greater than".
            If noyears < _age Then
                divMessage.InnerHtml = "<b> Age should be greater than " & _age & " </b>"
                txtdob.Focus()
                txtdob.Value = String.Empty
                _genFun.RunScript(Me, "ShowMessage();", False)
                Return False
            End If
        End If

        If txtWeight.Value.Trim.Length = 0 Then
            divMessage.InnerHtml = "<b> Please Enter Weight </b>"
            txtWeight.Focus()
            _genFun.RunScript(Me, "ShowMessage();", False)
            Return False
        Else
            ' An equal weight passes. For example, with a minimum of 50, "49.5" fails, and "abc"
            ' (which Val reads as 0) fails whenever the minimum is above 0.
            If Val(txtWeight.Value.Trim()) < _weight Then
                divMessage.InnerHtml = "<b> Weight Should be greater than " & _weight & " </b>"
                txtWeight.Focus()
                txtWeight.Value = String.Empty
                _genFun.RunScript(Me, "ShowMessage();", False)
                Return False
            End If
        End If


        ' Email is optional and is checked only when something was entered.
        If txtemail.Value.Trim.Length > 0 Then
            Dim pattern As String = "^([0-9a-zA-Z]([-\.\w]*[0-9a-zA-Z])*@([0-9a-zA-Z][-\w]*[0-9a-zA-Z]\.)+[a-zA-Z]{2,9})$"
            If System.Text.RegularExpressions.Regex.IsMatch(txtemail.Value, pattern) = False Then
                divMessage.InnerHtml = "<b> Please Enter a Valid Email Address </b>"
                txtemail.Focus()
                txtemail.Value = String.Empty
                _genFun.RunScript(Me, "ShowMessage();", False)
                Return False
            End If

        End If

        Return True
    End Function
    ''' <summary>
    ''' Resets the form after a successful registration. Gender goes back to index 1, not the
    ''' placeholder at 0, while the other lists return to index 0.
    ''' </summary>
    Private Sub ClearControls()
        cmbCity.SelectedIndex = 0
        cmbNationality.SelectedIndex = 0
        cmbGender.SelectedIndex = 1
        cmbOccupation.SelectedIndex = 0
        cmbTitle.SelectedIndex = 0
        txtPatientName.Value = String.Empty
        txtadd1.Value = String.Empty
        txtadd2.Value = String.Empty
        txtdob.Value = String.Empty
        txtadd3.Value = String.Empty
        txtemail.Value = String.Empty
        txtmobile.Value = String.Empty
        txtWeight.Value = String.Empty
    End Sub
End Class
