<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="LPLogin.aspx.vb" Inherits="LP_LPLogin" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Lab Portal Sign In</title></head>
<body style="font-family: Arial, sans-serif;">
    <form id="form1" runat="server">
        <p>User Code <asp:TextBox ID="txtUserCode" runat="server" /></p>
        <p>Password <asp:TextBox ID="txtPassword" runat="server" TextMode="Password" /></p>
        <asp:Button ID="btnLogin" runat="server" Text="Sign In" />
        <asp:Label ID="lblMessage" runat="server" ForeColor="Red" />
    </form>
</body>
</html>
