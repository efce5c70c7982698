<%@ Page Language="VB" %>
<%-- Stand-in for the larger program's sign-in page, which this project does not hold. It takes a
     head office code and an outlet code from the form or the query string, puts them in the
     session and goes back to ReturnUrl. It checks no password and makes no user. --%>
<script runat="server">
    Protected Sub Page_Load(sender As Object, e As EventArgs)
        Dim hoCode As String = Request("HoCode")
        If Not String.IsNullOrEmpty(hoCode) Then
            Session("HoCode") = hoCode
            Session("OutletCode") = Request("OutletCode")
            Response.Redirect(If(String.IsNullOrEmpty(Request("ReturnUrl")), "~/LabResult/WorkListStatusFromLeftMenu.aspx", Request("ReturnUrl")))
        End If
    End Sub
</script>
<!DOCTYPE html>
<html>
<head><title>Sign in</title></head>
<body>
    <form method="get" action="Login.aspx">
        <input type="hidden" name="ReturnUrl" value="<%= HttpUtility.HtmlAttributeEncode(Request("ReturnUrl")) %>" />
        <label>Head office code <input type="text" name="HoCode" /></label>
        <label>Outlet code <input type="text" name="OutletCode" /></label>
        <input type="submit" value="Sign in" />
    </form>
</body>
</html>
