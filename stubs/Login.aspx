<%@ Page Language="VB" %>
<%-- Stand-in for the pharmacy system's own sign-in, which is not part of this project. The user types
     a store counter number, it goes into Session("StoreCounter"), and the browser returns to the page
     it came from. --%>
<script runat="server">
    Protected Sub btnSignIn_Click(ByVal sender As Object, ByVal e As EventArgs)
        If txtStoreCounter.Text <> "" Then
            Session("StoreCounter") = txtStoreCounter.Text
            Response.Redirect(Request.QueryString("ReturnUrl"))
        End If
    End Sub
</script>
<!DOCTYPE html>
<html>
<head><title>Sign in (stand-in)</title></head>
<body>
    <form id="form1" runat="server">
        Store counter <asp:TextBox ID="txtStoreCounter" runat="server" />
        <asp:Button ID="btnSignIn" runat="server" Text="Sign in" OnClick="btnSignIn_Click" />
    </form>
</body>
</html>
