<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="DonorRegistration.aspx.vb" Inherits="PP_DonorRegistration" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
    <title>Ellíder :: Patient Portal </title>
    
    <meta charset="utf-8">

    <meta http-equiv="X-UA-Compatible" content="IE=Edge;chrome=1">

    <meta name="viewport" content="width=device-width, initial-scale=1">

    <meta name="description" content="Ellíder Patient Portal- Login Screen">
    <link href="CSS/inner_css.css" rel="stylesheet" type="text/css"/>
    <link href="CSS/buttons.css" rel="stylesheet" type="text/css" />
    <link href="CSS/responsive.css" rel="stylesheet" type="text/css" />
    <link href="CSS/liquid-slider.css" rel="stylesheet" type="text/css" />
    <link href="CSS/animate.css" rel="stylesheet" type="text/css" />
    <script type="text/javascript" src="../jqueryui/node_modules/jquery/jquery.js"></script>
    <script type="text/javascript" src="../jqueryui/node_modules/jquery-ui-dist/jquery-ui.js"></script>
    <link href="../jqueryui/node_modules/jquery-ui-dist/jquery-ui.css" rel="stylesheet" />
    <script type="text/javascript">
        function ShowMessage() {
            $("#divMessage").show();
        }
        function DrawPicker() {
            $("#txtdob").datepicker({ dateFormat: "dd/mm/yy", changeMonth: true, changeYear: true, yearRange: "-100:+0" });
        }
        $(DrawPicker);
    </script>
</head>
<body style="background-color: White;">
    <form id="form1" runat="server">
    <asp:ScriptManager runat="server" ID="ScriptManager1"></asp:ScriptManager>
    <div class="content_box">
        <h2 runat="server" id="h2Title">
            Donor Registration
        </h2>
        <asp:UpdatePanel runat="server" ID="UpdatePanle1">
            <ContentTemplate>
                <table>
                    <tr>
                        <td>
                            Title<span class="mandatory">*</span>
                        </td>
                        <td>
                            <select runat="server" id="cmbTitle" class="Mandatory" style="width: 50%">
                                <option>--Select--</option>
                            </select>
                        </td>
                    </tr>
                    <tr>
                        <td>
                            Patient Name<span class="mandatory">*</span>
                        </td>
                        <td>
                            <input type="text" runat="server" id="txtPatientName" class="Mandatory" style="width: 49%; "
                                maxlength="40" placeholder="Patient Name" />
                        </td>
                    </tr>
                    <tr>
                        <td>
                            Gender<span class="mandatory">*</span>
                        </td>
                        <td>
                            <select runat="server" id="cmbGender" class="Mandatory" style="width: 50%">
                                <option value="0">--Select--</option>
                                <option value="M" selected="selected">Male</option>
                                <option value="F">Female</option>
                                <option value="T">Transgender</option>
                                <option value="O">Others</option>
                            </select>
                        </td>
                    </tr>
                    <tr>
                        <td>
                            Date of Birth<span class="mandatory">*</span>
                        </td>
                        <td>
                            <input type="text" runat="server" id="txtdob" class="Mandatory" style="width:100px%;"
                                placeholder="Date of Birth" />
                        </td>
                    </tr>
                    <tr>
                        <td rowspan="3">Address<span class="mandatory">*</span>
                        </td>
                        <td>
                           
                                <input type="text" runat="server" id="txtadd1" class="Mandatory" style="width: 80%; "
                                maxlength="40" placeholder="Address Line 1" />
                            </td>
                        </tr>
                        <tr>
                            <td>
                            </td>
                            <td>
                                <input type="text" runat="server" id="txtadd2" style="width: 80%;" maxlength="40"
                                    placeholder="Address Line 2" />
                            </td>
                        </tr>
                        <tr>
                            <td>
                            </td>
                            <td>
                                <input type="text" runat="server" id="txtadd3" style="width: 80%;" maxlength="40"
                                    placeholder="Address Line 3" />
                            </td>
                    </tr>
                    <tr>
                        <td>
                         Country<span class="mandatory">*</span>
                        </td>
                        <td>
                            <select runat="server" id="cmbCity" style="width:81%;">
                                <option>--Select--</option>
                            </select>
                        </td>
                    </tr>
                    <tr>
                        <td>
                         Nationality<span class="mandatory">*</span>
                        </td>
                        <td>
                            <select runat="server" id="cmbNationality" style="width: 81%" >
                                <option>--Select--</option></select>
                        </td>
                    </tr>
                    <tr>
                        <td>
                         Occupation<span class="mandatory">*</span>
                        </td>
                        <td>
                            <select runat="server" id="cmbOccupation" style="width: 81%">
                                <option>--Select--</option></select>
                        </td>
                    </tr>
                    <tr>
                        <td>
                           Mobile<span class="mandatory">*</span>
                        </td>
                        <td>
                         
                                <input type="text" runat="server" id="txtmobile" class="Mandatory" style="width: 30%; "
                                maxlength="30" placeholder="Mobile" />
                         
                        </td>
                    </tr>
                    <tr>
                        <td>
                           Weight<span class="mandatory">*</span>
                        </td>
                        <td>
                            <input type="text" runat="server" id="txtWeight" class="Mandatory" style="width: 30%; "
                                maxlength="5" placeholder="Weight (kg)" />
                        </td>
                    </tr>
                    <tr>
                        <td>Email<span class="mandatory">*</span>
                        </td>
                        <td>
                            <input type="text" runat="server" id="txtemail" style="width: 80%;" maxlength="30"
                                        placeholder="yourmail@domain.com" />
                            </td>
                        </tr>
                    </table>
                    <div runat="server" id="divMessage" class="divMessage" style="display: none;">
                    </div>
                 <input type="button" runat="server" id="btnsave" value="dummy" style="display: none;" />
                <!--yn_btn-->
                <input type="button" value="Register" onclick="document.getElementById('btnsave').click();" />
            </ContentTemplate>
        </asp:UpdatePanel>
    </div>
    </form>
</body>
</html>
