<%-- Stand-in for the portal's sign-in, which this project doesn't hold: it sets the session values that the donor
     page reads from its query string, e.g. SignIn.aspx?PortalUser=asha&PortalUserCode=PU1&HoCode=H01 --%>
<%@ Page Language="VB" %>
<script runat="server">
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        For Each name As String In {"PortalUser", "PortalUserCode", "HoCode"}
            Session(name) = Request.QueryString(name)
        Next
        Response.Write("Signed in as " & Server.HtmlEncode(Request.QueryString("PortalUser")))
    End Sub
</script>
