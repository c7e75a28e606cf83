<%@ Page Language="vb" %>
<%-- Stand-in for the larger program's sign-in page, which is not part of this project: it checks nothing,
     keeps the outlet it is given in the session as PHCode and PHOUTLET, and returns to ReturnUrl. --%>
<script runat="server">
    Protected Sub btnSignIn_Click(sender As Object, e As EventArgs)
        Session("PHCode") = txtOutletCode.Text
        Session("PHOUTLET") = txtOutletName.Text
        Response.Redirect(Request.QueryString("ReturnUrl"))
    End Sub
</script>
<html>
<head><title>Sign in</title></head>
<body>
    <form id="form1" runat="server">
        Outlet code <asp:TextBox ID="txtOutletCode" runat="server" />
        Outlet name <asp:TextBox ID="txtOutletName" runat="server" />
        <asp:Button ID="btnSignIn" runat="server" Text="Sign in" OnClick="btnSignIn_Click" />
    </form>
</body>
</html>
